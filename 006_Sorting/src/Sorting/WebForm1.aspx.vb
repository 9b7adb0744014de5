Imports System.Web.UI.WebControls

Namespace Sorting.Sorting
''' <summary>
''' Products are read once into Session("MyDataSet"). Sort state lives in ViewState as parallel
''' comma lists "SortingFields" and "SortingOrders", plus the raw clicked expression
''' "ColumnSortExpression" and the compiled "CurrentSortExpression".
''' </summary>
Public Class WebForm1
Inherits System.Web.UI.Page
Protected WithEvents C1WebGrid1 As C1.Web.C1WebGrid.C1WebGrid
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Put user code to initialize the page here
        If (Not IsPostBack) Then
            ' This must run before UpdateDataView, which reads the same session key. Postbacks
            ' reuse this copy and read the database again only when the session has lost it.
            DataFromSourceToMemory("MyDataSet")
            UpdateDataView()
        End If
    End Sub

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        MyBase.OnInit(e)
    End Sub

#End Region

    Private Sub C1WebGrid1_PageIndexChanged(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1PageChangedEventArgs) Handles C1WebGrid1.PageIndexChanged
        ' Nothing is shown for the new page until the index is set and the grid is rebound.
        C1WebGrid1.CurrentPageIndex = e.NewPageIndex
        UpdateDataView()
    End Sub

    Private Sub C1WebGrid1_SortCommand(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1SortCommandEventArgs) Handles C1WebGrid1.SortCommand
        ' This runs first because PrepareSortExpression, called by UpdateDataView, reads the
        ' ViewState this step writes.
        ProcessSortExpression(e.SortExpression)
        UpdateDataView()
    End Sub

    Private Sub C1WebGrid1_ItemCreated(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1ItemEventArgs) Handles C1WebGrid1.ItemCreated
        If (e.Item.ItemType = C1.Web.C1WebGrid.C1ListItemType.Pager) Then
            ' Only even-index controls of the single pager cell are changed. Odd-index controls
            ' are left as they are.
            Dim cell As TableCell = e.Item.Controls(0)
            Dim i As Integer
            For i = 0 To cell.Controls.Count - 1 Step 2
                ' Starting from zero, change every other cell
                Dim obj As Object = cell.Controls(i)
                If (TypeOf obj Is LinkButton) Then
                    Dim link As LinkButton = obj
                    link.Text = "[ " + link.Text + " ]"
                Else
                    ' Any even-index control that is not a LinkButton must be a Label, or the cast
                    ' fails.
                    Dim label As Label = obj
                    label.Text = "Page " + label.Text
                End If
            Next

        End If

        If (e.Item.ItemType = C1.Web.C1WebGrid.C1ListItemType.Header) Then
            Dim i As Int32
            ' Header cell i is assumed to belong to column i.
            For i = 0 To C1WebGrid1.Columns.Count - 1
                Dim cell As TableCell = e.Item.Cells(i)
                ' Columns with no SortExpression get no tooltip.
                If (C1WebGrid1.Columns(i).SortExpression <> "") Then
                    cell.ToolTip = "Sort by: " + C1WebGrid1.Columns(i).SortExpression
                End If

                ' The marker follows the raw expression last clicked, so only that column shows
                ' it. Its tooltip shows the compiled form, such as "unitprice desc".
                If (IsSortedByThisField(C1WebGrid1.Columns(i).SortExpression)) Then
                    cell.ToolTip = "Sorted by: " + ViewState("CurrentSortExpression")
                    ' insert label with symbol
                    Dim direction As Label = New Label()
                    ' The characters from GetOrderSymbol are meant to be shown as Webdings glyphs.
                    direction.Font.Name = "webdings"
                    direction.Font.Size = FontUnit.XSmall
                    direction.Text = GetOrderSymbol()
                    cell.Controls.Add(direction)
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Example: "ProductName DESC, UnitPrice" stores fields "productname,unitprice" and orders
    ''' "desc,asc". Field names are lower-cased.
    ''' </summary>
    Protected Sub ProcessSortExpression(ByVal strNewSortExpr As String)
        Dim strFields As String = ViewState("SortingFields")
        Dim strOrders As String = ViewState("SortingOrders")

        ' separators
        Dim sep As Char() = {","c}

        ' parses new sort expression
        Dim arrFields As String() = strNewSortExpr.Split(sep)
        ' Kept unchanged so IsSortedByThisField can match it exactly against a column's
        ' SortExpression.
        ViewState("ColumnSortExpression") = strNewSortExpr

        Dim i As Int32
        Dim strNewSortFields As String = ""
        Dim strNewSortOrders As String = ""

        ' for each sorted column
        For i = 0 To arrFields.Length - 1

            ' gets lowered and trimmed string
            Dim field As String = arrFields(i).ToLower.Trim

            ' is "desc"
            If (field.EndsWith(" desc")) Then

                ' order
                strNewSortOrders += "desc" + ","

                ' field name
                Dim lastDesc As Int32 = field.LastIndexOf(" desc")
                strNewSortFields += field.Substring(0, lastDesc).Trim + ","
            Else

                ' if not - it is "asc"
                ' order
                strNewSortOrders += "asc" + ","

                ' field name
                Try
                    ' With no " asc", LastIndexOf returns -1 and Substring throws, so the catch
                    ' keeps the whole field.
                    Dim lastAsc As Int32 = field.LastIndexOf(" asc")
                    strNewSortFields += field.Substring(0, lastAsc).Trim + ","
                Catch
                    ' field name
                    strNewSortFields += field + ","
                End Try
            End If


        Next

        ' trim / remove last comma /
        strNewSortFields = strNewSortFields.Trim(sep)
        ' trim / remove last comma /
        strNewSortOrders = strNewSortOrders.Trim(sep)

        ' if last sort expression was same as new one and last sort order(s) is(are) not ""
        If (strFields = strNewSortFields) AndAlso (strOrders <> "") Then
            ' parse sort orders
            Dim arrOrdersLast As String() = strOrders.Split(sep)

            ' Clicking the same fields again ignores the orders in the new expression and flips
            ' each stored one. Example: "desc,asc" becomes "asc,desc".
            strNewSortOrders = ""

            ' for each pre-calculated
            For i = 0 To arrOrdersLast.Length - 1
                ' if current is "desc" just revert it
                ' alternatively revert others
                If arrOrdersLast(i) = "desc" Then
                    strNewSortOrders += "asc" + ","
                Else
                    strNewSortOrders += "desc" + ","
                End If
            Next

            ' trim / remove last comma /
            strNewSortOrders = strNewSortOrders.Trim(sep)
        End If

        ' Both lists are written together so the field and order at each index stay paired.
        ViewState("SortingFields") = strNewSortFields
        ViewState("SortingOrders") = strNewSortOrders

    End Sub

    ''' <summary>
    ''' Example: "productname,unitprice" with "desc,asc" gives "productname desc,unitprice asc".
    ''' Before any sort, the ViewState entries are empty, the Try gives up and the result is "", so
    ''' the view stays unsorted.
    ''' </summary>
    Protected Function PrepareSortExpression() As String
        ' get sort columns from ViewState
        Dim strResultSortExpression As String = ""
        Dim strSortFields As String = ViewState("SortingFields")
        Dim strSortOrders As String = ViewState("SortingOrders")

        Try
            ' parse
            Dim sep As Char() = {","c}
            Dim arrSortFields As String() = strSortFields.Split(sep)
            Dim arrSortOrders As String() = strSortOrders.Split(sep)

            ' compile sort expression 
            Dim i As Int32
            For i = 0 To arrSortFields.Length - 1
                strResultSortExpression &= arrSortFields(i) & " " & arrSortOrders(i) & ","

            Next

            ' trim / remove last comma /
            strResultSortExpression = strResultSortExpression.Trim(sep)
        Catch
        End Try

        ' Header items are built during the DataBind that follows, and their tooltips read this
        ' value.
        ViewState("CurrentSortExpression") = strResultSortExpression
        Return strResultSortExpression
    End Function

    Protected Function IsSortedByThisField(ByVal strSortExpression As String) As Boolean
        Dim strCurrentSortExpression As String
        strCurrentSortExpression = ViewState("ColumnSortExpression")
        Return strSortExpression = strCurrentSortExpression
    End Function

    Protected Function GetOrderSymbol() As String
        Dim strCurrentOrder As String = ViewState("SortingOrders")
        ' Only the first order decides the symbol.
        Dim bIsDesc As Boolean = strCurrentOrder.StartsWith("desc")
        ' returns " 5" for ascending and " 6" for descending
        Return IIf(bIsDesc, " 6", " 5")
    End Function

