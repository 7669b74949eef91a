' Manages serial port selection, patient grid selection and drag start, and loading a patient's
' tests and frequency charts on the main ribbon form. The port list is built from the system port
' names and the port name saved in the registry. Changing the selection saves the stripped name
' back to the registry and sets it on MSComm1. Selecting patients binds the tests grid to an
' XPCollection filtered by the patient's Oid, or clears it and the charts through
' CleanUpFrequency. MouseDown stores a hit point that MouseMove compares against to start dragging
' the selected patients as a Patient array.
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraEditors
Imports DevExpress.Xpo
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors.Repository
Imports System.IO.Ports

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


    ''' <summary>
    ''' Returns before reading the registry when no ports exist, so gCommPortname and the combo
    ''' items are left unchanged. Bluetooth ports get BLUETOOOTH_DESCRIPTION appended for display,
    ''' and StripFriendlyName removes it again.
    ''' </summary>
    Public Sub PopulateCommPortList()
        Dim Ports As String() = SerialPort.GetPortNames()
        If Ports.Length = 0 Then
            Return
        End If

        Dim registerCommPort As String = My.Computer.Registry.GetValue(ProductRegistryKey, "CommPort", Nothing)
        ' This is assigned before EditValue is set in the loop, so if EditValueChanged fires, its
        ' handler sees a matching name and returns without closing the port or writing the
        ' registry.
        gCommPortname = registerCommPort
        Dim ComboxItems As DevExpress.XtraEditors.Controls.ComboBoxItemCollection = Me.RepositoryItemComboBox1.Items
        ComboxItems.Clear()
        For Each item As String In Ports
            Dim itemDescription As String
            If BinaryTransfer.IsPortBluetooth(item) Then
                itemDescription = item & BLUETOOOTH_DESCRIPTION
            Else
                itemDescription = item
            End If

            ' The registry holds the raw name without the suffix, so the match is against the raw
            ' item and EditValue gets the raw name.
            If registerCommPort IsNot Nothing AndAlso registerCommPort.Equals(item) Then
                iCommPort.EditValue = item
            End If

            ComboxItems.Add(itemDescription)
        Next

    End Sub

    ''' <summary>
    ''' Toggles the ribbon groups and Save button as one unit.
    ''' </summary>
    Private Sub SetDBMenusStatus(state As Boolean)
        ribGrpEdit.Enabled = state
        ribGrpExportHT.Enabled = state
        ribGrpExportOZ.Enabled = state
        ribGrpPrint.Enabled = state
        ribGrpTransfer.Enabled = state
        iSave.Enabled = state
    End Sub

    Private Sub iNew_ItemClick_1(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iNew.ItemClick
        PerformDatabaseAction(DatabaseAction.NewDatabase)
    End Sub

    Private Sub iOpen_ItemClick_1(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iOpen.ItemClick
        PerformDatabaseAction(DatabaseAction.OpenDatabase)

    End Sub


    ''' <summary>
    ''' Edit and delete are enabled only for exactly one selected row. The no-name placeholder
    ''' patient can never be edited or deleted, and its screening status column is locked.
    ''' </summary>
    Private Sub GridView1_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles GridViewPatients.SelectionChanged
        Try
            Dim state As Boolean
            state = True
            If GridViewPatients.SelectedRowsCount <> 1 Then
                state = False
            End If

            iEditPatient.Enabled = state
            iDeleteRecords.Enabled = state

            If state Then
                Dim crit As CriteriaOperator
                Dim patient As Patient = GridViewPatients.GetRow(GridViewPatients.GetSelectedRows()(0))
                If (patient Is Nothing) Then
                    Exit Sub
                End If

                If (patient.Oid = g_NO_NAME_OID) Then
                    iEditPatient.Enabled = False
                    iDeleteRecords.Enabled = False
                    Me.colScreeningStatus.OptionsColumn.AllowEdit = False
                    Me.colScreeningStatus.OptionsColumn.AllowFocus = False
                Else
                    Me.colScreeningStatus.OptionsColumn.AllowEdit = True
                    Me.colScreeningStatus.OptionsColumn.AllowFocus = True
                End If

                ' Filters tests on Patient = selected Oid and rebinds the tests grid to a fresh
                ' collection on each selection change.
                crit = New BinaryOperator(New OperandProperty("Patient"), New OperandValue(patient.Oid), BinaryOperatorType.Equal)
                Me.XpCollTests = New XPCollection(GetType(Test), crit)
                GridControlTests.DataSource = XpCollTests
            Else
                GridControlTests.DataSource = Nothing
                CleanUpFrequency()
                Debug.Print("GridView1_SelectionChanged GridControlTests.DataSource = Nothing ")

                ' For example, with three rows selected, state is False, so edit stays off but
                ' bulk delete is re-enabled. With zero rows selected, both stay disabled.
                If GridViewPatients.SelectedRowsCount > 1 Then
                    iDeleteRecords.Enabled = True
                End If

            End If


        Catch ex As Exception
            LogException(ex, True)
        End Try

    End Sub

    Private Sub GridView1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GridViewPatients.MouseDown
        Dim view As GridView = CType(sender, GridView)
        ' Cleared before the modifier check, so a Ctrl or Shift press also cancels any pending
        ' drag and only changes the selection.
        downHitInfoPatientToInstrument = Nothing
        Dim hitInfo As GridHitInfo = view.CalcHitInfo(New Point(e.X, e.Y))
        If ModifierKeys <> Keys.None Then
            Return
        End If

        ' A drag may start only from a plain left press on a data row, not on the row indicator.
        If e.Button = MouseButtons.Left And hitInfo.InRow And hitInfo.HitTest <> GridHitTest.RowIndicator Then
            downHitInfoPatientToInstrument = hitInfo
        End If

    End Sub


    Private Sub GridView1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GridViewPatients.MouseMove
        Dim view As GridView = CType(sender, GridView)
        If e.Button = MouseButtons.Left And downHitInfoPatientToInstrument IsNot Nothing Then
            Dim dragRect As Rectangle
            Dim dragSize As Size = SystemInformation.DragSize
            ' Builds a DragSize box centred on the press point. With a 4x4 size at (100,50), the
            ' box spans x 98 to 101, so moving to x=102 starts the drag.
            dragRect = New Rectangle( _
                New Point( _
                    CInt(downHitInfoPatientToInstrument.HitPoint.X - dragSize.Width / 2), _
                    CInt(downHitInfoPatientToInstrument.HitPoint.Y - dragSize.Height / 2)), _
                dragSize)
            If Not dragRect.Contains(New Point(e.X, e.Y)) Then
                Dim data As Patient() = GetDragData(view)
                ' After DoDragDrop returns, the stored hit info is cleared so the same press
                ' cannot start a second drag, and the move is marked Handled so the grid does not
                ' treat it as a selection drag.
                view.GridControl.DoDragDrop(data, DragDropEffects.Move)
                downHitInfoPatientToInstrument = Nothing
                DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(e).Handled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns Patient objects in the same order as the selected row handles. An empty selection
    ''' gives a zero-length array, because the bound is -1.
    ''' </summary>
    Private Function GetDragData(ByVal view As GridView) As Patient()

        Dim selection As Int32() = view.GetSelectedRows()
        If selection Is Nothing Then
            Return Nothing
        End If

        Dim selectionCount As Integer = selection.Length

        Dim patientObjectType(selectionCount - 1) As Patient
        For i As Integer = 0 To selectionCount - 1
            patientObjectType(i) = view.GetRow(selection(i))
        Next

        Return patientObjectType

    End Function

    Private Sub iNames_ItemClick_1(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iNames.ItemClick
        ' Runs port detection once when no port is known, and aborts before showing StoreNames if
        ' detection also finds none.
        If String.IsNullOrEmpty(gCommPortname) Then
            iDetectPort_ItemClick(Me, New DevExpress.XtraBars.ItemClickEventArgs(iDetectPort, Me.ribGrpTransfer.ItemLinks(0)))
        End If

        If String.IsNullOrEmpty(gCommPortname) Then
            Exit Sub
        End If

        StoreNames.Show(Me)
    End Sub

    Private Sub iCommPort_EditValueChanged_1(sender As Object, e As EventArgs) Handles iCommPort.EditValueChanged
        ' Compares stripped names, so picking the same port again does nothing.
        If gCommPortname = StripFriendlyName(CStr(iCommPort.EditValue)) Then
            Return
        End If

        ' The port is closed first because SerialPort rejects a PortName change while open.
        If MSComm1.IsOpen Then
            MSComm1.Close()
        End If

        gCommPortname = StripFriendlyName(CStr(iCommPort.EditValue))
        ' The stripped name is stored, which is the form PopulateCommPortList matches against.
        My.Computer.Registry.SetValue(ProductRegistryKey, "CommPort", gCommPortname)
        MSComm1.PortName = gCommPortname
    End Sub


    Public Function StripFriendlyName(name As String) As String
        Return name.Replace(BLUETOOOTH_DESCRIPTION, "")
    End Function


    Private Sub iAssignToPatient_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iAssignToPatient.ItemClick
        AssignTestToPatient.ShowDialog()
    End Sub


    ''' <summary>
    ''' Counts tests owned by the no-name placeholder with an aggregate Evaluate in a temporary
    ''' UnitOfWork, and enables Assign only when at least one exists.
    ''' </summary>
    Public Sub RefreshAssignToPatientItem()
        Dim TestCountWithNoName As Integer
        Dim UOW As New UnitOfWork
        TestCountWithNoName = CInt(UOW.Evaluate(GetType(Test), CriteriaOperator.Parse("Count()"), CriteriaOperator.Parse("Patient.Oid = ?", g_NO_NAME_OID)))
        Me.iAssignToPatient.Enabled = TestCountWithNoName > 0
        UOW.Dispose()
    End Sub

    ''' <summary>
    ''' Unbinds both charts and clears the points of the SNR_CLIPPED, DPTE, NF and SNR series. It
    ''' also hides the three BT band series and empties the memo and frequency grid.
    ''' </summary>
    Private Sub CleanUpFrequency()

        ChartDPTE.DataSource = Nothing
        ChartSNR.DataSource = Nothing

        Dim Points As SeriesPointCollection
        Dim Series As Series

        Series = ChartSNR.Series("SNR_CLIPPED")
        Points = Series.Points
        Points.Clear()

        Series = ChartDPTE.Series("DPTE")
        Points = Series.Points
        Points.Clear()

        Series = ChartDPTE.Series("NF")
        Points = Series.Points
        Points.Clear()

        Series = ChartDPTE.Series("SNR")
        Points = Series.Points
        Points.Clear()

        ChartDPTE.Series("BTHigh").Visible = False
        ChartDPTE.Series("BTMed").Visible = False
        ChartDPTE.Series("BTLow").Visible = False

        MemoFrequencies.EditValue = String.Empty
        GridControlFr.DataSource = Nothing

    End Sub

    Private Sub GridViewRecentPatients_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridViewRecentPatients.FocusedRowChanged
        Try
            ' Reloads the recent-patients collection first, so the rows read below reflect the
            ' current database state.
            XpCollRecentPatients.Reload()


            Dim patient As Patient = Nothing
            Me.iEditPatient.Enabled = False
            Me.iDeleteRecords.Enabled = False
            ' With nothing selected, it falls back to row handle 0. Delete is always disabled
            ' here, and edit is enabled only for a non-placeholder patient.
            If Me.GridViewRecentPatients.SelectedRowsCount = 0 Then
                patient = GridViewRecentPatients.GetRow(0)
            Else
                If Me.GridViewRecentPatients.SelectedRowsCount = 1 Then
                    patient = CType(GridViewRecentPatients.GetRow(e.FocusedRowHandle), Patient)
                End If
            End If


            If (patient Is Nothing) Then
                CleanUpFrequency()
            Else

                If (patient.Oid <> g_NO_NAME_OID) Then
                    Me.iEditPatient.Enabled = True
                End If


                ' Limits the tests to those flagged IsRecentlyUploaded for this patient.
                Dim oCriteria As CriteriaOperator = CriteriaOperator.Parse("Patient = ? AND IsRecentlyUploaded = TRUE", patient.Oid)
                ' Keeps the old session alive until the grid is bound to the new one, so the grid
                ' never shows objects of a disposed session.
                Dim oldTestsSession As Session = testsGridSession
                testsGridSession = New Session
                Me.XpCollTests = New XPCollection(testsGridSession, GetType(Test), oCriteria)
                If XpCollTests.Count = 0 Then
                    GridControlTests.DataSource = Nothing
                    CleanUpFrequency()
                Else
                    ' Setting Nothing before the collection forces a full rebind. The Finally
                    ' block guarantees EndUpdate even if binding throws.
                    GridControlTests.BeginUpdate()
                    Try
                        GridControlTests.DataSource = Nothing
                        GridControlTests.DataSource = XpCollTests
                    Finally
                        GridControlTests.EndUpdate()
                    End Try

                    ' The grid's focused test after rebinding drives both the graphs and the
                    ' frequency memo.
                    Dim test As Test = GridViewTests.GetRow(GridViewTests.FocusedRowHandle)

                    If test Is Nothing Then
                        Debug.Print("ewTests.GetRow(GridViewTests.FocusedRowHandle) is nothing")
                    Else
                        ShowFrequencyGraphs(test)
                        ShowFrequencyData(MemoFrequencies, test)
                    End If

                End If
                ' Disposed only in this branch. When no patient is found, the previous session is
                ' not replaced or disposed.
                If oldTestsSession IsNot Nothing Then oldTestsSession.Dispose()
            End If
        Catch ex As Exception
            LogException(ex, True)

        End Try

    End Sub


End Class
