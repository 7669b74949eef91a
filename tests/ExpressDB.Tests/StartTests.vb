Imports System.IO
Imports Microsoft.Win32
Imports Xunit
Imports DevExpress.Xpo
Imports DevExpress.Xpo.DB
Imports ExpressDB

' The forms share Module1's state, so no two tests run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Jobs 1 and 2: the start opens the database in the user's home, creating it when missing, and
' closing keeps the preferences for the next start.
Public Class StartTests
    Inherits ProgramHome

    <Fact>
    Public Sub Start_CreatesDatabase_AndClose_KeepsPreferencesForTheNextStart()
        Dim form = StartMainForm()
        Dim database = Path.Combine(home, "WA_Patient.mdb")
        Assert.True(File.Exists(database))
        Dim databaseId = MainForm.g_UNIQUE_DATABASE_ID
        Dim toDispose As IDisposable() = Nothing
        Using session As New Session(XpoDefault.GetDataLayer(AccessConnectionProvider.GetConnectionString(database), Nothing, AutoCreateOption.None, toDispose))
            Dim unnamed = session.GetObjectByKey(Of Patient)(MainForm.g_NO_NAME_OID)
            Assert.True(unnamed.UnNamed)
            Assert.Equal(databaseId, CType(session.FindObject(GetType(DatabaseID), Nothing), DatabaseID).UniqueIdentifierID)
        End Using
        Assert.Equal(1, form.XpCollPatients.Count)

        form.iPrintOnePerPage.PerformClick()
        form.Close()
        Assert.True(File.Exists(Path.Combine(home, "en", "LayoutControl1.xml")))
        Assert.Equal(1, Registry.GetValue(ProductRegistryKey, "PrintOnePerPage", 0))
        Assert.Equal(0, Registry.GetValue(ProductRegistryKey, "PromptForName", 1))
        Assert.Equal(database, Registry.GetValue(ProductRegistryKey, "CurrentDatabaseFileName", "").Replace("\", "/"))

        ' The program's end releases its hold on the database.
        DBLockFileStream.Close()

        form = StartMainForm()
        Assert.True(form.PrintOnePerPage)
        Assert.Equal(databaseId, MainForm.g_UNIQUE_DATABASE_ID)
        form.Close()
        DBLockFileStream.Close()
    End Sub

    ' Job 4 (and closing after the program has filled in a port, as Detect Port does).
    <Fact>
    Public Sub ComPortTypedByHand_IsCheckedAndSaved_AndAPortTheProgramFilledInDoesNotStopTheClose()
        Registry.SetValue(ProductRegistryKey, "CommPort", "/dev/ttyUSB0")
        Dim form = StartMainForm()
        Assert.Equal("/dev/ttyUSB0", form.iEditComPort.EditValue)
        form.Close()
        Assert.True(form.IsDisposed)
        DBLockFileStream.Close()

        form = StartMainForm()
        Dim editor = Descendants(form).OfType(Of DevExpress.XtraEditors.TextEdit)().First(Function(e) e.Properties Is form.riTextComPort)
        For Each typed In {"COM100", "/dev/ttyUSB0", "COMAB"}
            editor.Controls(0).Text = typed
            form.Close()
            Assert.False(form.IsDisposed, typed)
        Next
        editor.Controls(0).Text = "COM7"
        form.Close()
        Assert.True(form.IsDisposed)
        Assert.Equal("COM7", Registry.GetValue(ProductRegistryKey, "CommPort", ""))
        DBLockFileStream.Close()
    End Sub
End Class
