Imports Xunit

Public Class Part005Tests
	<Fact>
	Public Sub TheCheckBoxIsCheckedForEmployeesWithABoss()
		Dim html = WebPage.Open("/005_Booleans/Booleans/Booleans.aspx").Html
		' The box is disabled in every row and only the checked attribute differs: Davolio's row
		' has it, Fuller's does not.
		Assert.Matches("<td>Davolio</td><td>Sales Representative</td><td><span [^>]*><input [^>]*disabled=""disabled"" checked=""checked"" /></span>", html)
		Assert.Matches("<td>Fuller</td><td>Vice President, Sales</td><td><span [^>]*><input [^>]*disabled=""disabled"" /></span>", html)
	End Sub

	<Fact>
	Public Sub ArraysShowsEachEmployeesTerritoriesAndBossImage()
		Dim page = WebPage.Open("/005_Booleans/Booleans/Arrays.aspx")
		' Each territory of an employee becomes one option of a select. The boss column shows
		' checked.gif or unchecked.gif instead of a box.
		Assert.Matches("<td>Davolio</td><td><select [^>]*>\s*<option value=""Harbor Point"">Harbor Point</option>\s*<option value=""Gull Bay"">Gull Bay</option>\s*</select></td><td><img [^>]*src=""checked.gif"" />", page.Html)
		Assert.Matches("<td>Fuller</td><td><select [^>]*>\s*<option value=""Pine Ridge"">Pine Ridge</option>\s*</select></td><td><img [^>]*src=""unchecked.gif"" />", page.Html)
		' The image the rows point at must really be served, with a GIF content type.
		Assert.Equal("image/gif", page.Fetch("unchecked.gif").ContentType)
	End Sub
End Class
