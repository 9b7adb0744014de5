Imports C1.Win.C1Report
Imports C1.Web.C1WebReport

Partial Public Class WebForm1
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

    ''' <summary>
    ''' The list is filled only on the first request; postbacks keep the earlier items and selection
    ''' rather than adding them again.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        If Not IsPostBack Then

            ' s first holds the physical path of the report definition file; the loop below reads
            ' it before reusing s for each report name.
            Dim s As String = Me.Page.MapPath(Me._c1wr.ReportSource.FileName)

            For Each s In _c1wr.Report.GetReportInfo(s)
                DropDownList1.Items.Add(s)
            Next

            ' Applies the initial selection to the report; if the file lists no reports,
            ' SelectedItem is Nothing and the name stays unchanged.
            DropDownList1_SelectedIndexChanged(Me, EventArgs.Empty)
        End If

    End Sub

    ' Choose all report observing conditions
    Private Sub DropDownList1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DropDownList1.SelectedIndexChanged
        ' Set the report name from DropDownList
        If DropDownList1.SelectedItem IsNot Nothing Then
            _c1wr.ReportSource.ReportName = DropDownList1.SelectedItem.ToString()
        End If

    End Sub ' DropDownList1_SelectedIndexChanged

    ' Set the Report form Web Form Conditions
    Private Sub CheckBoxList1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CheckBoxList1.SelectedIndexChanged
        ' Set 'Paged' property in the Report from Web Form 'Paged' CheckBox
        _c1wr.Paged = CheckBoxList1.Items(0).Selected

        ' Set 'NavigationBar' property in the Report from Web Form 'NavigationBar' CheckBox
        _c1wr.NavigationBar.Visible = CheckBoxList1.Items(1).Selected

        ' Set 'Cache' property in the Report from Web Form 'Cache' CheckBox
        _c1wr.Cache.Enabled = CheckBoxList1.Items(2).Selected

        ' Set 'Scrollable' property in the Report from Web Form 'Scrollable' CheckBox
        _c1wr.Scrollable = CheckBoxList1.Items(3).Selected

        ' Set 'Drill Down' property in the Report from Web Form 'Drill Down' CheckBox
        _c1wr.DrillDown = CheckBoxList1.Items(4).Selected

    End Sub ' CheckBoxList1_SelectedIndexChanged

    ''' <summary>
    ''' ShowPDF uses the report name and settings set earlier in this request.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Show Report. Method ShowPDF() automatically exports the report to
        ' cache and shows report's content in PDF format
        _c1wr.ShowPDF()

    End Sub 'Button1_Click

End Class
