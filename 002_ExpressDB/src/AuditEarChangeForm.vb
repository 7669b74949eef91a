''' <summary>
''' Shows audit rows in a grid whose column captions are localized from resources, and keeps the
''' user's arrangement between sessions. Load builds the two layout file paths under the culture
''' directory, then restores the form layout and the grid view layout from XML when those files
''' exist. FormClosing writes both layouts back to the same paths, so it depends on Load having set
''' them first.
''' </summary>
Public Class AuditEarChangeForm
    Private layoutFileName As String
    Private layoutGridFileName As String

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Close()
    End Sub

    Private Sub AuditEarChangeForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Layouts are written only if the culture directory exists after this call; otherwise
        ' closing saves nothing.
        Call CreateCultureDirectory()
        If System.IO.Directory.Exists(CurrentUICulturePrefixDirectory) Then
            LayoutControl1.SaveLayoutToXml(layoutFileName)
            GridControl1.MainView.SaveLayoutToXml(layoutGridFileName)
            ' FullName gives the absolute path, which is printed only to debug output.
            Dim fi = New System.IO.FileInfo(layoutFileName)
            Debug.Print("Saving to " & fi.FullName)
        End If
    End Sub

    Private Sub AuditEarChangeForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        layoutFileName = "AuditEarReassign.xml"
        layoutGridFileName = "AuditEarReassignGrid.xml"
        ' Plain concatenation adds no separator, so the prefix must already end with one.
        layoutFileName = CurrentUICulturePrefixDirectory & layoutFileName
        layoutGridFileName = CurrentUICulturePrefixDirectory & layoutGridFileName

        Localize()

        ' On first use no file exists yet, so the layout built into the form is kept.
        If System.IO.File.Exists(layoutFileName) Then LayoutControl1.RestoreLayoutFromXml(layoutFileName)
        If System.IO.File.Exists(layoutGridFileName) Then GridControl1.MainView.RestoreLayoutFromXml(layoutGridFileName)
        Me.Icon = GetBrandedIcon()
    End Sub

    Private Sub Localize()
        With GridControl1
            Dim columnsByFieldName As DevExpress.XtraGrid.Columns.GridColumnCollection = CType(.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            ' Initializing first makes the columns available for the lookups below. Each field
            ' name must match a grid column exactly, including dotted nested paths such as
            ' Patient.LastName.
            .ForceInitialize()

            columnsByFieldName.ColumnByFieldName("UserID").Caption = My.Resources.Resources.User
            columnsByFieldName.ColumnByFieldName("ChangeDateTime").Caption = My.Resources.Resources.ChangeDateTime
            columnsByFieldName.ColumnByFieldName("OldEar").Caption = My.Resources.Resources.OldEar
            columnsByFieldName.ColumnByFieldName("Patient.LastName").Caption = My.Resources.Resources.LastName
            columnsByFieldName.ColumnByFieldName("Patient.FirstName").Caption = My.Resources.Resources.FirstName
            columnsByFieldName.ColumnByFieldName("Test.TestDate").Caption = My.Resources.Resources.TestDateAndTime
            columnsByFieldName.ColumnByFieldName("Patient.PatientID").Caption = My.Resources.Resources.PatientID
        End With
    End Sub

    Private Sub GridView1_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles GridView1.PopupMenuShowing
        ' Removes the grouping entries from this grid's context menu through the shared helper.
        MainForm.DisableGroupingMenuEntries(e)
    End Sub
End Class
