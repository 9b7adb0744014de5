Imports System.Text.RegularExpressions
Imports Xunit

Public Class Part015Tests
	Private Const Page1 = "/015_UsingMemoryResident/WebForm1.aspx"

	' The assignments in grid order, e.g. "Nancy Davolio 11001 Harbor Point Coastal".
	Private Shared Function Assignments(page As WebPage) As List(Of String)
		' Each row starts with a Delete link; the rest reads as employee, territory ID, territory
		' and region.
		Return Rows(page.Html, "<tr[^>]*>\s*<td><a [^>]*>Delete</a></td>(.*?)</tr>")
	End Function

	Private Shared Function Add(page As WebPage, employeeID As String, territoryID As String) As WebPage
		page.Fields("ddlEmployeeName") = employeeID
		page.Fields("txtTerritoryID") = territoryID
		Return page.Click("btnAdd")
	End Function

	Private Shared Function Delete(page As WebPage, territoryID As String) As WebPage
		' The territory ID is matched with spaces around it so it cannot hit inside another
		' number. One is added for the header row, ctl00, and ctl00 within the row is its Delete
		' link.
		Return page.PostBack($"DataGrid1$ctl{Assignments(page).FindIndex(Function(r) r.Contains($" {territoryID} ")) + 1:00}$ctl00")
	End Function

	<Fact>
	Public Sub AddsAnEmployeesTerritoryOnlyWhenTheTerritoryExists()
		Dim page = WebPage.Open(Page1)
		Assert.Equal("Andrew Fuller", Regex.Match(page.Html, "<option[^>]*>([^<]*)").Groups(1).Value)
		' An empty ID shows a prompt, and an unknown ID shows an error and adds nothing, leaving
		' 10 assignments. Both branch off the same opened page.
		Assert.Contains("Enter a territory ID.", Add(page, "9", "").Html)
		Dim unknown = Add(page, "9", "99999")
		Assert.Contains("There is no territory with this ID.", unknown.Html)
		Assert.Equal(10, Assignments(unknown).Count)
		' A known territory for employee 9 shows as the last row, also on a fresh page, so the
		' list is shared. btnRefresh1 reloads the 10 stored assignments.
		page = Add(page, "9", "14003")
		Assert.Equal("Grace Tanaka 14003 Sandhill Plains", Assignments(page).Last())
		Assert.Equal("Grace Tanaka 14003 Sandhill Plains", Assignments(WebPage.Open(Page1)).Last())
		Assert.Equal(10, Assignments(page.Click("btnRefresh1")).Count)
	End Sub

	<Fact>
	Public Sub SortsByAColumnAndAgainInReverse()
		' The first header link sorts by employee, ascending and then descending; the second sorts
		' by territory ID.
		Dim page = WebPage.Open(Page1).PostBack("DataGrid1$ctl00$ctl00")
		Assert.Equal("Andrew Fuller 12001 Pine Ridge Mountain", Assignments(page)(0))
		Assert.StartsWith("Peter Osei", Assignments(page.PostBack("DataGrid1$ctl00$ctl00"))(0))
		Assert.StartsWith("Nancy Davolio 11001", Assignments(page.PostBack("DataGrid1$ctl00$ctl01"))(0))
	End Sub

	<Fact>
	Public Sub UpdateSavesAddsAndDeletesToTheDatabase()
		Dim saved = "SELECT COUNT(*) FROM EmployeeTerritories WHERE EmployeeID = 9 AND TerritoryID = '14003'"
		' btnUpdate1 saves the add, so the database holds exactly one such row, and btnRefresh2
		' still shows it.
		Dim page = Add(WebPage.Open(Page1), "9", "14003").Click("btnUpdate1")
		Assert.Equal("1", Query(saved))
		Assert.Equal("Grace Tanaka 14003 Sandhill Plains", Assignments(page.Click("btnRefresh2")).Last())
		' The delete shows on a fresh page at once, but it is not saved.
		Delete(page, "11001")
		Assert.DoesNotContain(Assignments(WebPage.Open(Page1)), Function(r) r.Contains(" 11001 "))
		' Refresh drops the unsaved delete of 11001, then 14003 is deleted and saved. The query
		' expects 14003 gone and 11001 kept.
		Delete(page.Click("btnRefresh1"), "14003").Click("btnUpdate2").Click("btnRefresh1")
		Assert.Equal("0|1", Query(saved) & "|" & Query("SELECT COUNT(*) FROM EmployeeTerritories WHERE TerritoryID = '11001'"))
	End Sub
End Class
