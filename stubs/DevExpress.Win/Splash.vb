' Stands in for DevExpress.XtraSplashScreen and DevExpress.XtraWaitForm (DevExpress.XtraEditors.dll): the
' splash screen manager shows a wait form of the given type over its parent form and passes it a caption and
' a description; the wait form and its progress panel are plain forms and labels.
Imports System.ComponentModel
Imports DevExpress.Utils

Namespace DevExpress.XtraWaitForm

    ''' <summary>A caption and a description under it.</summary>
    Public Class ProgressPanel
        Inherits Control

        Private ReadOnly _caption As New Label With {.AutoSize = False, .Font = New Font(SystemFonts.DefaultFont.FontFamily, 10, FontStyle.Bold)}
        Private ReadOnly _description As New Label With {.AutoSize = False}

        Public Sub New()
            Controls.Add(_description)
            Controls.Add(_caption)
            PlaceLabels()
            AddHandler AppearanceCaption.Changed, Sub() If AppearanceCaption.Font IsNot Nothing Then _caption.Font = AppearanceCaption.Font
            AddHandler AppearanceDescription.Changed, Sub() If AppearanceDescription.Font IsNot Nothing Then _description.Font = AppearanceDescription.Font
        End Sub

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(246, 66)
            End Get
        End Property

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            PlaceLabels()
        End Sub

        ''' <summary>Caption on a top line, description under it.</summary>
        Private Sub PlaceLabels()
            _caption.Bounds = New Rectangle(0, 0, Width, 22)
            _description.Bounds = New Rectangle(0, 22, Width, Math.Max(0, Height - 22))
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property AppearanceCaption As New AppearanceObject
        Public ReadOnly Property AppearanceDescription As New AppearanceObject
        ''' <summary>
        ''' ImageHorzOffset and AutoHeight are only stored here and never change the layout, unlike
        ''' DevExpress, where they shift the panel's image and fit its height to its content.
        ''' </summary>
        Public Property ImageHorzOffset As Integer
        Public Property AutoHeight As Boolean

        Public Property Caption As String
            Get
                Return _caption.Text
            End Get
            Set(value As String)
                _caption.Text = value
            End Set
        End Property

        Public Property Description As String
            Get
                Return _description.Text
            End Get
            Set(value As String)
                _description.Text = value
            End Set
        End Property
    End Class

    ''' <summary>A form that shows progress; SplashScreenManager passes it its caption and description.</summary>
    Public Class WaitForm
        Inherits DevExpress.XtraEditors.XtraForm

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedToolWindow
            ShowInTaskbar = False
            ControlBox = False
            StartPosition = FormStartPosition.Manual
        End Sub

        Public Overridable Sub SetCaption(caption As String)
        End Sub

        Public Overridable Sub SetDescription(description As String)
        End Sub

        Public Overridable Sub ProcessCommand(cmd As [Enum], arg As Object)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraSplashScreen

    ''' <summary>
    ''' Shows a wait form of the given type, centred over the parent form, and closes it. Calls from other
    ''' threads are passed to the parent form's thread.
    ''' </summary>
    Public Class SplashScreenManager
        Inherits Component

        Private ReadOnly _parent As Form
        Private ReadOnly _formType As Type
        Private _form As DevExpress.XtraWaitForm.WaitForm

        ''' <summary>
        ''' useFadeIn and useFadeOut are ignored in this stub, whereas the DevExpress manager fades
        ''' the wait form in and out when they are True.
        ''' </summary>
        Public Sub New(parentForm As Form, waitFormType As Type, useFadeIn As Boolean, useFadeOut As Boolean)
            _parent = parentForm
            _formType = waitFormType
        End Sub

        Public ReadOnly Property IsSplashFormVisible As Boolean
            Get
                Return _form IsNot Nothing AndAlso Not _form.IsDisposed AndAlso _form.Visible
            End Get
        End Property

        Private Sub OnParentThread(action As Action)
            If _parent IsNot Nothing AndAlso _parent.IsHandleCreated AndAlso _parent.InvokeRequired Then
                _parent.Invoke(action)
            Else
                action()
            End If
        End Sub

        ''' <summary>
        ''' The form is created and shown on the parent form's thread, so it cannot repaint while
        ''' that thread is busy, whereas DevExpress runs wait forms on a thread of their own.
        ''' </summary>
        Public Sub ShowWaitForm()
            OnParentThread(
                Sub()
                    If IsSplashFormVisible Then Return
                    _form = CType(Activator.CreateInstance(_formType), DevExpress.XtraWaitForm.WaitForm)
                    If _parent IsNot Nothing AndAlso _parent.Visible Then
                        _form.Location = New Point(_parent.Left + (_parent.Width - _form.Width) \ 2, _parent.Top + (_parent.Height - _form.Height) \ 2)
                        _form.Show(_parent)
                    Else
                        _form.StartPosition = FormStartPosition.CenterScreen
                        _form.Show()
                    End If
                    _form.Refresh()
                End Sub)
        End Sub

        Public Sub CloseWaitForm()
            OnParentThread(
                Sub()
                    If _form Is Nothing Then Return
                    If Not _form.IsDisposed Then _form.Close()
                    _form = Nothing
                End Sub)
        End Sub

        Public Sub SetWaitFormCaption(caption As String)
            OnParentThread(
                Sub()
                    If _form Is Nothing OrElse _form.IsDisposed Then Return
                    _form.SetCaption(caption)
                    _form.Refresh()
                End Sub)
        End Sub

        Public Sub SetWaitFormDescription(description As String)
            OnParentThread(
                Sub()
                    If _form Is Nothing OrElse _form.IsDisposed Then Return
                    _form.SetDescription(description)
                    _form.Refresh()
                End Sub)
        End Sub
    End Class

End Namespace
