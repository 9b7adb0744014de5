Imports Xunit

Public Class Part010Tests
	Const Path = "/010_Editing/Editing/EditWithImages.aspx"

	<Fact>
	Public Sub ListsEmployeesWithAPhotoWhereThereIsOne()
		Dim html = WebPage.Open(Path).Html
		' Davolio's photo cell holds an img with the bmp file, while Whitfield's cell is empty.
		Assert.Contains("<img id=""C1WebGrid1_ctl01_imgPhoto"" src=""images/Davolio.bmp"" /></td><td>Ms. Nancy Davolio</td>", html)
		Assert.Contains("<td></td><td>Ms. Karen Whitfield</td>", html)
		Assert.DoesNotContain("Tanaka", html)
	End Sub

	<Fact>
	Public Sub EditShowsTheEmployeesFieldsAndCancelLeavesEditMode()
		' Edit on row ctl02 fills a title drop-down ("Dr.") and text boxes for Fuller's fields.
		' The notes box must exist, though its text is not checked.
		Dim page = WebPage.Open(Path).PostBack("C1WebGrid1$ctl02$btnEdit")
		Assert.Equal("Dr.", page.Fields("C1WebGrid1$ctl02$ddTitles"))
		Assert.Equal("Fuller", page.Fields("C1WebGrid1$ctl02$txtLastName"))
		Assert.Equal("Vice President, Sales", page.Fields("C1WebGrid1$ctl02$txtPosition"))
		Assert.Equal("USA", page.Fields("C1WebGrid1$ctl02$txtCountry"))
		Assert.Contains("C1WebGrid1$ctl02$txtNotes", page.Fields.Keys)
		Assert.Contains("August 1999", page.Html)
		page = page.PostBack("C1WebGrid1$ctl02$btnCancel")
		' Cancel must leave no edit boxes anywhere on the page.
		Assert.DoesNotContain("txtLastName", page.Html)
	End Sub

	' Grace Tanaka (page 2, row 4) moves to Japan and back; a new session reads her row again.
	<Fact>
	Public Sub UpdateWritesTheEditedRowToTheDatabase()
		For Each country In {"Japan", "Canada"}
			' Each pass starts from a fresh page, so it must find her row from what was stored,
			' not from the previous pass's page.
			Dim page = WebPage.Open(Path).PostBack("C1WebGrid1$ctl06$ctl01").PostBack("C1WebGrid1$ctl04$btnEdit")
			page.Fields("C1WebGrid1$ctl04$txtCountry") = country
			' The page returned by Update already shows the new country.
			Assert.Contains($"<td>{country}</td>", page.PostBack("C1WebGrid1$ctl04$btnUpdate").Html)
			' A second, separate page must show the stored country. Japan followed by Canada
			' leaves her row as it started.
			Dim html = WebPage.Open(Path).PostBack("C1WebGrid1$ctl06$ctl01").Html
			Assert.Contains($"<td>Mrs. Grace Tanaka</td><td>Business Consultant</td><td>{country}</td><td>2/16/2004</td>", html)
		Next
	End Sub
End Class
