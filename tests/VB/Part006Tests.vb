Imports Xunit

Public Class Part006Tests
	Const Path = "/006_Sorting/Sorting/WebForm1.aspx"

	' The product column sorts by "ProductName DESC, UnitPrice"; a second click flips both orders.
	<Fact>
	Public Sub AHeaderClickSortsByItsExpressionAndASecondClickFlipsEveryOrder()
		Dim page = WebPage.Open(Path)
		' Before any sort, the header title shows the column's sort expression as written.
		Assert.Contains("<td title=""Sort by: ProductName DESC, UnitPrice""><a ", page.Html)
		page = page.PostBack("C1WebGrid1$ctl00$ctl01")
		' The first click applies the expression as given; the title is written in lower case with
		' explicit directions, and the arrow glyph is " 6".
		Assert.Matches("<td title=""Sorted by: productname desc,unitprice asc""><a [^>]*>Product</a><span style=""font-family:webdings;font-size:X-Small;""> 6</span></td>", page.Html)
		Assert.Matches("In Stock</a></td>\s*</tr><tr>\s*<td>30</td><td>Wild Boar Salami</td>", page.Html)
		' The second click flips each part (desc to asc, asc to desc), the glyph becomes " 5", and
		' Aged Alpine Cheese (4) comes first.
		page = page.PostBack("C1WebGrid1$ctl00$ctl01")
		Assert.Matches("<td title=""Sorted by: productname asc,unitprice desc""><a [^>]*>Product</a><span [^>]*> 5</span></td>", page.Html)
		Assert.Matches("In Stock</a></td>\s*</tr><tr>\s*<td>4</td><td>Aged Alpine Cheese</td>", page.Html)
		' After the sort, another header's hint is also rendered in lower case.
		Assert.Contains("<td title=""Sort by: unitprice""><a ", page.Html)
	End Sub

	<Fact>
	Public Sub APagerLinkShowsThatPageInTheSortedOrder()
		' Sorts descending, then follows ctl01, "[ 2 ]" on page 1. Page 2 of that order must start
		' with Salted Cod Loins (32).
		Dim page = WebPage.Open(Path).PostBack("C1WebGrid1$ctl00$ctl01").PostBack("C1WebGrid1$ctl11$ctl01")
		Assert.Matches("<a [^>]*>\[ 1 \]</a>&nbsp;<span>Page 2</span>&nbsp;<a [^>]*>\[ 3 \]</a>", page.Html)
		Assert.Matches("In Stock</a></td>\s*</tr><tr>\s*<td>32</td><td>Salted Cod Loins</td>", page.Html)
	End Sub

	<Fact>
	Public Sub AHeaderClickAfterTheSessionIsLostReadsTheDataAgain()
		' With the session dropped, the first header click must still give the descending first
		' page.
		Dim page = WebPage.Open(Path).InNewSession().PostBack("C1WebGrid1$ctl00$ctl01")
		Assert.Matches("In Stock</a></td>\s*</tr><tr>\s*<td>30</td><td>Wild Boar Salami</td>", page.Html)
	End Sub
End Class
