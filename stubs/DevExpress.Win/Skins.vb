' Stands in for DevExpress.LookAndFeel and DevExpress.Skins (DevExpress.Utils.dll): the application's look
' (its skin name) and the skin manager that registers skin assemblies. The stand-in draws with the Windows
' Forms system colours whatever the skin.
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

    ''' <summary>Keeps the skin assemblies registered with it.</summary>
    Public Class SkinManager
        Public Shared ReadOnly Property [Default] As New SkinManager
        Friend Shared Property FormSkinsEnabled As Boolean

        Public ReadOnly Property RegisteredAssemblies As New List(Of Assembly)

        Public Shared Sub EnableFormSkins()
            FormSkinsEnabled = True
        End Sub

        Public Sub RegisterAssembly(asm As Assembly)
            If Not RegisteredAssemblies.Contains(asm) Then RegisteredAssemblies.Add(asm)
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
        Private ReadOnly _elements As New Dictionary(Of String, SkinElement)

        Default Public ReadOnly Property Item(name As String) As SkinElement
            Get
                Dim e As SkinElement = Nothing
                If Not _elements.TryGetValue(name, e) Then
                    e = New SkinElement
                    _elements(name) = e
                End If
                Return e
            End Get
        End Property
    End Class

    Public NotInheritable Class CommonSkins
        Private Sub New()
        End Sub

        Public Const SkinForm As String = "Form"

        Private Shared ReadOnly Skins As New Dictionary(Of String, Skin)

        Public Shared Function GetSkin(lookAndFeel As DevExpress.LookAndFeel.UserLookAndFeel) As Skin
            Dim s As Skin = Nothing
            If Not Skins.TryGetValue(lookAndFeel.SkinName, s) Then
                s = New Skin
                Skins(lookAndFeel.SkinName) = s
            End If
            Return s
        End Function
    End Class

End Namespace
