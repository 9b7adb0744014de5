Imports Xunit

Public Class Part003Tests
	<Fact>
	Public Sub EditPutsTheRowInEditModeAndCancelOrUpdateLeaveIt()
		' Pager link ctl01 moves to page 2, then the Edit button of row ctl02 is pressed; that row
		' holds order 5006.
		Dim page = WebPage.Open("/003_SimpleEdit/SimpleEditing/WebForm1.aspx").PostBack("C1WebGrid1$ctl11$ctl01").PostBack("C1WebGrid1$ctl02$btnEdit")
		Assert.Equal("Aged Alpine Cheese", page.Fields("C1WebGrid1$ctl02$ctl00"))
		Assert.Contains("<td>5006</td><td><input type=""text"" value=""Aged Alpine Cheese""", page.Html)
		' Both buttons are posted from the same edit-mode page, so Cancel and Update are each
		' checked from one starting state. Each must give back a read-only row with its Edit link.
		For Each button In {"btnCancel", "btnUpdate"}
			Dim left = page.PostBack("C1WebGrid1$ctl02$" & button)
			Assert.DoesNotContain("type=""text""", left.Html)
			Assert.Contains(">Edit</a></td><td>5006</td><td>Aged Alpine Cheese</td><td>$32.00</td>", left.Html)
		Next
	End Sub
End Class
