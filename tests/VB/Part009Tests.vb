Imports System.Diagnostics
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>The demo database, read with the sqlite3 command (parts 009, 011, 015).</summary>
Friend Module DemoDatabase
	''' <summary>
	''' Runs sqlite3 in the repository root on the demo file and returns all of its output, trimmed.
	''' In sqlite3's default list mode each row is one line with "|" between columns, which the
	''' tests split on.
	''' </summary>
	Function Query(sql As String) As String
		Dim start As New ProcessStartInfo("sqlite3") With {.WorkingDirectory = WebPage.Repo, .RedirectStandardOutput = True}
		start.ArgumentList.Add("common/WebGridDemo.mdb")
		start.ArgumentList.Add(sql)
		Using process = Diagnostics.Process.Start(start)
			' ReadToEnd blocks until the output stream closes, so the query has finished before
			' the process is disposed.
			Return process.StandardOutput.ReadToEnd().Trim()
		End Using
	End Function

	' The rows of a grid or list as text, tags and spacing collapsed.
	Function Rows(html As String, pattern As String) As List(Of String)
		' Tags and &nbsp; in group 1 become spaces, whitespace runs collapse to one space, and the
		' ends are trimmed; Singleline lets a row span lines. For example,
		' "<td>1</td>\n<td>Highland Spring Water</td>" becomes "1 Highland Spring Water".
		Return Regex.Matches(html, pattern, RegexOptions.Singleline).
			Select(Function(m) Regex.Replace(Regex.Replace(m.Groups(1).Value, "<[^>]+>|&nbsp;", " "), "\s+", " ").Trim()).ToList()
	End Function
End Module

''' <summary>
''' Checks products kept in an application-wide copy: changes show across sessions, Refresh or
''' Reject discards them, and Update writes them to the database.
''' </summary>
Public Class Part009Tests
	Private Const Page1 = "/009_DataOnTheWeb/WebForm1.aspx"

	' The products in grid order, e.g. "1 Highland Spring Water Beverages 24 - 500 ml bottles 9.50 120".
	Private Shared Function Products(page As WebPage) As List(Of String)
		' Only rows that start with Edit and Delete links count, so the header and any row in edit
		' mode (Update and Cancel) are left out.
		Return Rows(page.Html, "<tr[^>]*>\s*<td><a [^>]*>Edit</a></td>\s*<td><a [^>]*>Delete</a></td>(.*?)</tr>")
	End Function

	' The postback target of a link (0 Edit or Update, 1 Delete or Cancel) in the row of a product.
	Private Shared Function Link(page As WebPage, id As Integer, button As Integer) As String
		' The header, the first matched row, is skipped, so the product's position is counted
		' among data rows only. Position 1 for product 2 gives "DataGrid1$ctl02$ctl01". An absent
		' ID gives -1 and so ctl00.
		Dim item = Regex.Matches(page.Html, "<tr[^>]*>\s*<td>.*?</tr>", RegexOptions.Singleline).Skip(1).
			ToList().FindIndex(Function(m) Regex.IsMatch(m.Value, $"<td>{id}</td>"))
		Return $"DataGrid1$ctl{item + 1:00}$ctl{button:00}"
	End Function

	<Fact>
	Public Sub ListsProductsWithCategoryNamesAndSortsByAColumn()
		Dim page = WebPage.Open(Page1)
		Assert.Equal("1 Highland Spring Water Beverages 24 - 500 ml bottles 9.50 120", Products(page)(0))
		' The unchanged table holds 38 products.
		Assert.Equal(38, Products(page).Count)
		' The header's second link sorts by product name: Aged Alpine Cheese (4), then Black
		' Garlic Paste (34).
		page = page.PostBack("DataGrid1$ctl00$ctl01")
		Assert.StartsWith("4 Aged Alpine Cheese", Products(page)(0))
		Assert.StartsWith("34 Black Garlic Paste", Products(page)(1))
	End Sub

	<Fact>
	Public Sub EditsInTheApplicationsCopyUntilRejected()
		Dim page = WebPage.Open(Page1).PostBack("DataGrid1$ctl01$ctl00")
		Assert.Equal("1", page.Fields("DataGrid1$ctl01$ddlEditCategory"))
		' Cancel (link 1) leaves the row as it was.
		page = page.PostBack("DataGrid1$ctl01$ctl01")
		Assert.Equal("1 Highland Spring Water Beverages 24 - 500 ml bottles 9.50 120", Products(page)(0))
		page = page.PostBack("DataGrid1$ctl01$ctl00")
		' In edit mode, ctl03 is the name box and ctl05 the price box. Category 8 must read
		' Seafood after Update, which is link 0 again.
		page.Fields("DataGrid1$ctl01$ctl03") = "Spring Water"
		page.Fields("DataGrid1$ctl01$ctl05") = "10.25"
		page.Fields("DataGrid1$ctl01$ddlEditCategory") = "8"
		page = page.PostBack("DataGrid1$ctl01$ctl00")
		Assert.Equal("1 Spring Water Seafood 24 - 500 ml bottles 10.25 120", Products(page)(0))
		' A fresh page in another session sees the edit, and btnRejectChanges brings back the
		' original row for everyone.
		Assert.Equal(Products(page)(0), Products(WebPage.Open(Page1))(0))
		page.Click("btnRejectChanges")
		Assert.Equal("1 Highland Spring Water Beverages 24 - 500 ml bottles 9.50 120", Products(WebPage.Open(Page1))(0))
	End Sub

	<Fact>
	Public Sub AddsAndDeletesInTheApplicationsCopyUntilRefreshed()
		Dim page = WebPage.Open(Page1)
		' Adding with only a quantity filled in must not add a row, so the count stays 38.
		page.Fields("txtQuantityPerUnit") = "1 box"
		page = page.Click("btnAdd")
		Assert.Equal(38, Products(page).Count)
		page.Fields("txtProductName") = "Test Tea"
		page.Fields("txtQuantityPerUnit") = "1 box"
		page.Fields("txtUnitPrice") = "3.5"
		page.Fields("txtUnitsInStock") = "7"
		' Link reads the page from before the add, where product 2 sits in the same row. Its
		' Delete link is then posted on the page the add returned.
		page = page.Click("btnAdd").PostBack(Link(page, 2, 1))
		' An unsaved row shows ID -1, and its category falls back to Beverages.
		Assert.Equal("-1 Test Tea Beverages 1 box 3.50 7", Products(page).Last())
		' A fresh page also loses product 2, because the delete changed the shared copy.
		' btnRefresh reloads all 38 rows from the database.
		Assert.DoesNotContain(Products(WebPage.Open(Page1)), Function(p) p.StartsWith("2 "))
		page = page.Click("btnRefresh")
		Assert.Equal(38, Products(page).Count)
		Assert.StartsWith("2 Ginger Mint Syrup", Products(WebPage.Open(Page1))(1))
	End Sub

	<Fact>
	Public Sub UpdateSavesToTheDatabase()
		Dim page = WebPage.Open(Page1)
		page.Fields("txtProductName") = "Test Tea"
		page.Fields("txtUnitPrice") = "3.5"
		page.Fields("txtUnitsInStock") = "7"
		page.Fields("ddlCategory") = "8"
		page = page.Click("btnAdd").Click("btnUpdate")
		' Update stores the added row with ID 39, next after the 38 products, and Discontinued as
		' 0.
		Assert.Equal("39|Test Tea|8|3.5|7|0", Query("SELECT ProductID, ProductName, CategoryID, UnitPrice, UnitsInStock, Discontinued FROM Products WHERE ProductID > 38"))
		page = page.Click("btnRefresh")
		Assert.Equal("39 Test Tea Seafood 3.50 7", Products(page).Last())
		' Deleting row 39 and updating again brings the table back to 38 products for later runs.
		page.PostBack(Link(page, 39, 1)).Click("btnUpdate").Click("btnRefresh")
		Assert.Equal("38", Query("SELECT COUNT(*) FROM Products"))
	End Sub
End Class
