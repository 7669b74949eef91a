''' <summary>
''' Message from a worker to its listener: a ControlCode kind plus either log text or a progress
''' percentage, depending on which constructor built it.
''' </summary>
Public Class WorkerNotificationType
    Public type As ControlCode
    Public message As String
    Public ProgressPercentage As Integer

    Public Sub New(in_type As Integer, in_message As String)
        type = CType(in_type, ControlCode)
        message = in_message
    End Sub

    Public Sub New(in_type As Integer, in_percentage As Integer)
        type = CType(in_type, ControlCode)
        ProgressPercentage = in_percentage
    End Sub

End Class

Public Enum ControlCode
    Log
    Progress1
    Progress2
    Progress3
    Warning
    CancelDisable
    Refresh
End Enum

''' <summary>
''' Has no members of its own and is told apart only by its type.
''' </summary>
Public Class CancelledByUserException
    Inherits Exception

End Class
