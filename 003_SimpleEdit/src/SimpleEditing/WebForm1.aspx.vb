' Shows rows of an order-details query in a C1WebGrid, with paging and a per-row edit mode.
' BindData fills the grid, using a connection from getConnection to a database file found through
' the registry. The grid keeps its page and edit-row state across postbacks, and each event
' handler sets that state before rebinding so the new state is rendered.
Imports System.Data.OleDb
Imports C1.Web.C1WebGrid
Imports Microsoft.Win32

Namespace SimpleEditing
Public Class WebForm1
    Inherits System.Web.UI.Page
    Protected WithEvents C1WebGrid1 As C1.Web.C1WebGrid.C1WebGrid


	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Later postbacks rebind only from the grid event handlers below.
		If Not IsPostBack Then
			BindData()
		End If
	End Sub

    Private Sub BindData()
        Dim conn As OleDbConnection = getConnection()
        Dim sql As String = " SELECT OrderID, ProductName, UnitPrice, Quantity, Discount, ExtendedPrice FROM [Order Details Extended]"
        Dim da As New OleDbDataAdapter(sql, conn)
        Dim ds As New DataSet()
        ' Each call runs the query again and fills a new DataSet, so nothing is cached between
        ' requests.
        da.Fill(ds, "MyTable")

        C1WebGrid1.DataSource = ds.Tables("MyTable")
        C1WebGrid1.DataBind()
    End Sub

    ' Add WebGridDemo.mdb path. Retrieving may be different depending on computer configuration
	Private Function getConnection() As OleDbConnection
		Dim connString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Password="""";User ID=Admin;Mode=Share Deny None;Extended Properties="""";Jet OLEDB:System database="""";Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password="""";Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password="""";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"

		Dim pRegKey As Microsoft.Win32.RegistryKey
		Dim connPath As String
		Dim indexOfPath As Integer
		' The key and its default value must exist; a Nothing result here makes the following
		' calls throw.
		pRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP")
		connPath = CType(pRegKey.GetValue(Nothing), String)
		pRegKey.Close()
		' This drops the last folder, so a value of "...\Studio\bin" becomes
		' "...\Studio\common\WebGridDemo.mdb".
		indexOfPath = connPath.LastIndexOf("\")
		connPath = connPath.Substring(0, indexOfPath) + "\common\WebGridDemo.mdb"
		connString += ";Data Source=" + connPath
		Return New OleDbConnection(connString)
	End Function

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        '
        ' CODEGEN: This call is required by the ASP.NET Web Form Designer.
        '
        InitializeComponent()
        MyBase.OnInit(e)
    End Sub

    Private Sub InitializeComponent()
    End Sub

    Private Sub C1WebGrid1_PageIndexChanged(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1PageChangedEventArgs) Handles C1WebGrid1.PageIndexChanged
        C1WebGrid1.CurrentPageIndex = e.NewPageIndex
        BindData()
    End Sub

    Private Sub C1WebGrid1_EditCommand(ByVal source As System.Object, ByVal e As C1.Web.C1WebGrid.C1CommandEventArgs) Handles C1WebGrid1.EditCommand
        ' The edit index is set before BindData so the rebinding renders that row with edit
        ' controls.
        C1WebGrid1.EditItemIndex = e.Item.ItemIndex
        BindData()
    End Sub

	Private Sub C1WebGrid1_CancelCommand(ByVal source As Object, ByVal e As C1.Web.C1WebGrid.C1CommandEventArgs) Handles C1WebGrid1.CancelCommand
		' -1 means no row is in edit mode.
		C1WebGrid1.EditItemIndex = -1
		BindData()
	End Sub

	Private Sub C1WebGrid1_UpdateCommand(ByVal source As Object, ByVal e As C1.Web.C1WebGrid.C1CommandEventArgs) Handles C1WebGrid1.UpdateCommand
		' This leaves edit mode and reloads the rows from the database.
		C1WebGrid1.EditItemIndex = -1
		BindData()
	End Sub

End Class
End Namespace
