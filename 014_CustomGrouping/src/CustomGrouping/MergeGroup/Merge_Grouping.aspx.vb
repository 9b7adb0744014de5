Imports C1.Web.C1WebGrid
Imports System.Web.UI.WebControls

Imports Microsoft.Win32
Imports System.Data
Imports System.Data.OleDb

Namespace CustomGrouping.MergeGroup
Public Class WebForm1
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        If Not Page.IsPostBack Then
            ' Bind only on the first request; on postbacks the grid is rebuilt from view state,
            ' and a view change rebinds it itself.
            BindGrid()
        End If

    End Sub

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        '
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        '
        InitializeComponent()
        MyBase.OnInit(e)
    End Sub

#End Region

#Region " C1WebGrid Options "
    ' When the page first comes, a table displayed in traditional group style.
    ' If users select another view, the grouping style changes.
    Private Sub _rblView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _rblView.SelectedIndexChanged
        Dim col As C1.Web.C1WebGrid.C1Column = C1WebGrid1.Columns(0)

        ' Matches on the item's display text, so renaming a list item stops its branch from
        ' running; unmatched text keeps the current settings but still rebinds.
        Select Case _rblView.SelectedItem.Text
            Case "Traditional"
                col.Visible = True

                col.RowMerge = C1.Web.C1WebGrid.RowMergeEnum.None
                col.GroupInfo.Position = C1.Web.C1WebGrid.GroupPositionEnum.None
            Case "Summary"
                ' Hidden because the category value is shown in the group header instead.
                col.Visible = False

                col.RowMerge = C1.Web.C1WebGrid.RowMergeEnum.None
                col.GroupInfo.Position = C1.Web.C1WebGrid.GroupPositionEnum.Header
                col.GroupInfo.HeaderText = "Total for <i>{0}</i>"
                col.GroupInfo.FooterText = String.Empty
                C1WebGrid1.GroupIndent = New Unit("15px")

                col = C1WebGrid1.Columns.ColumnByName("ProductSales")
                col.Aggregate = C1.Web.C1WebGrid.AggregateEnum.Sum
            Case "Custom"
                col.Visible = False

                col.RowMerge = C1.Web.C1WebGrid.RowMergeEnum.None
                col.GroupInfo.Position = C1.Web.C1WebGrid.GroupPositionEnum.HeaderAndFooter
                col.GroupInfo.HeaderText = "Custom"
                col.GroupInfo.FooterText = "Custom"
                'Add additional aggregation total
                col = C1WebGrid1.Columns.ColumnByName("ProductSales")
                ' Custom makes the footer value come from the GroupAggregate handler below.
                col.Aggregate = C1.Web.C1WebGrid.AggregateEnum.Custom
                C1WebGrid1.GroupIndent = New Unit("15px")

        End Select

        ' Rebind so the changed column settings are applied to freshly loaded rows.
        BindGrid()
    End Sub
#End Region

#Region " Bind Grid "
    Private Sub BindGrid()
        ' Prepare the DB connection with OLEDB
        Dim connection As OleDbConnection = getConnection()
        ' Sorting by CategoryName first keeps each category's rows next to each other, so each
        ' group covers one run of consecutive items.
        Dim strSQL As String = "SELECT CategoryName, ProductName, ProductSales FROM [Sales by Category] ORDER BY CategoryName, ProductName, ProductSales DESC"
        Dim dataAdapter As OleDbDataAdapter = New OleDbDataAdapter(strSQL, connection)
        Dim dataSet As DataSet = New DataSet()
        ' Fill opens the closed connection and closes it again when done.
        dataAdapter.Fill(dataSet, "MyTable")
        ' Assign the DataSource of the DataGrid to DataView
        C1WebGrid1.DataSource = dataSet.Tables("MyTable").DefaultView
        ' Call DataBind
        C1WebGrid1.DataBind()
    End Sub

    Private Function getConnection() As OleDbConnection
        ' Setup connection string. The installed location of the
        ' sample database is read from the registry.

        Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Password=""""" & _
            ";User ID=Admin" & _
            ";Mode=Share Deny None" & _
            ";Extended Properties=""""" & _
            ";Jet OLEDB:System database=""""" & _
            ";Jet OLEDB:Registry Path=""""" & _
            ";Jet OLEDB:Database Password=""""" & _
            ";Jet OLEDB:Engine Type=4" & _
            ";Jet OLEDB:Database Locking Mode=0" & _
            ";Jet OLEDB:Global Partial Bulk Ops=2" & _
            ";Jet OLEDB:Global Bulk Transactions=1" & _
            ";Jet OLEDB:New Database Password=""""" & _
            ";Jet OLEDB:Create System Database=False" & _
            ";Jet OLEDB:Encrypt Database=False" & _
            ";Jet OLEDB:Don't Copy Locale on Compact=False" & _
            ";Jet OLEDB:Compact Without Replica Repair=False" & _
            ";Jet OLEDB:SFP=False"

        ' Setup the database path
        Dim dbPath As String
        Dim lastIndex As Integer

        ' Open the key to search for Product RegistryKey
        Dim keyLocalMachine As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP")
        ' Check installation path for this application
        dbPath = CType(keyLocalMachine.GetValue(Nothing), String)
        keyLocalMachine.Close()
        ' Throws if the key or its default value is missing, or if the value has no backslash.
        ' Example: "D:\Lib\bin" becomes "D:\Lib\common\WebGridDemo.mdb".
        lastIndex = dbPath.LastIndexOf("\")
        dbPath = dbPath.Substring(0, lastIndex) + "\common\WebGridDemo.mdb"
        ' Setup Connection
        Return New OleDbConnection(strConn & ";" & "Data Source=" & dbPath)
    End Function
#End Region

#Region " Items Customizing "

    Private Sub C1WebGrid1_GroupText(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1GroupTextEventArgs) Handles C1WebGrid1.GroupText
        Select Case e.ItemType
            Case C1.Web.C1WebGrid.C1ListItemType.GroupHeader
                ' The item indexes are inclusive, so items 3 to 7 give a count of 5.
                e.Text = String.Format("Category: {0} ({1})", e.GroupText, e.EndItemIndex - e.StartItemIndex + 1)
            Case C1.Web.C1WebGrid.C1ListItemType.GroupFooter
                e.Text = "Total Sales: "
        End Select
    End Sub

    Private Sub C1WebGrid1_GroupAggregate(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1GroupTextEventArgs) Handles C1WebGrid1.GroupAggregate
        If e.ItemType = C1.Web.C1WebGrid.C1ListItemType.GroupFooter Then
            Dim currentSum As Double = 0.0
            ' Inclusive range; the loop reads every item in the group.
            For i As Integer = e.StartItemIndex To e.EndItemIndex
                Dim item As C1.Web.C1WebGrid.C1GridItem = C1WebGrid1.Items(i)
                ' Exclusion of the Currency sign
                Dim aggItem As String = item.Cells(2).Text.Substring(1)
                ' Assumes the symbol is a single leading character and parses the rest with the
                ' current culture. Example: "$12.50" gives 12.5.
                Dim value As Double = Convert.ToDouble(aggItem)
                currentSum += value
            Next

            ' The custom footer total is formatted as currency in the current culture.
            e.Text = String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0:C}", currentSum)
        End If
    End Sub

#End Region

End Class
End Namespace
