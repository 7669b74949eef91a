' Stand-in for DevExpress.XtraGrid.Menu (DevExpress.XtraGrid.dll): the context menus a view passes to
' PopupMenuShowing. The column menu holds no commands here (the grid offers no grouping or sorting).
Imports DevExpress.Utils.Menu

Namespace DevExpress.XtraGrid.Menu

    Public Class GridViewMenu
        Inherits DXPopupMenu
    End Class

    Public Class GridViewColumnMenu
        Inherits GridViewMenu
    End Class

End Namespace
