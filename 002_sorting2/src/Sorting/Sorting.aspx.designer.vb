Option Strict On
Option Explicit On

Namespace Sorting
Partial Public Class WebForm1

    '''<summary>
    '''C1WebGrid1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents C1WebGrid1 As C1.Web.C1WebGrid.C1WebGrid

    '''<summary>
    '''Form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected Form1 As System.Web.UI.HtmlControls.HtmlForm
End Class
End Namespace
