Option Strict Off
Option Explicit On

Namespace CustomGrouping.MergeGroup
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
    '''_rblView control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents _rblView As System.Web.UI.WebControls.RadioButtonList
End Class
End Namespace
