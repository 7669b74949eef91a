''' <summary>
''' The notification kinds that the firmware and serial-number workers (Utility) pass as the first
''' argument of WorkerNotificationType. They follow ControlCode's members (0 to 6), so a
''' notification's type tells them apart from those.
''' </summary>
Partial Public Class WorkerNotificationType
    Public Const OnScreenNotification As Integer = 7
    Public Const ShowLongMessage As Integer = 8
    Public Const ShowShortMessage As Integer = 9
    Public Const UpdateNewSerial As Integer = 10
End Class
