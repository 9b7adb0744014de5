' Code-behind for a page with two C1WebMenu controls whose items are declared as event-bound
' fields, letting handlers react to item clicks. Page_Init calls the designer's
' InitializeComponent, which is empty, and Page_Load does nothing. Behaviour comes only from two
' click handlers that grow the menu tree at runtime. Clicking c1miAddSubmenu hangs a three-level
' cascade of new submenus under that item. Clicking c1miAddItems appends three new items to the
' menu that contains it.
Imports System.Web.UI.WebControls
Imports C1.Web.C1Command

Public Class WebForm1
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these items, but only c1miAddSubmenu and
    ''' c1miAddItems have handlers in this class.
    ''' </summary>
    Protected WithEvents C1MenuItem52 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem53 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem54 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem63 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents c1SubMenu16 As C1.Web.C1Command.C1SubMenu
    Protected WithEvents c1SubMenu15 As C1.Web.C1Command.C1SubMenu
    Protected WithEvents C1MenuItem9 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem8 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem10 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem62 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem68 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents c1SubMenu1 As C1.Web.C1Command.C1SubMenu
    Protected WithEvents C1MenuItem45 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem46 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem65 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem61 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem66 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem67 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents c1SubMenu12 As C1.Web.C1Command.C1SubMenu
    Protected WithEvents c1miSetBgColor As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem4 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem60 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem6 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1WebMenu1 As C1.Web.C1Command.C1WebMenu
    Protected WithEvents C1MenuItem56 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents c1miGoToC1 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem59 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem55 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents c1miFileOpen As C1.Web.C1Command.C1MenuItem
    Protected WithEvents c1miFileNew As C1.Web.C1Command.C1MenuItem
    Protected WithEvents c1miFilePrint As C1.Web.C1Command.C1MenuItem
    Protected WithEvents c1miFileSave As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem30 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem58 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents c1miAddSubmenu As C1.Web.C1Command.C1MenuItem
    Protected WithEvents c1miAddItems As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1WebMenu2 As C1.Web.C1Command.C1WebMenu
    Protected WithEvents C1MenuItem69 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem70 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem57 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents C1MenuItem71 As C1.Web.C1Command.C1MenuItem
    Protected WithEvents c1SubMenu17 As C1.Web.C1Command.C1SubMenu

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Init is raised before Load and before postback click events, so this initialization is done
    ''' before either menu handler runs.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub
#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The sender is the clicked item itself, and DirectCast succeeds because this handler is bound
    ''' only to c1miAddSubmenu.Click.
    ''' </summary>
    Private Sub c1miAddSubmenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c1miAddSubmenu.Click
        ' Add submenu
        Dim mi1 As C1MenuItem = DirectCast(sender, C1MenuItem)
        ' Everything below reaches the new menu through mi1.SubMenu, so this call must come first.
        mi1.AddSubMenu()
        With mi1.SubMenu
            ' Unit built from an integer is in pixels, so the submenu is 160 pixels wide.
            ' FontUnit.Smaller is one size step below the inherited size.
            .Width = New Unit(160)
            ' This is the same object as the With target, written out in full.
            mi1.SubMenu.Font.Size = FontUnit.Smaller
            ' some new items...
            mi1.SubMenu.AddItem("New item 1.1")
            mi1.SubMenu.AddItem("New item 1.2")
            ' AddItem returns the new item, and only the last item at each level gets its own
            ' submenu. This builds a chain: 1.3 opens 2.1 to 2.3, and 2.3 opens 3.1 to 3.3, for
            ' nine new items over three levels.
            Dim mi2 As C1MenuItem = mi1.SubMenu.AddItem("New item 1.3")
            ' another submenu...
            mi2.AddSubMenu()
            mi2.SubMenu.AddItem("New item 2.1")
            mi2.SubMenu.AddItem("New item 2.2")
            Dim mi3 As C1MenuItem = mi2.SubMenu.AddItem("New item 2.3")
            ' third submenu...
            mi3.AddSubMenu()
            mi3.SubMenu.AddItem("New item 3.1")
            mi3.SubMenu.AddItem("New item 3.2")
            mi3.SubMenu.AddItem("New item 3.3")
        End With
    End Sub

    Private Sub c1miAddItems_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c1miAddItems.Click
        ' Add items to parent menu
        Dim mi1 As C1MenuItem = DirectCast(sender, C1MenuItem)
        ' The cast throws InvalidCastException if the parent is not a C1MenuBase.
        Dim parentMenu As C1MenuBase = CType(mi1.Parent, C1MenuBase)
        ' The new items become siblings of the clicked item. Nothing checks for earlier ones, so
        ' each click adds another three with the same captions.
        parentMenu.AddItem("New item 0.1")
        parentMenu.AddItem("New item 0.2")
        parentMenu.AddItem("New item 0.3")
    End Sub

End Class
