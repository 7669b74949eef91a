' Stands in for the CustomizedSkins skin assembly (the branded "Office 2007 Black WA" skin) that Module1.InitSkins registers.
Namespace DevExpress.UserSkins
    ''' <summary>Marker class whose assembly SkinManager.Default.RegisterAssembly registers.</summary>
    Public Class CustomizedSkins
    End Class
End Namespace

Namespace CustomizedSkins
    ''' <summary>Aliased as cpp by MainForm.3.vb.</summary>
    Public Class PreloadedSkins
    End Class
End Namespace
