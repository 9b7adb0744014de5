Imports System.Text
Imports Xunit

Public Class Part008Tests
	Const Path = "/008_SingleReport/WebForm1.aspx"

	<Fact>
	Public Sub ShowsTheReportPageByPageThroughItsNavigationBar()
		Dim page = WebPage.Open(Path)
		Assert.Contains("<h3>Product List</h3>", page.Html)
		Assert.Contains("<td>Highland Spring Water</td>", page.Html)
		Assert.DoesNotContain("Dark Cherry Truffles", page.Html)
		' Posting "2" as the argument stands in for the navigation bar's page 2 link. The page 1
		' product disappears and a page 2 product appears.
		page = page.PostBack("_c1wr", "2")
		Assert.Contains("<td>Dark Cherry Truffles</td>", page.Html)
		Assert.DoesNotContain("Highland Spring Water", page.Html)
	End Sub

	<Fact>
	Public Sub EachOptionChangesTheView()
		Dim page = WebPage.Open(Path)
		' Removing the field of option 1 unchecks it. The navigation bar's postback links and the
		' page 2 product must then vanish.
		page.Fields.Remove("CheckBoxList1$1")
		page = page.PostBack("CheckBoxList1$1")
		Assert.DoesNotContain("__doPostBack(&#39;_c1wr&#39;", page.Html)
		Assert.DoesNotContain("Dark Cherry Truffles", page.Html)
		' With option 0 unchecked as well, the whole report shows at once, from Highland Spring
		' Water through Canned Crab Meat, without a scroll box.
		page.Fields.Remove("CheckBoxList1$0")
		page = page.PostBack("CheckBoxList1$0")
		Assert.Contains("<td>Highland Spring Water</td>", page.Html)
		Assert.Contains("<td>Canned Crab Meat</td>", page.Html)
		Assert.DoesNotContain("overflow:auto", page.Html)
		' Giving option 3's field its value checks it, as a browser would post it, and the report
		' container gets overflow:auto.
		page.Fields("CheckBoxList1$3") = "Scrollable"
		page = page.PostBack("CheckBoxList1$3")
		Assert.Contains("<div id=""_c1wr"" style=""overflow:auto;", page.Html)
	End Sub

	<Fact>
	Public Sub ShowPdfAnswersWithThePdfOfTheWholeReport()
		' Button1 answers with the PDF itself. Latin1 maps each byte to one character, so the
		' PDF's text operators can be searched as strings.
		Dim pdf = WebPage.Open(Path).Click("Button1")
		Assert.Equal("application/pdf", pdf.ContentType)
		Dim text = Encoding.Latin1.GetString(pdf.Bytes)
		Assert.StartsWith("%PDF-", text)
		Assert.Contains("(Product List) Tj", text)
		Assert.Contains("(Canned Crab Meat) Tj", text)
	End Sub
End Class
