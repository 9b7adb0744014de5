Imports Xunit

Public Class Part013Tests
	<Fact>
	Public Sub ListsTheProductsAndTheirPaymentButtons()
		Dim page = WebPage.Open("/013_PayPalTest/WebForm1.aspx")
		For Each product In {"Open Water Diving Course", "Dive Master Course", "Mares Professional Compass"}
			Assert.Contains("<b>" & product & "</b>", page.Html)
		Next
		' Each caption gives the action, the product, its code in parentheses and its price.
		Assert.Contains("value=""Add to cart: Open Water Diving Course (C-BASIC) $123""", page.Html)
		Assert.Contains("value=""Buy now: Scubapro ProFins 200 (F-SP200) $212""", page.Html)
		Assert.Contains("value=""Check out""", page.Html)
	End Sub

	<Fact>
	Public Sub APressedButtonReachesNoPaymentServiceAndKeepsItsItem()
		' Clicking a purchase item answers on the same page with "Not paid" and still shows that
		' item's button.
		Dim page = WebPage.Open("/013_PayPalTest/WebForm1.aspx").Click("C1PurchaseItem3")
		Assert.Contains("Not paid", page.Html)
		Assert.Contains("value=""Buy now: Mares integrated BCD (B-MSP) $354""", page.Html)
	End Sub
End Class
