Partial Public Class WebForm1

    '''<summary>
    '''DropDownList1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改它不如移动它到代码隐藏文件 (WebForm1.aspx.vb)。
    '''</remarks>
    Protected WithEvents DropDownList1 As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''CheckBoxList1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改它不如移动它到代码隐藏文件 (WebForm1.aspx.vb)。
    '''</remarks>
    Protected WithEvents CheckBoxList1 As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''Button1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改它不如移动它到代码隐藏文件 (WebForm1.aspx.vb)。
    '''</remarks>
    Protected WithEvents Button1 As Global.System.Web.UI.WebControls.Button

    Protected WithEvents _c1wr As Global.C1.Web.C1WebReport.C1WebReport
End Class
