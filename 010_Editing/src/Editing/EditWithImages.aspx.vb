' Shows the Employees table of an Access database in a C1WebGrid and lets the user edit one row at
' a time. Every grid event handler first sets the grid's edit or page index and then calls
' UpdateView, which re-queries the whole table and rebinds. The index must be set before that
' rebind for the change to show. ItemCreated preselects the stored title in the edit row's
' dropdown. UpdateCommand writes the edit controls back with a parameterized UPDATE, and
' getConnection builds a fresh connection from a registry path for each query.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports C1.Web.C1WebGrid
Namespace Editing.Editing
Public Class EditWithImages
	Inherits System.Web.UI.Page

    ''' <summary>
    ''' The edit row's dropdown is selected by position in this array, so its order has to match the
    ''' order of the items in "ddTitles".
    ''' </summary>
    Protected aTitleOfCourtesy() As String = {"Ms.", "Mr.", "Mrs.", "Dr."}


#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
	Private Sub InitializeComponent()

	End Sub

	Protected Overrides Sub OnInit(ByVal e As System.EventArgs)
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()
		MyBase.OnInit(e)
	End Sub

#End Region


    ''' <summary>
    ''' Data is bound only on the first request; on postbacks the grid event handlers rebind after
    ''' changing their indexes.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'Put user code to initialize the page here
        If Not Page.IsPostBack Then
            UpdateView()
        End If
    End Sub

    ''' <summary>
    ''' Maps a relative path built from the last name to the server disk. For example, "Smith"
    ''' becomes images\Smith.bmp under the page's folder, and the method reports whether that file
    ''' exists.
    ''' </summary>
    Protected Function IsImageAvailable(ByVal strLastName As String) As Boolean
        Dim sFileName As String = "images\" & strLastName & ".bmp"
        Return System.IO.File.Exists(Server.MapPath(sFileName))
    End Function

    ''' <summary>
    ''' A DBNull hire date yields the current time instead of failing in Convert.ToDateTime.
    ''' </summary>
    Protected Function IsHireDateAvailable(ByVal o As Object) As DateTime
        If TypeOf (o) Is DBNull Then Return (DateTime.Now)
        Return (Convert.ToDateTime(o))
    End Function

    ''' <summary>
    ''' Fill opens and closes the connection itself, so no explicit Open or Close is needed here;
    ''' each call reads every row again.
    ''' </summary>
    Private Sub UpdateView()
		Dim sSQL As String = "SELECT employeeid, titleofcourtesy, firstname, lastname, hiredate, title, notes, country FROM Employees"
		Dim oConn As OleDb.OleDbConnection = getConnection()
		Dim oCmd As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(sSQL, oConn)
		Dim oDs As DataSet = New DataSet()
		oCmd.Fill(oDs, "MyTable")

        C1WebGrid1.DataSource = oDs.Tables("MyTable")
		C1WebGrid1.DataBind()
	End Sub


    Private Sub C1WebGrid1_CancelCommand(ByVal source As Object, ByVal e As C1.Web.C1WebGrid.C1CommandEventArgs) Handles C1WebGrid1.CancelCommand
        ' -1 means no row is in edit mode.
        C1WebGrid1.EditItemIndex = -1
        UpdateView()
    End Sub

    Private Sub C1WebGrid1_EditCommand(ByVal source As Object, ByVal e As C1.Web.C1WebGrid.C1CommandEventArgs) Handles C1WebGrid1.EditCommand
        ' ItemIndex is the row's position within the current page, which the grid uses as its edit
        ' index.
        C1WebGrid1.EditItemIndex = e.Item.ItemIndex
        UpdateView()
    End Sub

	Private Sub C1WebGrid1_PageIndexChanged(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1PageChangedEventArgs) Handles C1WebGrid1.PageIndexChanged
        ' The page index is stored before rebinding so the new page is the one displayed.
        C1WebGrid1.CurrentPageIndex = e.NewPageIndex
        UpdateView()
    End Sub

    Private Sub C1WebGrid1_ItemCreated(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1ItemEventArgs) Handles C1WebGrid1.ItemCreated
        ' DataItem is present only while the grid is being bound; the check below skips the
        ' selection when the item is created without data.
        Dim drv As DataRowView = CType(e.Item.DataItem, DataRowView)
        Select Case e.Item.ItemType
            Case C1ListItemType.EditItem
                'The list of available titles is hard coded in the array "aTitleOfCourtesy"; in general
				' for such cases it makes more sense to populate such dropdown lists with distinct values
				' from a predefined table, this way we can minimize the complexity of inputing errors
				' and guarantee the consistence of your queries and results.
				Dim ddl As System.Web.UI.WebControls.DropDownList = CType(e.Item.FindControl("ddTitles"), System.Web.UI.WebControls.DropDownList)
                If Not (drv Is Nothing) Then
                    ' For example, "Mrs." gives index 2. A title that is not in the array gives
                    ' -1, which leaves the list with no selection.
                    ddl.SelectedIndex = Array.IndexOf(aTitleOfCourtesy, drv("titleofcourtesy").ToString)
                End If
        End Select
    End Sub

	''' <summary>
	''' Saves the modifications of the edited row when the User presses "Update"
	''' </summary>
    Private Sub C1WebGrid1_UpdateCommand(ByVal source As Object, ByVal e As C1.Web.C1WebGrid.C1CommandEventArgs) Handles C1WebGrid1.UpdateCommand
		' These IDs must match the controls in the grid's edit template, or the casts below return
		' Nothing.
		Dim oPosition As TextBox = CType(e.Item.FindControl("txtPosition"), TextBox)
		Dim oCountry As TextBox = CType(e.Item.FindControl("txtCountry"), TextBox)
		Dim oFirstName As TextBox = CType(e.Item.FindControl("txtFirstName"), TextBox)
		Dim oLastName As TextBox = CType(e.Item.FindControl("txtLastName"), TextBox)
		Dim oNotes As TextBox = CType(e.Item.FindControl("txtNotes"), TextBox)
		Dim oDate As System.Web.UI.WebControls.Calendar = CType(e.Item.FindControl("cHireDate"), Calendar)
		Dim oddTitles As System.Web.UI.WebControls.DropDownList = CType(e.Item.FindControl("ddTitles"), DropDownList)

		Dim strSQL As System.Text.StringBuilder = New System.Text.StringBuilder("")
		strSQL.Append("UPDATE Employees SET ")
		strSQL.Append("title=@sPosition, country=@sCountry, titleofcourtesy=@sTitle, notes=@sNotes, ")
		strSQL.Append("hiredate=@dHireDate, firstname=@sFirstName, lastname=@sLastName ")
		strSQL.Append("WHERE employeeid=@nEmpID")

		Dim objConn As OleDb.OleDbConnection = getConnection()

		Dim objCmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(strSQL.ToString, objConn)

		' OLE DB binds these parameters by position, not by name, so they are added in the same
		' order as the placeholders in the SQL text. The sizes set the maximum bound lengths.
		Dim PositionParam As New OleDb.OleDbParameter("@sPosition", OleDb.OleDbType.VarChar, 30)
		PositionParam.Direction = ParameterDirection.Input
		PositionParam.Value = oPosition.Text
		objCmd.Parameters.Add(PositionParam)

		Dim CountryParam As New OleDb.OleDbParameter("@sCountry", OleDb.OleDbType.VarChar, 15)
		CountryParam.Direction = ParameterDirection.Input
		CountryParam.Value = oCountry.Text
		objCmd.Parameters.Add(CountryParam)

		Dim TitleParam As New OleDb.OleDbParameter("@sTitle", OleDb.OleDbType.VarChar, 25)
		TitleParam.Direction = ParameterDirection.Input
		TitleParam.Value = oddTitles.SelectedItem.Text
		objCmd.Parameters.Add(TitleParam)

		Dim NotesParam As New OleDb.OleDbParameter("@sNotes", OleDb.OleDbType.VarChar)
		NotesParam.Direction = ParameterDirection.Input
		NotesParam.Value = oNotes.Text
		objCmd.Parameters.Add(NotesParam)

		Dim HireDateParam As New OleDb.OleDbParameter("@dHireDate", OleDb.OleDbType.Date)
		HireDateParam.Direction = ParameterDirection.Input
		HireDateParam.Value = oDate.SelectedDate
		objCmd.Parameters.Add(HireDateParam)

		Dim FirstNameParam As New OleDb.OleDbParameter("@sFirstName", OleDb.OleDbType.VarChar, 10)
		FirstNameParam.Direction = ParameterDirection.Input
		FirstNameParam.Value = oFirstName.Text
		objCmd.Parameters.Add(FirstNameParam)

		Dim LastNameParam As New OleDb.OleDbParameter("@sLastName", OleDb.OleDbType.VarChar, 20)
		LastNameParam.Direction = ParameterDirection.Input
		LastNameParam.Value = oLastName.Text
		objCmd.Parameters.Add(LastNameParam)

		Dim EmpIDParam As OleDb.OleDbParameter = New OleDb.OleDbParameter("@nEmpID", SqlDbType.Int)
		EmpIDParam.Direction = ParameterDirection.Input
		' The key the grid stored for this row selects which employee is updated.
		EmpIDParam.Value = C1WebGrid1.DataKeys(e.Item.ItemIndex)
		objCmd.Parameters.Add(EmpIDParam)

		' Open and execute the query.
		objConn.Open()
		' The connection is closed even if the update throws.
		Try
			objCmd.ExecuteNonQuery()
		Finally
			objConn.Close()
		End Try

		' Edit mode is cleared before the rebind so the saved row is shown read-only with its new
		' values.
		C1WebGrid1.EditItemIndex = -1
		UpdateView()

    End Sub


    ''' <summary>
    ''' Takes the default value of the registry key, drops its last path segment and appends the
    ''' database file. For example, "C:\X\bin" becomes "C:\X\common\WebGridDemo.mdb". The connection
    ''' is returned unopened.
    ''' </summary>
    Private Function getConnection() As OleDb.OleDbConnection
        ' Specify how to connect to the database.
        Dim DBPath As String

        Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP")

        ' Strip "bin" directory from path and point to "data" directory.
        DBPath = CType(regKey.GetValue(Nothing), String)
        regKey.Close()
        Dim lastSlash As Integer = DBPath.LastIndexOf("\")
        DBPath = DBPath.Substring(0, lastSlash) & "\common\WebGridDemo.mdb"

        Dim strConn As String
        strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Password=""""" _
                + ";User ID=Admin;Mode=Share Deny None;Extended Properties="""";" _
                    + "Jet OLEDB:System database="""";" _
                        + "Jet OLEDB:Registry Path="""";" _
                        + "Jet OLEDB:Database Password="""";" _
                        + "Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking " _
                        + "Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;" _
                        + "Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database " _
                        + "Password="""";Jet OLEDB:Create System Database=False;Jet " _
                        + "OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on " _
                        + "Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"

		' The database path is appended after the provider options as the Data Source.
		Return (New OleDb.OleDbConnection(strConn & ";" + "Data Source=" & DBPath))
    End Function

End Class
End Namespace
