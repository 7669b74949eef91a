' Stands in for DevExpress.Data (DevExpress.Data.dll): the sort order and selection-change arguments
' that the grid uses. DevExpress.Data.Filtering belongs to the XPO stand-in.
Namespace DevExpress.Data

    Public Enum ColumnSortOrder
        Ascending = 1
    End Enum

    ''' <summary>Arguments of a view's SelectionChanged.</summary>
    Public Class SelectionChangedEventArgs
        Inherits EventArgs
    End Class

End Namespace
