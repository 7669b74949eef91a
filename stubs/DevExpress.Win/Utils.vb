' Stands in for DevExpress.Utils (DevExpress.Utils.dll): the shared enums, appearances,
' super tool tips, image collections and mouse arguments that the editors, bars, layout and grid use.
Imports System.ComponentModel

Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum

    Public Enum HorzAlignment
        Near = 1
        Center = 2
        Far = 3
    End Enum

    Public Enum EditorShowMode
        Click = 3
    End Enum

    Public Enum Locations
        Right = 3
    End Enum

    ''' <summary>Which of an appearance's settings are in use.</summary>
    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseFont As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    ''' <summary>Text alignment of an appearance.</summary>
    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
    End Class

    ''' <summary>Colours, font and text options of an element; controls that own one apply it.</summary>
    Public Class AppearanceObject
        Private _backColor As Color = Color.Empty
        Private _foreColor As Color = Color.Empty
        Private _font As Font

        ''' <summary>Raised when a colour or the font changes, so the owner can apply it.</summary>
        Public Event Changed As EventHandler

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property BackColor2 As Color
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions
    End Class

    ''' <summary>Title or body text of a super tool tip.</summary>
    Public Class ToolTipItemText
        Public Property Text As String = ""
    End Class

    Public Class SuperToolTipSetupArgs
        Public ReadOnly Property Title As New ToolTipItemText
        Public ReadOnly Property Contents As New ToolTipItemText
    End Class

    ''' <summary>A tool tip with a title and contents; bar items show it as their tool tip text.</summary>
    Public Class SuperToolTip
        Private _title As String = ""
        Private _contents As String = ""

        ''' <summary>Raised after Setup, so the owner can refresh its tool tip.</summary>
        Public Event Changed As EventHandler

        Public Sub Setup(args As SuperToolTipSetupArgs)
            _title = args.Title.Text
            _contents = args.Contents.Text
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Overrides Function ToString() As String
            If String.IsNullOrEmpty(_title) Then Return _contents
            If String.IsNullOrEmpty(_contents) Then Return _title
            Return _title & Environment.NewLine & _contents
        End Function
    End Class

    ''' <summary>Serialized form of an image collection's images (the designers cast a .resx entry to it).</summary>
    Public Class ImageCollectionStreamer
    End Class

    ''' <summary>The images of an ImageCollection.</summary>
    Public Class ImageCollectionImages
        Inherits System.Collections.ObjectModel.Collection(Of Image)

        ''' <summary>Names an image; the stand-in keeps no names.</summary>
        Public Sub SetKeyName(index As Integer, name As String)
        End Sub
    End Class

    ''' <summary>A list of images that items refer to by index.</summary>
    Public Class ImageCollection
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property Images As New ImageCollectionImages
        Public Property ImageSize As Size = New Size(16, 16)
        Public Property ImageStream As ImageCollectionStreamer

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>An image collection shared by the forms of an application.</summary>
    Public Class SharedImageCollection
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property ImageSource As New ImageCollection
        Public Property ParentControl As Control

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Mouse arguments that a handler can mark handled.</summary>
    Public Class DXMouseEventArgs
        Inherits MouseEventArgs

        Public Sub New(buttons As MouseButtons, clicks As Integer, x As Integer, y As Integer, delta As Integer)
            MyBase.New(buttons, clicks, x, y, delta)
        End Sub

        Public Property Handled As Boolean

        ''' <summary>Returns the arguments themselves when they are DXMouseEventArgs, else a copy.</summary>
        Public Shared Function GetMouseArgs(e As MouseEventArgs) As DXMouseEventArgs
            Dim dx As DXMouseEventArgs = TryCast(e, DXMouseEventArgs)
            If dx IsNot Nothing Then Return dx
            Return New DXMouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        End Function
    End Class

End Namespace

Namespace DevExpress.Utils.Menu

    ''' <summary>Implemented by components that show the menus of controls (the ribbon).</summary>
    Public Interface IDXMenuManager
    End Interface

    ''' <summary>A menu command.</summary>
    Public Class DXMenuItem
        Public Property Caption As String = ""
        Public Property Visible As Boolean = True
    End Class

    Public Class DXMenuItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of DXMenuItem)
    End Class

    ''' <summary>A menu item holding other items.</summary>
    Public Class DXSubMenuItem
        Inherits DXMenuItem

        Public ReadOnly Property Items As New DXMenuItemCollection
    End Class

    ''' <summary>A context menu.</summary>
    Public Class DXPopupMenu
        Inherits DXSubMenuItem
    End Class

End Namespace

Namespace DevExpress.Utils.Taskbar

    ''' <summary>Windows taskbar button settings (progress and overlays); nothing to show here.</summary>
    Public Class TaskbarAssistant
        Inherits Component

        Public Property ParentControl As Control
        Public Property OverlayIcon As Image

        Public Sub Refresh()
        End Sub
    End Class

End Namespace
