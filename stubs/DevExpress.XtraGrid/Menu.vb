' Stand-in for DevExpress.XtraGrid.Menu (DevExpress.XtraGrid.dll): the context menus a view passes to
' PopupMenuShowing. The column menu holds no commands here (the grid offers no grouping or sorting).
Imports DevExpress.Utils.Menu

Namespace DevExpress.XtraGrid.Menu

    Public Class GridViewColumnMenu
        Inherits DXPopupMenu
    End Class

End Namespace
