''' <summary>
''' Shows who moved which test from one patient to another, and when (the AuditTestOwnerChange
''' rows), as AuditEarChangeForm shows the ear changes.
''' </summary>
Public Class AuditTestReassignForm
    ''' <summary>
    ''' Both layout paths are built in Load from the current UI culture's directory, so each culture
    ''' keeps its own layout, and FormClosing writes back to the same two paths.
    ''' </summary>
    Private layoutFileName As String
    Private layoutGridFileName As String

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Close()
    End Sub

    Private Sub AuditTestReassignForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call CreateCultureDirectory()
        ' Saving happens only when the culture directory exists after CreateCultureDirectory;
        ' otherwise the form closes without keeping its layout.
        If System.IO.Directory.Exists(CurrentUICulturePrefixDirectory) Then
            LayoutControl1.SaveLayoutToXml(layoutFileName)
            GridControl1.MainView.SaveLayoutToXml(layoutGridFileName)
        End If
    End Sub

    Private Sub AuditTestReassignForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Each UI culture gets its own layout files; the prefix already ends with a separator.
        layoutFileName = CurrentUICulturePrefixDirectory & "AuditTestReassign.xml"
        layoutGridFileName = CurrentUICulturePrefixDirectory & "AuditTestReassignGrid.xml"

        Localize()

        ' Each file is restored only if it exists, so the first time the form opens in a culture
        ' it keeps the designer layout; the grid view's layout is stored apart from the layout
        ' control's.
        If System.IO.File.Exists(layoutFileName) Then LayoutControl1.RestoreLayoutFromXml(layoutFileName)
        If System.IO.File.Exists(layoutGridFileName) Then GridControl1.MainView.RestoreLayoutFromXml(layoutGridFileName)
        Me.Icon = GetBrandedIcon()
    End Sub

    ''' <summary>
    ''' Takes the window title and the column captions from the localized resources.
    ''' </summary>
    Private Sub Localize()
        Me.Text = My.Resources.Resources.ExamineWhoChangedTestTitle
        colUserID.Caption = My.Resources.Resources.User
        colChangeDateTime.Caption = My.Resources.Resources.ChangeDateTime
        colTestDate.Caption = My.Resources.Resources.TestDateAndTime
        colOldLastName.Caption = My.Resources.Resources.OldLastName
        colOldFirstName.Caption = My.Resources.Resources.OldFirstName
        colNewLastName.Caption = My.Resources.Resources.NewLastName
        colNewFirstName.Caption = My.Resources.Resources.NewFirstName
    End Sub

    Private Sub GridView1_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles GridView1.PopupMenuShowing
        MainForm.DisableGroupingMenuEntries(e)
    End Sub
End Class
