' Types of the DevExpress.Utils namespace (owned by the DevExpress.Win stand-in) that the program's
' spreadsheet code uses and DevExpress.Win does not hold yet. Remove each once DevExpress.Win has it.
Namespace DevExpress.Utils

    ''' <summary>Stand-in for DevExpress.Utils.DXColor: named colours.</summary>
    Public NotInheritable Class DXColor
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Black As Color = Color.Black
        Public Shared ReadOnly Property DimGray As Color = Color.DimGray
        Public Shared ReadOnly Property DarkBlue As Color = Color.DarkBlue
    End Class

End Namespace