#Region "Data Manipulations"

    ' Holding data in memory in server session increses performance
    ' because access to server is not needed every time, when
    ' data is changed
    Protected Sub DataFromSourceToMemory(ByVal strDataSessionName As String)
        ' gets data from physical source
        Dim myDataSet As DataSet = PhysicalDataRead()
        ' stores data in server session
        Session(strDataSessionName) = myDataSet
    End Sub

    Protected Function PhysicalDataRead() As DataSet
        ' ACTION: connect to physical data source and
        ' assign its contents to return value
        ' this is place to change sql string
        Dim selectString As String = _
            "SELECT productid, productname, unitprice, unitsinstock FROM Products"
        ' Connect to the database
        ' uses private function to create connectionstring
        Dim myAdapter As New System.Data.OleDb.OleDbDataAdapter(selectString, getConnectionString)

        ' Retrieve the data from the Products table
        Dim myDataSet As New DataSet
        ' Fill opens and closes the connection. The table name "MyList" must match UpdateDataView.
        myAdapter.Fill(myDataSet, "MyList")

        Return myDataSet
    End Function

    ''' <summary>
    ''' Reads the set that DataFromSourceToMemory stored under "MyDataSet" in this session, and
    ''' stores it again when the session has expired.
    ''' </summary>
    Public Sub UpdateDataView()
        ' ACTION: update grid contents here
        Dim myDataSet As DataSet = CType(Session("MyDataSet"), DataSet)
        If myDataSet Is Nothing Then
            DataFromSourceToMemory("MyDataSet")
            myDataSet = CType(Session("MyDataSet"), DataSet)
        End If

        ' view table with new sort order
        Dim sortView As DataView = myDataSet.Tables("MyList").DefaultView
        ' this fucntion uses ViewState - arrays for columns and sort orders
        sortView.Sort = PrepareSortExpression()

        ' rebind data
        C1WebGrid1.DataSource = sortView
        C1WebGrid1.DataBind()
    End Sub

    Private Function getConnectionString() As String
        ' To avoid storing the connection string in your code,
        ' you can retrieve it from a configuration file using the
        ' System.Configuration.ConfigurationSettings.AppSettings property
        Dim strConnection As String = "Provider=Microsoft.Jet.OLEDB.4.0;" _
                     & "Password=" & Chr(34) & Chr(34) & ";User ID=Admin;Mode=Share Deny None;" _
                     & "Extended Properties=" & Chr(34) & Chr(34) & ";Jet OLEDB:System database=" & Chr(34) & Chr(34) & ";Jet OLEDB:Registry Path=" & Chr(34) & Chr(34) _
                     & ";Jet OLEDB:Database Password=" & Chr(34) & Chr(34) & ";Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking Mode=0;" _
                     & "Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;" _
                     & "Jet OLEDB:New Database Password=" & Chr(34) & Chr(34) & ";Jet OLEDB:Create System Database=False;" _
                     & "Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;" _
                     & "Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"

        ' gets Common directory path from registry
        Dim regkey As Microsoft.Win32.RegistryKey

        Dim strDbPath As String
        regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP")
        ' Reads the key's default value. The last path segment is dropped. Example:
        ' "D:\Studio\bin" becomes "D:\Studio\common\WebGridDemo.mdb".
        strDbPath = CStr(regkey.GetValue(Nothing))
        regkey.Close()
        Dim idx As Integer = strDbPath.LastIndexOf("\")
        strDbPath = strDbPath.Substring(0, (idx)) & "\common\WebGridDemo.mdb"

        strConnection &= ";" & "Data Source=" & strDbPath

        Return strConnection
    End Function
#End Region

End Class
End Namespace
