''' <summary>
''' Lets the user edit four print header lines and choose a logo image. On load it fills the boxes
''' from the headerLine variables and the logo path from the saved setting. Choosing an image copies
''' it at once into the user data folder under a fixed name. OKButton and SimpleButton1 run the same
''' save: they store the trimmed lines in the headerLine variables and the registry, write the logo
''' path to settings and close with DialogResult.OK.
''' </summary>
Public Class frmPrintHeader

    ''' <summary>
    ''' Holds the saved setting on load, the copy's path after a choice, or Nothing after Clear;
    ''' only the two save handlers write it back to settings.
    ''' </summary>
    Dim HeaderLogoFile As String

    Private Sub frmPrintHeader_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HeaderTextBox1.Text = headerLine1
        HeaderTextBox2.Text = headerLine2
        HeaderTextBox3.Text = headerLine3
        HeaderTextBox4.Text = headerLine4
        Me.Icon = GetBrandedIcon()

        HeaderLogoFile = My.Settings.HeaderLogoFile
        PBUserLogo.ImageLocation = HeaderLogoFile
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        headerLine1 = HeaderTextBox1.Text.Trim
        headerLine2 = HeaderTextBox2.Text.Trim
        headerLine3 = HeaderTextBox3.Text.Trim
        headerLine4 = HeaderTextBox4.Text.Trim

        My.Computer.Registry.SetValue(ProductRegistryKey, "HeaderLine1", headerLine1)
        My.Computer.Registry.SetValue(ProductRegistryKey, "HeaderLine2", headerLine2)
        My.Computer.Registry.SetValue(ProductRegistryKey, "HeaderLine3", headerLine3)
        My.Computer.Registry.SetValue(ProductRegistryKey, "HeaderLine4", headerLine4)

        My.Settings.HeaderLogoFile = HeaderLogoFile
        My.Settings.Save()

        ' Ends the dialog; hiding it, under Mono, leaves the main window disabled.
        Me.DialogResult = DialogResult.OK

    End Sub


    Private Sub ChooseImageButton_Click(sender As Object, e As EventArgs) Handles ChooseImageButton.Click
        Try
            Dim ofd As New OpenFileDialog()
            ofd.Filter = My.Resources.Resources.ImageFiles & " (*.GIF;*.JPG;*.PNG;*.TIFF;*.EXIF;*.BMP)|*.GIF;*.JPG;*.PNG;*.TIFF;*.EXIF;*.BMP"
            ofd.Title = String.Format(My.Resources.Resources.HeaderLogo, BrandedProductName)
            ' Opens the picker on the current logo when there is one.
            If Not String.IsNullOrEmpty(HeaderLogoFile) Then
                ofd.FileName = HeaderLogoFile
            End If
            If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The name is fixed and overwrite is True, so an earlier logo file is replaced
                ' right away, before any save.
                HeaderLogoFile = IO.Path.Combine(GetUserDataPath(), "HeaderLogo")
                IO.File.Copy(ofd.FileName, HeaderLogoFile, True)
                PBUserLogo.ImageLocation = HeaderLogoFile
            End If
        Catch ex As Exception
            ' A failed copy or picker error is logged and the picture box is left unchanged.
            LogException(ex, True)
        End Try
    End Sub

    Private Sub ClearButton_Click(sender As Object, e As EventArgs) Handles ClearButton.Click
        ' No file is deleted here; the blank path is persisted only when a save handler runs.
        PBUserLogo.ImageLocation = Nothing
        HeaderLogoFile = Nothing
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        ' Repeats OKButton_Click step for step.
        headerLine1 = HeaderTextBox1.Text.Trim
        headerLine2 = HeaderTextBox2.Text.Trim
        headerLine3 = HeaderTextBox3.Text.Trim
        headerLine4 = HeaderTextBox4.Text.Trim

        My.Computer.Registry.SetValue(ProductRegistryKey, "HeaderLine1", headerLine1)
        My.Computer.Registry.SetValue(ProductRegistryKey, "HeaderLine2", headerLine2)
        My.Computer.Registry.SetValue(ProductRegistryKey, "HeaderLine3", headerLine3)
        My.Computer.Registry.SetValue(ProductRegistryKey, "HeaderLine4", headerLine4)

        My.Settings.HeaderLogoFile = HeaderLogoFile
        My.Settings.Save()

        Me.DialogResult = DialogResult.OK
    End Sub

End Class
