Option Explicit On 

Imports System.Web.UI.WebControls

Namespace Sorting
Public Class WebForm1
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the first request reads the database. Postbacks rebind from the session copy, so
        ' edits made to the table later are not seen until a new session (or an expired one).
        If IsPostBack = False Then

            ' Place the data in a dataset and save it in memory
            DataFromSourceToMemory("MyDataSet")

            ' Fill the datagrid
            UpdateDataView()
        End If
    End Sub

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        '
        ' CODEGEN: This call is required by the ASP.NET Web Form Designer.
        '
        InitializeComponent()
        MyBase.OnInit(e)
    End Sub

    '''<summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    '''</summary>
    Private Sub InitializeComponent()

    End Sub

    Private Sub C1WebGrid1_PageIndexChanged(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1PageChangedEventArgs) Handles C1WebGrid1.PageIndexChanged
        ' The grid does not change page on its own, so the new index must be set before rebinding.
        C1WebGrid1.CurrentPageIndex = e.NewPageIndex
        Call UpdateDataView()
    End Sub

    Private Sub C1WebGrid1_SortCommand(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1SortCommandEventArgs) Handles C1WebGrid1.SortCommand
        Call UpdateDataView()
    End Sub

    Private Sub C1WebGrid1_ItemCreated(ByVal sender As Object, ByVal e As C1.Web.C1WebGrid.C1ItemEventArgs) Handles C1WebGrid1.ItemCreated

        Select Case e.Item.ItemType

            Case C1.Web.C1WebGrid.C1ListItemType.Pager
                Dim cell As TableCell = CType(e.Item.Controls(0), TableCell)
                Dim index As Integer
                ' Only children at positions 0, 2, 4 and so on are visited. Any of these that is
                ' not a LinkButton is cast to Label.
                For index = 0 To cell.Controls.Count - 1 Step 2
                    Dim child As Object = cell.Controls(index)

                    If TypeOf child Is LinkButton Then
                        Dim pagerButton As LinkButton = CType(child, LinkButton)

                        ' Page link "3" is shown as "[ 3 ]".
                        pagerButton.Text = "[ " & pagerButton.Text & " ]"
                    Else
                        Dim pageLabel As Label = CType(child, Label)
                        ' The current page label "2" is shown as "Page 2".
                        pageLabel.Text = "Page " & pageLabel.Text
                    End If
                Next index
        End Select
    End Sub

    Protected Sub DataFromSourceToMemory(ByVal strDataSessionName As String)
        Dim myData As DataSet = PhysicalDataRead()
        ' The key must match the "MyDataSet" key that UpdateDataView reads.
        Session.Item(strDataSessionName) = myData
    End Sub

    Protected Function PhysicalDataRead() As DataSet
        Dim strSQL As String = "SELECT productid, productname, unitprice, unitsinstock FROM Products"
        Dim myAdapter As New System.Data.OleDb.OleDbDataAdapter(strSQL, getConnectionString)
        Dim myDS As New DataSet
        ' The table name "MyList" must match the name UpdateDataView looks up.
        myAdapter.Fill(myDS, "MyList")
        Return myDS
    End Function

    Public Sub UpdateDataView()
        ' Retrieve the dataset from memory
        Dim myDataSet As DataSet = CType(Session.Item("MyDataSet"), DataSet)
        ' An expired session holds no copy: read the database again.
        If myDataSet Is Nothing Then
            DataFromSourceToMemory("MyDataSet")
            myDataSet = CType(Session.Item("MyDataSet"), DataSet)
        End If
        Dim myDataView As DataView = myDataSet.Tables("MyList").DefaultView
        C1WebGrid1.DataSource = myDataView
        C1WebGrid1.DataBind()
    End Sub

    Private Function getConnectionString() As String
        Dim strConnString As String
        strConnString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
          "Password="""";User ID=Admin;Mode=Share Deny None;" & _
          "Extended Properties="""";Jet OLEDB:System database="""";" & _
          "Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password=" & _
          """"";Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking " & _
          "Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:" & _
          "Global Bulk Transactions=1;Jet OLEDB:New Database Password" & _
          "="""";Jet OLEDB:Create System Database=False;Jet OLEDB:" & _
          "Encrypt Database=False;Jet OLEDB:Don't Copy Locale on " & _
          "Compact=False;Jet OLEDB:Compact Without Replica Repair=" & _
          "False;Jet OLEDB:SFP=False"
        ' The database path is taken from the registry. It drops the last folder of the registered
        ' path, so "A\B" becomes "A\common\WebGridDemo.mdb".
        Dim regKeySamplePath As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP")
        Dim path As String = regKeySamplePath.GetValue(Nothing)
        regKeySamplePath.Close()
        Dim iPos As Integer = path.LastIndexOf("\")
        path = path.Substring(0, iPos) & "\common\WebGridDemo.mdb"
        Return strConnString & ";" & "Data Source=" & path
    End Function

End Class
End Namespace
