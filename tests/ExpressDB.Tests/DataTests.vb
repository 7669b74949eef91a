Imports System.IO
Imports Xunit
Imports DevExpress.Xpo
Imports DevExpress.Xpo.DB
Imports DevExpress.Data.Filtering
Imports ExpressDB

' Issue 3: the data classes kept through the XPO stand-in, in database files of their own.
Public Class DataTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path, named by a new GUID, so two
    ''' instances never share a database file; Dispose deletes the folder and all it holds.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "ExpressDBTests_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Every layer from OpenLayer points at this one file, so a second UnitOfWork on a new layer
    ''' reads only what an earlier one committed to it; the tests use this to check what survives
    ''' reopening.
    ''' </summary>
    Private ReadOnly fileName As String = Path.Combine(folder, "WA_Patient.mdb")

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    Private Function OpenLayer() As SimpleDataLayer
        Dim toDispose As IDisposable() = Nothing
        ' AutoCreateOption.DatabaseAndSchema lets the first call create the file and its tables;
        ' later calls open the same file through a new layer each time.
        Return XpoDefault.GetDataLayer(AccessConnectionProvider.GetConnectionString(fileName), Nothing, AutoCreateOption.DatabaseAndSchema, toDispose)
    End Function

    ''' <summary>
    ''' NF is derived as dp - snr, so the 1.0 frequency below stores 3084 - 1536 = 1548, which the
    ''' first test reads back; P1 and P2 are 65 and 55 times 256. The label is the value in the
    ''' invariant culture, so 1.0 gives "1".
    ''' </summary>
    Private Shared Function AddFrequency(uow As UnitOfWork, t As Test, value As Double, snr As Short, dp As Short, accept As Short) As DPTestFrequency
        Dim f As New DPTestFrequency(uow)
        f.FrequencyValue = value
        f.FrequencyLabel = value.ToString(Globalization.CultureInfo.InvariantCulture)
        f.SNR = snr
        f.DPTEEmissions = dp
        f.NF = dp - snr
        f.PercentBlockAccept = accept
        f.Result = "P"c
        f.P1 = 65 * 256
        f.P2 = 55 * 256
        t.Frequencies.Add(f)
        Return f
    End Function

    ''' <summary>A patient with one DP test of three frequencies, committed in one unit of work.</summary>
    Private Function StorePatientWithTest(lastName As String) As Patient
        ' Nothing reaches the file until CommitChanges; the returned patient stays attached to
        ' this unit of work, and the tests read its Oid and Tests from it.
        Dim uow As New UnitOfWork(OpenLayer())
        Dim p As New Patient(uow)
        p.LastName = lastName
        p.ScreeningStatus = "2"c
        Dim t As New DPTest(uow)
        t.TestDate = New DateTime(2024, 3, 5, 10, 20, 30)
        t.Flags = 3
        t.TargetP1 = 65
        t.InstrumentSerial = "ME1234567"
        p.Tests.Add(t)
        ' The frequencies are added as 4, 1, 2, so SortByFrequency later has an order to change;
        ' the third has a negative SNR and 0 accepted.
        AddFrequency(uow, t, 4.0, 5120, 7680, 99)
        AddFrequency(uow, t, 1.0, 1536, 3084, 99)
        AddFrequency(uow, t, 2.0, -768, 1280, 0)
        uow.CommitChanges()
        Return p
    End Function

    Private Shared Function Count(session As Session, type As Type, criteria As String, ParamArray parameters As Object()) As Integer
        ' The parameters fill the ? placeholders of the criteria in order.
        Return New XPCollection(session, type, CriteriaOperator.Parse(criteria, parameters)).Count
    End Function

    <Fact>
    Public Sub PatientWithDPTest_ReadsBackAfterReopening()
        Dim stored = StorePatientWithTest("Smith")
        Dim storedTest = stored.Tests(0)
        Dim storedOids = storedTest.Frequencies.Select(Function(f) f.Oid).ToList()
        Assert.True(stored.Oid > 0)

        ' A new layer and unit of work load the patient from the file, not from the unit of work
        ' that stored it.
        Dim uow As New UnitOfWork(OpenLayer())
        Dim p = uow.GetObjectByKey(Of Patient)(stored.Oid)
        Assert.Equal("Smith", p.LastName)
        Assert.Equal("2"c, p.ScreeningStatus)
        Dim t = Assert.IsType(Of DPTest)(Assert.Single(p.Tests))
        Assert.Equal(storedTest.Oid, t.Oid)
        ' The reloaded test's Patient is the same object as the patient loaded by key, so the
        ' session keeps one object per key.
        Assert.Same(p, t.Patient)
        Assert.Equal(New DateTime(2024, 3, 5, 10, 20, 30), t.TestDate)
        Assert.Equal(CShort(65), t.TargetP1)
        Assert.Equal(storedOids, t.Frequencies.Select(Function(f) f.Oid).ToList())
        Assert.All(t.Frequencies, Sub(f) Assert.Same(t, f.TestBase))

        ' Sorting by FrequencyValue turns the stored order 4, 1, 2 into 1, 2, 4, so index 0 is the
        ' 1.0 frequency with SNR 1536 and NF 1548.
        t.SortByFrequency()
        Assert.Equal({1.0, 2.0, 4.0}, t.Frequencies.Select(Function(f) f.FrequencyValue).ToArray())
        Dim first = Assert.IsType(Of DPTestFrequency)(t.Frequencies(0))
        Assert.Equal(CShort(1536), first.SNR)
        Assert.Equal(CShort(3084 - 1536), first.NF)
        Assert.Equal(CShort(65 * 256), first.P1)
        Assert.Equal("1", first.FrequencyLabel)
        Assert.Equal("P"c, first.Result)
    End Sub

    <Fact>
    Public Sub NewPatient_IsNotScreened()
        ' The patient is made in a unit of work with no layer given and is never committed; its
        ' status comes from the Patient constructor alone.
        Assert.Equal("0"c, New Patient(New UnitOfWork()).ScreeningStatus)
    End Sub

    <Fact>
    Public Sub SetValuesToDisplay_ScalesClipsAndSkipsUnmeasured()
        ' Nothing here is committed; SetValuesToDisplay works on the objects in memory.
        Dim uow As New UnitOfWork()
        Dim t As New DPTest(uow)
        t.Flags = 1
        Dim normal = AddFrequency(uow, t, 1.0, 1536, 3084, 99)
        Dim high = AddFrequency(uow, t, 2.0, 10880, 12800, 99)
        Dim unmeasured = AddFrequency(uow, t, 4.0, 1536, 3084, 0)

        t.SetValuesToDisplay()

        ' The SNR is divided by 256 for plotting: 1536 / 256 = 6.0, and 10880 / 256 = 42.5, which
        ' the clipped value caps at 30.
        Assert.Equal(6.0, normal.SNRToPlot, 3)
        Assert.Equal(11.997, normal.DPTEEmissionsToPlot, 3)
        Assert.Equal(6.0, normal.NFToPlot, 3)
        Assert.Equal(6.0, normal.ClippedSNRToPlot, 3)
        Assert.Equal(42.5, high.SNRToPlot, 3)
        Assert.Equal(30.0, high.ClippedSNRToPlot, 3)
        ' This frequency has the same SNR as the normal one but 0 accepted, and its plotted values
        ' stay 0.
        Assert.Equal(0.0, unmeasured.SNRToPlot, 3)
        Assert.Equal(0.0, unmeasured.DPTEEmissionsToPlot, 3)
    End Sub

    <Fact>
    Public Sub AuditEarChange_FindsItsPatientAndTest()
        Dim stored = StorePatientWithTest("Jones")
        Dim uow As New UnitOfWork(OpenLayer())
        ' The audit is given only the two Oids; Patient and Test are looked up from them, and the
        ' last check shows both lookups give the same patient object.
        Dim audit As New AuditEarChange(uow)
        audit.PatientOID = stored.Oid
        audit.TestOID = stored.Tests(0).Oid
        audit.OldEar = "L"c

        Assert.Equal("Jones", audit.Patient.LastName)
        Assert.Equal(stored.Tests(0).Oid, audit.Test.Oid)
        Assert.Same(audit.Patient, audit.Test.Patient)
    End Sub

    <Fact>
    Public Sub Rollback_StoresNothing()
        Dim stored = StorePatientWithTest("Before")
        ' These bytes are the file as committed, so the comparison below proves the rollback wrote
        ' nothing to it, byte for byte.
        Dim bytes = File.ReadAllBytes(fileName)

        Dim uow As New UnitOfWork(OpenLayer())
        uow.GetObjectByKey(Of Patient)(stored.Oid).LastName = "After"
        Dim added As New Patient(uow)
        added.LastName = "Added"
        uow.Delete(uow.GetObjectByKey(Of Test)(stored.Tests(0).Oid))
        ' The rollback drops the renaming, the added patient and the deletion, so the
        ' CommitChanges after it has nothing to write.
        uow.RollbackTransaction()
        uow.CommitChanges()

        Assert.Equal(bytes, File.ReadAllBytes(fileName))
        Dim reopened As New UnitOfWork(OpenLayer())
        Assert.Equal("Before", Assert.Single(New XPCollection(Of Patient)(reopened, Nothing)).LastName)
        Assert.Equal(1, New XPCollection(reopened, GetType(Test)).Count)
    End Sub

    <Fact>
    Public Sub DeletingPatient_DeletesItsTestsAndFrequencies_AndKeepsOidsUnused()
        Dim stored = StorePatientWithTest("Gone")
        Dim uow As New UnitOfWork(OpenLayer())
        ' Only the patient is deleted; the counts after reopening show its test and that test's
        ' three frequencies went with it.
        uow.Delete(uow.GetObjectByKey(Of Patient)(stored.Oid))
        uow.CommitChanges()

        Dim reopened As New UnitOfWork(OpenLayer())
        Assert.Equal(0, New XPCollection(reopened, GetType(Patient)).Count)
        Assert.Equal(0, New XPCollection(reopened, GetType(Test)).Count)
        Assert.Equal(0, New XPCollection(reopened, GetType(Frequency)).Count)
        Dim later As New Patient(reopened)
        reopened.CommitChanges()
        ' The new patient's Oid is greater than the deleted one's, so an Oid freed by a deletion
        ' is not given out again.
        Assert.True(later.Oid > stored.Oid)
    End Sub

    <Fact>
    Public Sub FileNotWrittenByTheProgram_IsRefusedAndLeftAlone()
        ' The file holds plain text, not a database, so opening it must throw and leave that text
        ' as it was.
        File.WriteAllText(fileName, "Standard Jet DB")
        Assert.ThrowsAny(Of Exception)(Function() OpenLayer())
        Assert.Equal("Standard Jet DB", File.ReadAllText(fileName))
    End Sub

    <Fact>
    Public Sub Criteria_SelectWhatTheProgramAsksFor()
        ' Each count below is 1 only for this exact set of rows: the named patient with its
        ' flagged DP test, an unnamed patient with a TE test, a test with no patient and one
        ' DatabaseID.
        Dim named = StorePatientWithTest("Named")
        Dim uow As New UnitOfWork(OpenLayer())
        Dim unnamed As New Patient(uow)
        unnamed.UnNamed = True
        Dim old As New TETest(uow)
        unnamed.Tests.Add(old)
        Dim loose As New Test(uow)
        Dim id As New DatabaseID(uow)
        id.UniqueIdentifierID = Guid.NewGuid()
        Dim p = uow.GetObjectByKey(Of Patient)(named.Oid)
        p.PatientID = "ID1"
        p.UserOutcome = "P"c
        p.Tests(0).IsRecentlyUploaded = True
        p.Tests(0).ProbeSerial = "PR1"
        uow.CommitChanges()
        Dim noName = unnamed.Oid
        Dim s As New Session(OpenLayer())

        Assert.Same(s.GetObjectByKey(Of Patient)(noName), s.FindObject(GetType(Patient), CriteriaOperator.Parse("UnNamed = True")))
        Assert.NotNull(s.FindObject(GetType(DatabaseID), CriteriaOperator.Parse("UniqueIdentifierID <> 0")))
        Assert.Equal(1, Count(s, GetType(Test), "[IsRecentlyUploaded] = TRUE"))
        Assert.Equal(1, Count(s, GetType(Patient), "[Tests][[IsRecentlyUploaded] = True]"))
        Assert.Equal(1, Count(s, GetType(Test), "[Patient] Is Null"))
        Assert.Equal(1, Count(s, GetType(Test), "Patient = ?", noName))
        ' The one test whose patient has the unnamed Oid is the TE test added above.
        Assert.Equal(1, CInt(s.Evaluate(GetType(Test), CriteriaOperator.Parse("Count()"), CriteriaOperator.Parse("Patient.Oid = ?", noName))))
        Assert.Equal(1, Count(s, GetType(Test), "TestDate = ? AND InstrumentSerial = ? and ProbeSerial = ?", New DateTime(2024, 3, 5, 10, 20, 30), "ME1234567", "PR1"))
        ' The named patient has ScreeningStatus "2" from StorePatientWithTest, and its one test
        ' matches.
        Assert.Equal(1, Count(s, GetType(Test), String.Format("Export = FALSE AND Patient.ScreeningStatus = '{0}' AND Patient.Oid <> {1}", "2", noName)))
        Assert.Equal(1, Count(s, GetType(Patient), String.Format("UserOutcome >= 'A' AND UserOutcome <= 'Z' AND ScreeningStatus = '{0}' AND Oid <> {1}", "2", noName)))
        ' The stored PatientID is "ID1", yet "id1" finds it, so this comparison ignores case.
        Assert.Equal(1, Count(s, GetType(Patient), "PatientID = ? AND GCRecord IS NULL", "id1"))
        ' Only the named patient matches: the unnamed patient fails the first part, and its
        ' LastName is not "x" or "y".
        Assert.Equal(1, Count(s, GetType(Patient), "Not UnNamed = True Or LastName In ('x', 'y')"))
        Assert.Equal(1, New XPCollection(s, GetType(Patient), New BinaryOperator("Oid", noName, BinaryOperatorType.NotEqual)).Count)
        ' The collection is built without a session, which is set afterwards through the With
        ' block before Count is read.
        Assert.Equal(1, New XPCollection(GetType(Test), New BinaryOperator(New OperandProperty("Patient"), New OperandValue(named.Oid), BinaryOperatorType.Equal)) With {.Session = s}.Count)
    End Sub
End Class
