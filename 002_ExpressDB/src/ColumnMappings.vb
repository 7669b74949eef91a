''' <summary>
''' The spreadsheet columns that ImportColumSelector shows in its grid, as a binding list the grid
''' can show.
''' </summary>
Public Class ColumnMappings(Of T)
    Inherits System.ComponentModel.BindingList(Of T)
End Class
