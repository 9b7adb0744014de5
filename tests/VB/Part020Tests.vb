Imports System.Text.RegularExpressions
Imports Xunit

Public Class Part020Tests
	Const Path = "/020_OutlookGrouping/OutlookGrouping/OutlookGrouping/WebForm1.aspx"

	' Follows the first link reading text after the marker (a header's sort link, the grouping area).
	Private Shared Function Follow(page As WebPage, after As String, text As String) As WebPage
		Dim html = page.Html.Substring(page.Html.IndexOf(after))
		Return page.PostBack(Regex.Match(html, "__doPostBack\(&#39;([^&]+)&#39;,&#39;&#39;\)"">" & Regex.Escape(text) & "</a>").Groups(1).Value)
	End Function

	' Customer groups nest under Country groups, indented, in the grouping area's colour.
	<Fact>
	Public Sub GroupsByCountryThenByCustomerUnderIt()
		Dim page = Follow(Follow(WebPage.Open(Path), ">Country</a>", "[group]"), ">Customer</a>", "[group]")
		Assert.Matches("Grouped by: Country <a [^>]*>&gt;</a> <a [^>]*>\[x\]</a> Customer <a", page.Html)
		Assert.Matches("<tr style=""background-color:Moccasin;color:Black;"">\s*<td colspan=""7"">Country: Brazil</td>\s*</tr><tr style=""background-color:Moccasin;color:Black;"">\s*<td colspan=""7"" style=""padding-left:20px;"">Customer: GALEO</td>\s*</tr><tr>\s*<td>Brazil</td><td>GALEO</td><td>4</td><td>5006</td>", page.Html)
	End Sub

	' Moving Customer ahead of Country in the area swaps the levels; taking both out leaves the
	' plain rows.
	<Fact>
	Public Sub AMovedGroupingSwapsTheLevelsAndRemovedOnesLeavePlainRows()
		Dim page = Follow(Follow(WebPage.Open(Path), ">Country</a>", "[group]"), ">Customer</a>", "[group]")
		page = Follow(page, "Grouped by: Country", "&gt;")
		Assert.Matches("<td colspan=""7"">Customer: ALDER</td>\s*</tr><tr [^>]*>\s*<td colspan=""7"" style=""padding-left:20px;"">Country: Germany</td>", page.Html)
		page = Follow(Follow(page, "Grouped by:", "[x]"), "Grouped by:", "[x]")
		Assert.Contains("Grouped by: (none", page.Html)
		Assert.DoesNotContain("colspan", page.Html)
		Assert.Equal(106, Regex.Matches(page.Html, "<tr>").Count)
	End Sub

	' Jet's TOP 100 keeps the orders tied with the hundredth: all 13 of Norway's.
	' Grouped by Country, a click on its header sorts the groups; a second click reverses them.
	<Fact>
	Public Sub KeepsTheTiesOfTheTopAndAClickOnAGroupedColumnSortsItsGroups()
		Dim page = Follow(WebPage.Open(Path), ">Country</a>", "[group]")
		Assert.Equal(106, Regex.Matches(page.Html, "<tr>").Count)
		Assert.Equal(13, Regex.Matches(page.Html, "<td>Norway</td>").Count)
		page = Follow(page, "<table", "Country")
		Assert.Equal("Brazil", Regex.Match(page.Html, "Country: (\w+)</td>").Groups(1).Value)
		page = Follow(page, "<table", "Country")
		Assert.Equal("Norway", Regex.Match(page.Html, "Country: (\w+)</td>").Groups(1).Value)
	End Sub

	' Employee moves right past Order; a header click then sorts each Shipper group by order.
	<Fact>
	Public Sub MovesAColumnAndSortsWithinTheGroups()
		Dim page = Follow(WebPage.Open(Path), ">Employee</a>", "&gt;")
		Assert.Matches("<td>GALEO</td><td>5006</td><td>4</td><td>Santos</td>", page.Html)
		page = Follow(Follow(page, ">Shipper</a>", "[group]"), "<table", "Order")
		Dim first = DemoDatabase.Query("SELECT min(OrderID) FROM (SELECT *, RANK() OVER (ORDER BY ShipCountry, CustomerID) AS r FROM Orders) WHERE r <= 100 AND ShipVia = 2")
		Assert.Matches($"Shipper: 2</td>\s*</tr><tr>\s*<td>2</td><td>\w+</td><td>{first}</td>", page.Html)
	End Sub
End Class
