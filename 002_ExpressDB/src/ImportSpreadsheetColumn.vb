Imports DevExpress.Spreadsheet

''' <summary>
''' One header cell of an imported spreadsheet and the database column it is mapped to
''' (Spreadsheet.MapHeaderToDBColumn fills the mapping). ColumnName stays Nothing while the header is
''' not mapped, and the cells under it are then skipped.
''' </summary>
Public Class ImportSpreadsheetColumn
    ''' <summary>The header text as the spreadsheet holds it.</summary>
    Public Property UserSuppliedColumnName As String
    ''' <summary>The column's index in the worksheet.</summary>
    Public Property Index As Integer
    ''' <summary>The Patient member the column is imported into.</summary>
    Public Property ColumnName As String
    ''' <summary>That member's name as the user reads it.</summary>
    Public Property LocalizedName As String
    ''' <summary>The cell type the member takes.</summary>
    Public Property Type As CellValueType
    ''' <summary>The longest text the member takes (0 when there is no limit).</summary>
    Public Property Size As Integer
End Class
