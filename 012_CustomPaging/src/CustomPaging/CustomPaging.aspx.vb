Imports System.Web.UI.WebControls
Imports C1.Web.C1WebGrid
Imports System.Data.OleDb
Imports Microsoft.Win32

Namespace CustomPaging.CustomPaging
''' <summary>
''' Dynamic Data Paging example
''' </summary>
Public Class [CustomPaging]
	Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub

	Protected WithEvents C1WebGrid1 As C1.Web.C1WebGrid.C1WebGrid

	'NOTE: The following procedure is required by the Web Form Designer
	'It can be modified using the Web Form Designer.
	'Do not modify it using the code editor.
	Protected Overrides Sub OnInit(ByVal e As EventArgs)
		'
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		'
		InitializeComponent()
		MyBase.OnInit(e)
	End Sub

#End Region

#Region "Grid Data Initialization"

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Only the first request counts the rows and binds page 0; later pages are fetched and
		' bound in the PageIndexChanged handler.
		If Not Page.IsPostBack Then
			SetVirtualItemCount()
			' retrieve the first page
			Dim dr As OleDbDataReader = CreateDataSource(0)
			'bind to DataReader
			C1WebGrid1.DataSource = dr
			C1WebGrid1.DataBind()
			dr.Close()
		End If
	End Sub

	''' <summary>
	''' Set the VirtualItemCount Property
	''' </summary>
	Public Sub SetVirtualItemCount()
		Dim conn As OleDbConnection = getConnection()
		Dim sql As String = "SELECT COUNT(*) FROM products"
		Dim cmd As OleDbCommand = New OleDbCommand(sql, conn)
		conn.Open()
		Dim numRows As Integer = CInt(cmd.ExecuteScalar())
		conn.Close()
		' VirtualItemCount gives the grid the full row count so it can build the pager while only
		' one page of rows is bound.
		C1WebGrid1.VirtualItemCount = numRows
	End Sub

	''' <summary>
	''' Retrieve a set of records from the database
	''' </summary>
	''' <param name="nPageIndex">Page index of the desired set of records</param>
	Private Function CreateDataSource(ByVal nPageIndex As Integer) As OleDbDataReader
		Dim nPageSize As Integer = C1WebGrid1.PageSize
		' Example: PageSize 10 and page index 2 give rowOffset 20, so the query returns up to 10
		' rows with productid greater than 20.
		Dim rowOffset As Integer = nPageSize * nPageIndex
		Dim conn As OleDbConnection = getConnection()
		Dim sql As String = "SELECT TOP " + nPageSize.ToString() + " " + "productid, productname, quantityperunit, unitsinstock " + _
			"FROM products " + _
			"WHERE productid >" + rowOffset.ToString()
		Dim cmd As OleDbCommand = New OleDbCommand(sql, conn)
		conn.Open()
		' CloseConnection ties the connection to the reader, so the caller must close the reader
		' after binding to release the connection.
		Dim dr As OleDbDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
		Return dr
	End Function

#End Region

#Region "Event Handlers"

	''' <summary>
	''' Interactive grid paging
	''' </summary>
	Private Sub C1WebGrid1_PageIndexChanged(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1PageChangedEventArgs) Handles C1WebGrid1.PageIndexChanged
		' retrieve the set of records
		Dim dr As OleDbDataReader = CreateDataSource(e.NewPageIndex)
		'set the page index
		C1WebGrid1.CurrentPageIndex = e.NewPageIndex
		'bind to DataReader
		C1WebGrid1.DataSource = dr
		C1WebGrid1.DataBind()
		'close the data reader object
		dr.Close()
	End Sub

	''' <summary>
	''' Display custom text in the Pager
	''' </summary>
	Private Sub C1WebGrid1_ItemCreated(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1ItemEventArgs) Handles C1WebGrid1.ItemCreated
		Select Case e.Item.ItemType
			Case C1ListItemType.Pager
				Dim pagerCell As TableCell = CType(e.Item.Controls(0), TableCell)
				' Every second pager control is visited; a LinkButton such as 4 becomes "[ 4 ]",
				' and any other control is cast to Label, so 3 becomes "Page 3".
				For i As Integer = 0 To pagerCell.Controls.Count Step 2
					If TypeOf pagerCell.Controls(i) Is LinkButton Then
						Dim link As LinkButton = CType(pagerCell.Controls(i), LinkButton)
						link.Text = "[ " & link.Text & " ]"
					Else
						Dim pageLabel As Label = CType(pagerCell.Controls(i), Label)
						pageLabel.Text = "Page " & pageLabel.Text
					End If
				Next i
		End Select
	End Sub

#End Region

#Region "Utility Methods"

	Private Function getConnection() As OleDbConnection
		'' JET engine connection string: This will not provide true paging
		Dim strConnect As String = "Provider=Microsoft.Jet.OLEDB.4.0;Password=""""" + _
			";User ID=Admin;Mode=Share Deny None" + _
			";Extended Properties=""""" + _
			";Jet OLEDB:System database="""";Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password=""""" + _
			";Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking Mode=0" + _
			";Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1" + _
			";Jet OLEDB:New Database Password="""";Jet OLEDB:Create System Database=False" + _
			";Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False" + _
			";Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"
		Dim dbPath As String
		Dim key As RegistryKey
		Dim lastSlash As Integer
		key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP")
		dbPath = CStr(key.GetValue(Nothing))
		key.Close()
		' The key's default value is a folder path; the part after its last backslash is replaced
		' with common\WebGridDemo.mdb.
		lastSlash = dbPath.LastIndexOf("\")
		dbPath = dbPath.Substring(0, lastSlash) + "\common\WebGridDemo.mdb"
		' Each call returns a new, unopened connection that the caller opens and closes.
		Return New OleDbConnection(strConnect + ";" + "Data Source=" + dbPath)
	End Function

#End Region

End Class
End Namespace
