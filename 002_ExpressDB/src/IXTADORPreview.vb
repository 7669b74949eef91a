''' <summary>
''' A print preview window with a ribbon (MainForm's iPrint in WYSIWYG mode): the caller sets
''' DocumentViewer1.DocumentSource to the report and reads the ribbon when the window is shown. Its
''' place and size are kept in the IXTADORPreview settings.
''' </summary>
Public Class IXTADORPreview

    Private Sub IXTADORPreview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = GetBrandedIcon()
    End Sub

End Class
