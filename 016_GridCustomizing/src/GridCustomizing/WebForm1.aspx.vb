Imports C1.Web.C1WebGrid
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace GridCustomizing.GridCustomizing

    Public Class WebForm1
        Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "
        Protected WithEvents C1WebGrid1 As C1.Web.C1WebGrid.C1WebGrid
        Protected WithEvents Label2 As System.Web.UI.WebControls.Label
        Protected WithEvents txtConn As System.Web.UI.WebControls.TextBox
        Protected WithEvents Label3 As System.Web.UI.WebControls.Label
        Protected WithEvents txtCommand As System.Web.UI.WebControls.TextBox

        'NOTE: The following procedure is required by the Web Form Designer
        'It can be modified using the Web Form Designer.  
        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            '
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            '
            InitializeComponent()
            MyBase.OnInit(e)
        End Sub

        Private Sub InitializeComponent()

        End Sub

#End Region

        ''' <summary>
        ''' There is no IsPostBack check, so every request, postbacks included, queries the database
        ''' again and rebuilds the grid.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' Call function to populate Data Grid
            BindData()
        End Sub

        Private Sub BindData()
            Dim conn As OleDbConnection = getConnection()
            ' SQL query to grab 100 order rows
            Dim sql As String = " SELECT TOP 100 OrderID, ProductName, UnitPrice, Quantity, Discount, ExtendedPrice FROM [Order Details Extended]"

            ' Create Adapter and Data Set Objects and fill data
            Dim da As OleDbDataAdapter = New OleDbDataAdapter(sql, conn)
            Dim ds As DataSet = New DataSet()
            ' Fill opens the closed connection and closes it again, so no explicit Open or Close
            ' is needed. The table name must match the lookup below.
            da.Fill(ds, "MyTable")

            'Bind data to grid and databind
            C1WebGrid1.DataSource = ds.Tables("MyTable")

            ' Binding raises ItemCreated and ItemDataBound once for each row.
            C1WebGrid1.DataBind()
        End Sub

        ''' <summary>
        ''' Builds an unopened Jet connection to the demo database, which is found through the
        ''' registry.
        ''' </summary>
        Private Function getConnection() As OleDbConnection
            ' Fix for web setup if not the same for multiple machines
            ' OleDb connection string
            Dim connStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Password=""""" + ";User ID=Admin;Mode=Share Deny None;Extended Properties=""""" + ";Jet OLEDB:System database=""""" + ";Jet OLEDB:Registry Path=""""" + ";Jet OLEDB:Database Password=""""" + ";Jet OLEDB:Engine Type=4" + ";Jet OLEDB:Database Locking Mode=0" + ";Jet OLEDB:Global Partial Bulk Ops=2" + ";Jet OLEDB:Global Bulk Transactions=1" + ";Jet OLEDB:New Database Password=""""" + ";Jet OLEDB:Create System Database=False" + ";Jet OLEDB:Encrypt Database=False" + ";Jet OLEDB:Don't Copy Locale on Compact=False" + ";Jet OLEDB:Compact Without Replica Repair=False" + ";Jet OLEDB:SFP=False"

            Dim value As String
            Dim index As Integer
            ' If this key is missing, OpenSubKey returns Nothing and the next line throws, so the
            ' page cannot load.
            Dim Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP")

            'Get DbPath registry string
            value = CStr(Key.GetValue(Nothing))
            Key.Close()
            ' Drops the last segment of the registry path, so C:\A\B becomes
            ' C:\A\common\WebGridDemo.mdb. With no backslash, index is -1 and Substring throws.
            index = value.LastIndexOf("\")
            value = value.Substring(0, index) + "\common\WebGridDemo.mdb"

            ' Connecting dynamically 
            Return New System.Data.OleDb.OleDbConnection(connStr + ";" + _
                "Data Source=" + value)
        End Function

        Private Sub C1WebGrid1_ItemCreated(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1ItemEventArgs) Handles C1WebGrid1.ItemCreated
            Dim I As Integer
            ' ItemCreated fires before the row's data is bound, so only colours are set here and
            ' cell text is changed in ItemDataBound.
            Select Case e.Item.ItemType
                Case C1ListItemType.Header
                    'Change header background color
                    e.Item.BackColor = System.Drawing.Color.Brown

                    For I = 0 To e.Item.Cells.Count - 1
                        If I < 2 Then
                            e.Item.Cells(I).ForeColor = System.Drawing.Color.White
                        Else
                            e.Item.Cells(I).ForeColor = System.Drawing.Color.Yellow
                        End If
                    Next
                Case C1ListItemType.Item, C1ListItemType.AlternatingItem
                    'Everything on a item row, set background color for one column
                    e.Item.Cells(0).BackColor = System.Drawing.Color.AliceBlue

            End Select
        End Sub

        Private Sub C1WebGrid1_ItemDataBound(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1ItemEventArgs) Handles C1WebGrid1.ItemDataBound
            ' Basic formatting of data on a Item row
            If e.Item.ItemType = C1ListItemType.AlternatingItem OrElse _
               e.Item.ItemType = C1ListItemType.Item Then
                ' This assumes the grid shows the query's columns in order, so cell 2 is
                ' UnitPrice. The server's current culture sets the format, so 18 shows as $18.00
                ' under en-US.
                e.Item.Cells(2).Text = String.Format("{0:c}", _
                                       System.Convert.ToDouble(e.Item.Cells(2).Text))
            End If
        End Sub

    End Class


End Namespace
