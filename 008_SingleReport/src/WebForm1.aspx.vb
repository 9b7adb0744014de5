Public Class WebForm1
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

    End Sub

    ''' <summary>
    ''' Each option is read by position, so the list items must stay in this order: paging,
    ''' navigation bar, cache, scrolling, drill-down. A list with fewer than five items throws here.
    ''' </summary>
    Private Sub CheckBoxList1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxList1.SelectedIndexChanged
        _c1wr.Paged = Me.CheckBoxList1.Items(0).Selected
        _c1wr.NavigationBar.Visible = Me.CheckBoxList1.Items(1).Selected
        _c1wr.Cache.Enabled = Me.CheckBoxList1.Items(2).Selected
        _c1wr.Scrollable = Me.CheckBoxList1.Items(3).Selected
        _c1wr.DrillDown = Me.CheckBoxList1.Items(4).Selected
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        _c1wr.ShowPDF()
    End Sub
End Class
