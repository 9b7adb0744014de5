Imports Xunit

Public Class Part011Tests
	Private Const Page1 = "/011_UsingSessionCache/WebForm1.aspx"

	' The employees in list order, e.g. "Nancy Davolio , Sales Representative Country: USA; hired: 3/5/2001; reports to: Whitfield".
	Private Shared Function Employees(page As WebPage) As List(Of String)
		' An employee's text runs from the bold name up to the Edit link, without the link itself.
		Return Rows(page.Html, "<b>(.*?)<a [^>]*>Edit</a>")
	End Function

	' Edits the employee at that index (country, hire date, the manager's last name) and updates.
	Private Shared Function Edit(page As WebPage, item As Integer, country As String, hired As String, reportsTo As String) As WebPage
		' Items count from ctl00. The edit boxes exist only on the page lnkEdit returns, so they
		' are filled in on that page.
		page = page.PostBack($"DataList1$ctl{item:00}$lnkEdit")
		page.Fields($"DataList1$ctl{item:00}$txtCountry") = country
		page.Fields($"DataList1$ctl{item:00}$txtHireDate") = hired
		page.Fields($"DataList1$ctl{item:00}$txtReportsTo") = reportsTo
		Return page.PostBack($"DataList1$ctl{item:00}$lnkUpdate")
	End Function

	<Fact>
	Public Sub ListsEmployeesWithTheirPhotosAndManagers()
		Dim page = WebPage.Open(Page1)
		' Managers show by last name; an employee without one reads "(none)".
		Assert.Equal("Nancy Davolio , Sales Representative Country: USA; hired: 3/5/2001; reports to: Whitfield", Employees(page)(0))
		Assert.EndsWith("reports to: (none)", Employees(page)(1))
		' The photo comes from the page itself, with the employee in the query string.
		Assert.Contains("<img src='WebForm1.aspx?id=2'", page.Html)
		' The served bytes must equal the stored Photo from byte 79 on; sqlite's substr counts
		' from 1, so the first 78 bytes are not sent. Both hex strings are upper case.
		Assert.Equal(Query("SELECT hex(substr(Photo, 79)) FROM Employees WHERE EmployeeID = 2"), Convert.ToHexString(page.Fetch("WebForm1.aspx?id=2").Bytes))
	End Sub

	<Fact>
	Public Sub KeepsEditsInThisSessionAndFindsTheManagerByLastName()
		' Typing "fuller" in lower case must still find Fuller.
		Dim page = Edit(WebPage.Open(Page1), 0, "Canada", "4/1/2001", "fuller")
		Assert.Equal("Nancy Davolio , Sales Representative Country: Canada; hired: 4/1/2001; reports to: Fuller", Employees(page)(0))
		' The edit is kept within the session but not in a new one. An unknown manager name gives
		' "(none)", and btnRefresh1 discards the session's edits.
		Assert.Equal(Employees(page)(0), Employees(page.Fetch(Page1))(0))
		Assert.EndsWith("USA; hired: 3/5/2001; reports to: Whitfield", Employees(WebPage.Open(Page1))(0))
		Assert.EndsWith("reports to: (none)", Employees(Edit(page, 0, "Canada", "4/1/2001", "Nobody"))(0))
		Assert.EndsWith("USA; hired: 3/5/2001; reports to: Whitfield", Employees(page.Click("btnRefresh1"))(0))
	End Sub

	<Fact>
	Public Sub UpdateWritesTheSessionsEditsToTheDatabase()
		' btnUpdate2 saves item 8, employee 9. sqlite prints the hire date as a timestamp and the
		' manager as Davolio's ID 1.
		Dim page = Edit(WebPage.Open(Page1), 8, "Japan", "2/17/2004", "Davolio").Click("btnUpdate2")
		Dim saved = "SELECT Country, HireDate, ReportsTo FROM Employees WHERE EmployeeID = 9"
		Assert.Equal("Japan|2004-02-17 00:00:00|1", Query(saved))
		Assert.EndsWith("Japan; hired: 2/17/2004; reports to: Davolio", Employees(WebPage.Open(Page1).Click("btnRefresh2"))(8))
		' "(none)" stores an empty manager, so nothing follows the last "|". btnUpdate1 saves just
		' as btnUpdate2 did.
		page = Edit(page, 8, "Canada", "2/16/2004", "(none)").Click("btnUpdate1")
		Assert.Equal("Canada|2004-02-16 00:00:00|", Query(saved))
		' Saved rows are no longer pending: a later Update in this session keeps another session's save.
		Dim other = Edit(WebPage.Open(Page1), 8, "Japan", "2/17/2004", "Davolio").Click("btnUpdate2")
		page.Click("btnUpdate1")
		Assert.Equal("Japan|2004-02-17 00:00:00|1", Query(saved))
		' Puts row 9 back to Canada with no manager, so reruns start from the same data.
		Edit(other, 8, "Canada", "2/16/2004", "(none)").Click("btnUpdate1")
	End Sub
End Class
