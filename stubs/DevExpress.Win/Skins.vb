' Stands in for DevExpress.LookAndFeel and DevExpress.Skins (DevExpress.Utils.dll): the application's look
' (its skin name) and the skin manager that registers skin assemblies. The stand-in draws with the Windows
' Forms system colours whatever the skin, so registering a skin assembly changes nothing.
Imports System.Reflection

Namespace DevExpress.LookAndFeel

    ''' <summary>The look of controls: the skin by name.</summary>
    Public Class UserLookAndFeel
        Public Shared ReadOnly Property [Default] As New UserLookAndFeel

        Public Property SkinName As String = "DevExpress Style"

        Public Sub SetSkinStyle(skinName As String)
            Me.SkinName = skinName
        End Sub
    End Class

End Namespace

Namespace DevExpress.Skins

    ''' <summary>Skins forms and registers skin assemblies; nothing to do here.</summary>
    Public Class SkinManager
        Public Shared ReadOnly Property [Default] As New SkinManager

        Public Shared Sub EnableFormSkins()
        End Sub

        Public Sub RegisterAssembly(asm As Assembly)
        End Sub
    End Class

    ''' <summary>Colours of a skin element.</summary>
    Public Class SkinColor
        Public Property BackColor As Color = SystemColors.Control
        Public Property ForeColor As Color = SystemColors.ControlText
    End Class

    ''' <summary>A part of a skin (the form, a button ...).</summary>
    Public Class SkinElement
        Public ReadOnly Property Color As New SkinColor
    End Class

    ''' <summary>A skin: its elements by name, each with the system colours.</summary>
    Public Class Skin
        Default Public ReadOnly Property Item(name As String) As SkinElement
            Get
                Return New SkinElement
            End Get
        End Property
    End Class

    Public NotInheritable Class CommonSkins
        Private Sub New()
        End Sub

        Public Const SkinForm As String = "Form"

        Public Shared Function GetSkin(lookAndFeel As DevExpress.LookAndFeel.UserLookAndFeel) As Skin
            Return New Skin
        End Function
    End Class

End Namespace
