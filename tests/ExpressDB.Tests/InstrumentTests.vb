Imports System.ComponentModel
Imports System.Diagnostics
Imports System.IO
Imports System.IO.Ports
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Microsoft.Win32
Imports Xunit
Imports DevExpress.Xpo
Imports DevExpress.Xpo.DB
Imports DevExpress.Data.Filtering
Imports ExpressDB

' Issue 5: the instrument jobs 3, 5 and 6 through the program's code, against the simulated
' instrument (stubs/Instrument) that each test starts. They need socat, the right to link
' /dev/ttyUSB<n> (root), and the serial line's stand-in preloaded:
' LD_PRELOAD=stubs/ptyserial/bin/libptyserial.so (test.sh sets it). The tests of this class run
' one after another, so only one simulated instrument is attached at a time.
Public Class InstrumentTests
    Inherits ProgramHome

    Private instrument As Process
    Private port As String
    Private ReadOnly output As New StringBuilder()
    Private ReadOnly timers As New List(Of System.Threading.Timer)

    ' Two DP tests, under name slots 2 and none, and a TE test under slot 1.
    Private Const TESTS As String = "
test
ear = R
type = DP
date = 2024-03-05 14:07:31
protocol = DP 4s
outcome = pass
probe = PR1234567
instrument = AB 1234567
name = 2
freq = 2.0 65 55 10.5 -2.0 100 P
freq = 3.0 65 55 8.0 -4.5 100 P
freq = 4.0 65 55 6.5 -6.0 100 P
test
ear = L
type = DP
date = 2024-03-05 09:01:02
protocol = DP 4s
outcome = refer
probe = PR1234567
instrument = AB 1234567
name = none
freq = 2.0 65 55 -1.5 -3.0 90 F
test
ear = L
type = TE
date = 2024-03-06 00:15:45
protocol = TE 64s
outcome = pass
probe = PR1234567
instrument = AB 1234567
name = 1
peak = 82
freq = 1.5 3.0 -2.5 95 P
freq = 2.0 6.0 -1.0 95 P
"

    Public Sub New()
        Assert.True(If(Environment.GetEnvironmentVariable("LD_PRELOAD"), "").Contains("libptyserial"), "run with LD_PRELOAD=stubs/ptyserial/bin/libptyserial.so")
    End Sub

    Public Overrides Sub Dispose()
        timers.ForEach(Sub(t) t.Dispose())
        StopInstrument()
        MyBase.Dispose()
    End Sub

    ''' <summary>Starts the simulated instrument on a tests file and waits for the port it names.</summary>
    Private Sub StartInstrument(tests As String)
        Dim testsFile As String = Path.Combine(home, "tests.txt")
        File.WriteAllText(testsFile, tests)
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Instrument.exe")
        instrument = Process.Start(New ProcessStartInfo("mono", """" & exe & """ """ & testsFile & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        Dim named As New ManualResetEvent(False)
        AddHandler instrument.OutputDataReceived, Sub(s, e)
                                                      SyncLock output
                                                          output.AppendLine(e.Data)
                                                          Dim m As Match = Regex.Match(If(e.Data, ""), "^port (\S+),")
                                                          If m.Success Then port = m.Groups(1).Value
                                                      End SyncLock
                                                      If port IsNot Nothing OrElse e.Data Is Nothing Then named.Set()
                                                  End Sub
        instrument.BeginOutputReadLine()
        Assert.True(named.WaitOne(60000), "the simulated instrument did not start")
        Assert.True(port IsNot Nothing, "the simulated instrument did not start: " & output.ToString())
    End Sub

    Private Sub StopInstrument()
        If instrument Is Nothing Then Return
        If Not instrument.HasExited Then
            instrument.StandardInput.WriteLine("quit")
            If Not instrument.WaitForExit(10000) Then instrument.Kill()
        End If
        instrument = Nothing
    End Sub

    ''' <summary>The port, once the simulated instrument has made it again after the last connection.</summary>
    Private Function OpenablePort() As SerialPort
        For i As Integer = 1 To 100
            If File.Exists(port) Then Exit For
            Thread.Sleep(100)
        Next
        Return New SerialPort(port)
    End Function

    ''' <summary>A worker for the program's calls; one that still waits on the instrument after two minutes is cancelled.</summary>
    Private Function NewWorker() As BackgroundWorker
        Dim worker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        timers.Add(New System.Threading.Timer(Sub(state) worker.CancelAsync(), Nothing, 120000, Timeout.Infinite))
        Return worker
    End Function

    ''' <summary>BinaryTransfer.TransferResults, then leaving remote mode as frmX1TestTransfer does; returns the count read.</summary>
    Private Function TransferResults() As Integer
        Dim worker As BackgroundWorker = NewWorker()
        Dim serialPort As SerialPort = OpenablePort()
        Dim count As Integer
        Assert.Equal(BinaryTransfer.TransferResult.RecordsInserted, BinaryTransfer.TransferResults(worker, serialPort, BinaryTransfer.TestResults, count))
        BinaryTransfer.ExitRemoteMode(worker, serialPort)
        Return count
    End Function

    ''' <summary>
    ''' Fills mbytSectorArray as StoreNames.CreateSectorImage does (two 120-byte records a sector:
    ''' identifier 1 at character 0 and identifier 2 at character 15, UTF-16 high byte first; the
    ''' database GUID at byte 100 and the Oid at 116; then each three bytes reversed) and stores it
    ''' with BinaryTransfer.TransferNames. No patients clears the names, as StoreNames does.
    ''' </summary>
    Private Sub StoreNames(ParamArray patients As Patient())
        Array.Clear(BinaryTransfer.mbytSectorArray, 0, BinaryTransfer.mbytSectorArray.Length)
        BinaryTransfer.gClearNames = patients.Length = 0
        For i As Integer = 0 To patients.Length - 1
            Dim record(119) As Byte
            Encoding.BigEndianUnicode.GetBytes(If(patients(i).LastName, "")).CopyTo(record, 0)
            Encoding.BigEndianUnicode.GetBytes(If(patients(i).FirstName, "")).CopyTo(record, 30)
            MainForm.g_UNIQUE_DATABASE_ID.ToByteArray().CopyTo(record, 100)
            BitConverter.GetBytes(patients(i).Oid).CopyTo(record, 116)
            For j As Integer = 0 To 119
                BinaryTransfer.mbytSectorArray(i \ 2, (i Mod 2) * 120 + j - (j Mod 3) + 2 - (j Mod 3)) = record(j)
            Next
        Next
        Assert.Equal(1, BinaryTransfer.TransferNames(NewWorker(), OpenablePort()))
    End Sub

    ''' <summary>A database of the XPO stand-in in a temp file, with the unnamed patient and the database ID as MainForm.SetupDatabase makes them.</summary>
    Private Function OpenDatabase() As UnitOfWork
        Dim toDispose As IDisposable() = Nothing
        XpoDefault.DataLayer = XpoDefault.GetDataLayer(AccessConnectionProvider.GetConnectionString(Path.Combine(home, "WA_Patient.mdb")), Nothing, AutoCreateOption.DatabaseAndSchema, toDispose)
        XpoDefault.Session = Nothing
        Dim uow As New UnitOfWork()
        Dim unnamed As New Patient(uow) With {.UnNamed = True, .LastName = " Unnamed"}
        Dim id As New DatabaseID(uow) With {.UniqueIdentifierID = Guid.NewGuid()}
        uow.CommitChanges()
        MainForm.g_NO_NAME_OID = unnamed.Oid
        MainForm.g_UNIQUE_DATABASE_ID = id.UniqueIdentifierID
        Return uow
    End Function

    Private Function AddPatient(uow As UnitOfWork, firstName As String, lastName As String) As Patient
        Dim p As New Patient(uow) With {.FirstName = firstName, .LastName = lastName}
        uow.CommitChanges()
        Return p
    End Function

    ''' <summary>InsertTestData with DirectToPrinter set, which only leaves out its refresh of the main window's grids.</summary>
    Private Sub InsertTestData(count As Integer)
        DirectToPrinter = True
        Try
            Assert.True(BinaryTransfer.InsertTestData(BinaryTransfer.TestResults, count))
        Finally
            DirectToPrinter = False
        End Try
    End Sub

    Private Shared Function TestsOf(patientOid As Integer) As List(Of Test)
        Dim uow As New UnitOfWork()
        Return New XPCollection(Of Test)(uow, CriteriaOperator.Parse("Patient.Oid = ?", patientOid)).ToList()
    End Function

    <Fact>
    Public Sub Job3_DetectPort_FindsTheSimulatedInstrument()
        Dim u As New Utility()
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() u.GetExpressComport())
        Assert.Equal(CommonResources.My.Resources.Resources.UnableToDetectDevice, ex.Message)

        StartInstrument(TESTS)
        Dim found As String = u.GetExpressComport()
        Assert.Equal(port, found)
        u.WaitForCyclePort(found)
        Assert.Contains(found, SerialPort.GetPortNames())

        StopInstrument()
        ex = Assert.ThrowsAny(Of Exception)(Function() u.GetExpressComport())
        Assert.Equal(CommonResources.My.Resources.Resources.UnableToDetectDevice, ex.Message)
    End Sub

    <Fact>
    Public Sub Job5_TransferResults_FilesTestsUnderTheirNamesOnce()
        Dim uow As UnitOfWork = OpenDatabase()
        Dim adams As Patient = AddPatient(uow, "Ann", "Adams")
        Dim baker As Patient = AddPatient(uow, "Bob", "Baker")
        Dim unnamed As Patient = uow.GetObjectByKey(Of Patient)(MainForm.g_NO_NAME_OID)
        StartInstrument(TESTS)
        StoreNames(unnamed, adams, baker)

        Dim count As Integer = TransferResults()
        Assert.Equal(3, count)
        InsertTestData(count)

        Dim bakers As Test = Assert.IsType(Of DPTest)(Assert.Single(TestsOf(baker.Oid)))
        Assert.Equal(New DateTime(2024, 3, 5, 14, 7, 31), bakers.TestDate)
        Assert.Equal("R"c, bakers.Ear)
        Assert.Equal("DP 4s", bakers.ProtocolName)
        Assert.Equal("AB 1234567", bakers.InstrumentSerial)
        Assert.Equal("PR1234567", bakers.ProbeSerial)
        Assert.Equal(1, bakers.TestOutcome)
        Assert.True(bakers.IsRecentlyUploaded)
        Dim frequencies = bakers.Frequencies.Cast(Of Frequency)().OrderBy(Function(f) f.FrequencyValue).ToList()
        Assert.Equal({2.0, 3.0, 4.0}, frequencies.Select(Function(f) f.FrequencyValue))
        Assert.Equal(CInt(10.5 * 256), CInt(frequencies(0).DPTEEmissions))
        Assert.Equal(CInt(12.5 * 256), CInt(frequencies(0).SNR))
        Assert.Equal("P"c, frequencies(0).Result)

        Dim adamss As Test = Assert.IsType(Of TETest)(Assert.Single(TestsOf(adams.Oid)))
        Assert.Equal(New DateTime(2024, 3, 6, 0, 15, 45), adamss.TestDate)
        Assert.Equal(2, adamss.Frequencies.Count)
        Dim unnameds As Test = Assert.Single(TestsOf(unnamed.Oid))
        Assert.Equal(0, unnameds.TestOutcome)

        count = TransferResults()
        Assert.Equal(3, count)
        InsertTestData(count)
        Assert.Equal(3, New XPCollection(Of Test)(New UnitOfWork(), CType(Nothing, CriteriaOperator)).Count)
        Assert.Single(TestsOf(baker.Oid))
    End Sub

    <Fact>
    Public Sub Job6_TransferNames_StoresNamesAndAnEmptyListClearsThem()
        Dim uow As UnitOfWork = OpenDatabase()
        Dim adams As Patient = AddPatient(uow, "Ann", "Adams")
        Dim baker As Patient = AddPatient(uow, "Bob", "Baker")
        StartInstrument(TESTS)
        StoreNames(adams, adams, baker)

        Assert.Equal(3, TransferResults())
        Assert.Equal({"Adams", "Adams", "Baker"}, BinaryTransfer.LastNameArray.Take(3))
        Assert.Equal({"Ann", "Ann", "Bob"}, BinaryTransfer.FirstNameArray.Take(3))
        Assert.Equal({adams.Oid, adams.Oid, baker.Oid}, BinaryTransfer.PatientOidArray.Take(3))
        Assert.Equal(MainForm.g_UNIQUE_DATABASE_ID, BinaryTransfer.DatabaseGuidArray(2))
        Assert.Null(BinaryTransfer.LastNameArray(3))
        Assert.Equal(baker.Oid, BinaryTransfer.TestResults(0).PatientOID)
        Assert.Equal("Baker", BinaryTransfer.TestResults(0).PatientIdentifier1)

        StoreNames()
        Assert.Equal(3, TransferResults())
        Assert.Null(BinaryTransfer.LastNameArray)
        Assert.Equal(0, BinaryTransfer.TestResults(0).PatientOID)
    End Sub

    ''' <summary>Opens the Store Names window from the main window's ribbon, as its user does.</summary>
    Private Shared Function OpenStoreNames(form As MainForm) As StoreNames
        form.iNames.PerformClick()
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of StoreNames)().Single()
    End Function

    ''' <summary>Clicks Store and waits until the window closes itself, as it does once the instrument has the list.</summary>
    Private Sub Store(names As StoreNames)
        names.StoreNamesButton.PerformClick()
        Dim until As Date = Now.AddMinutes(2)
        While Not names.IsDisposed AndAlso Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Assert.True(names.IsDisposed, "the Store Names window did not close")
    End Sub

    Private Function InstrumentSaid(text As String) As Boolean
        SyncLock output
            Return output.ToString().Contains(text)
        End SyncLock
    End Function

    <Fact>
    Public Sub Job6_StoreNamesWindow_StoresTheDroppedPatients_ListsThemWhenReopened_AndAnEmptyListClearsThem()
        StartInstrument(TESTS)
        Registry.SetValue(ProductRegistryKey, "CommPort", port)
        ' The list is kept in the folder the program starts from.
        Environment.CurrentDirectory = home
        Dim form = StartMainForm()
        Dim uow As New UnitOfWork()
        AddPatient(uow, "Ann", "Adams")
        AddPatient(uow, "Bob", "Baker")
        form.XpCollPatients.Reload()
        Dim dragged = form.XpCollPatients.Cast(Of Patient)().Where(Function(p) Not p.UnNamed).ToArray()

        Dim names = OpenStoreNames(form)
        Raise(names.GridControl1, "OnDragDrop", New DragEventArgs(New DataObject(dragged), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
        Store(names)
        Assert.True(InstrumentSaid("name 1: Adams Ann"), output.ToString())
        Assert.True(InstrumentSaid("name 2: Baker Bob"), output.ToString())
        Dim stored As New XPCollection(Of Patient)(New UnitOfWork(), CriteriaOperator.Parse("ScreeningStatus = '1'"))
        Assert.Equal({"Adams", "Baker"}, stored.Select(Function(p) p.LastName).OrderBy(Function(n) n))

        ' Reopened, the window lists the stored patients, on screen and without the unnamed patient.
        names = OpenStoreNames(form)
        Dim view = names.GridView1
        Assert.Equal({"Adams", "Baker"}, Enumerable.Range(0, view.RowCount).Select(Function(h) CType(view.GetRow(h), Patient).LastName))
        Assert.Equal(2, names.GridControl1.DisplayedRowCount(False))

        names.ClearListButton.PerformClick()
        Store(names)
        Assert.True(InstrumentSaid("names cleared"), output.ToString())
    End Sub

End Class
