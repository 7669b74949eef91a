' A form for moving test results off the patient record whose Oid is MainForm.g_NO_NAME_OID and
' onto real patients, by dragging rows from the tests grid onto a patient row. On load it restores
' saved layouts for the current UI culture and opens a UnitOfWork. It also copies the matching
' tests from a separate read Session into a BindingList shown in the tests grid. MouseDown and
' MouseMove start a drag of the selected Test objects, DragOver, DragLeave and CustomDrawCell
' highlight the patient row under the pointer, and DragDrop links the tests to that patient inside
' the UnitOfWork. OK commits and Cancel rolls back; closing saves the layouts and disposes the
' read session.
Imports System.ComponentModel
Imports DevExpress.Xpo
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.Utils
Imports ExpressDB.My.Resources

Public Class AssignTestToPatient
    ''' <summary>
    ''' Collects the patient-test links made by drops; OK commits it, Cancel rolls it back, and both
    ''' then dispose it and set it to Nothing.
    ''' </summary>
    Private uow As UnitOfWork = Nothing
    ''' <summary>
    ''' Read-only source for the tests listed in the grid. Objects from it are not tracked by uow,
    ''' which is why DragDrop re-fetches each test by Oid, and it is disposed on closing.
    ''' </summary>
    Private noNameSession As Session = Nothing
    ''' <summary>
    ''' In-memory copy bound to the tests grid; DragDrop removes assigned tests from it so they
    ''' vanish without requerying.
    ''' </summary>
    Private NoNameResults As BindingList(Of Test) = Nothing
    ''' <summary>
    ''' Set by MouseDown only for a plain left click on a data row; MouseMove starts a drag only
    ''' while it is set and clears it once the drag begins.
    ''' </summary>
    Private downHitInfo As GridHitInfo = Nothing
    Private layoutFileName As String
    Private layoutPatients As String
    Private layoutTests As String
    ''' <summary>
    ''' Patient row that CustomDrawCell paints as highlighted during a drag; -1 means none.
    ''' </summary>
    Private NewHoverRowHandle As Integer = -1
    ''' <summary>
    ''' Row highlighted at the previous DragOver, repainted so its highlight is cleared when the
    ''' pointer moves on.
    ''' </summary>
    Private OldHoverRowHandle As Integer = -1

    Private Sub AssignTestToPatient_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Layouts are written only if the culture directory exists after this call, so a failure
        ' to create it skips saving instead of throwing.
        CreateCultureDirectory()
        If IO.Directory.Exists(CurrentUICulturePrefixDirectory) Then
            LayoutControl1.SaveLayoutToXml(layoutFileName)
            GridViewPatients.SaveLayoutToXml(layoutPatients)
            GridViewUnassignedTests.SaveLayoutToXml(layoutTests)
            Dim fi As New IO.FileInfo(layoutFileName)
            Debug.Print("Saving to " & fi.FullName)
        End If
        ' Re-evaluates the main form's menu item that Load disabled.
        MainForm.RefreshAssignToPatientItem()
        If noNameSession IsNot Nothing Then
            noNameSession.Dispose()
            noNameSession = Nothing
        End If
        MainForm.RefreshViews()
    End Sub

    Private Sub AssignTestToPatient_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Each item maps a stored Short outcome value to a caption and image index; -1 shows no
        ' image.
        riOutcome.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(Resources.PASS, CShort(1), 2))
        riOutcome.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(Resources.REFER, CShort(0), 0))
        riOutcome.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(Resources.CANNOTOBTAINPRESSURE, CShort(-4), -1))
        riOutcome.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(Resources.SealError, CShort(-3), -1))
        riOutcome.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(Resources.BadTest, CShort(-2), -1))

        layoutFileName = "AssignTestToPatient.xml"
        layoutPatients = "AssignTestToPatientGridPatients.xml"
        layoutTests = "AssignTestToPatientGridTests.xml"
        ' Prefixing with the culture directory gives each UI language its own saved layout files.
        layoutFileName = CurrentUICulturePrefixDirectory & layoutFileName
        layoutPatients = CurrentUICulturePrefixDirectory & layoutPatients
        layoutTests = CurrentUICulturePrefixDirectory & layoutTests
        Localize()

        If IO.File.Exists(layoutFileName) Then
            LayoutControl1.RestoreLayoutFromXml(layoutFileName)
        End If
        If IO.File.Exists(layoutPatients) Then
            GridViewPatients.RestoreLayoutFromXml(layoutPatients)
        End If
        If IO.File.Exists(layoutTests) Then
            GridViewUnassignedTests.RestoreLayoutFromXml(layoutTests)
        End If

        ' Cleared after restoring so a filter saved in a layout file cannot hide rows when the
        ' form opens.
        GridViewPatients.ActiveFilterString = String.Empty
        GridViewUnassignedTests.ActiveFilterString = String.Empty
        GridViewPatients.OptionsView.EnableAppearanceEvenRow = False

        ' Keeps the main form from opening this form again while it is open.
        MainForm.iAssignToPatient.Enabled = False
        MainForm.RefreshViews()
        Me.Icon = GetBrandedIcon()

        Try
            uow = New UnitOfWork()
            NoNameResults = New BindingList(Of Test)
            ShowUnassignedPatients()
        Catch ex As Exception
            LogException(ex, True)
        End Try

    End Sub

    Private Sub Localize()
        Dim cols As DevExpress.XtraGrid.Columns.GridColumnCollection
        With Me.GridControlUnsassignedTests
            cols = CType(.MainView, GridView).Columns
            ' ForceInitialize builds the view's columns so the ColumnByFieldName lookups below
            ' find them.
            .ForceInitialize()
            cols.ColumnByFieldName("TestDate").Caption = TestDateAndTime
            cols.ColumnByFieldName("TestNumber").Caption = TestNumber
            cols.ColumnByFieldName("Tester").Caption = Resources.Tester
            cols.ColumnByFieldName("ProtocolName").Caption = ProtocolName
            cols.ColumnByFieldName("Ear").Caption = Ear
            cols.ColumnByFieldName("InstrumentSerial").Caption = InstrumentSerial
            cols.ColumnByFieldName("ProbeSerial").Caption = ProbeSerial
            cols.ColumnByFieldName("TestOutcome").Caption = Result
        End With
        With Me.GridControlPatients
            cols = CType(.MainView, GridView).Columns
            .ForceInitialize()
            cols.ColumnByFieldName("LastName").Caption = LastName
            cols.ColumnByFieldName("FirstName").Caption = FirstName
            cols.ColumnByFieldName("PatientID").Caption = PatientID
            cols.ColumnByFieldName("DateOfBirth").Caption = DateOfBirth
        End With
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try
            uow.CommitChanges()
            ' The commit goes through uow, so each patient in the main form's collection is
            ' reloaded to pick up the new test links.
            For Each pat As Patient In MainForm.XpCollPatients
                pat.Reload()
            Next
        Catch ex As Exception
            LogException(ex, True)
        Finally
            ' Runs even when the commit throws, so after logging the form still closes and the
            ' uncommitted edits are dropped.
            If uow IsNot Nothing Then
                uow.Dispose()
                uow = Nothing
            End If
        End Try
        Me.Close()
    End Sub

    Private Sub GridControlPatients_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridControlPatients.DragDrop
        ' The array built by GetDragData in MouseMove; its Test objects belong to noNameSession.
        Dim tests() As Test = CType(e.Data.GetData(GetType(Test())), Test())
        Dim p As Point = GridControlPatients.PointToClient(New Point(e.X, e.Y))
        Dim hInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = GridViewPatients.CalcHitInfo(p)
        Dim clickIndex As Integer = hInfo.RowHandle
        ' A drop outside any patient row, such as on a header or empty space, beeps and changes
        ' nothing.
        If clickIndex = DevExpress.XtraGrid.GridControl.InvalidRowHandle Then
            Beep()
            Exit Sub
        End If

        ' Clears the highlight before the confirmation box appears, since DragLeave may not fire
        ' after a drop.
        NewHoverRowHandle = -1
        GridViewPatients.RefreshRow(clickIndex)

        Try
            Dim pat As Patient
            Dim ptOid As Integer
            pat = CType(GridViewPatients.GetRow(clickIndex), Patient)
            ptOid = pat.Oid
            ' Fetches the same patient by Oid inside uow so the added tests are tracked there and
            ' saved by its commit.
            pat = CType(uow.GetObjectByKey(GetType(Patient), ptOid), Patient)
            If pat Is Nothing Then
                Throw New Exception(String.Format(Resources.EOUnableToLocatePatientOID, ptOid))
            End If
            If tests IsNot Nothing Then
                Dim msg As String
                ' Arguments: test count, singular or plural word, first name, last name or ID, and
                ' a blank line for the message layout.
                msg = String.Format(Resources.AssigningTestsAreYouSure, tests.Length, IIf(tests.Length > 1, Resources.Tests, Resources.Test), pat.FirstName, MainForm.GetLastNameOrID(pat), vbCrLf & vbCrLf)
                If DevExpress.XtraEditors.XtraMessageBox.Show(msg, Resources.TestsAssigned, MessageBoxButtons.OKCancel) = DialogResult.OK Then
                    Dim x As Integer
                    Dim tstOid As Integer
                    Dim tst, inUOWTst As Test
                    Dim removed As Boolean
                    For x = 0 To tests.Length - 1
                        tst = tests(x)
                        tstOid = tst.Oid
                        inUOWTst = CType(uow.GetObjectByKey(GetType(Test), tstOid), Test)
                        If inUOWTst Is Nothing Then
                            Throw New Exception(String.Format(Resources.EOUnableToLocateTestOID, CStr(tstOid)))
                        Else
                            pat.Tests.Add(inUOWTst)
                            ' Screening status is set to completed only when the target is a real
                            ' patient, not the record the tests came from.
                            If pat.Oid <> MainForm.g_NO_NAME_OID Then
                                pat.ScreeningStatus = CS_COMPLETED
                            End If
                            ' Removes the original object tst, not inUOWTst, because the list
                            ' holds the noNameSession instances.
                            removed = NoNameResults.Remove(tst)
                            Debug.Assert(removed)
                        End If
                    Next
                    ' Redraws the grid so the removed tests disappear.
                    GridViewUnassignedTests.RefreshData()
                End If
            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    Private Sub GridControlPatients_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridControlPatients.DragOver
        Dim p As Point = GridControlPatients.PointToClient(New Point(e.X, e.Y))
        Dim hInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = GridViewPatients.CalcHitInfo(p)
        ' A move is offered only for a Test array over a real data row; anything else shows the
        ' no-drop cursor.
        If e.Data.GetDataPresent(GetType(Test())) And hInfo.HitTest <> DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.EmptyRow And hInfo.InRow Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If

        ' Example: moving from row 3 to row 4 repaints row 3 to clear it, then rows 4, 3 and 5,
        ' and stores 4 as the old row. Neighbours are repainted because they border the
        ' highlighted row.
        If OldHoverRowHandle >= 0 Then
            GridViewPatients.RefreshRow(OldHoverRowHandle)
        End If
        NewHoverRowHandle = hInfo.RowHandle
        If (NewHoverRowHandle >= 0) Then
            GridViewPatients.RefreshRow(NewHoverRowHandle)
            If NewHoverRowHandle - 1 >= 0 Then
                GridViewPatients.RefreshRow(NewHoverRowHandle - 1)
            End If
            If NewHoverRowHandle + 1 <= GridViewPatients.RowCount - 1 Then
                GridViewPatients.RefreshRow(NewHoverRowHandle + 1)
            End If
        End If
        OldHoverRowHandle = NewHoverRowHandle
    End Sub

    Private Sub GridViewUnassignedTests_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridViewUnassignedTests.MouseDown
        Dim View As GridView = CType(sender, GridView)
        downHitInfo = Nothing
        Dim hitInfo As GridHitInfo = View.CalcHitInfo(New Point(e.X, e.Y))
        ' With Ctrl or Shift held the click is left to the grid's multi-select and no drag is
        ' armed.
        If ModifierKeys <> Keys.None Then
            Exit Sub
        End If
        If e.Button = MouseButtons.Left And hitInfo.InRow And hitInfo.HitTest <> GridHitTest.EmptyRow Then
            downHitInfo = hitInfo
        End If
    End Sub

    Private Sub GridViewUnassignedTests_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridViewUnassignedTests.MouseMove
        Dim View As GridView = CType(sender, GridView)
        If e.Button = MouseButtons.Left And downHitInfo IsNot Nothing Then
            ' A DragSize rectangle centred on the press point; with a 4 by 4 size and a press at
            ' (100,50) it spans (98,48) to (102,52), and the drag starts once the pointer leaves
            ' it.
            Dim dragRect As Rectangle = New Rectangle(New Point(CInt(downHitInfo.HitPoint.X - SystemInformation.DragSize.Width / 2), CInt(downHitInfo.HitPoint.Y - SystemInformation.DragSize.Height / 2)), SystemInformation.DragSize)
            If Not dragRect.Contains(New Point(e.X, e.Y)) Then
                Dim tests() As Test = GetDragData(View)
                View.GridControl.DoDragDrop(tests, DragDropEffects.Move)
                downHitInfo = Nothing
                ' Marked handled so the grid does not also act on this mouse move, for example by
                ' changing the selection.
                DXMouseEventArgs.GetMouseArgs(e).Handled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the selected Test objects in selection order, or Nothing when the view returns no
    ''' selection array.
    ''' </summary>
    Private Function GetDragData(ByVal view As GridView) As Test()
        Dim selection As Integer() = view.GetSelectedRows()
        If selection Is Nothing Then
            Return Nothing
        End If
        Dim SelectCount As Integer = selection.Length
        Dim tests(SelectCount - 1) As Test
        Dim x As Integer
        For x = 0 To SelectCount - 1
            tests(x) = CType(view.GetRow(selection(x)), Test)
        Next
        Return tests
    End Function

    Private Sub ShowUnassignedPatients()
        Dim crit As DevExpress.Data.Filtering.CriteriaOperator
        crit = DevExpress.Data.Filtering.CriteriaOperator.Parse("Patient = ?", MainForm.g_NO_NAME_OID)
        noNameSession = New DevExpress.Xpo.Session
        ' Replaces the designer collection with one over the new read session, filtered to tests
        ' whose Patient is the g_NO_NAME_OID record.
        Me.XpCollNoNameResults = New DevExpress.Xpo.XPCollection(noNameSession, GetType(Test), crit, New DevExpress.Xpo.SortProperty() {})
        Me.XpCollNoNameResults.LoadingEnabled = True
        ' Leaves that record out of the patient list so tests cannot be dropped back onto it.
        Me.XpCollPatients.Criteria = DevExpress.Data.Filtering.CriteriaOperator.Parse("Oid <> ?", MainForm.g_NO_NAME_OID)
        Me.XpCollPatients.LoadingEnabled = True
        For Each test As Test In Me.XpCollNoNameResults
            NoNameResults.Add(test)
        Next
        ' Binding the list instead of the collection means removing a row only hides it and does
        ' not touch stored data.
        Me.GridControlUnsassignedTests.DataSource = NoNameResults
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Discards every link made by drops since the form opened.
            uow.RollbackTransaction()
        Catch ex As Exception
            LogException(ex, True)
        Finally
            If uow IsNot Nothing Then
                uow.Dispose()
                uow = Nothing
            End If
        End Try
        Me.Close()
    End Sub

    Private Sub GridViewUnassignedTests_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles GridViewUnassignedTests.PopupMenuShowing
        ' Uses the main form's helper to disable grouping entries in this grid's menu.
        MainForm.DisableGroupingMenuEntries(e)
    End Sub

    Private Sub GridViewPatients_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles GridViewPatients.PopupMenuShowing
        MainForm.DisableGroupingMenuEntries(e)
    End Sub

    Private Sub GridViewPatients_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridViewPatients.CustomDrawCell
        ' Inverts the hovered row to white on black; other cells are forced to black on white,
        ' matching the even-row colouring turned off in Load.
        If e.RowHandle = NewHoverRowHandle Then
            e.Appearance.ForeColor = Color.White
            e.Appearance.BackColor = Color.Black
        Else
            e.Appearance.ForeColor = Color.Black
            e.Appearance.BackColor = Color.White
        End If
    End Sub

    Private Sub GridControlPatients_DragLeave(sender As Object, e As System.EventArgs) Handles GridControlPatients.DragLeave
        ' When the drag leaves the grid, the highlight is cleared and the last highlighted row
        ' repainted to remove it.
        If NewHoverRowHandle >= 0 Then
            OldHoverRowHandle = NewHoverRowHandle
            NewHoverRowHandle = -1
            GridViewPatients.RefreshRow(OldHoverRowHandle)
        End If
    End Sub
End Class
