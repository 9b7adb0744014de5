Namespace Editing.Editing
Partial Public Class EditWithImages

    '''<summary>
    '''C1WebGrid2 control.
    '''</summary>
    Protected WithEvents C1WebGrid2 As Global.C1.Web.C1WebGrid.C1WebGrid

    '''<summary>
    '''C1WebGrid1 control.
    '''</summary>
    Protected WithEvents C1WebGrid1 As Global.C1.Web.C1WebGrid.C1WebGrid
End Class
End Namespace
