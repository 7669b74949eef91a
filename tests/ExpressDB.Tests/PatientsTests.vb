Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports Xunit
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports ExpressDB
Imports Res = ExpressDB.My.Resources.Resources

' Issue 6: the patients and tests jobs 7 to 16 and 21 to 23, from the main window the program
' starts (its default instance, which the other forms use). A timer acts as the user in the
' modal dialogs: it answers the message boxes (Mono's MessageBoxForm) with the reply and runs the
' action given for a form once that form is open.
Public Class PatientsTests
    Inherits ProgramHome
    Private ReadOnly user As New System.Windows.Forms.Timer With {.Interval = 100}
    ''' <summary>The texts of the message boxes answered, in order.</summary>
    Private ReadOnly answered As New List(Of String)
    ''' <summary>The button the user clicks in the message boxes.</summary>
    Private reply As DialogResult = DialogResult.OK
    ''' <summary>
    ''' Pending user actions, in the order they were registered. Each pairs a test that picks out a
    ''' form with the action to run on it. An entry is removed when it runs, so each action acts on
    ''' one form only.
    ''' </summary>
    Private ReadOnly actions As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))

    ''' <summary>
    ''' Each test gets a new instance, so the timer, the answers and the pending actions start empty
    ''' for every test.
    ''' </summary>
    Public Sub New()
        ' The grid layouts and the skin are kept in the folder the program starts from.
        Environment.CurrentDirectory = home
        ' The tick handles every open form once. Message boxes are answered, and the first pending
        ' action whose test matches a form is started.
        AddHandler user.Tick, Sub()
                                  ' The open forms are copied to a list first, because answering a
                                  ' box or closing a form changes Application.OpenForms during the
                                  ' loop.
                                  For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                      If f.GetType().Name = "MessageBoxForm" Then
                                          ' The box's text is recorded before it is answered, so a
                                          ' test can check which messages appeared and in what
                                          ' order.
                                          answered.Add(MessageBoxText(f))
                                          ' Setting DialogResult on a modal form ends its modal
                                          ' loop. This is how the reply becomes the clicked
                                          ' button, No or Yes for example.
                                          f.DialogResult = reply
                                          ' A message box is never handed to a pending action,
                                          ' even if an action's test would match it.
                                          Continue For
                                      End If
                                      ' With no match, FirstOrDefault returns an empty pair whose
                                      ' Value is Nothing, and the next line checks for that.
                                      Dim pending = actions.FirstOrDefault(Function(a) a.Key(f))
                                      If pending.Value IsNot Nothing Then
                                          ' The entry is removed before the action runs. A later
                                          ' tick that still sees the same form open therefore does
                                          ' not start the action a second time.
                                          actions.Remove(pending)
                                          ' Run from the message loop, not the timer, so that the timer answers the
                                          ' message boxes the action brings up.
                                          f.BeginInvoke(pending.Value, f)
                                      End If
                                  Next
                              End Sub
        ' The timer starts here and runs for the whole test. It only waits for forms; it does
        ' nothing until one opens.
        user.Start()
    End Sub

    Public Overrides Sub Dispose()
        ' The timer goes first, so no tick acts on forms while the base class tears the program
        ' down.
        user.Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>Closes the main window and starts the program again.</summary>
    Private Shared Function Restart(form As MainForm) As MainForm
        ' A test may already have closed and disposed the form. Close runs only on a live form.
        If Not form.IsDisposed Then form.Close()
        ' The shared lock stream is closed between the two starts. The new start then finds the
        ' database as a fresh launch would, and tests use this to check values kept for the next
        ' start.
        DBLockFileStream.Close()
        Return StartMainForm()
    End Function

    ''' <summary>The user's action in the next form of type T that opens.</summary>
    Private Sub [When](Of T As Form)(act As Action(Of T))
        ' The typed action is wrapped for the shared list. The test uses TypeOf, so a form derived
        ' from T matches as well.
        actions.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T))))
    End Sub

    ''' <summary>The user types the file name in the next file dialog (Mono's) and clicks Save or Open.</summary>
    Private Sub WhenFileDialog(fileName As String)
        ' The flags reach the private instance fields of Mono's dialog classes. No public member
        ' gives access to the file name box or the Save/Open button.
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        actions.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) f.GetType().Name = "DialogForm",
            Sub(f)
                ' The dialog's window keeps its FileDialog in the private "owner" field. If a
                ' field name is absent, GetField returns Nothing and the action fails with a null
                ' reference.
                Dim dialog = f.GetType().GetField("owner", flags).GetValue(f)
                ' Typing into the file name combo box works the same way as typing into the
                ' dialog, so the chosen path is the given one, with no browsing.
                CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = fileName
                ' Clicking Save or Open lets the dialog run its own checks, such as its overwrite
                ' question. That question then appears as a message box and is answered by the
                ' timer.
                CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
            End Sub))
    End Sub

    Private Shared Function CellBounds(grid As GridControl, column As GridColumn, row As Integer) As Rectangle
        ' The grid's columns are DataGridViewColumns whose Tag holds the GridColumn they show.
        ' First throws if no column is tagged with the given one.
        Dim index = grid.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Tag Is column).Index
        ' Passing False asks for the full display rectangle of the cell, not only the part that is
        ' currently visible.
        Return grid.GetCellDisplayRectangle(index, row, False)
    End Function

    ''' <summary>A click on a grid's cell; a click on the focused cell opens its editor.</summary>
    Private Shared Sub ClickCell(grid As GridControl, column As GridColumn, row As Integer)
        ' The click lands 5 pixels in from the cell's top-left corner, so it hits the cell and not
        ' its border. A cell at (100, 40), for example, gets a click at (105, 45).
        Dim cell = CellBounds(grid, column, row)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, cell.X + 5, cell.Y + 5, 0)
        ' The grid takes focus first, so the mouse handlers see a click inside the focused
        ' control, as a real click would produce.
        grid.Focus()
        ' Down and up are raised as a pair with the same arguments, which is the sequence a real
        ' click delivers.
        Raise(grid, "OnMouseDown", e)
        Raise(grid, "OnMouseUp", e)
    End Sub

    ''' <summary>Opens the cell's editor as the user does (two clicks) and returns it.</summary>
    Private Shared Function OpenEditor(grid As GridControl, column As GridColumn, row As Integer) As BaseEdit
        ' The first click focuses the cell and the second opens its editor, as the summary of
        ' ClickCell states. One click leaves ActiveEditor without the new editor.
        ClickCell(grid, column, row)
        ClickCell(grid, column, row)
        Return CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView).ActiveEditor
    End Function

    ''' <summary>The user picks an item of an open drop-down editor.</summary>
    Private Shared Sub Pick(editor As BaseEdit, index As Integer)
        ' The drop-down editor's first child control is taken to be its ComboBox. Setting
        ' SelectedIndex raises the same change as a user's choice.
        CType(editor.Controls(0), ComboBox).SelectedIndex = index
        ' DoEvents handles the messages the choice posted, so the stored value and any question
        ' are in place before the caller asserts.
        Application.DoEvents()
    End Sub

    ''' <summary>Drops dragged tests on the row of a grid, as the end of a drag does.</summary>
    Private Shared Sub Drop(grid As GridControl, row As Integer, tests As Test())
        ' The drop target is column 0 of the given row. Only the row matters to a drop.
        Dim cell = grid.GetCellDisplayRectangle(0, row, False)
        ' DragEventArgs carries screen coordinates, so the client point is converted. The grid's
        ' drop handler can then map it back to the row.
        Dim pt = grid.PointToScreen(New Point(cell.X + 5, cell.Y + 5))
        ' The data is the Test array itself, and Move is both the allowed and the chosen effect,
        ' as at the end of a drag between grids.
        Raise(grid, "OnDragDrop", New DragEventArgs(New DataObject(tests), 0, pt.X, pt.Y, DragDropEffects.Move, DragDropEffects.Move))
    End Sub

    ''' <summary>
    ''' Builds one DP test at minute 20 of the given hour, owned by the given patient, in the
    ''' caller's UnitOfWork. Nothing is stored until the caller commits.
    ''' </summary>
    Private Shared Function AddTest(uow As UnitOfWork, p As Patient, ear As Char, hour As Integer) As DPTest
        Dim t As New DPTest(uow)
        ' The distinct hours give each test a distinct date. The audit and edit tests sort and
        ' identify tests by these dates, for example hour 11 before hour 12 for the unnamed
        ' patient's two tests.
        t.TestDate = New DateTime(2024, 3, 5, hour, 20, 0)
        t.Ear = ear
        t.TestType = 1
        t.TargetP1 = 65
        t.TargetP2 = 55
        t.PassSNR = 6
        t.ProtocolName = "DP 4s"
        ' The tests are marked as recently uploaded, so they appear among the recent results that
        ' the delete test uses.
        t.IsRecentlyUploaded = True
        p.Tests.Add(t)
        ' Four frequencies, 2 to 5, with values derived from f. SNR is 2f, DP is f and NF is -f,
        ' all as Short. At f = 2 this gives SNR 4, DP 2, NF -2, the row the chart test looks for.
        For Each f As Double In {2.0, 3.0, 4.0, 5.0}
            Dim fr As New DPTestFrequency(uow)
            fr.FrequencyValue = f
            fr.SNR = CShort(f * 2)
            fr.DPTEEmissions = CShort(f)
            fr.NF = CShort(-f)
            fr.PercentBlockAccept = 99
            fr.Result = "P"c
            fr.P1 = 65
            fr.P2 = 55
            t.Frequencies.Add(fr)
        Next
        Return t
    End Function

    ''' <summary>Smith (ID A1) with a right-ear test, Jones (ID B2) with a left-ear test, and two tests of the unnamed patient.</summary>
    Private Shared Sub AddPatients(form As MainForm)
        ' All new objects share one UnitOfWork and are committed together. A failure therefore
        ' stores none of them.
        Dim uow As New UnitOfWork()
        Dim smith As New Patient(uow) With {.LastName = "Smith", .FirstName = "Anna", .PatientID = "A1"}
        AddTest(uow, smith, "R"c, 9)
        Dim jones As New Patient(uow) With {.LastName = "Jones", .FirstName = "Ben", .PatientID = "B2"}
        AddTest(uow, jones, "L"c, 10)
        ' The unnamed patient is fetched by its fixed key, so the database must already hold it
        ' before the tests are added to it.
        Dim unnamed = uow.GetObjectByKey(Of Patient)(MainForm.g_NO_NAME_OID)
        AddTest(uow, unnamed, "R"c, 11)
        AddTest(uow, unnamed, "L"c, 12)
        ' After the commit the database holds three patients and four tests. The later assertions
        ' count from these totals, for example "Assert.Equal(3, Stored(Of Patient)().Count)".
        uow.CommitChanges()
        ' The main window loads its own copies. Reloading the patients collection and refreshing
        ' the Assign to Patient item makes the window show the committed rows.
        form.XpCollPatients.Reload()
        form.RefreshAssignToPatientItem()
    End Sub

    ''' <summary>What the database holds now.</summary>
    Private Shared Function Stored(Of T)(Optional criteria As String = Nothing, Optional parameter As Object = Nothing) As List(Of T)
        ' A new Session on each call loads objects from the database, not the form's cached
        ' copies, so the result shows what was actually saved. Callers leave criteria out to count
        ' every stored object.
        Return New XPCollection(New Session(), GetType(T), CriteriaOperator.Parse(criteria, parameter)).Cast(Of T)().ToList()
    End Function

    Private Shared Function StoredPatient(lastName As String) As Patient
        ' SingleOrDefault gives Nothing when no patient has that last name, which the tests use to
        ' check deletion. It throws if two patients share the name.
        Return Stored(Of Patient)("LastName = ?", lastName).SingleOrDefault()
    End Function

    Private Shared Function RowOf(view As DevExpress.XtraGrid.Views.Grid.GridView, lastName As String) As Integer
        ' Row handles 0 to RowCount - 1 are searched in display order. First throws if no row
        ' shows a patient with that last name.
        Return Enumerable.Range(0, view.RowCount).First(Function(h) CType(view.GetRow(h), Patient).LastName = lastName)
    End Function

    ''' <summary>Clicks the patient's row in the patients grid.</summary>
    Private Shared Sub SelectPatient(form As MainForm, lastName As String)
        ' Focus comes first, as with a click. Setting FocusedRowHandle then makes the tests grid
        ' follow the chosen patient.
        form.GridViewPatients.Focus()
        form.GridViewPatients.FocusedRowHandle = RowOf(form.GridViewPatients, lastName)
        ' DoEvents lets the focus change finish refilling the tests grid before the caller reads
        ' it.
        Application.DoEvents()
    End Sub

    ' ---- Patients (jobs 7 to 9) ----

    <Fact>
    Public Sub NewPatient_StoresThePatientAndShowsIt()
        ' The main window starts on the empty database. The timer will enter the new patient into
        ' the dialog that iNewPatient opens.
        Dim form = StartMainForm()
        [When](Of PatientInfo)(Sub(p)
                                    Assert.Equal(Res.NewPatientInformation, p.Text)
                                    p.LastNameTextEdit.EditValue = "Doe"
                                    p.FirstNameTextEdit.EditValue = "Jane"
                                    p.PatientIDTextEdit.EditValue = "C3"
                                    p.DateOfBirthDateEdit.EditValue = New Date(2024, 2, 3)
                                    ' Save and Add Another keeps the dialog open, empty, for the next patient.
                                    p.SaveAnotherButton.PerformClick()
                                    ' Both boxes are empty after Save and Add Another. The first
                                    ' patient was taken and the form was cleared.
                                    Assert.Equal({"", ""}, {p.LastNameTextEdit.Text, p.PatientIDTextEdit.Text})
                                    p.LastNameTextEdit.EditValue = "Roe"
                                    p.OKButton.PerformClick()
                                End Sub)
        ' PerformClick returns only when the modal dialog has closed, so the assertions below see
        ' both saves.
        form.iNewPatient.PerformClick()
        ' The dialog closed itself (Dispose): the main window works again.
        Assert.True(form.Enabled)

        Dim doe = StoredPatient("Doe")
        Assert.Equal({"Jane", "C3"}, {doe.FirstName, doe.PatientID})
        Assert.Equal(New Date(2024, 2, 3), doe.DateOfBirth)
        Assert.NotNull(StoredPatient("Roe"))
        Assert.Empty(answered)
        ' Doe and Roe are expected in rows 1 and 2, which leaves row 0 to the patient the database
        ' already held.
        Assert.Equal({1, 2}, {RowOf(form.GridViewPatients, "Doe"), RowOf(form.GridViewPatients, "Roe")})
        form.Close()
    End Sub

    <Fact>
    Public Sub PatientInfo_RefusesBadInput_WithTheProgramsMessages()
        ' The three sample patients must exist so that Smith's ID, A1, can be reused as a
        ' duplicate.
        Dim form = StartMainForm()
        AddPatients(form)
        ' Each OK fails one check in turn, and each check shows its own message box. The timer
        ' records them in order before the dialog is cancelled.
        [When](Of PatientInfo)(Sub(p)
                                    ' Neither a last name nor an ID.
                                    p.OKButton.PerformClick()
                                    ' A last name with a double quote is tried. The quote is
                                    ' doubled in Visual Basic source, so the name is O"Neil.
                                    p.LastNameTextEdit.EditValue = "O""Neil"
                                    p.OKButton.PerformClick()
                                    ' Smith's ID.
                                    p.LastNameTextEdit.EditValue = "Doe"
                                    p.PatientIDTextEdit.EditValue = "A1"
                                    p.OKButton.PerformClick()
                                    p.PatientIDTextEdit.EditValue = "C3"
                                    p.DateOfBirthDateEdit.EditValue = Date.Today.AddDays(1)
                                    p.OKButton.PerformClick()
                                    p.DateOfBirthDateEdit.EditValue = Date.Today
                                    p.MotherDateOfBirthDateEdit.EditValue = Date.Today.AddDays(1)
                                    p.OKButton.PerformClick()
                                    p.MotherDateOfBirthDateEdit.EditValue = Nothing
                                    ' An outcome (missed) without its date, then with a date to come.
                                    p.UserOutcomeEdit.EditValue = "M"c
                                    p.OKButton.PerformClick()
                                    p.UserOutcomeDateDateEdit.EditValue = Date.Today.AddDays(1)
                                    p.OKButton.PerformClick()
                                    ' Cancel leaves without saving, so none of the refused values
                                    ' reach the database.
                                    p.CancelButton1.PerformClick()
                                End Sub)
        form.iNewPatient.PerformClick()

        ' Seven messages in the order the checks were tripped: no name or ID, the quote, the
        ' duplicate ID (formatted with Smith's ID and names), a future birth date, a future
        ' mother's birth date, a missed outcome without a date, and a future outcome date.
        Assert.Equal({Res.PleaseEnterAtLeastLastNameOrID, Res.CharDblQuoteNotAllowed,
                      String.Format(Res.PatientIDAlreadyExists, "A1", "Smith", "Anna"),
                      Res.DateInTheFuture, Res.DateInTheFuture, Res.EnterNotScreenedDate, Res.DateInTheFuture}, answered)
        Assert.Null(StoredPatient("Doe"))
        ' Only Smith, Jones and the unnamed patient remain. The dialog stored nothing.
        Assert.Equal(3, Stored(Of Patient)().Count)
        form.Close()
    End Sub

    <Fact>
    Public Sub EditPatient_StoresTheChanges_AndKeepsItsOwnID()
        Dim form = StartMainForm()
        AddPatients(form)
        ' Edit works on the focused patient, so Smith is chosen before iEditPatient is clicked.
        SelectPatient(form, "Smith")
        [When](Of PatientInfo)(Sub(p)
                                    Assert.Equal(Res.EditPatientInformation, p.Text)
                                    Assert.Equal({"Smith", "Anna", "A1"}, {p.LastNameTextEdit.Text, p.FirstNameTextEdit.Text, p.PatientIDTextEdit.Text})
                                    p.FirstNameTextEdit.EditValue = "Annie"
                                    p.OKButton.PerformClick()
                                End Sub)
        form.iEditPatient.PerformClick()

        Dim smith = StoredPatient("Smith")
        Assert.Equal({"Annie", "A1"}, {smith.FirstName, smith.PatientID})
        ' Smith still has exactly one test, so editing the patient's details did not touch the
        ' tests they own.
        Assert.Single(smith.Tests)
        Assert.Empty(answered)
        ' The grid row shows the new first name without a restart, so the main window refreshed
        ' its patients.
        Assert.Equal("Annie", CType(form.GridViewPatients.GetRow(RowOf(form.GridViewPatients, "Smith")), Patient).FirstName)
        form.Close()
    End Sub

    <Fact>
    Public Sub Delete_RemovesPatientsTestsOrRecentTests_AfterAsking_NeverTheUnnamedPatient()
        Dim form = StartMainForm()
        AddPatients(form)

        ' A test of Smith's, selected in the tests grid; No keeps it, Yes deletes it.
        SelectPatient(form, "Smith")
        ' Clicking the date cell of row 0 selects Smith's only test in the tests grid. Delete then
        ' works on that test, not on the patient.
        ClickCell(form.GridControlTests, form.colTestDate, 0)
        ' No is the reply to the confirmation, so the first delete must keep the test. Yes on the
        ' second click removes it.
        reply = DialogResult.No
        form.iDeleteRecords.PerformClick()
        Assert.Single(StoredPatient("Smith").Tests)
        reply = DialogResult.Yes
        form.iDeleteRecords.PerformClick()
        Assert.Empty(StoredPatient("Smith").Tests)
        Assert.Equal(0, form.GridViewTests.RowCount)

        ' Jones and the unnamed patient selected in the patients grid: only Jones goes, with his test.
        SelectPatient(form, "Jones")
        ' SelectRow adds the unnamed patient to the selection that already holds Jones. The row is
        ' found through the unnamed patient's stored last name.
        form.GridViewPatients.SelectRow(RowOf(form.GridViewPatients, Stored(Of Patient)("UnNamed = True").Single().LastName))
        form.iDeleteRecords.PerformClick()
        Assert.Null(StoredPatient("Jones"))
        ' Two tests remain: the unnamed patient's. Smith's went earlier and Jones's went with
        ' Jones.
        Assert.Equal(2, Stored(Of Test)().Count)
        ' The message names only Jones, in the form "'Jones, Ben'", followed by two spaces. The
        ' unnamed patient is left out of the deletion.
        Assert.Equal(String.Format(Res.YouAreAboutToDeletePatient, "'Jones, Ben'  "), answered.Last())

        ' The recent tests of the patient selected in the recent results.
        form.TabbedControlGroupPatients.SelectedTabPageIndex = 1
        form.GridViewRecentPatients.Focus()
        ' The recent results tab (page 1) is searched for the unnamed patient's row, since
        ' deleting there removes that patient's recent tests.
        form.GridViewRecentPatients.FocusedRowHandle = Enumerable.Range(0, form.GridViewRecentPatients.RowCount).First(Function(h) CType(form.GridViewRecentPatients.GetRow(h), Patient).UnNamed)
        Application.DoEvents()
        form.iDeleteRecords.PerformClick()
        Assert.Equal(Res.YouAreAboutToDeleteAllRecentTests, answered.Last())
        Assert.Empty(Stored(Of Test)())
        Assert.Equal(0, form.GridViewTests.RowCount)
        ' Two patients remain, Smith and the unnamed one. Deleting recent tests keeps the patient.
        Assert.Equal(2, Stored(Of Patient)().Count)

        ' A new recent test of the unnamed patient, deleted from the tests grid of the recent results.
        Dim uow As New UnitOfWork()
        ' A test at hour 13 is committed in a separate UnitOfWork. RefreshViews is needed for the
        ' tests grid to show it.
        AddTest(uow, uow.GetObjectByKey(Of Patient)(MainForm.g_NO_NAME_OID), "R"c, 13)
        uow.CommitChanges()
        form.RefreshViews()
        ClickCell(form.GridControlTests, form.colTestDate, 0)
        form.iDeleteRecords.PerformClick()
        Assert.Empty(Stored(Of Test)())
        Assert.Equal(0, form.GridViewTests.RowCount)
        form.Close()
    End Sub

    ' ---- Tests: assigning, moving, editing (jobs 10 to 12) ----

    <Fact>
    Public Sub AssignTestToPatient_OKKeepsTheAssignments_CancelDropsThem()
        ' The four sample tests leave the unnamed patient with two tests to assign, so the Assign
        ' to Patient item must be enabled.
        Dim form = StartMainForm()
        AddPatients(form)
        Assert.True(form.iAssignToPatient.Enabled)
        [When](Of AssignTestToPatient)(Sub(a)
                                            Assert.Equal(2, a.GridViewUnassignedTests.RowCount)
                                            ' One unassigned test is dropped on Smith's row in the
                                            ' dialog's patients grid. It leaves the unassigned
                                            ' list at once, going from 2 rows to 1.
                                            Drop(a.GridControlPatients, RowOf(a.GridViewPatients, "Smith"), {CType(a.GridViewUnassignedTests.GetRow(0), Test)})
                                            Assert.Equal(1, a.GridViewUnassignedTests.RowCount)
                                            ' OK asks for confirmation, which the timer answers
                                            ' with OK. The message is formatted with count 1 and
                                            ' the word for a single test.
                                            a.OKButton.PerformClick()
                                        End Sub)
        form.iAssignToPatient.PerformClick()
        Dim smith = StoredPatient("Smith")
        Assert.Equal(2, smith.Tests.Count)
        ' Smith's screening status becomes '2' along with the second test.
        Assert.Equal("2"c, smith.ScreeningStatus)
        Assert.Equal(String.Format(Res.AssigningTestsAreYouSure, 1, Res.Test, "Anna", "Smith", vbCrLf & vbCrLf), answered.Single())

        [When](Of AssignTestToPatient)(Sub(a)
                                            Drop(a.GridControlPatients, RowOf(a.GridViewPatients, "Jones"), {CType(a.GridViewUnassignedTests.GetRow(0), Test)})
                                            Assert.Equal(0, a.GridViewUnassignedTests.RowCount)
                                            ' The remaining test was dropped on Jones, but Cancel
                                            ' discards that assignment. Jones keeps one test and
                                            ' one test stays unnamed.
                                            a.btnCancel.PerformClick()
                                        End Sub)
        form.iAssignToPatient.PerformClick()
        Assert.Single(StoredPatient("Jones").Tests)
        Assert.Single(Stored(Of Test)("Patient.UnNamed = True"))
        ' The Cancel run added one more answered message box, which makes two over both runs.
        Assert.Equal(2, answered.Count)
        ' The item stays enabled because a test is still unassigned.
        Assert.True(form.iAssignToPatient.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub MoveTestsToAnotherPatient_ByDragging_RecordsTheOwnerChange()
        Dim form = StartMainForm()
        AddPatients(form)
        Dim jones = StoredPatient("Jones")
        Dim smith = StoredPatient("Smith")
        ' The OID is read before the move, to compare with the audit row.
        Dim moved = jones.Tests(0).Oid

        SelectPatient(form, "Jones")
        ' The test from Jones's tests grid is dropped on Smith's row in the main patients grid.
        ' This is the drag that moves a test to another owner.
        Drop(form.GridControl1, RowOf(form.GridViewPatients, "Smith"), {CType(form.GridViewTests.GetRow(0), Test)})
        Assert.Empty(StoredPatient("Jones").Tests)
        Assert.Equal(2, StoredPatient("Smith").Tests.Count)
        Dim audit = Stored(Of AuditTestOwnerChange)().Single()
        ' The audit row holds the test, the old owner and the new owner by OID, so the change can
        ' be traced later.
        Assert.Equal({moved, jones.Oid, smith.Oid}, {audit.TestOID, audit.OldPatientOID, audit.NewPatientOID})
        ' The user recorded is the current Windows user that ApplicationServices.User reports.
        Assert.Equal(New ApplicationServices.User().Name, audit.UserID)

        ' A test moved away from the unnamed patient has no owner to record.
        SelectPatient(form, Stored(Of Patient)("UnNamed = True").Single().LastName)
        ' The unnamed patient's first test moves to Smith. Smith now has three tests and still has
        ' only one audit row.
        Drop(form.GridControl1, RowOf(form.GridViewPatients, "Smith"), {CType(form.GridViewTests.GetRow(0), Test)})
        Assert.Equal(3, StoredPatient("Smith").Tests.Count)
        Assert.Single(Stored(Of AuditTestOwnerChange)())
        form.Close()
    End Sub

    <Fact>
    Public Sub EditTestInTheGrid_EarStageTesterNotes_AndScreeningStatus()
        Dim form = StartMainForm()
        AddPatients(form)
        ' A tester is stored through a separate session before the grid opens its tester list, so
        ' the list can offer it.
        Dim tester As New NameCodeEntity(New Session()) With {.Name = "Tess"}
        tester.Save()
        SelectPatient(form, "Smith")
        Dim grid = form.GridControlTests

        ' Ear: asks, then stores the new ear and the old one in an audit row.
        Pick(OpenEditor(grid, form.colEar, 0), 1)
        Assert.Equal(Res.Areyousureyouwanttochangethisrecord, answered.Single())
        Dim test = Stored(Of Test)("Patient.LastName = 'Smith'").Single()
        Assert.Equal("L"c, test.Ear)
        Dim earChange = Stored(Of AuditEarChange)().Single()
        Assert.Equal({test.Oid, test.Patient.Oid}, {earChange.TestOID, earChange.PatientOID})
        ' The audit row keeps the ear before the change, R. The test itself now says L.
        Assert.Equal("R"c, earChange.OldEar)

        ' Stage: outpatient, stored when the editor closes.
        Pick(OpenEditor(grid, form.colStage2, 0), 1)
        ' Notes: typed, stored when the editor closes.
        OpenEditor(grid, form.colNotes, 0).Controls(0).Text = "retest"
        ' Tester: picked from the testers, each once however often the list opens.
        Dim testers = OpenEditor(grid, form.colTester, 0)
        ' The tester list is searched for Tess by text, so the test does not depend on where Tess
        ' is in the list.
        Pick(testers, CType(testers, ComboBoxEdit).Properties.Items.Cast(Of Object)().ToList().FindIndex(Function(i) i.ToString() = "Tess"))
        ' A click on another cell closes the open editor. That is when the typed or picked value
        ' is stored.
        ClickCell(grid, form.colTestDate, 0)
        Dim again = CType(OpenEditor(grid, form.colTester, 0), ComboBoxEdit)
        ' Opening the list a second time gives Tess once and the empty entry, not a duplicated
        ' Tess.
        Assert.Equal({"Tess", Nothing}, again.Properties.Items.Cast(Of Object)().Select(Function(i) i.ToString()))
        ClickCell(grid, form.colTestDate, 0)
        test = Stored(Of Test)("Patient.LastName = 'Smith'").Single()
        Assert.Equal({"O"c, "L"c}, {test.Stage, test.Ear})
        Assert.Equal({"retest", "Tess"}, {test.Notes, test.Tester})

        ' Screening status, in the patients grid: in progress.
        Pick(OpenEditor(form.GridControl1, form.colScreeningStatus, RowOf(form.GridViewPatients, "Smith")), 1)
        Assert.Equal("1"c, StoredPatient("Smith").ScreeningStatus)
        ' Three answered messages in total: the ear question plus two more from the later edits in
        ' this test.
        Assert.Equal(3, answered.Count)

        ' With two tests selected, the ear is not changed: no question, no audit row.
        SelectPatient(form, Stored(Of Patient)("UnNamed = True").Single().LastName)
        ' The unnamed patient's two tests are both selected: the first by a click and the second
        ' by SelectRow. F2 then opens the ear editor.
        ClickCell(grid, form.colEar, 0)
        form.GridViewTests.SelectRow(1)
        Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.F2))
        Pick(form.GridViewTests.ActiveEditor, 1)
        ClickCell(grid, form.colTestDate, 1)
        Assert.Equal(3, answered.Count)
        ' Ordered by date (hour 11, then hour 12), the ears stay R and L. With two rows selected,
        ' nothing was changed or asked, and no audit row was added.
        Assert.Equal({"R"c, "L"c}, Stored(Of Test)("Patient.UnNamed = True").OrderBy(Function(t) t.TestDate).Select(Function(t) t.Ear))
        Assert.Single(Stored(Of AuditEarChange)())
        form.Close()
    End Sub

    ' ---- Physicians and testers, identifiers, viewing, audit (jobs 13 to 16) ----

    <Fact>
    Public Sub PhysicianInfo_AddsAndRemovesPhysiciansAndTesters_AndDroppedTestsGetTheTester()
        Dim form = StartMainForm()
        AddPatients(form)
        form.iPhysicians.PerformClick()
        ' The physicians window is not modal. PerformClick returns while it is open, so it is
        ' taken from the open forms.
        Dim pi = Application.OpenForms.OfType(Of PhysicianInfo)().Single()
        Application.DoEvents()
        ' Adds one row the way a user does: click "+" on the navigator, open the editor in the new
        ' last row, type, then leave the editor so the value is committed.
        Dim add = Sub(navigator As DataNavigator, grid As GridControl, column As GridColumn, name As String)
                      navigator.Controls(0).Controls.OfType(Of Button)().Single(Function(b) b.Text = "+").PerformClick()
                      Application.DoEvents()
                      Dim editor = OpenEditor(grid, column, grid.RowCount - 1)
                      editor.Controls(0).Text = name
                      Raise(editor, "OnLeave", EventArgs.Empty)
                  End Sub
        add(pi.DataNavigatorPhysicians, pi.GridPhysicians, pi.PhysicianName, "Dr Who")
        add(pi.DataNavigatorTesters, pi.gridTesters, pi.colTesterName, "Tess")
        add(pi.DataNavigatorTesters, pi.gridTesters, pi.colTesterName, "Tom")
        Assert.Equal({"Dr Who"}, Stored(Of Physician)().Select(Function(p) p.PhysicianName))
        ' The two testers are stored in the order they were added.
        Assert.Equal({"Tess", "Tom"}, Stored(Of NameCodeEntity)().Select(Function(t) t.Name))

        ' Row 1 is Tom. "-" deletes the focused row, which leaves Tess alone.
        pi.gridViewTesters.FocusedRowHandle = 1
        pi.DataNavigatorTesters.Controls(0).Controls.OfType(Of Button)().Single(Function(b) b.Text = "-").PerformClick()
        Application.DoEvents()
        Assert.Equal({"Tess"}, Stored(Of NameCodeEntity)().Select(Function(t) t.Name))

        SelectPatient(form, "Smith")
        ' Dropping Smith's test on row 0 of the testers grid, Tess, sets that test's tester.
        Drop(pi.gridTesters, 0, {CType(form.GridViewTests.GetRow(0), Test)})
        Assert.Equal("Tess", Stored(Of Test)("Patient.LastName = 'Smith'").Single().Tester)
        ' The main window's tests grid shows the new tester as well as the database.
        Assert.Equal("Tess", CType(form.GridViewTests.GetRow(0), Test).Tester)
        pi.Close()
        form.Close()
    End Sub

    <Fact>
    Public Sub SetPatientIdentifiers_KeepsThemInMainFormAndTheRegistry_ForTheNextStart()
        Dim form = StartMainForm()
        AddPatients(form)
        [When](Of SetPatientIdentifiers)(Sub(s)
                                              ' The starting identifiers are types 0 and 1.
                                              Assert.Equal({CShort(0), CShort(1)}, {s.cbIdentifier1.EditValue, s.cbIdentifier2.EditValue})
                                              ' The same type for both identifiers is refused with
                                              ' a message, and the dialog stays open for the
                                              ' second try.
                                              s.cbIdentifier2.EditValue = CShort(0)
                                              s.OKButton.PerformClick()
                                              ' The second identifier becomes PatientID, whose
                                              ' Short value is 2 according to the asserts that
                                              ' follow.
                                              s.cbIdentifier2.EditValue = CShort(MainForm.PatientIdentifierType.PatientID)
                                              s.OKButton.PerformClick()
                                          End Sub)
        form.iIdentifiers.PerformClick()
        Assert.Equal({Res.FirstAndSecondIdentifierMustNotBeSame}, answered)
        Assert.Equal(CShort(2), form.PatientId2)
        ' The value is written to the product's registry key as well. It is read from there again
        ' at the next start.
        Assert.Equal(2, Registry.GetValue(ProductRegistryKey, "PatientId2", -1))
        Dim smith = StoredPatient("Smith")
        ' With these settings, identifier 1 shows Smith's last name and identifier 2 shows the ID,
        ' A1.
        Assert.Equal({"Smith", "A1"}, {form.GetPatientIdentifier1(smith), form.GetPatientIdentifier2(smith)})

        form = Restart(form)
        ' After a restart the form has read both identifiers back: 0 and 2.
        Assert.Equal({CShort(0), CShort(2)}, {form.PatientId1, form.PatientId2})
        form.Close()
    End Sub

    <Fact>
    Public Sub SelectingATest_ShowsItsFrequencyTableAndCharts_AndTheNormsWhileTheirLegendItemIsChecked()
        Dim form = StartMainForm()
        AddPatients(form)
        SelectPatient(form, "Jones")
        ' The frequency memo holds a text table. Jones's test at f = 2 gives L1 65, L2 55, DP 2,
        ' NF -2, SNR 4 and result P.
        Dim table = CStr(form.MemoFrequencies.EditValue)
        Assert.Contains("  F2  L1  L2   DP   NF   SNR", table)
        Assert.Contains(" 2.0  65  55    2   -2    4   P", table)
        ' The DPTE points follow the four frequencies, and the SNR values are 2f: 4, 6, 8, 10.
        Assert.Equal({2.0, 3.0, 4.0, 5.0}, form.ChartDPTE.Series("DPTE").Points.Cast(Of DevExpress.XtraCharts.SeriesPoint)().Select(Function(p) CDbl(p.Argument)))
        Assert.Equal({4.0, 6.0, 8.0, 10.0}, form.ChartSNR.Series("SNR").Points.Cast(Of DevExpress.XtraCharts.SeriesPoint)().Select(Function(p) p.Values(0)))
        Assert.Equal(Color.Blue, form.ChartDPTE.Series("DPTE").View.Color)
        Dim norms = form.ChartDPTE.Series("BTMed")
        Assert.True(norms.Visible)
        ' The norms series starts visible with one point per frequency.
        Assert.Equal(4, norms.Points.Count)

        ' A click on the norms' legend item hides them, a second shows them again.
        form.ChartDPTE.Refresh()
        ' Refresh draws the chart so that the private LegendHitAreas list holds each legend item's
        ' rectangle and the object it belongs to.
        Dim legend = CType(form.ChartDPTE.GetType().GetField("LegendHitAreas", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form.ChartDPTE), List(Of KeyValuePair(Of Rectangle, Object)))
        Dim item = legend.First(Function(h) h.Value Is form.ChartDPTE.Series("BTHigh")).Key
        ' The click lands 3 pixels into the legend item of the BTHigh series.
        Dim click As New MouseEventArgs(MouseButtons.Left, 1, item.X + 3, item.Y + 3, 0)
        Raise(form.ChartDPTE, "OnMouseClick", click)
        ' Clicking that item hides the BTMed series too, and the form records the hidden state in
        ' BoysTownNormsVisibility.
        Assert.False(norms.Visible)
        Assert.False(form.BoysTownNormsVisibility)
        Raise(form.ChartDPTE, "OnMouseClick", click)
        Assert.True(norms.Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub AuditForms_ShowTheEarChangesAndTheTestReassignments()
        Dim form = StartMainForm()
        AddPatients(form)
        SelectPatient(form, "Smith")
        ' Two audit rows are made first: Smith's ear changed to left, then Jones's test moved to
        ' Smith.
        Pick(OpenEditor(form.GridControlTests, form.colEar, 0), 1)
        SelectPatient(form, "Jones")
        Drop(form.GridControl1, RowOf(form.GridViewPatients, "Smith"), {CType(form.GridViewTests.GetRow(0), Test)})
        Dim shown As New List(Of String)
        ' Reads the formatted text of every cell in a grid's first row.
        Dim rowOfGrid = Function(grid As GridControl) grid.Rows(0).Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.FormattedValue)).ToList()

        [When](Of AuditEarChangeForm)(Sub(a)
                                           shown.AddRange(rowOfGrid(a.GridControl1))
                                           a.SimpleButton1.PerformClick()
                                       End Sub)
        form.iAuditEar.PerformClick()
        ' The first cell of the ear audit row is the user's name.
        Assert.Equal(New ApplicationServices.User().Name, shown(0))
        ' Cells 2 to 5 give the old ear R and Smith's last name, first name and ID.
        Assert.Equal({"R", "Smith", "Anna", "A1"}, shown.Skip(2).Take(4))
        ' Cell 6 is the test date, Smith's test at hour 9, compared in the current culture's
        ' default format.
        Assert.Equal(New DateTime(2024, 3, 5, 9, 20, 0).ToString(), shown(6))

        shown.Clear()
        [When](Of AuditTestReassignForm)(Sub(a)
                                              shown.AddRange(rowOfGrid(a.GridControl1))
                                              a.SimpleButton1.PerformClick()
                                          End Sub)
        form.iAuditTest.PerformClick()
        ' From cell 3 on the row lists the old owner, Jones, then the new owner, Smith, each as
        ' last name, first name and ID.
        Assert.Equal({"Jones", "Ben", "B2", "Smith", "Anna", "A1"}, shown.Skip(3))
        Assert.Equal(New DateTime(2024, 3, 5, 10, 20, 0).ToString(), shown(2))
        form.Close()
    End Sub

    ' ---- Database, language, About (jobs 21 to 23) ----

    <Fact>
    Public Sub NewOpenSaveAsDatabase_TakeEffectAtTheNextStart()
        Dim form = StartMainForm()
        AddPatients(form)
        ' The starting database's file name is kept to open it again at the end.
        Dim first = form.GetCurrentDatabaseFileName()
        Dim copy = Path.Combine(home, "copy.mdb")
        Dim fresh = Path.Combine(home, "fresh.mdb")
        Dim upperCase = Path.Combine(home, "UPPER.MDB")

        ' New onto an existing file (once the file dialog's own overwrite question is answered), or
        ' Open of the open database, is refused.
        Dim other = Path.Combine(home, "other.mdb")
        ' An empty file named other.mdb is created so that New meets an existing file.
        File.WriteAllText(other, "")
        WhenFileDialog(other)
        form.iNew.PerformClick()
        WhenFileDialog(first)
        form.iOpen.PerformClick()
        ' The first answered message comes from the file dialog's overwrite question, so it is
        ' skipped. The two refusals follow.
        Assert.Equal({Res.DoNotChooseExistingFile, Res.ChooseDifferentFile}, answered.Skip(1))

        WhenFileDialog(copy)
        form.iSave.PerformClick()
        ' Save As asks the user to leave: the copy is used only after a restart.
        Assert.Equal(String.Format(Res.WillExitNewDatabase, copy), answered.Last())
        form = Restart(form)
        ' Backslashes are turned into forward slashes so the path from the program compares equal
        ' to the one built with Path.Combine.
        Assert.Equal(copy, form.GetCurrentDatabaseFileName().Replace("\", "/"))
        ' Smith is in the copy, so Save As kept the data.
        Assert.NotNull(StoredPatient("Smith"))

        WhenFileDialog(fresh)
        form.iNew.PerformClick()
        form = Restart(form)
        Assert.Equal(fresh, form.GetCurrentDatabaseFileName().Replace("\", "/"))
        ' A new database holds only the unnamed patient.
        Assert.True(Stored(Of Patient)().Single().UnNamed)

        ' A database whose extension is upper case gets lock files of its own.
        WhenFileDialog(upperCase)
        form.iNew.PerformClick()
        form = Restart(form)
        Assert.Equal(upperCase, form.GetCurrentDatabaseFileName().Replace("\", "/"))
        ' The lock file beside the database is UPPER.lock, named after the file with its .MDB
        ' extension taken off.
        Assert.True(File.Exists(Path.Combine(home, "UPPER.lock")))
        Assert.True(Stored(Of Patient)().Single().UnNamed)

        WhenFileDialog(first)
        form.iOpen.PerformClick()
        form = Restart(form)
        ' Both sides are normalized, because the first path was reported by the program and not
        ' built here.
        Assert.Equal(first.Replace("\", "/"), form.GetCurrentDatabaseFileName().Replace("\", "/"))
        Assert.NotNull(StoredPatient("Jones"))
        form.Close()
    End Sub

    <Fact>
    Public Sub Language_IsKeptAsTheCultureValue_AndTheNextStartUsesIt()
        Dim form = StartMainForm()
        ' Choosing German in the language item stores the culture name and tells the user it
        ' applies from the next start.
        form.iSetLanguage2.EditValue = New CultureInfo("de")
        Assert.Equal("de", Registry.GetValue(ProductRegistryKey, "Culture", ""))
        ' StartsWith is used because the program's message may carry more text after the formatted
        ' part.
        Assert.StartsWith(String.Format(Res.LanguageXWillBeInUse, New CultureInfo("de").DisplayName), answered.Single())

        form = Restart(form)
        ' After a restart the language item shows the stored culture.
        Assert.Equal(New CultureInfo("de"), form.iSetLanguage2.EditValue)
        form.Close()
        ' The start (MyApplication_Startup) sets the thread's culture from the value.
        Dim culture = Thread.CurrentThread.CurrentCulture
        Dim uiCulture = Thread.CurrentThread.CurrentUICulture
        Try
            ' The culture value stored in the registry is handed to SetTestCulture, as at a start.
            TestCulturePrefix = CStr(Registry.GetValue(ProductRegistryKey, "Culture", Nothing))
            SetTestCulture()
            Assert.Equal("de", Thread.CurrentThread.CurrentUICulture.Name)
        Finally
            Thread.CurrentThread.CurrentCulture = culture
            Thread.CurrentThread.CurrentUICulture = uiCulture
        End Try
    End Sub

    <Fact>
    Public Sub About_ShowsTheProductNameAndBuildVersion()
        Dim form = StartMainForm()
        Dim texts As String() = Nothing
        [When](Of AboutBox2)(Sub(a)
                                  texts = {a.LabelProductName.Text, a.LabelVersion.Text}
                                  a.OKButton.PerformClick()
                              End Sub)
        form.iHelpAbout.PerformClick()
        ' The product name and the version label, made from the Version text, a space and the
        ' program's build version, are compared as one pair.
        Assert.Equal({"ExpressDB Tests", Res.Version & " " & form.ProgramBuildVersion}, texts)
        form.Close()
    End Sub
End Class
