Imports System.Globalization
Imports Xunit

Public Class Part014Tests
	Const Path = "/014_CustomGrouping/CustomGrouping/MergeGroup/Merge_Grouping.aspx"

	Private Shared Function View(page As WebPage, name As String) As WebPage
		page.Fields("_rblView") = name
		Return page.PostBack("_rblView_" & Array.IndexOf({"Traditional", "Summary", "Custom"}, name))
	End Function

	' Summary: category column hidden, a header per category with its count and sales sum; Custom:
	' also a footer per category with the total the page adds up; Traditional: plain rows again.
	<Fact>
	Public Sub TheViewsGroupTheProductSalesByCategory()
		Dim page = View(WebPage.Open(Path), "Summary")
		Assert.Matches("<td>Product</td><td>Sales</td>\s*</tr><tr [^>]*>\s*<td>Category: Beverages \(5\)</td><td>\$11,803.32</td>\s*</tr><tr>\s*<td>Cold Brew Coffee</td><td>\$1,434.42</td>", page.Html)
		page = View(page, "Custom")
		Assert.Matches("<td>Sparkling Apple Cider</td><td>\$2,706.30</td>\s*</tr><tr>\s*<td>Total Sales: </td><td>\$11,803.32</td>\s*</tr><tr [^>]*>\s*<td colspan=""2"">Category: Condiments \(5\)</td>", page.Html)
		page = View(page, "Traditional")
		Assert.Matches("<td>Category</td><td>Product</td><td>Sales</td>\s*</tr><tr>\s*<td>Beverages</td><td>Cold Brew Coffee</td>", page.Html)
		Assert.DoesNotContain("Category: ", page.Html)
	End Sub

	' A header counts its group's items; the Sum (Summary) and the page's own total (Custom) agree
	' with the database.
	<Fact>
	Public Sub CountsAndTotalsPerCategoryMatchTheDatabase()
		Dim summary = View(WebPage.Open(Path), "Summary").Html
		Dim custom = View(WebPage.Open(Path), "Custom").Html
		For Each line In DemoDatabase.Query("SELECT CategoryName, count(*), round(sum(ProductSales), 2) FROM [Sales by Category] GROUP BY 1").Split(ChrW(10))
			Dim f = line.Split("|"c)
			Dim total = Decimal.Parse(f(2), CultureInfo.InvariantCulture).ToString("C", New CultureInfo("en-US"))
			Assert.Contains($"<td>Category: {f(0)} ({f(1)})</td><td>{total}</td>", summary)
			Assert.Contains($"<td>Total Sales: </td><td>{total}</td>", custom)
		Next
	End Sub
End Class
