Imports Xunit

Public Class Part018Tests
	<Fact>
	Public Sub TheGridShowsCategoryNamesWhereTheDataGridShowsNumbers()
		Dim html = WebPage.Open("/018_ValueList/ValueList/WebForm1.aspx").Html
		' The grid turns CategoryID 1 into "Beverages" and the price into currency, while the
		' plain grid beside it shows the raw 1 and 9.5.
		Assert.Contains("<td>Highland Spring Water</td><td>Beverages</td><td>$9.50</td>", html)
		Assert.Contains("<td>Canned Crab Meat</td><td>Seafood</td>", html)
		Assert.Contains("<td>Highland Spring Water</td><td>1</td><td>9.5</td>", html)
	End Sub
End Class
