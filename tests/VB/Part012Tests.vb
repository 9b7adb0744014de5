Imports Xunit

Public Class Part012Tests
	' The page reads only its own rows: page 3 holds products 21-30, the last page 31-38.
	<Fact>
	Public Sub APagerLinkReadsThatPageOfProducts()
		Dim page = WebPage.Open("/012_CustomPaging/CustomPaging/CustomPaging.aspx")
		' Page 1 is shown as text, and pages 2 to 4 as links.
		Assert.Matches("<span>Page 1</span>&nbsp;<a [^>]*>\[ 2 \]</a>&nbsp;<a [^>]*>\[ 3 \]</a>&nbsp;<a [^>]*>\[ 4 \]</a></td>", page.Html)
		' On page 1, ctl02 is "[ 3 ]".
		page = page.PostBack("C1WebGrid1$ctl11$ctl02")
		Assert.Matches("In Stock</td>\s*</tr><tr>\s*<td>21</td><td>Buckwheat Noodles</td>", page.Html)
		' Product 30 is followed directly by the pager row (colspan 4), so it is page 3's last
		' data row.
		Assert.Matches("<td>30</td><td>Wild Boar Salami</td><td>[^<]*</td><td>14</td>\s*</tr><tr>\s*<td colspan=""4"">", page.Html)
		Assert.Contains("<span>Page 3</span>", page.Html)
		' On page 3, ctl03 is "[ 4 ]". The last page must start at 31 and end at 38, with Page 4
		' shown as current.
		page = page.PostBack("C1WebGrid1$ctl11$ctl03")
		Assert.Matches("In Stock</td>\s*</tr><tr>\s*<td>31</td>", page.Html)
		Assert.Matches("<td>38</td><td>Canned Crab Meat</td><td>[^<]*</td><td>30</td>\s*</tr><tr>\s*<td colspan=""4"">.*<span>Page 4</span></td>", page.Html)
	End Sub
End Class
