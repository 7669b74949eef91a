' MainForm ribbon commands are handled here. The code also computes BT norm percentiles for DP
' test frequencies, colours the SNR chart bars, switches or copies the .mdb database file, and
' audits changes to a test's ear. Drag and drop is used in two ways: tests dragged onto a patient
' row are reassigned to that patient, and a technician dropped onto the tests grid is assigned to
' the selected tests. A drag of tests needs its calls in order. MouseDown stores a hit in
' downHitInfoAssignTestToAnotherPatient, MouseMove reads it to start the drag, then DragOver,
' DragLeave and DragDrop share NewHoverRowHandle and OldHoverRowHandle to paint the hovered
' patient row. Module1.exportType chooses which export ribbon group is enabled and whether an HT
' code is stored with a technician.
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.Data.Filtering
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Base.ViewInfo
Imports DevExpress.XtraCharts
Imports DevExpress.XtraPrinting
Imports DevExpress.Xpo
Imports DevExpress.XtraEditors.Repository
Imports System.Management
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports System.Collections.ObjectModel

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Clears FreqList and refills it from the collection, writing the four BTN percentile fields
    ''' into each frequency first. Only the first item's TestBase is checked. If the collection is
    ''' empty, or that test is missing, has a negative TestType, is not a DPTest, or does not have
    ''' targets 65/55, the method exits and FreqList stays empty. Both parameters are ByRef but
    ''' neither is reassigned.
    ''' </summary>
    Public Shared Sub ComputeBTValues(ByRef collection As XPCollection(Of Frequency), ByRef FreqList As BindingList(Of DPTestFrequency))
        FreqList.Clear()
        If collection.Count = 0 Then Exit Sub

        Dim baseTest As Test = collection(0).TestBase
        If baseTest Is Nothing Then Exit Sub
        If baseTest.TestType < 0 Then Exit Sub

        Dim dpTest As DPTest = TryCast(baseTest, DPTest)
        If dpTest Is Nothing Then Exit Sub
        If Not (dpTest.TargetP1 = 65) Or Not (dpTest.TargetP2 = 55) Then Exit Sub

        For Each freq As Frequency In collection
            ' CType throws InvalidCastException for any item that is not a DPTestFrequency, and
            ' the method then stops partway with FreqList half filled.
            Dim dpFreq As DPTestFrequency = CType(freq, DPTestFrequency)
            Dim found As Boolean = False
            Dim lowerNorm As BTNormsDataPerFrequency = Nothing
            Dim upperNorm As BTNormsDataPerFrequency = Nothing

            ' Frequencies outside the BT range still go into FreqList, but with all four
            ' percentiles set to zero, so the list keeps the collection's count and order.
            If dpFreq.FrequencyValue < BT_MIN_FREQUENCY Or dpFreq.FrequencyValue > BT_MAX_FREQUENCY Then
                dpFreq.BTNPercentile95 = 0
                dpFreq.BTNPercentile90 = 0
                dpFreq.BTNPercentile10 = 0
                dpFreq.BTNPercentile5 = 0
                FreqList.Add(dpFreq)
            Else
                ' Scans BTNormsData in order. An exact match copies that entry's values and stops.
                ' Otherwise lowerNorm and upperNorm end up as the last entry below the value and
                ' the entry after it. Example: with norms at 1000, 2000 and 3000 and a value of
                ' 2500, i=0 sets 1000/2000, i=1 sets 2000/3000 and i=2 changes nothing, so
                ' interpolation uses 2000 and 3000.
                For i As Integer = 0 To BTNormsData.Count - 1
                    Dim norm As BTNormsDataPerFrequency = BTNormsData(i)
                    If dpFreq.FrequencyValue = norm.Frequency Then
                        norm.SetValues(dpFreq)
                        FreqList.Add(dpFreq)
                        found = True
                        Exit For
                    End If
                    If dpFreq.FrequencyValue > norm.Frequency Then
                        lowerNorm = BTNormsData(i)
                        upperNorm = BTNormsData(i + 1)
                    End If
                Next
                ' When no exact match is found, the frequency's values are filled by interpolating
                ' between the bracketing pair found in the scan.
                If Not found Then
                    BTNormsDataPerFrequency.InterpolateValues(lowerNorm, upperNorm, dpFreq)
                    FreqList.Add(dpFreq)
                End If
            End If
        Next
    End Sub

#Region "Patient Info Dialogs"
    ''' <summary>
    ''' Opens the patient dialog for the focused row. When lPatient is visible the row comes from
    ''' the full patient grid, otherwise from the recent-patients grid.
    ''' </summary>
    Private Sub iEditPatient_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iEditPatient.ItemClick
        Dim p As New PatientInfo
        Dim pPatient As Patient = Nothing
        If (lPatient.Visible) Then
            pPatient = CType(GridViewPatients.GetRow(GridViewPatients.FocusedRowHandle), Patient)
        Else
            pPatient = CType(GridViewRecentPatients.GetRow(GridViewRecentPatients.FocusedRowHandle), Patient)
        End If

        ' The dialog edits whatever is in its PatientCollection, so adding the existing object
        ' edits that record rather than a copy.
        p.PatientCollection.Add(pPatient)
        p.ShowDialog(Me)
    End Sub

    Private Sub iNewPatient_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iNewPatient.ItemClick
        Dim p As New PatientInfo

        ' Adding a fresh Patient makes the same dialog create a new record.
        p.PatientCollection.Add(New Patient)
        p.ShowDialog(Me)
    End Sub

#End Region

    ''' <summary>
    ''' The port list is rebuilt each time the editor opens, so it shows the ports present at that
    ''' moment.
    ''' </summary>
    Private Sub iCommPort_ShowingEditor(sender As Object, e As DevExpress.XtraBars.ItemCancelEventArgs) Handles iCommPort.ShowingEditor
        PopulateCommPortList()
    End Sub

    Private Sub iSave_ItemClick_1(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iSave.ItemClick
        ' Save copies the current database to a new file, and PerformDatabaseAction then restarts
        ' the application on that copy.
        PerformDatabaseAction(DatabaseAction.SaveAsDatabase)
    End Sub

    Private Sub iReportHeaders_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iReportHeaders.ItemClick, iReportHeadersDTP.ItemClick
        frmPrintHeader.ShowDialog()
    End Sub

    ''' <summary>
    ''' Hides each given print-preview command on ps. The visibility check skips commands that are
    ''' already hidden.
    ''' </summary>
    Private Sub DisableCommand(ByVal pscommand() As PrintingSystemCommand)
        Dim cmd As PrintingSystemCommand
        For Each cmd In pscommand
            If Not (ps.GetCommandVisibility(cmd) = CommandVisibility.None) Then
                ps.SetCommandVisibility(cmd, CommandVisibility.None)
            End If
        Next cmd
    End Sub

    Private Sub iExportAllOZ_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iExportAllOZ.ItemClick
        ' The All button passes True and the New button passes False to the same export routine.
        Module1.ExportToOZ(True)
    End Sub

    Private Sub iExportNewOZ_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iExportNewOZ.ItemClick
        Module1.ExportToOZ(False)
    End Sub

    ''' <summary>
    ''' Colours each bar of the SNR chart by finding, in the focused test's frequencies, the one
    ''' whose FrequencyValue equals the bar's numeric argument. Non-bar series and an empty focus
    ''' are ignored. Any exception is logged rather than stopping the chart from painting.
    ''' </summary>
    Friend Sub ChartSNR_CustomDrawSeriesPoint(sender As Object, e As CustomDrawSeriesPointEventArgs) Handles ChartSNR.CustomDrawSeriesPoint
        Try
            Dim barOpt As BarDrawOptions = TryCast(e.SeriesDrawOptions, BarDrawOptions)
            If barOpt Is Nothing Then Exit Sub

            Dim t As Test = CType(GridViewTests.GetRow(GridViewTests.FocusedRowHandle), Test)
            If t Is Nothing Then Exit Sub

            Dim done As Boolean
            done = False
            If done Then
                Dim byView As SideBySideBarSeriesView = TryCast(e.Series.View, SideBySideBarSeriesView)
                If byView IsNot Nothing Then
                    byView.Transparency = 255
                    byView.Border.Visibility = DevExpress.Utils.DefaultBoolean.False
                End If
            End If

            ' The point's argument is compared with exact Double equality, so a bar is coloured
            ' only when it holds the same value as a stored frequency. Otherwise the bar keeps its
            ' default colour.
            Dim CurrentFreq As Double = e.SeriesPoint.NumericalArgument

            Dim FreqList As XPCollection(Of Frequency) = t.Frequencies

            Dim Freq As Frequency
            For Each Freq In FreqList
                If Freq.FrequencyValue = CurrentFreq Then
                    Dim FreqTag As IA_SNRGraphTag = TryCast(e.SeriesPoint.Tag, IA_SNRGraphTag)
                    If FreqTag Is Nothing Then
                        FreqTag = New IA_SNRGraphTag
                    End If

                    ' Checks run in this order. A PercentBlockAccept of zero or below hides the
                    ' bar, a PassFreq of 0 makes it light gray, and any other bar is green for
                    ' result 'P' and orange for everything else.
                    If Freq.PercentBlockAccept <= 0 Then
                        ' This was a skipped frequency
                        barOpt.Color = Color.Transparent
                        barOpt.Border.Color = Color.Transparent
                        FreqTag = Nothing
                    ElseIf t.PassFreq = 0 Then
                        ' This is the current test frequency
                        If done Then
                            FreqTag.RectangleIsFilled = True
                            If t.Ear = "L" Then
                                FreqTag.Rectangle_Color = IA_SNRGraphTag.IA_TRANSPARENT_BLUE
                            Else
                                FreqTag.Rectangle_Color = IA_SNRGraphTag.IA_TRANSPARENT_RED
                            End If
                            barOpt.Color = Color.Transparent
                            e.SeriesPoint.Tag = FreqTag
                        Else
                            barOpt.Color = Color.LightGray
                        End If
                    Else
                        ' This is completed
                        If done Then
                            FreqTag.RectangleIsFilled = False
                            FreqTag.Checkmark_Color = Nothing
                            If Freq.Result = "P"c Then
                                FreqTag.RectangleIsFilled = True
                                FreqTag.Rectangle_Color = IA_SNRGraphTag.IA_TRANSPARENT_GREEN
                                FreqTag.Checkmark_Color = CType(IIf(t.Ear = "L", IA_SNRGraphTag.IA_TRANSPARENT_BLUE, IA_SNRGraphTag.IA_TRANSPARENT_RED), Color)
                                FreqTag.DrawCheckmark = True
                            ElseIf Freq.Result = " "c Then
                                If (t.Ear = "L") Then
                                    FreqTag.Rectangle_Color = IA_SNRGraphTag.IA_TRANSPARENT_BLUE
                                Else
                                    FreqTag.Rectangle_Color = IA_SNRGraphTag.IA_TRANSPARENT_RED
                                End If
                            ElseIf Freq.Result = "*"c Then
                                FreqTag.Rectangle_Color = Color.Magenta
                            Else
                                FreqTag.Rectangle_Color = Color.LightGray
                            End If
                            e.SeriesPoint.Tag = FreqTag
                        Else
                            If Freq.Result = "P"c Then
                                barOpt.Color = Color.Green
                            Else
                                barOpt.Color = Color.Orange
                            End If
                        End If
                    End If

                    ' Only the first matching frequency is used for a bar.
                    Exit For
                End If
            Next Freq

        Catch ex As Exception
            Module1.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Shows an open dialog for OpenDatabase and a save dialog for the other actions, filtered to
    ''' .mdb. An action that is not New, SaveAs or Open exits before any dialog appears. On success
    ''' the new path goes to the registry and the application exits, so the chosen file is loaded at
    ''' the next start.
    ''' </summary>
    Private Sub PerformDatabaseAction(ByVal databaseAction As DatabaseAction)

        Dim fdialog As FileDialog = Nothing
        Dim messageString As String
        If databaseAction = DatabaseAction.OpenDatabase Then
            fdialog = New OpenFileDialog
        Else
            fdialog = New SaveFileDialog
        End If
        With fdialog
            .Filter = (My.Resources.Resources.Database & " (*.mdb)|*.mdb")
            fdialog.RestoreDirectory = True
            .DefaultExt = ".mdb"
            If databaseAction = DatabaseAction.NewDatabase Then
                .Title = My.Resources.Resources.Database
            ElseIf databaseAction = DatabaseAction.SaveAsDatabase Then
                .Title = My.Resources.Resources.Savedatabaseas
            ElseIf databaseAction = DatabaseAction.OpenDatabase Then
                .Title = My.Resources.Resources.Database
            Else
                Exit Sub
            End If
        End With

        If fdialog.ShowDialog = DialogResult.OK Then
            Try
                ' FileInfo.FullName resolves both paths to full form, so the same file typed in a
                ' different relative form is still rejected.
                If Not String.IsNullOrEmpty(CurrentDatabaseFileName) And Not String.IsNullOrEmpty(fdialog.FileName) Then
                    Dim fiCurrent As New FileInfo(CurrentDatabaseFileName)
                    Dim fiNew As New FileInfo(fdialog.FileName)
                    If fiCurrent.FullName = fiNew.FullName Then
                        XtraMessageBox.Show(Me, My.Resources.Resources.ChooseDifferentFile, BrandedProductName)
                        Exit Sub
                    End If
                End If

                ' New and SaveAs refuse an existing file. SaveAs would otherwise fail in
                ' File.Copy, which does not overwrite, and New would point the registry at an
                ' existing database.
                If databaseAction <> DatabaseAction.OpenDatabase Then
                    If File.Exists(fdialog.FileName) Then
                        XtraMessageBox.Show(Me, My.Resources.Resources.DoNotChooseExistingFile, BrandedProductName)
                        Exit Sub
                    End If
                End If

                ' SaveAs duplicates the current file before switching to it. New and Open instead
                ' drop the stored name list, which belongs to the old database.
                If databaseAction = DatabaseAction.SaveAsDatabase Then
                    File.Copy(CurrentDatabaseFileName, fdialog.FileName)
                Else
                    StoreNames.RemoveNameList()
                End If

                My.Computer.Registry.SetValue(ProductRegistryKey, "CurrentDatabaseFileName", fdialog.FileName)
                messageString = String.Format(My.Resources.Resources.WillExitNewDatabase, fdialog.FileName)
                XtraMessageBox.Show(Me, messageString, BrandedProductName)
                ' The application exits here instead of reopening the connection, so nothing
                ' further runs against the old database.
                System.Windows.Forms.Application.Exit()
            Catch ex As Exception
                LogException(ex, True)
            End Try
        End If
        fdialog = Nothing
    End Sub

    ''' <summary>
    ''' Lets the ear be edited only when exactly one test row is selected and the user confirms.
    ''' Otherwise the edit is cancelled and the cell keeps its value.
    ''' </summary>
    Private Sub riEar_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles riEar.EditValueChanging
        Try
            Dim values() As Integer
            Dim t As Test
            values = GridViewTests.GetSelectedRows()
            If values.Length <> 1 Then
                e.Cancel = True
                Exit Sub
            End If
            If DialogResult.Cancel = DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Resources.Areyousureyouwanttochangethisrecord, BrandedProductName, MessageBoxButtons.OKCancel) Then
                e.Cancel = True
            Else
                t = CType(GridViewTests.GetRow(values(0)), Test)
                ' The old ear is logged before the test changes. The audit row stores only the
                ' previous value; the new value lives on the test itself.
                LogEarChange(t.Oid, t.Patient.Oid, CChar(e.OldValue))
                t.Ear = CChar(e.NewValue)
                t.Save()
                ' The graphs are redrawn because the ear decides the left/right colours used when
                ' drawing them.
                ShowFrequencyGraphs(t)
            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one AuditEarChange row stamped with the current time and the Windows user name. The
    ''' row is saved at once, separately from the test's own save.
    ''' </summary>
    Private Sub LogEarChange(ByVal TestOID As Integer, ByVal PatientOID As Integer, ByVal Ear As Char)

        Dim ae As New AuditEarChange
        ae.TestOID = TestOID
        ae.PatientOID = PatientOID
        ae.OldEar = Ear
        ae.ChangeDateTime = Now
        ae.UserID = My.User.Name
        ae.Save()

    End Sub

    Private Sub iAuditEar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iAuditEar.ItemClick
        Dim aer As New AuditEarChangeForm
        aer.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Turns the selected row handles into Test objects in selection order. An empty selection
    ''' gives a zero-length array, because data(n - 1) with n = 0 declares an empty array.
    ''' </summary>
    Private Function GetTestDragData(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView) As Test()
        Dim selection() As Integer = view.GetSelectedRows()
        If selection Is Nothing Then
            Return Nothing
        Else
            Dim n As Integer = selection.Length
            Dim data(n - 1) As Test
            Dim i As Integer
            For i = 0 To n - 1 Step 1
                data(i) = CType(view.GetRow(selection(i)), Test)
            Next
            Return data
        End If
    End Function

    ' Declare the variable. Tt will be used for checkin
    ' when the mouse button is pressed item was hitted 

    Private Sub GridViewTests_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridViewTests.MouseMove
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        ' A drag starts only if the left button is still down and MouseDown recorded a hit on a
        ' data row.
        If (e.Button = Windows.Forms.MouseButtons.Left) And (Not downHitInfoAssignTestToAnotherPatient Is Nothing) Then
            Dim dragSize As Size = SystemInformation.DragSize
            ' The drag threshold is a SystemInformation.DragSize box centred on the press point.
            ' Example: with a 4x4 DragSize and a press at (100,50), the box covers x 98 to 101, so
            ' moving to (103,50) starts the drag.
            Dim dragRect As New Rectangle(New Point(CInt(downHitInfoAssignTestToAnotherPatient.HitPoint.X - dragSize.Width / 2),
                                                    CInt(downHitInfoAssignTestToAnotherPatient.HitPoint.Y - dragSize.Height / 2)), dragSize)
            If Not dragRect.Contains(New Point(e.X, e.Y)) Then
                Dim data() As Test = GetTestDragData(view)
                ' DoDragDrop blocks until the drop ends. Clearing the stored hit afterwards makes
                ' one press produce at most one drag, and Handled keeps the grid from also
                ' treating the move as a selection.
                view.GridControl.DoDragDrop(data, DragDropEffects.Move)
                downHitInfoAssignTestToAnotherPatient = Nothing
                DXMouseEventArgs.GetMouseArgs(e).Handled = True
                RefreshAssignToPatientItem()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Arms a drag only for a left click on a real row with no modifier keys. Ctrl or Shift clicks
    ''' are left to multi-select and never start a drag. The hit info is reset on every press.
    ''' </summary>
    Private Sub GridViewTests_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridViewTests.MouseDown
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        Dim info As GridHitInfo
        downHitInfoAssignTestToAnotherPatient = Nothing
        info = view.CalcHitInfo(New Point(e.X, e.Y))
        If ModifierKeys <> Keys.None Then Return
        If e.Button = Windows.Forms.MouseButtons.Left And info.InRow And info.HitTest <> GridHitTest.EmptyRow Then downHitInfoAssignTestToAnotherPatient = info
    End Sub

    ''' <summary>
    ''' Leaving the patient grid clears NewHoverRowHandle and repaints the last hovered row.
    ''' </summary>
    Private Sub GridControl1_DragLeave(sender As Object, e As EventArgs) Handles GridControl1.DragLeave
        'if the grid is no longer the drop target, make sure that the hover highlighting is removed
        If NewHoverRowHandle >= 0 Then
            OldHoverRowHandle = NewHoverRowHandle
            NewHoverRowHandle = -1
            GridViewPatients.RefreshRow(OldHoverRowHandle)
        End If
    End Sub

    ''' <summary>
    ''' Converts the screen drop point to grid coordinates and hit-tests the patient view. Move is
    ''' allowed only when a Test array is offered over a data row.
    ''' </summary>
    Private Sub GridControl1_DragOver(sender As Object, e As DragEventArgs) Handles GridControl1.DragOver
        'determine the row underneath the cursor and check if new data is present to be dropped there. 
        'If so, show a directional cursor to indicate that a data item can be dropped there, and show 
        'and thick border around the row to visually cue the user as to which data record is being hovered over.
        With GridControl1
            Dim ptGrid As Point = .PointToClient(New Point(e.X, e.Y))
            Dim hi As GridHitInfo = GridViewPatients.CalcHitInfo(ptGrid)
            If (e.Data.GetDataPresent(GetType(Test())) And hi.HitTest <> GridHitTest.EmptyRow And hi.InRow) Then
                e.Effect = DragDropEffects.Move
                Dim dropPatient As Patient = CType(GridViewPatients.GetRow(hi.RowHandle), Patient)
                Dim data() As Test = CType(e.Data.GetData(GetType(Test())), Test())
                If data IsNot Nothing And dropPatient IsNot Nothing Then
                    If data.Length > 0 Then
                        ' Only the first dragged test's owner is compared. If it already belongs
                        ' to the hovered patient the drop is refused, though mixed selections can
                        ' still be dropped.
                        If data(0).Patient.Oid = dropPatient.Oid Then
                            e.Effect = DragDropEffects.None
                        End If
                    End If
                End If
            Else
                e.Effect = DragDropEffects.None
            End If
            'refresh the rows so that the borders are properly painted
            If OldHoverRowHandle >= 0 Then
                GridViewPatients.RefreshRow(OldHoverRowHandle)
            End If
            NewHoverRowHandle = hi.RowHandle
            If NewHoverRowHandle >= 0 Then
                GridViewPatients.RefreshRow(NewHoverRowHandle)
                If NewHoverRowHandle - 1 >= 0 Then
                    GridViewPatients.RefreshRow(NewHoverRowHandle - 1)
                End If
                If NewHoverRowHandle + 1 <= GridViewPatients.RowCount - 1 Then
                    GridViewPatients.RefreshRow(NewHoverRowHandle + 1)
                End If
            End If
            OldHoverRowHandle = NewHoverRowHandle
        End With
    End Sub

    ''' <summary>
    ''' Reassigns the dropped tests to the patient under the cursor inside a single UnitOfWork. All
    ''' changes commit together after confirmation; on any exception they are rolled back after
    ''' logging, and the unit is disposed in every case.
    ''' </summary>
    Private Sub GridControl1_DragDrop(sender As Object, e As DragEventArgs) Handles GridControl1.DragDrop

        Dim data() As Test = CType(e.Data.GetData(GetType(Test())), Test())

        With GridControl1
            Dim hi As GridHitInfo = GridViewPatients.CalcHitInfo(.PointToClient(New Point(e.X, e.Y)))
            Dim rowhandle As Integer = hi.RowHandle
            ' Integer.MinValue is the grid's invalid row handle, meaning the drop landed on no
            ' row; the method beeps and does nothing.
            If rowhandle = Integer.MinValue Then
                Beep()
                Exit Sub
            Else
                NewHoverRowHandle = -1
                GridViewPatients.RefreshRow(rowhandle)
                Dim uow As UnitOfWork = Nothing
                Try
                    uow = New UnitOfWork

                    Dim newpatient As Patient = Nothing
                    Dim t As Test
                    Dim p As Patient = CType(GridViewPatients.GetRow(rowhandle), Patient)

                    ' An Exit Sub here still runs the Finally block, so the UnitOfWork is
                    ' disposed.
                    If p Is Nothing Then
                        Exit Sub
                    End If

                    Dim newptOID As Integer = p.Oid
                    ' The patient and each test are fetched again by Oid inside this UnitOfWork so
                    ' their changes belong to its session rather than the grid's.
                    newpatient = CType(uow.GetObjectByKey(GetType(Patient), newptOID), Patient)
                    If newpatient Is Nothing Then
                        Throw New Exception(String.Format(My.Resources.Resources.EOUnableToLocatePatientOID, newptOID))
                    End If
                    If Not data Is Nothing Then
                        Dim msg As String = String.Format(My.Resources.Resources.AssigningTestsAreYouSure,
                                                          data.Length, IIf(data.Length > 1, My.Resources.Resources.Tests, My.Resources.Resources.Test), newpatient.FirstName, GetLastNameOrID(newpatient), vbCrLf & vbCrLf)
                        If XtraMessageBox.Show(msg, My.Resources.Resources.ReassigningTestsToADifferentPatient, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.OK Then
                            RefreshViews()
                            Dim i As Integer
                            For i = 0 To data.Length - 1 Step 1
                                t = data(i)
                                Dim oid As Integer = CInt(t.Oid)
                                t = CType(uow.GetObjectByKey(GetType(Test), oid), Test)
                                If t Is Nothing Then
                                    Throw New Exception(String.Format(My.Resources.Resources.EOUnableToLocateTestOID, CStr(oid)))
                                End If
                                ' Tests already owned by the target patient are skipped, so
                                ' dropping such a mix neither audits nor changes them.
                                If newpatient.Oid <> t.Patient.Oid Then
                                    ' No audit row is written when the test came from the
                                    ' g_NO_NAME_OID patient. Created with uow, the audit object is
                                    ' saved by the same CommitChanges as the move.
                                    If (t.Patient.Oid <> g_NO_NAME_OID) Then
                                        Dim auditTest As New AuditTestOwnerChange(uow)
                                        auditTest.TestOID = t.Oid
                                        auditTest.OldPatientOID = t.Patient.Oid
                                        auditTest.NewPatientOID = newpatient.Oid
                                        auditTest.ChangeDateTime = Now
                                        auditTest.UserID = My.User.Name
                                    End If
                                    newpatient.Tests.Add(t)
                                    ' Receiving a test marks a real patient's screening as
                                    ' completed, but the no-name patient is never given that
                                    ' status.
                                    If (newpatient.Oid <> g_NO_NAME_OID) Then
                                        newpatient.ScreeningStatus = CS_COMPLETED
                                    End If
                                End If
                            Next i
                            uow.CommitChanges()
                            ' The grid's own Patient object lives outside the UnitOfWork, so it is
                            ' reloaded to show the committed test list.
                            p.Reload()
                        End If
                    End If
                    RefreshViews()
                Catch ex As Exception
                    LogException(ex, True)
                    If Not uow Is Nothing Then
                        uow.RollbackTransaction()
                    End If
                Finally
                    If Not uow Is Nothing Then
                        uow.Dispose()
                    End If
                End Try
            End If
        End With
    End Sub

    Private Sub iAuditTest_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iAuditTest.ItemClick
        Dim atr As New AuditTestReassignForm()
        atr.ShowDialog(Me)
    End Sub

    Private Sub iPhysicians_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iPhysicians.ItemClick
        Dim pi As New PhysicianInfo
        pi.Show(Me)
    End Sub

    ''' <summary>
    ''' Both export groups are disabled first, then only the one matching exportType is enabled.
    ''' None leaves both disabled.
    ''' </summary>
    Private Sub SetupExportPageGroups()
        ribGrpExportHT.Enabled = False
        ribGrpExportOZ.Enabled = False

        If exportType = ExportSupported.HT Then
            ribGrpExportHT.Enabled = True
        End If

        If exportType = ExportSupported.OZ Then
            ribGrpExportOZ.Enabled = True
        End If

    End Sub

    Private Sub iExportNone_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iExportNone.ItemClick
        Module1.exportType = ExportSupported.None
        SetupExportPageGroups()
    End Sub

    Private Sub iExportHT_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iExportHT.ItemClick
        Module1.exportType = ExportSupported.HT
        SetupExportPageGroups()
    End Sub

    Private Sub iExportOZ_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iExportOZ.ItemClick
        Module1.exportType = ExportSupported.OZ
        SetupExportPageGroups()
    End Sub

    ''' <summary>
    ''' Accepts a drop of exactly one technician and writes its name to every selected test through
    ''' one UnitOfWork.
    ''' </summary>
    Private Sub GridControlTests_DragDrop(sender As Object, e As DragEventArgs) Handles GridControlTests.DragDrop

        Dim tn() As NameCodeEntity = CType(e.Data.GetData(GetType(NameCodeEntity())), NameCodeEntity())

        If tn Is Nothing OrElse tn.Length <> 1 Then
            Exit Sub
        Else
            Dim selectedTechnician As NameCodeEntity = tn(0)
            Dim values() As Integer
            values = GridViewTests.GetSelectedRows()

            Dim uow As UnitOfWork = Nothing
            Try
                uow = New UnitOfWork
                Dim t As Test
                For Each idx As Integer In values
                    t = CType(GridViewTests.GetRow(idx), Test)
                    Dim ut As Test = CType(uow.GetObjectByKey(GetType(Test), t.Oid), Test)
                    ut.Tester = selectedTechnician.Name

                    Dim hcode As String = Nothing
                    ' TesterHTID gets the technician's HT code only in HT export mode. In any
                    ' other mode it is set to Nothing, which clears a previously stored code.
                    If (exportType = ExportSupported.HT) Then
                        hcode = selectedTechnician.HTCode
                    End If
                    ut.TesterHTID = hcode
                Next
                ' All selected tests are committed together. A failure on any one is logged and
                ' rolls back the whole assignment.
                uow.CommitChanges()
                RefreshViews()
            Catch ex As Exception
                LogException(ex, True)
                If Not uow Is Nothing Then
                    uow.RollbackTransaction()
                End If
            Finally
                If Not uow Is Nothing Then
                    uow.Dispose()
                End If
            End Try
        End If
    End Sub

End Class
