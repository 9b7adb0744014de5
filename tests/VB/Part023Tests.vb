Imports System.Text
Imports Xunit

Public Class Part023Tests
	Const Path = "/023_MultiReport/WebForm1.aspx"

	<Fact>
	Public Sub ListsEveryReportOfTheFileAndShowsTheFirst()
		Dim page = WebPage.Open(Path)
		' The drop-down lists the file's four reports in order, with the first selected.
		Assert.Matches("<option selected=""selected"" value=""Products"">Products</option>\s*<option value=""Customers"">Customers</option>\s*" &
			"<option value=""Employees"">Employees</option>\s*<option value=""Sales by Category"">Sales by Category</option>\s*</select>", page.Html)
		Assert.Contains("<h3>Product List</h3>", page.Html)
	End Sub

	<Fact>
	Public Sub ChoosingAnotherReportShowsItFromItsFirstPageAndKeepsItThroughTheOptions()
		' The report is moved to page 2 before switching, so Customers must start on its first
		' page: Alder & Finch shows, Dunes Market Hall does not.
		Dim page = WebPage.Open(Path).PostBack("_c1wr", "2")
		page.Fields("DropDownList1") = "Customers"
		page = page.PostBack("DropDownList1")
		Assert.Contains("<h3>Customer Directory</h3>", page.Html)
		Assert.Contains("<td>Alder &amp; Finch Trading</td>", page.Html)
		Assert.DoesNotContain("Dunes Market Hall", page.Html)
		' Unchecking option 0 shows the whole report, and the heading shows the Customers choice
		' survives that postback.
		page.Fields.Remove("CheckBoxList1$0")
		page = page.PostBack("CheckBoxList1$0")
		Assert.Contains("<h3>Customer Directory</h3>", page.Html)
		Assert.Contains("<td>Dunes Market Hall</td>", page.Html)
	End Sub

	<Fact>
	Public Sub ThePdfHoldsTheChosenReport()
		Dim page = WebPage.Open(Path)
		page.Fields("DropDownList1") = "Employees"
		' The PDF is built from the chosen report: Employee List is present and Product List
		' absent.
		Dim pdf = page.PostBack("DropDownList1").Click("Button1")
		Assert.Equal("application/pdf", pdf.ContentType)
		Dim text = Encoding.Latin1.GetString(pdf.Bytes)
		Assert.Contains("(Employee List) Tj", text)
		Assert.DoesNotContain("(Product List)", text)
	End Sub
End Class
