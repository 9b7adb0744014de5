Imports Xunit

''' <summary>
''' Drives the paged product grid by posting the control paths of its links: ctl11 is the pager row
''' and the last part picks a link by its position.
''' </summary>
Public Class Part002Tests
	Const Path = "/002_sorting2/Sorting/Sorting.aspx"

	<Fact>
	Public Sub APagerLinkShowsThatPage()
		Dim page = WebPage.Open(Path)
		' Pins the exact postback target of the "[ 2 ]" link, tying the control paths used below
		' to what the pager renders.
		Assert.Contains("<span>Page 1</span>&nbsp;<a href=""javascript:__doPostBack(&#39;C1WebGrid1$ctl11$ctl01&#39;,&#39;&#39;)"">[ 2 ]</a>", page.Html)
		' On page 1, ctl01 is "[ 2 ]", so ctl02 is "[ 3 ]". Page 3 must start with product 21,
		' which fits ten rows per page (2 × 10 + 1).
		page = page.PostBack("C1WebGrid1$ctl11$ctl02")
		Assert.Matches("\[ 2 \]</a>&nbsp;<span>Page 3</span>&nbsp;<a [^>]*>\[ 4 \]</a></td>", page.Html)
		Assert.Matches("In Stock</a></td>\s*</tr><tr>\s*<td>21</td><td>Buckwheat Noodles</td>", page.Html)
	End Sub

	<Fact>
	Public Sub APagerLinkAfterTheSessionIsLostReadsTheDataAgain()
		' InNewSession drops the session before the postback, yet the pager link must still
		' produce page 3 starting with product 21.
		Dim page = WebPage.Open(Path).InNewSession().PostBack("C1WebGrid1$ctl11$ctl02")
		Assert.Matches("In Stock</a></td>\s*</tr><tr>\s*<td>21</td><td>Buckwheat Noodles</td>", page.Html)
	End Sub

	<Fact>
	Public Sub AHeaderClickSortsByThatColumnAndASecondReversesIt()
		' ctl00 is the header row and ctl01 the product column's sort link. The first click must
		' put Aged Alpine Cheese (4) first, and the second must put Wild Boar Salami (30) first.
		Dim page = WebPage.Open(Path).PostBack("C1WebGrid1$ctl00$ctl01")
		Assert.Matches("In Stock</a></td>\s*</tr><tr>\s*<td>4</td><td>Aged Alpine Cheese</td>", page.Html)
		page = page.PostBack("C1WebGrid1$ctl00$ctl01")
		Assert.Matches("In Stock</a></td>\s*</tr><tr>\s*<td>30</td><td>Wild Boar Salami</td>", page.Html)
		' Pager link ctl01, "[ 2 ]" on page 1, must keep the descending order, so page 2 opens
		' with Salted Cod Loins (32).
		page = page.PostBack("C1WebGrid1$ctl11$ctl01")
		Assert.Matches("In Stock</a></td>\s*</tr><tr>\s*<td>32</td><td>Salted Cod Loins</td>", page.Html)
	End Sub
End Class
