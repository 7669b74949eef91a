' The MainForm partial class handles ribbon commands for the patient and test grids. It prints or
' previews hearing test reports, deletes selected records, and generates random tests with
' frequencies. Printing and deleting both branch on which of three grid views has focus (patients,
' tests or recent patients), gather the selected rows into an XPO collection and act on it.
' Afterwards, RefreshViews re-fires the focused-row handler of the visible patient list so the
' dependent views catch up. Printing shares the form-level printing system field ps with
' ApplySavedPageSettings, so ps must be assigned before that call. AddTests and AddFrequencies
' draw from the shared generator rnd and create objects inside the caller's unit of work.
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraPrinting.Preview
Imports Microsoft.Win32

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Private Sub iHelpAbout_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iHelpAbout.ItemClick
        AboutBox2.ShowDialog()
    End Sub

    ''' <summary>
    ''' Re-runs the focused-row handler of the visible patient list with event args whose previous
    ''' handle is 0 and whose current handle is the view's focused row, so dependent views reload
    ''' without a real focus change. When lPatient is hidden, the recent-patients view is taken to
    ''' be the one shown.
    ''' </summary>
    Public Sub RefreshViews()
        If (lPatient.Visible) Then
            GridView1_FocusedRowChanged(Me.GridViewPatients, New FocusedRowChangedEventArgs(0, GridViewPatients.FocusedRowHandle))
        Else
            GridViewRecentPatients_FocusedRowChanged(Me.GridViewRecentPatients, New FocusedRowChangedEventArgs(0, GridViewRecentPatients.FocusedRowHandle))
        End If
    End Sub

