Imports System.Text.RegularExpressions
Imports Xunit

Public Class Part016Tests
	<Fact>
	Public Sub ShowsTheFirstHundredOrderLinesInItsColoursWithPricesAsCurrency()
		Dim html = WebPage.Open("/016_GridCustomizing/GridCustomizing/WebForm1.aspx").Html
		' The header row is brown, with white text over the first two columns and yellow over the
		' numeric ones.
		Assert.Matches("<tr style=""background-color:Brown;[^""]*"">\s*<td style=""color:White;"">Order</td><td style=""color:White;"">Product</td><td style=""color:Yellow;"">Unit Price</td><td style=""color:Yellow;"">Quantity</td>", html)
		' Prices show as currency, e.g. $15.60.
		Assert.Contains("<td style=""background-color:AliceBlue;"">5001</td><td>Cold Brew Coffee</td><td>$15.60</td>", html)
		Assert.Contains("<td style=""background-color:AliceBlue;"">5003</td><td>Darjeeling Leaf Tea</td><td>$21.00</td>", html)
		' Only each row's order cell is AliceBlue, so 100 matches means 100 rows.
		Assert.Equal(100, Regex.Matches(html, "AliceBlue").Count)
		Assert.Contains("id=""txtCommand""", html)
	End Sub
End Class
