Imports Xunit

Public Class Part007Tests
	Private Const Page1 = "/007_Sample1/WebForm1.aspx"

	<Fact>
	Public Sub ShowsBothMenusWithTheirSubmenus()
		Dim html = WebPage.Open(Page1).Html
		' Menus render as nested ul lists, and the File item's submenu is c1SubMenu1.
		Assert.Matches("<ul id=""C1WebMenu1"">\s*<li><a [^>]*>File</a>\s*<ul id=""c1SubMenu1"">\s*<li><a [^>]*>New</a>", html)
		Assert.Matches("<ul id=""C1WebMenu2"">\s*<li><a [^>]*>Add submenu</a></li>\s*<li><a [^>]*>Add items</a>", html)
		' A much later submenu id must also be present, so both menus are fully rendered.
		Assert.Contains("<ul id=""c1SubMenu17"">", html)
	End Sub

	<Fact>
	Public Sub AddSubmenuHangsThreeNestedLevelsUnderTheClickedItem()
		' Picking "Add submenu" and then clicking item C1MenuItem66 must hang the new levels under
		' that item.
		Dim page = WebPage.Open(Page1).PostBack("c1miAddSubmenu").PostBack("C1MenuItem66")
		' level(n) matches one submenu holding "New item n.1" to "n.3". Joining the levels
		' requires each to start right after the third item of the one above.
		Dim level = Function(n As Integer) $"<ul [^>]*>\s*<li><a [^>]*>New item {n}.1</a></li><li><a [^>]*>New item {n}.2</a></li><li><a [^>]*>New item {n}.3</a>"
		' Only the first new submenu must carry the width and font style; deeper ones may have any
		' attributes.
		Assert.Matches(">Add submenu</a>" & level(1).Replace("<ul [^>]*>", "<ul [^>]*style=""width:160px;font-size:Smaller;"">") & level(2) & level(3), page.Html)
	End Sub

	<Fact>
	Public Sub AddItemsAppendsThreeToTheClickedItemsMenuOnEveryClick()
		' Two "Add items" clicks before the target click must leave two identical batches of three
		' after the existing Refresh item.
		Dim page = WebPage.Open(Page1).PostBack("c1miAddItems").PostBack("c1miAddItems").PostBack("C1MenuItem66")
		Dim added = "<li><a [^>]*>New item 0.1</a></li><li><a [^>]*>New item 0.2</a></li><li><a [^>]*>New item 0.3</a></li>"
		Assert.Matches(">Refresh</a></li>\s*" & added & added & "\s*</ul>", page.Html)
	End Sub
End Class