#Region "Printing and Previewing Hearing Test Result"

    ''' <summary>
    ''' Serves both the print and quick print buttons. Page settings and the scale factor are saved
    ''' only on the preview path, because the quick path leaves with Exit Sub first. The Finally
    ''' block still runs on every exit.
    ''' </summary>
    Private Sub iPrint_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iPrint.ItemClick, iQuickPrint.ItemClick
        Dim report1 As New XtraReport1()
        Try
            Dim forceWysiwygMode As Boolean = False
            Dim quickPrint As Boolean
            ' Only an item named exactly "iQuickPrint" prints directly; any other item that raises
            ' this handler opens a preview.
            quickPrint = (e.Item.Name = "iQuickPrint")
            DirectToPrint.ApplyReportBranding(report1)
            Dim testCollection As XPCollection = Nothing
            ' Try to create a collection for the selected tests
            If (Not CreateTestCollection(testCollection)) Then
                ' CreateTestCollection has already shown its own message when no known grid was
                ' focused, so nothing more is needed here.
                Exit Sub
            End If
            ' A selection can still yield zero tests, for example patients that have no tests, and
            ' printing an empty report is refused.
            If (testCollection.Count = 0) Then
                XtraMessageBox.Show(My.Resources.Resources.ThereAreNoTestsToPrint, BrandedProductName)
                Exit Sub
            End If

            report1.DataSource = testCollection

            ' Initialize the report printing
            Dim reportTool = New ReportPrintTool(report1)
            ' ps is a form-level field read by ApplySavedPageSettings and by the ApplyScale calls
            ' below, so it must come from this tool's printing system before those run.
            ps = reportTool.PrintingSystem

            ' Set settings for this print
            ps.PageSettings.AssignDefaultPageSettings()

            ' Defaults were assigned on the line above, so when no saved layout file exists the
            ' report keeps the default page settings.
            ApplySavedPageSettings(report1)

            If (quickPrint) Then
                ' A newly constructed PrinterSettings describes the default printer; it is used
                ' here only to name that printer in the confirmation message.
                Dim defaultPrinter As New System.Drawing.Printing.PrinterSettings()
                report1.CreateDocument() 'essential unless you put your own loop into the events 
                'To scale the document using a scale factor, call PrintingSystemBase.ApplyScale before document printing or exporting; 
                report1.ApplyScale(ps)
                reportTool.Print()
                ' The message takes the test count and the printer name, so three printed tests
                ' give 3 as the first argument.
                Dim msg As String = String.Format(My.Resources.Resources.TestsPrintedOn, testCollection.Count, defaultPrinter.PrinterName)
                XtraMessageBox.Show(msg, BrandedProductName)
                Exit Sub
            Else
                ' These printing system commands are passed to DisableCommand before the document
                ' is built and the preview is shown.
                Dim disabledCommands As PrintingSystemCommand() = New PrintingSystemCommand() {CType(22, PrintingSystemCommand), CType(28, PrintingSystemCommand), CType(2, PrintingSystemCommand), CType(9, PrintingSystemCommand), CType(24, PrintingSystemCommand), CType(16, PrintingSystemCommand), CType(21, PrintingSystemCommand), CType(18, PrintingSystemCommand), CType(17, PrintingSystemCommand), CType(26, PrintingSystemCommand), CType(23, PrintingSystemCommand), CType(59, PrintingSystemCommand), CType(1, PrintingSystemCommand), CType(62, PrintingSystemCommand), CType(63, PrintingSystemCommand), CType(32, PrintingSystemCommand), CType(38, PrintingSystemCommand), CType(33, PrintingSystemCommand), CType(31, PrintingSystemCommand), CType(34, PrintingSystemCommand), CType(35, PrintingSystemCommand), CType(5, PrintingSystemCommand)}
                DisableCommand(disabledCommands) 'Background

                ' Groups are matched by their Name in DisablePageGroups, and these two are hidden
                ' in the ribbon preview.
                Dim disabledPageGroups As String() = New String() {"Navigation", "Background"}

                report1.CreateDocument(False) 'essential unless you put your own loop into the events 
                report1.ApplyScale(ps)
                If forceWysiwygMode Then
                    Dim previewForm As New IXTADORPreview
                    previewForm.DocumentViewer1.DocumentSource = report1
                    AddHandler previewForm.Shown, AddressOf IXTADOR_PreviewForm_Shown
                    previewForm.ShowDialog()
                Else
                    Dim previewRibbonForm As PrintPreviewRibbonFormEx
                    ' The ribbon preview form belongs to this tool, so its page groups can be
                    ' hidden before it opens; ShowDialog blocks until the user closes it.
                    previewRibbonForm = reportTool.PreviewRibbonForm
                    DisablePageGroups(previewRibbonForm, disabledPageGroups)
                    previewRibbonForm.ShowDialog()
                End If
            End If
            ' This runs after the modal preview closes, so any page setup the user changed is
            ' written to UserPageLayoutSettingsFile and restored on the next print.
            ps.PageSettings.SaveToXml(UserPageLayoutSettingsFile)

            SavedScaleFactor = report1.PrintingSystem.Document.ScaleFactor
            ' The scale is stored as a whole percentage in a DWORD; a factor of 0.85 is written as
            ' 85.
            My.Computer.Registry.SetValue(ProductRegistryKey, "ScaleFactor", CInt(SavedScaleFactor * 100), RegistryValueKind.DWord)

        Catch ex As Exception
            LogException(ex, True)
        Finally
            ' The report's user logo image is disposed on every exit from the Try, including the
            ' early Exit Sub returns.
            If report1.XrPBUserlogo.Image IsNot Nothing Then
                report1.XrPBUserlogo.Image.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Loads the user's last page layout from XML into the shared ps and copies its paper kind onto
    ''' the report, so the report layout matches the restored paper. When the file is missing, the
    ''' caller's defaults stay in place.
    ''' </summary>
    Private Sub ApplySavedPageSettings(report As XtraReport1)

        If My.Computer.FileSystem.FileExists(UserPageLayoutSettingsFile) Then
            ps.PageSettings.RestoreFromXml(UserPageLayoutSettingsFile)
            report.PaperKind = ps.PageSettings.PaperKind
        End If
    End Sub

    ''' <summary>
    ''' Builds a Test collection from the focused grid's selection and hands it back through the
    ''' ByRef argument. Selected patients contribute all their tests, selected tests are added as
    ''' they are, and selected recent patients contribute only their recently uploaded tests. It
    ''' returns False after showing a message when none of the three views is focused.
    ''' </summary>
    Private Function CreateTestCollection(ByRef testCollection As XPCollection) As Boolean
        If GridViewPatients.IsFocusedView Then
            ' The False argument creates an empty collection that does not load from the database;
            ' tests are added to it explicitly below.
            testCollection = New XPCollection(New Session, GetType(Test), False)
            Dim patientRowIndexes As Integer() = GridViewPatients.GetSelectedRows()
            For Each patientRowIndex As Integer In patientRowIndexes
                Dim selectedPatient As Patient = GridViewPatients.GetRow(patientRowIndex)
                ' The grid row lives in the grid's session, so the patient is re-fetched by Oid in
                ' the collection's new session, and the tests added then belong to that same
                ' session.
                selectedPatient = testCollection.Session.GetObjectByKey(GetType(Patient), selectedPatient.Oid)
                testCollection.AddRange(selectedPatient.Tests)
            Next
        ElseIf GridViewTests.IsFocusedView Then
            Dim xpObjectTestsCollection As XPCollection = GridViewTests.DataSource
            ' The collection reuses the tests grid's own session, so the selected Test rows can be
            ' added without re-fetching them.
            testCollection = New XPCollection(xpObjectTestsCollection.Session, GetType(Test), False)
            Dim testRowIndexes As Integer() = GridViewTests.GetSelectedRows()
            For Each testRowIndex As Integer In testRowIndexes
                Dim selectedtest As Test = GridViewTests.GetRow(testRowIndex)
                testCollection.Add(selectedtest)
            Next
        ElseIf GridViewRecentPatients.IsFocusedView Then
            testCollection = New XPCollection(GridViewRecentPatients.DataSource.Session, GetType(Test), False)
            Dim patientRowIndexes As Integer() = GridViewRecentPatients.GetSelectedRows()
            For Each patientRowIndex As Integer In patientRowIndexes
                Dim selectedPatient As Patient = GridViewRecentPatients.GetRow(patientRowIndex)
                ' The positional parameter takes the patient's Oid, and one query runs per
                ' selected patient; selecting three patients runs three queries.
                Dim filter As CriteriaOperator = CriteriaOperator.Parse("Patient.Oid = ? and IsRecentlyUploaded = true", selectedPatient.Oid)
                Dim xpCollRecentTestsForPatient = New XPCollection(GridViewRecentPatients.DataSource.Session, GetType(Test), filter)
                testCollection.AddRange(xpCollRecentTestsForPatient)
            Next
        Else
            XtraMessageBox.Show(Me, My.Resources.Resources.PleaseSelectPatientsOrTests, BrandedProductName)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Shown handler for the alternate preview form: it treats the sender as a RibbonForm and reads
    ''' its Ribbon.
    ''' </summary>
    Private Sub IXTADOR_PreviewForm_Shown(sender As Object, e As System.EventArgs)
        Debug.Print("sender " + sender.ToString + "    e " + e.ToString)
        Dim ribbonForm As DevExpress.XtraBars.Ribbon.RibbonForm
        ribbonForm = sender
        Dim previewRibbon As DevExpress.XtraBars.Ribbon.RibbonControl
        previewRibbon = ribbonForm.Ribbon

    End Sub

    ''' <summary>
    ''' Walks every group on every ribbon page and hides each group whose Name equals one of the
    ''' given names. Names that match no group are simply ignored.
    ''' </summary>
    Private Sub DisablePageGroups(ByRef previewForm As RibbonForm, pageGroupsToDisable As String())
        Dim previewRibbon = previewForm.Ribbon
        For Each page As RibbonPage In previewRibbon.Pages
            For Each group As DevExpress.XtraBars.Ribbon.RibbonPageGroup In page.Groups
                For Each disablePageGroupName As String In pageGroupsToDisable
                    If group.Name = disablePageGroupName Then
                        group.Visible = False
                    End If
                Next
            Next
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Showing either patient list re-syncs the dependent grids through RefreshViews.
    ''' </summary>
    Private Sub lRecentResults_Shown(sender As System.Object, e As System.EventArgs) Handles lRecentResults.Shown
        RefreshViews()
    End Sub

    Private Sub lPatient_Shown(sender As System.Object, e As System.EventArgs) Handles lPatient.Shown
        RefreshViews()
    End Sub

    ''' <summary>
    ''' Deletes according to the focused view: the selected patients, the selected tests, or all
    ''' recent tests of the selected recent patients. Each branch asks for Yes/No confirmation,
    ''' deletes through a fresh UnitOfWork, commits and reloads the affected collections. On an
    ''' exception the unit of work is rolled back, and it is always disposed.
    ''' </summary>
    Private Sub iDeleteRecords_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iDeleteRecords.ItemClick
        Dim uow As UnitOfWork = Nothing
        Try
            If (GridViewPatients.IsFocusedView) Then
                Dim patientsWarning As String
                Dim patientsToDeleteIndexes As Integer() = GridViewPatients.GetSelectedRows()
                If patientsToDeleteIndexes Is Nothing Then
                    Exit Sub
                End If
                Dim numberOfPatientsSelected As Integer
                Dim patientListMessage As String = String.Empty
                Dim patientIndex As Integer
                Dim patientToDelete As Patient
                Dim patientsToDelete As New List(Of Patient)
                For Each patientIndex In patientsToDeleteIndexes
                    patientToDelete = GridViewPatients.GetRow(patientIndex)
                    ' The patient whose Oid equals g_NO_NAME_OID is skipped, so the count can be
                    ' smaller than the selection. Selecting it plus two others gives a count of 2.
                    If (patientToDelete.Oid <> g_NO_NAME_OID) Then
                        numberOfPatientsSelected += 1
                        ' Each name is appended in the form 'Last, First' followed by two spaces,
                        ' so the warning lists every patient to be deleted.
                        patientListMessage &= "'" & patientToDelete.LastName & ", " & patientToDelete.FirstName & "'  "
                        patientsToDelete.Add(patientToDelete)
                    End If
                Next

                ' The singular message is used only for exactly one patient. Any other count,
                ' including zero when only the no-name patient was selected, uses the plural form.
                If numberOfPatientsSelected = 1 Then
                    patientsWarning = String.Format(My.Resources.Resources.YouAreAboutToDeletePatient, patientListMessage)
                Else
                    patientsWarning = String.Format(My.Resources.Resources.YouAreAboutToDeletePatients, numberOfPatientsSelected, patientListMessage)
                End If
                If (XtraMessageBox.Show(patientsWarning, My.Resources.Resources.Warning, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> DialogResult.Yes) Then
                    Exit Sub
                End If
                StoreNames.RemoveNameList()

                uow = New UnitOfWork()
                For Each listedPatient As Patient In patientsToDelete
                    ' Each patient is re-fetched by Oid into the new unit of work, because the
                    ' listed objects belong to the grid's session. A missing patient throws, and
                    ' the Catch block then rolls back so nothing is deleted.
                    Dim patientToDeleteInUOW As Patient = uow.GetObjectByKey(GetType(Patient), listedPatient.Oid)
                    If patientToDeleteInUOW Is Nothing Then
                        Throw New Exception(String.Format(My.Resources.Resources.EOUnableToLocatePatientOID, listedPatient.Oid))
                    End If
                    uow.Delete(patientToDeleteInUOW)
                Next
                uow.CommitChanges()
                Me.XpCollPatients.Reload()
                RefreshViews()

                GridControlTests.BeginUpdate()
                ' Clearing DataSource and setting it again forces the tests grid to rebind to
                ' XpCollTests; BeginUpdate and EndUpdate suppress repainting in between.
                GridControlTests.DataSource = Nothing
                GridControlTests.DataSource = XpCollTests
                GridControlTests.EndUpdate()
            ElseIf GridViewTests.IsFocusedView Then
                Dim testsToDeleteIndexes As Integer() = GridViewTests.GetSelectedRows()
                If testsToDeleteIndexes.Length < 1 Then
                    XtraMessageBox.Show(My.Resources.Resources.PleaseSelectPatientsOrTestsToDelete, BrandedProductName)
                    Exit Sub
                End If
                ' The warning names the patient of the test at row handle 0.
                Dim testToDelete As Test = GridViewTests.GetRow(0)
                Dim numberOfTestsToDeleteQualifier As String = My.Resources.Resources.OneTest
                ' One selected test uses the OneTest text; three selected tests format Xtests with
                ' 3.
                If testsToDeleteIndexes.Length > 1 Then
                    numberOfTestsToDeleteQualifier = String.Format(My.Resources.Resources.Xtests, testsToDeleteIndexes.Length)
                End If
                Dim testsWarning As String = String.Format(My.Resources.Resources.YouAreAboutToDeleteXTests, numberOfTestsToDeleteQualifier, testToDelete.Patient.FirstName, GetLastNameOrID(testToDelete.Patient))
                If XtraMessageBox.Show(testsWarning, My.Resources.Resources.Warning, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> DialogResult.Yes Then
                    Exit Sub
                End If
                uow = New UnitOfWork()
                Dim testsToDelete As New XPCollection(uow, GetType(Test), False)
                For Each currentTestToDeleteIndex As Integer In testsToDeleteIndexes
                    testToDelete = GridViewTests.GetRow(currentTestToDeleteIndex)
                    ' Each selected test is re-fetched into the unit of work by Oid, so Delete
                    ' acts on objects owned by that unit of work.
                    testsToDelete.Add(uow.GetObjectByKey(GetType(Test), testToDelete.Oid))
                Next
                uow.Delete(testsToDelete)
                uow.CommitChanges()
                Me.XpCollTests.Reload()

                RefreshViews()

                GridControlTests.BeginUpdate()
                GridControlTests.DataSource = Nothing
                GridControlTests.DataSource = XpCollTests
                GridControlTests.EndUpdate()
            ElseIf GridViewRecentPatients.IsFocusedView Then
                Dim patientsToDeleteIndexes As Integer() = GridViewRecentPatients.GetSelectedRows()
                If patientsToDeleteIndexes.Length < 1 Then
                    XtraMessageBox.Show(My.Resources.Resources.PleaseSelectPatientsOrTestsToDelete, BrandedProductName)
                    Exit Sub
                End If
                Dim recentTestsList As String
                ' This warning carries no count or names; it confirms deleting every recent test
                ' of the selected patients.
                recentTestsList = String.Format(My.Resources.Resources.YouAreAboutToDeleteAllRecentTests)
                If XtraMessageBox.Show(recentTestsList, My.Resources.Resources.Warning, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> DialogResult.Yes Then
                    Exit Sub
                End If
                uow = New UnitOfWork()
                Dim recentTestsToDelete As New XPCollection(uow, GetType(Test), False)
                For Each patientIndex As Integer In patientsToDeleteIndexes
                    Dim selectedPatient As Patient = GridViewRecentPatients.GetRow(patientIndex)
                    ' These are the same criteria CreateTestCollection uses, so the tests deleted
                    ' match the ones a print from this view would include.
                    Dim filter As CriteriaOperator = CriteriaOperator.Parse("Patient.Oid = ? and IsRecentlyUploaded = true", selectedPatient.Oid)
                    Dim xpCollRecentTestsForPatient = New XPCollection(uow, GetType(Test), filter)
                    recentTestsToDelete.AddRange(xpCollRecentTestsForPatient)
                Next
                uow.Delete(recentTestsToDelete)
                uow.CommitChanges()
                Me.XpCollTests.Reload()
                RefreshViews()
            Else
                XtraMessageBox.Show(My.Resources.Resources.PleaseSelectPatientsOrTestsToDelete, BrandedProductName)
            End If
        Catch ex As Exception
            LogException(ex, True)
            If uow IsNot Nothing Then
                ' Rolls back any pending changes when the error happened before or during the
                ' commit.
                uow.RollbackTransaction()
            End If
        Finally
            If uow IsNot Nothing Then
                uow.Dispose()
            End If
        End Try
    End Sub

    Private Sub iAddTests_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iAddTests.ItemClick
        ' disable the button so that lots of banging on it doesn't queue up transactions that stall the thread
        iAddTests.Enabled = False
        AddPatients()
        iAddTests.Enabled = True

    End Sub

    ''' <summary>
    ''' Creates between 0 and 19 random tests for patient p inside uow, because the upper bound of
    ''' Next is exclusive. A draw below 0.5 makes a TE test, below 0.9 a DP test, and otherwise a
    ''' base test of type AC. Each test then gets a random outcome, ear, date, tester and set of
    ''' frequencies, and is added to p.Tests.
    ''' </summary>
    Private Function AddTests(ByRef p As Patient, ByRef uow As UnitOfWork) As Integer
        Dim numberTests = rnd.Next(0, 20)
        For i As Integer = 0 To numberTests - 1
            Dim newTest As Test = Nothing
            Dim temp = rnd.NextDouble()
            If (temp < 0.5) Then
                Dim newTeTest = New TETest(uow)
                newTeTest.TestType = DbTestType.TE
                newTest = newTeTest
            ElseIf (temp < 0.9) Then

                Dim newDpTest = New DPTest(uow)
                ' Targets are set only for draws between 0.6 and 0.9, which is about three
                ' quarters of DP tests.
                If (temp > 0.6) Then
                    newDpTest.TargetP1 = 65
                    newDpTest.TargetP2 = 55
                End If
                newTest = newDpTest
                newTest.TestType = DbTestType.DP
            Else
                newTest = New Test(uow)
                newTest.TestType = DbTestType.AC
            End If

            ' About 1% of tests are marked as not recently uploaded; the rest are True.
            newTest.IsRecentlyUploaded = IIf(rnd.NextDouble() > 0.99, False, True)
            newTest.Ear = IIf(rnd.NextDouble > 0.5, "R"c, "L"c)
            temp = rnd.NextDouble()
            ' The thresholds give Complete 40%, Fail 40%, Aborted 5%, SystemError 5%, Cancelled
            ' 3%, ProbeSNOverLimit 4% and ProbeSNUnderLimit 3%.
            If temp < 0.4 Then
                newTest.TestOutcome = DbTestOutcome.Complete
            ElseIf temp < 0.8 Then
                newTest.TestOutcome = DbTestOutcome.Fail
            ElseIf (temp < 0.85) Then
                newTest.TestOutcome = DbTestOutcome.Aborted
            ElseIf temp < 0.9 Then
                newTest.TestOutcome = DbTestOutcome.SystemError
            ElseIf (temp < 0.93) Then
                newTest.TestOutcome = DbTestOutcome.Cancelled
            ElseIf (temp < 0.97) Then
                newTest.TestOutcome = DbTestOutcome.ProbeSNOverLimit
            Else
                newTest.TestOutcome = DbTestOutcome.ProbeSNUnderLimit
            End If
            ' The name starts with the ear letter. A right-ear test whose TestType is numerically
            ' below 1 gets "RTE PROT", and every other type gets "DP PROT".
            newTest.ProtocolName = newTest.Ear.ToString & IIf(newTest.TestType < 1, "TE PROT", "DP PROT")
            newTest.Flags = TestFlags.Metric Or TestFlags.Amplified
            temp = rnd.NextDouble
            If temp < 0.4 Then
                newTest.InstrumentSerial = "ME1234567"
            ElseIf temp < 0.8 Then
                newTest.InstrumentSerial = "ME7778888"
            Else
                newTest.InstrumentSerial = "ME0009999"
            End If
            temp = rnd.NextDouble
            ' One draw t shifts the date three times: 20t hours back, then 20t minutes and 60t
            ' seconds forward. With t = 0.5 the date lands 9 hours 49 minutes 30 seconds before
            ' now.
            newTest.TestDate = Now.AddHours(-temp * 20)
            newTest.TestDate = newTest.TestDate.AddMinutes(temp * 20)
            newTest.TestDate = newTest.TestDate.AddSeconds(temp * 60)
            newTest.PassFreq = rnd.Next(0, 12)
            ' NumberFrequencies is set to the count AddFrequencies returns, which equals the
            ' number of Frequency objects it adds.
            newTest.NumberFrequencies = AddFrequencies(newTest, uow)
            Dim str As String = "Tester"
            temp = rnd.NextDouble()
            ' Draws of 0.6 or more leave Tester unset, which happens for about 40% of tests.
            If temp < 0.3 Then
                newTest.Tester = str + "1"
            ElseIf temp < 0.5 Then
                newTest.Tester = str + "2"
            ElseIf temp < 0.6 Then
                newTest.Tester = str + "3"
            End If

            p.Tests.Add(newTest)
        Next

    End Function

    ''' <summary>
    ''' Picks between 4 and 12 distinct values from the 21-entry table, keeping table order, and
    ''' adds one Frequency per value to theTest. It returns how many it added.
    ''' </summary>
    Private Function AddFrequencies(ByRef theTest As Test, ByRef uow As UnitOfWork) As Int16
        Dim numberFrequencies As Int16 = rnd.Next(4, 13)
        Dim allFreq() As Double = {0.7, 1.0, 1.4, 1.5, 1.6, 2.0, 2.5, 2.8, 3.0, 3.2, 3.6, 4.0, 4.5, 5.5, 5.6, 6.0, 6.3, 7.1, 8.0, 10.0, 12.0}

        ' Keys are table indexes, so the sorted list keeps ascending table order after random
        ' removals.
        Dim freqSL As New SortedList(Of Int16, Double)
        For x As Integer = 0 To allFreq.Length - 1
            freqSL.Add(x, allFreq(x))
        Next
        'trim total number of freq to numberFreq
        For x As Integer = 0 To allFreq.Length - numberFrequencies - 1
            ' Removes 21 minus n random entries, each index drawn from the current count so it is
            ' always valid. For n = 5, 16 entries are removed and 5 remain.
            Dim y As Int16 = rnd.Next(0, freqSL.Count)
            freqSL.RemoveAt(y)
        Next
        ' This holds because exactly 21 minus n entries were removed from 21.
        Debug.Assert(numberFrequencies = freqSL.Count)
        For i As Integer = 0 To numberFrequencies - 1
            Dim theFreq As Frequency = Nothing
            ' TE tests get TE frequencies, with TEPeak set only on the first one; DP and AC tests
            ' both get DP frequencies with P1 and P2.
            If theTest.TestType = DbTestType.TE Then
                Dim teFrequency As New TETestFrequency(uow)
                If i = 0 Then
                    ' Levels are multiplied by 256; a draw of 50 stores 12800.
                    teFrequency.TEPeak = rnd.Next(40, 60) * 256
                End If
                theFreq = teFrequency
            Else
                Dim dpFrequency = New DPTestFrequency(uow)
                dpFrequency.P1 = rnd.Next(30, 70) * 256
                dpFrequency.P2 = rnd.Next(30, 70) * 256
                theFreq = dpFrequency
            End If
            Dim freqKeys = freqSL.Keys
            ' Keys(i) takes the i-th remaining key, so frequencies are assigned in ascending table
            ' order.
            theFreq.FrequencyValue = freqSL(freqKeys(i))
            theFreq.SNR = rnd.Next(-5, 32) * 256
            theFreq.DPTEEmissions = rnd.Next(2, 28) * 256
            ' NF is emissions minus SNR, both scaled by 256. Emissions of 10 (2560) and an SNR of
            ' 4 (1024) give an NF of 1536, which is 6 times 256.
            theFreq.NF = theFreq.DPTEEmissions - theFreq.SNR

            Dim temp = rnd.NextDouble()
            If temp < 0.5 Then
                ' Result is "P" for half the draws, "R" for 40% and a blank for the remaining 10%.
                theFreq.Result = "P"c
            ElseIf temp < 0.9 Then
                theFreq.Result = "R"c
            Else
                theFreq.Result = " "c
            End If
            theFreq.PercentBlockAccept = 99
            theTest.Frequencies.Add(theFreq)
        Next
        Return numberFrequencies
    End Function
End Class
