Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports Microsoft.Win32

''' <summary>
''' Lets the user choose the two patient fields (MainForm.PatientId1 and PatientId2) that identify a
''' patient on the instrument. OK keeps them in MainForm and in the registry, where MainForm_Load
''' reads them back; Cancel leaves them.
''' </summary>
Public Class SetPatientIdentifiers

    Private Sub SetPatientIdentifiers_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = GetBrandedIcon()
        LabelHint.Text = My.Resources.Resources.HowToSetUpIdentifiersContent
        For Each cb As ImageComboBoxEdit In New ImageComboBoxEdit() {cbIdentifier1, cbIdentifier2}
            cb.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Resources.LastName, CShort(MainForm.PatientIdentifierType.LastName), -1))
            cb.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Resources.FirstName, CShort(MainForm.PatientIdentifierType.FirstName), -1))
            cb.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Resources.PatientID, CShort(MainForm.PatientIdentifierType.PatientID), -1))
            cb.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Resources.DateOfBirth, CShort(MainForm.PatientIdentifierType.DOB), -1))
            cb.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Resources.MotherLastName, CShort(MainForm.PatientIdentifierType.MotherLastName), -1))
        Next
        cbIdentifier1.EditValue = MainForm.PatientId1
        cbIdentifier2.EditValue = MainForm.PatientId2
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Dim id1 As Short = CShort(cbIdentifier1.EditValue)
        Dim id2 As Short = CShort(cbIdentifier2.EditValue)
        ' The dialog stays open until the two identifiers differ.
        If id1 = id2 Then
            XtraMessageBox.Show(Me, My.Resources.Resources.FirstAndSecondIdentifierMustNotBeSame, BrandedProductName)
            Exit Sub
        End If
        MainForm.PatientId1 = id1
        MainForm.PatientId2 = id2
        My.Computer.Registry.SetValue(ProductRegistryKey, STR_PatientId1, CInt(id1), RegistryValueKind.DWord)
        My.Computer.Registry.SetValue(ProductRegistryKey, STR_PatientId2, CInt(id2), RegistryValueKind.DWord)
        DialogResult = DialogResult.OK
    End Sub

End Class
