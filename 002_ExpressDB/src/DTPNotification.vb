''' <summary>
''' The direct-to-print notification window: DirectToPrint shows the worker's messages in it
''' (ShowData, ShowError) and clears it before each transfer. It hides itself a while after the
''' last message; SuspendTimer and ResumeTimer hold that back while a modal dialog is open.
''' </summary>
Public Class DTPNotification

    ''' <summary>The window whose timer SuspendTimer and ResumeTimer hold back: the last one made.</summary>
    Private Shared current As DTPNotification

    Private Sub DTPNotification_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = GetBrandedIcon()
        Me.Text = BrandedProductName
        ' The window sits in the lower right corner of the screen.
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        Me.Location = New Point(area.Right - Me.Width, area.Bottom - Me.Height)
    End Sub

    Public Sub ShowData(ByVal message As String)
        MemoEdit1.Properties.Appearance.ForeColor = SystemColors.WindowText
        AddLine(message)
    End Sub

    Public Sub ShowError(ByVal message As String)
        MemoEdit1.Properties.Appearance.ForeColor = Color.Red
        AddLine(message)
    End Sub

    Public Sub Clear()
        MemoEdit1.EditValue = ""
    End Sub

    Private Sub AddLine(ByVal message As String)
        current = Me
        Dim text As String = CStr(MemoEdit1.EditValue)
        If Not String.IsNullOrEmpty(text) Then text &= Environment.NewLine
        MemoEdit1.EditValue = text & message
        MemoEdit1.SelectionStart = MemoEdit1.Text.Length
        MemoEdit1.ScrollToCaret()
        HideTimer.Stop()
        HideTimer.Start()
    End Sub

    Private Sub HideTimer_Tick(sender As Object, e As EventArgs) Handles HideTimer.Tick
        HideTimer.Stop()
        Hide()
    End Sub

    Public Shared Sub SuspendTimer()
        If current IsNot Nothing AndAlso Not current.IsDisposed Then current.HideTimer.Stop()
    End Sub

    Public Shared Sub ResumeTimer()
        If current IsNot Nothing AndAlso Not current.IsDisposed AndAlso current.Visible Then current.HideTimer.Start()
    End Sub

End Class
