''' <summary>
''' The About box (iHelpAbout): the product name and the build version, with an OK button.
''' </summary>
Public Class AboutBox2

    Private Sub AboutBox2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = GetBrandedIcon()
        Me.Text = My.Resources.Resources.About0 & " " & BrandedProductName
        LabelProductName.Text = BrandedProductName
        LabelVersion.Text = My.Resources.Resources.Version & " " & BuildVersion()
    End Sub

    ''' <summary>
    ''' The version the open main window read from the manifest at start, or else the assembly's.
    ''' </summary>
    Private Shared Function BuildVersion() As String
        Dim main As MainForm = Application.OpenForms.OfType(Of MainForm)().FirstOrDefault()
        If main IsNot Nothing AndAlso Not String.IsNullOrEmpty(main.ProgramBuildVersion) Then Return main.ProgramBuildVersion
        Return My.Application.Info.Version.ToString()
    End Function

End Class
