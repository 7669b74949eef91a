Public Class BypassCallback
    Public Shared Function Bypass(solutionFullPathName As String, relativFileName As String, key As String, value As String) As Boolean
        'Exclude all messages that start with an underscore (_)
        Return value.StartsWith("_")
    End Function

End Class
