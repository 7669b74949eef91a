' Shows a DevExpress wait form whose caption and description changes are passed to the base form
' and mirrored onto its progress panel.
Imports DevExpress.XtraWaitForm

''' <summary>
''' Represents a sample Wait Form.
''' </summary>
Public Class NamesWaitForm
	Inherits WaitForm

	Public Sub New()
		InitializeComponent()
		Me.progressPanel1.AutoHeight = True ' just for demo
	End Sub

	Public Overrides Sub SetCaption(ByVal caption As String)
		MyBase.SetCaption(caption)
		Me.progressPanel1.Caption = caption
	End Sub
	Public Overrides Sub SetDescription(ByVal description As String)
		MyBase.SetDescription(description)
		Me.progressPanel1.Description = description
	End Sub
	''' <summary>
	''' Hands every command to the base form unchanged; no command is handled in this class.
	''' </summary>
	Public Overrides Sub ProcessCommand(ByVal cmd As [Enum], ByVal arg As Object)
		MyBase.ProcessCommand(cmd, arg)
	End Sub

	Public Enum WaitFormCommand
		SomeCommandId
	End Enum
End Class
