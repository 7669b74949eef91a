''' <summary>
''' Lets the user map the columns of an imported spreadsheet (ColumnMappingsList) to the Patient
''' columns that can be imported (LBDBItems), for the headers that did not match a column's name
''' (Spreadsheet.CheckHeaderItems). The mappings are made on the listed columns themselves; OK goes
''' on with the import and Cancel stops it.
''' </summary>
Public Class ImportColumSelector

    Public Property ColumnMappingsList As ColumnMappings(Of ImportSpreadsheetColumn)

    Private Sub ImportColumSelector_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = GetBrandedIcon()
        Me.Text = String.Format(My.Resources.Resources.ImportSpreadsheetFiles, BrandedProductName)
        GridControl1.DataSource = ColumnMappingsList
    End Sub

    ''' <summary>
    ''' Maps the focused spreadsheet column to the database column selected in the list.
    ''' </summary>
    Private Sub MapButton_Click(sender As Object, e As EventArgs) Handles MapButton.Click
        Dim spreadsheetColumn As ImportSpreadsheetColumn = TryCast(GridView1.GetFocusedRow(), ImportSpreadsheetColumn)
        Dim dbColumn As ImportEligibleDBColumn = TryCast(LBDBItems.SelectedItem, ImportEligibleDBColumn)
        If spreadsheetColumn Is Nothing OrElse dbColumn Is Nothing Then Exit Sub
        Spreadsheet.MapHeaderToDBColumn(spreadsheetColumn, dbColumn)
        GridView1.RefreshData()
    End Sub

End Class
