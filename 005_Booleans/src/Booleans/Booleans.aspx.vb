Namespace Booleans
	''' <summary>
	''' Lists every employee once. The reports-to value is exposed as boss, and a null value means
	''' no manager.
	''' </summary>
	Public Class Booleans
		Inherits System.Web.UI.Page

		Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
		Protected oleDbSelectCommand1 As System.Data.OleDb.OleDbCommand
		Protected oleDbInsertCommand1 As System.Data.OleDb.OleDbCommand
		Protected oleDbUpdateCommand1 As System.Data.OleDb.OleDbCommand
		Protected oleDbDeleteCommand1 As System.Data.OleDb.OleDbCommand
		Protected oleDbDataAdapter1 As System.Data.OleDb.OleDbDataAdapter
		Protected C1WebGrid1 As C1.Web.C1WebGrid.C1WebGrid

		Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
			' Data is queried and bound only on the first request, so postbacks never rerun the
			' query.
			If (Not Page.IsPostBack) Then

				'get the database connection
				Dim conn As System.Data.OleDb.OleDbConnection = Me.getConnection

				' The grid sees ReportsTo as the column boss, so anything bound to boss depends on
				' this alias.
				Dim sSQL As String = "SELECT employeeid, titleofcourtesy, firstname, lastname, title,  ReportsTo AS boss FROM Employees"
				Dim da As New System.Data.OleDb.OleDbDataAdapter(sSQL, conn)
				Dim ds As New System.Data.DataSet

				' Fill opens the closed connection and closes it again, so no explicit Open or
				' Close is needed.
				da.Fill(ds, "MyTable")
				C1WebGrid1.DataSource = ds.Tables("MyTable")
				C1WebGrid1.DataBind()

			End If
		End Sub

		Overrides Protected Sub OnInit(ByVal e As EventArgs)
			'
			'CODEGEN: This call is required by the ASP.NET Web Form Designer.
			'
			InitializeComponent()
			MyBase.OnInit(e)
		End Sub

		'<summary>
		'Required method for Designer support - do not modify
		'the contents of this method with the code editor.
		'</summary>
		Private Sub InitializeComponent()
			Me.oleDbSelectCommand1 = New System.Data.OleDb.OleDbCommand()
			Me.oleDbInsertCommand1 = New System.Data.OleDb.OleDbCommand()
			Me.oleDbUpdateCommand1 = New System.Data.OleDb.OleDbCommand()
			Me.oleDbDeleteCommand1 = New System.Data.OleDb.OleDbCommand()
			Me.oleDbDataAdapter1 = New System.Data.OleDb.OleDbDataAdapter()
			'
			'oleDbDataAdapter1
			'
			Me.oleDbDataAdapter1.DeleteCommand = Me.oleDbDeleteCommand1
			Me.oleDbDataAdapter1.InsertCommand = Me.oleDbInsertCommand1
			Me.oleDbDataAdapter1.SelectCommand = Me.oleDbSelectCommand1
			Me.oleDbDataAdapter1.UpdateCommand = Me.oleDbUpdateCommand1

		End Sub

		''' <summary>
		''' A database null arrives as DBNull.Value, not Nothing. Passing Nothing throws on Equals.
		''' </summary>
		Protected Function HasBoss(ByVal bossID As Object) As Boolean
			If (bossID.Equals(DBNull.Value)) Then
				Return False
			Else
				Return True
			End If
		End Function

		Private Function getConnection() As System.Data.OleDb.OleDbConnection
			' set the OLE DB connection string
			Dim conString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Password="""";User ID=Admin;Mode=Share Deny None;Extended Properties="""";Jet OLEDB:System database="""";Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password="""";Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password="""";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"

			' set the path to the mdb file (in the common folder beside
			' the registered assembly folder)
			Dim key As Microsoft.Win32.RegistryKey
			' OpenSubKey returns Nothing when the key is absent, and the next line then fails.
			key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP")
			' Nothing reads the key's default value, which must be a path string.
			Dim dataPath As String = CType(key.GetValue(Nothing), String)
			key.Close()
			' If there is no backslash, lastSlash is -1 and Substring throws.
			Dim lastSlash As Integer = dataPath.LastIndexOf("\")
			' "C:\A\bin" becomes "C:\A\common\WebGridDemo.mdb". With a trailing backslash,
			' "C:\A\bin\" becomes "C:\A\bin\common\WebGridDemo.mdb".
			dataPath = dataPath.Substring(0, lastSlash) & "\common\WebGridDemo.mdb"

			' return the connection
			Return New System.Data.OleDb.OleDbConnection(conString & ";" & "Data Source=" & dataPath)
		End Function

	End Class
End Namespace
