Imports System.IO
Imports Microsoft.Win32
Imports DevExpress.Xpo
Imports ExpressDB

''' <summary>
''' A home folder and a registry key of the test's own, which the program takes for the user's
''' (what MyApplication_Startup sets). Disposing closes the program's windows and database, and
''' removes both.
''' </summary>
Public MustInherit Class ProgramHome
    Implements IDisposable

    Protected ReadOnly home As String = Path.Combine(Path.GetTempPath(), Me.GetType().Name & "_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly startFolder As String = Environment.CurrentDirectory

    Protected Sub New()
        Directory.CreateDirectory(home)
        Environment.SetEnvironmentVariable("HOMEDRIVE", Path.GetPathRoot(home))
        Environment.SetEnvironmentVariable("HOMEPATH", home.Substring(Path.GetPathRoot(home).Length))
        BrandedProductName = "ExpressDB Tests"
        ProductRegistryKey = "HKEY_CURRENT_USER\Software\ExpressDB Tests\" & Path.GetFileName(home)
        CurrentUICulturePrefixDirectory = Path.Combine(home, "en") & "\"
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
        DBLockFileStream?.Close()
        XpoDefault.DataLayer = Nothing
        XpoDefault.Session = Nothing
        Environment.CurrentDirectory = startFolder
        Registry.CurrentUser.DeleteSubKeyTree("Software\ExpressDB Tests\" & Path.GetFileName(home), False)
        Directory.Delete(home, True)
    End Sub

    ''' <summary>The main window, as the program's start makes and shows it (its default instance).</summary>
    Protected Shared Function StartMainForm() As MainForm
        Global.ExpressDB.My.MyProject.Forms.MainForm = Nothing
        Dim form As MainForm = Global.ExpressDB.My.MyProject.Forms.MainForm
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Every control under a control, at any depth.</summary>
    Protected Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    ''' <summary>Raises one of a control's input events (OnMouseDown, OnDragDrop...) as the user's action does.</summary>
    Protected Shared Sub Raise(control As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
        Application.DoEvents()
    End Sub

    ''' <summary>The text of a message box (Mono's MessageBoxForm).</summary>
    Protected Shared Function MessageBoxText(f As Form) As String
        Return CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
    End Function
End Class
