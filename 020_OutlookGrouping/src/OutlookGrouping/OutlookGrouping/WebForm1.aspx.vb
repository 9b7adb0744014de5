' Shows the first 100 rows of the Orders table from a Jet database in a C1WebGrid. The grid is
' bound on the first request and bound again after each grouping, column move or sort postback.
' BindData builds a new DataSet on each call from the connection that getConnection returns.
' getConnection finds the database file through a registry key's default value. The grouping
' handler also restyles a column's group header before rebinding.
Imports System.IO
Imports System.Web
Imports System.Web.HttpUtility
Imports C1.Web.C1WebGrid
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Drawing

Namespace OutlookGrouping.OutlookGrouping
Public Class WebForm1
	Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

	Protected WithEvents C1WebGrid1 As C1.Web.C1WebGrid.C1WebGrid
	Protected Label2 As System.Web.UI.WebControls.Label
	Protected txtConn As System.Web.UI.WebControls.TextBox
	Protected Label3 As System.Web.UI.WebControls.Label
	Protected txtCommand As System.Web.UI.WebControls.TextBox

#End Region

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Put user code to initialize the page here
		If Not (Page.IsPostBack) Then
			' Later postbacks skip this step and rely on the grid event handlers to rebind.
			BindData()
		End If
	End Sub
	Private Sub BindData()
		Dim oConn As OleDbConnection
		Dim sql As String
		Dim da As OleDbDataAdapter
		Dim ds As DataSet
		' open the connection to the demo database
		oConn = getConnection()
		' The ORDER BY is applied before TOP 100, so each call returns the same 100 rows in the
		' same order.
		sql = "SELECT TOP 100 CustomerID, EmployeeID, OrderID, ShipCity, ShipCountry, ShipRegion, ShipVia FROM Orders ORDER BY ShipCountry, CustomerID"
		' Get the first 100 rows of the Orders table
		da = New OleDbDataAdapter(sql, oConn)
		ds = New DataSet
		' The connection is passed in closed, so Fill opens it and closes it again after loading
		' the rows.
		da.Fill(ds, "MyTable")
		' Bind the table to the C1WebGrid
		C1WebGrid1.DataSource = ds.Tables("MyTable").DefaultView
		C1WebGrid1.DataBind()

	End Sub

	Private Function getConnection() As OleDbConnection
		Dim ConnStr As String
		Dim DbPath As String
		Dim pos As Integer
		Dim key As RegistryKey

		ConnStr = "Provider=Microsoft.Jet.OLEDB.4.0;Password="""";User ID=Admin;Mode=Share Deny None;Extended Properties="""";Jet OLEDB:System database="""";" & _
		 "Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password="""";Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global P" & _
		 "artial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password="""";Jet OLEDB:Create System Database=False;Jet OLED" & _
		 "B:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"
		key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP")
		' GetValue(Nothing) reads the key's unnamed default value. If the key does not exist, key
		' is Nothing and this line throws.
		DbPath = CStr(key.GetValue(Nothing))
		key.Close()

		pos = DbPath.LastIndexOf("\")
		' For a value of "C:\X\bin", pos is the index of the last backslash and the path becomes
		' "C:\X\common\WebGridDemo.mdb". A value with no backslash gives pos -1, and Substring
		' then throws.
		DbPath = DbPath.Substring(0, pos) & "\common\WebGridDemo.mdb"
		' The connection is returned unopened.
		Return New OleDbConnection(ConnStr & ";" & "Data Source=" & DbPath)
	End Function

	Protected Overrides Sub OnInit(ByVal e As EventArgs)
		'
		' CODEGEN: This call is required by the ASP.NET Web Form Designer.
		'
		InitializeComponent()
		MyBase.OnInit(e)
	End Sub

	'-----------------------------------------------------------------------
	' Initialize Component
	'
	Private Sub InitializeComponent()

	End Sub

	Private Sub C1WebGrid1_GroupColumnMoved(ByVal source As Object, ByVal e As C1.Web.C1WebGrid.C1GroupColMoveEventArgs) Handles C1WebGrid1.GroupColumnMoved
		'make it so that groups can be ungrouped
		If e.GroupMove <> GroupMoveEnum.GroupRemoved Then
			' On any move other than a removal, the group header takes the grouping area's back
			' color and black text.
			e.Column.GroupInfo.HeaderStyle.BackColor = C1WebGrid1.GroupingStyle.BackColor
			e.Column.GroupInfo.HeaderStyle.ForeColor = Color.Black
		End If
		BindData()
	End Sub

	Private Sub C1WebGrid1_ColumnMoved(ByVal source As Object, ByVal e As C1.Web.C1WebGrid.C1ColMoveEventArgs) Handles C1WebGrid1.ColumnMoved
		'rebind data
		BindData()
	End Sub

	''' <summary>
	''' The handler does not read the sort arguments in e; it only rebinds with the same query.
	''' </summary>
	Private Sub C1WebGrid1_SortCommand(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1SortCommandEventArgs) Handles C1WebGrid1.SortCommand
		'rebind the grid
		BindData()
	End Sub

End Class
End Namespace
