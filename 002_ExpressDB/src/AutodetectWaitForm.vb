''' <summary>
''' The wait form that MainForm's SplashScreenManager1 shows while the instrument's port is detected.
''' It is NamesWaitForm's form; MainForm sets its caption and description.
''' </summary>
Public Class AutodetectWaitForm
    Inherits NamesWaitForm
End Class
