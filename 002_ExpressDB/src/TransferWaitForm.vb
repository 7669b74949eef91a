''' <summary>
''' The wait form shown while results are transferred and while the instrument's port is detected.
''' It is NamesWaitForm's form with its own caption, which GetCaption returns so that a caller can
''' put it back on a wait form that shows another one.
''' </summary>
Public Class TransferWaitForm
    Inherits NamesWaitForm

    Private shownCaption As String = ""

    Public Sub New()
        MyBase.New()
        SetCaption(My.Resources.Resources.InProgress)
    End Sub

    Public Overrides Sub SetCaption(ByVal caption As String)
        MyBase.SetCaption(caption)
        shownCaption = caption
    End Sub

    ''' <summary>
    ''' The caption this form shows.
    ''' </summary>
    Public Function GetCaption() As String
        Return shownCaption
    End Function
End Class
