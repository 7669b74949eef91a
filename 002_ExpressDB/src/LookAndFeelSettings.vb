Imports DevExpress.LookAndFeel

''' <summary>
''' Keeps the user's look and feel between sessions.
''' </summary>
Public Module LookAndFeelSettings

    ''' <summary>
    ''' Writes the name of the skin in use to the file.
    ''' </summary>
    Public Sub Save(ByVal fileName As String)
        IO.File.WriteAllText(fileName, UserLookAndFeel.Default.SkinName)
    End Sub

End Module
