''' <summary>
''' Asks for the patient name that direct-to-print puts on a report (DirectToPrint.ObtainPatientName):
''' the caller reads TextEdit1.Text after OK and may limit its length first.
''' </summary>
Public Class TextInputForm

    Private Sub TextInputForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = GetBrandedIcon()
        Me.Text = BrandedProductName
    End Sub

End Class
