' Handles several unrelated form events, most of which remember their result in the registry under
' ProductRegistryKey. The tests grid accepts drops of NameCodeEntity arrays, and its Tester column
' is filled from an HT pick list or from the database. The SNR chart's crosshair labels are
' rewritten, and the folder pickers persist their choices. Port detection tries a USB device first
' and falls back to a Bluetooth search, setting the port through SetComPortName and locking the
' transfer buttons with EnableTransferLinks while it runs. Patient identifier text comes from the
' PatientId1/PatientId2 settings, and stage or screening-status edits need confirmation.
Imports System.IO
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports System.Data.OleDb
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Localization
Imports DevExpress.Xpo
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraBars
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Menu
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraGrid.Columns

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Allows a move only when the dragged data is an array of NameCodeEntity and the pointer is
    ''' over an actual data row. Empty space below the rows, headers and every other payload get
    ''' DragDropEffects.None.
    ''' </summary>
    Private Sub GridControlTests_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles GridControlTests.DragOver
        ' Drag coordinates arrive in screen space, so they are converted to grid client
        ' coordinates before hit-testing.
        Dim hi As GridHitInfo = Me.GridViewTests.CalcHitInfo(GridControlTests.PointToClient(New Point(e.X, e.Y)))
        If (e.Data.GetDataPresent(GetType(NameCodeEntity())) = True) And (hi.HitTest <> GridHitTest.EmptyRow) And hi.InRow Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick the folder holding the HT pick lists. GridViewTests_ShownEditor later
    ''' reads screener.txt from this folder.
    ''' </summary>
    Private Sub iHTFolder_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles iHTFolder.ItemClick
        Try
            Dim dialog As New FolderBrowserDialog
            If Directory.Exists(HTProgramInfoFolder) Then dialog.SelectedPath = HTProgramInfoFolder
            ' Only an existing folder can be chosen here, since files are read from it rather than
            ' written to it.
            dialog.ShowNewFolderButton = False
            dialog.Description = My.Resources.Resources.LocateHTPickListFolder
            If dialog.ShowDialog() = DialogResult.OK Then
                HTProgramInfoFolder = dialog.SelectedPath
                ' The choice is written to the registry before the ribbon item's hint is updated,
                ' so the stored value and the displayed hint stay the same.
                My.Computer.Registry.SetValue(ProductRegistryKey, "HTProgramInfoFolder", HTProgramInfoFolder)
                iHTFolder.Hint = HTProgramInfoFolder
            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the database path in the user's home folder from HOMEDRIVE plus HOMEPATH. For
    ''' example, "C:" and "\Users\abc" give "C:\Users\abc\WA_Patient.mdb".
    ''' </summary>
    Private Function GetDefaultDatabasePath() As String
        Dim homeFolder As String = System.Environment.ExpandEnvironmentVariables("%HOMEDRIVE%%HOMEPATH%")
        ' Only the normal, non direct-to-printer database name is recorded as
        ' CurrentDatabaseFileName in the registry. The DTPWA variant is returned without being
        ' stored.
        If Not DirectToPrinter Then
            GetDefaultDatabasePath = homeFolder + "\WA_Patient.mdb"
            My.Computer.Registry.SetValue(ProductRegistryKey, "CurrentDatabaseFileName", GetDefaultDatabasePath)
        Else
            GetDefaultDatabasePath = homeFolder + "\DTPWA_Patient.mdb"
        End If
    End Function

    ''' <summary>
    ''' Returns the in-memory field as it stands and does not read the registry value written by
    ''' GetDefaultDatabasePath.
    ''' </summary>
    Public Function GetCurrentDatabaseFileName() As String
        GetCurrentDatabaseFileName = CurrentDatabaseFileName
    End Function

    ''' <summary>
    ''' Rewrites each crosshair label to show the SNR value of the point on the "SNR" series that
    ''' shares the hovered argument. With the decibel flag set, a value of 12.34 reads "SNR: 12.3
    ''' dB"; without it, it reads "SNR: 12 dB".
    ''' </summary>
    Private Sub ChartSNR_CustomDrawCrosshair(ByVal sender As Object, ByVal e As DevExpress.XtraCharts.CustomDrawCrosshairEventArgs) Handles ChartSNR.CustomDrawCrosshair
        Try
            Dim chart As DevExpress.XtraCharts.ChartControl = TryCast(sender, DevExpress.XtraCharts.ChartControl)
            If chart Is Nothing Then Return
            ' Any other data source, or an empty collection, leaves the default crosshair
            ' unchanged.
            Dim dsource As DevExpress.Xpo.XPCollection(Of Frequency) = TryCast(chart.DataSource, DevExpress.Xpo.XPCollection(Of Frequency))
            If dsource Is Nothing Then Return
            If dsource.Count = 0 Then Return
            ' The decibel flag is taken from the test of the first Frequency only, so all points
            ' are formatted the same way.
            Dim chartTest As Test = dsource.Item(0).TestBase
            Dim bShowDecibels As Boolean = chartTest.Flags And TestFlags.SignalToNoiseRatioDecibels
            For Each crosshairElementGroup As DevExpress.XtraCharts.CrosshairElementGroup In e.CrosshairElementGroups
                If crosshairElementGroup.CrosshairElements.Count > 0 Then
                    Dim crosshairElement As DevExpress.XtraCharts.CrosshairElement = crosshairElementGroup.CrosshairElements(0)
                    Dim crosshairLabelElement As DevExpress.XtraCharts.CrosshairLabelElement = crosshairElement.LabelElement
                    ' A zero-size marker removes the colored square in front of the label text.
                    crosshairLabelElement.MarkerSize = New Size(0, 0)
                    Dim seriesPoint As DevExpress.XtraCharts.SeriesPoint = crosshairElement.SeriesPoint
                    Dim fq As Frequency = TryCast(seriesPoint.Tag, Frequency)
                    If fq IsNot Nothing Then
                        ' A frequency with no accepted blocks hides its label, and Exit Sub also
                        ' skips every remaining element group.
                        If fq.PercentBlockAccept <= 0 Then
                            DirectCast(crosshairElement.LabelElement, DevExpress.XtraCharts.BaseCrosshairLabelElement).Visible = False
                            Exit Sub
                        End If
                    End If
                    ' The hovered point may belong to another series, so the matching SNR point is
                    ' looked up by argument.
                    Dim series1 As DevExpress.XtraCharts.Series = chart.Series.Item("SNR")
                    Dim points As DevExpress.XtraCharts.SeriesPointCollection = series1.Points
                    Dim targetPoint As DevExpress.XtraCharts.SeriesPoint = Nothing
                    ' pt is typed Object, so the argument comparison and the assignment to
                    ' targetPoint are late bound. The first point with an equal argument wins.
                    For Each pt As Object In points
                        If seriesPoint.Argument = pt.Argument Then
                            targetPoint = pt
                            Exit For
                        End If
                    Next
                    If targetPoint Is Nothing Then Return
                    If bShowDecibels Then
                        DirectCast(crosshairElement.LabelElement, DevExpress.XtraCharts.BaseCrosshairLabelElement).Text = $"SNR: {targetPoint.Values(0):f1} dB"
                    Else
                        DirectCast(crosshairElement.LabelElement, DevExpress.XtraCharts.BaseCrosshairLabelElement).Text = $"SNR: {targetPoint.Values(0):f0} dB"
                    End If
                End If
            Next
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Detection runs in two stages. First a USB device is sought through Utility; if that yields
    ''' no port, a Bluetooth port branded "OAE" is sought instead. The outcome is classified by
    ''' comparing the exception text with resource strings, so those strings must match the messages
    ''' that are thrown.
    ''' </summary>
    Private Sub iDetectPort_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles iDetectPort.ItemClick
        Dim strCom As String = ""
        Dim DisplayList As Boolean = False
        Dim MultipleDevicesDetected As Boolean = False
        ' Transfer, names and port controls stay disabled during detection so that detection
        ' cannot be started again or the port changed midway.
        EnableTransferLinks(False)
        Dim localMSComm1 As IO.Ports.SerialPort = MSComm1
        Dim portUtility As New Utility
        Try
            ' The shared serial port is closed before probing so it is not held open by this form.
            If localMSComm1.IsOpen Then localMSComm1.Close()
            ' The wait-form manager is created on first use and then reused by later detections.
            If SplashScreenManager1 Is Nothing Then
                SplashScreenManager1 = New DevExpress.XtraSplashScreen.SplashScreenManager(Me, GetType(TransferWaitForm), True, True)
            End If
            SplashScreenManager1.ShowWaitForm()
            SplashScreenManager1.SetWaitFormDescription(My.Resources.Resources.ObtainingDeviceInfo)
            ' This instance exists only to read its caption for the wait form.
            Dim tmp As New TransferWaitForm
            SplashScreenManager1.SetWaitFormCaption(tmp.GetCaption)
            ' DoEvents lets the wait form repaint before the blocking detection call.
            Application.DoEvents()
            strCom = portUtility.GetExpressComport()
            SplashScreenManager1.SetWaitFormDescription(String.Format(My.Resources.Resources.WaitingForComportToRecycle, strCom))
            Application.DoEvents()
            portUtility.WaitForCyclePort(strCom)
            iEditComPort.EditValue = strCom
            SetComPortName(strCom)
            SplashScreenManager1.CloseWaitForm()
            iEditComPort.Caption = My.Resources.Resources.ComPortUSB
            ' Blocks the UI thread for two seconds after a successful USB detection.
            System.Threading.Thread.Sleep(2000)
        Catch ex As Exception
            ' The error text stays on the wait form for three seconds before the form is closed.
            If SplashScreenManager1 IsNot Nothing Then
                If Not SplashScreenManager1.IsSplashFormVisible Then SplashScreenManager1.ShowWaitForm()
                SplashScreenManager1.SetWaitFormDescription(ex.Message)
                System.Threading.Thread.Sleep(3000)
            End If
            ' A plain no-device result is not logged, because the Bluetooth search follows. Any
            ' other failure is logged, and a multiple-devices failure ends the handler once the
            ' Finally block has run.
            If ex.Message = My.Resources.Resources.UnableToDetectDevice Then
                DisplayList = True
            Else
                If ex.Message = My.Resources.Resources.MultipleDevicesDetected Then MultipleDevicesDetected = True
                LogException(ex, True)
            End If
            If SplashScreenManager1 IsNot Nothing Then SplashScreenManager1.CloseWaitForm()
        Finally
            ' Runs on success and on failure, so the transfer controls are re-enabled before any
            ' Bluetooth search disables them again.
            EnableTransferLinks(True)
        End Try
        ' A non-empty USB port finishes the handler, and multiple devices stop it without a
        ' fallback. Every other case, including a detection error, falls through to the Bluetooth
        ' search.
        If strCom.Length > 0 Then
        ElseIf (MultipleDevicesDetected) Then
            Exit Sub
        Else
            EnableTransferLinks(False)
            Dim strBTCom As String = ""
            Try
                FindBrandedIncomingBTCOMPort("OAE", strBTCom, SplashScreenManager1)
                If SplashScreenManager1 IsNot Nothing Then
                    If SplashScreenManager1.IsSplashFormVisible Then SplashScreenManager1.CloseWaitForm()
                End If

                ' A non-empty strBTCom is taken as the found port and applied just like a USB
                ' port, but with the Bluetooth caption.
                If strBTCom.Length > 0 Then
                    strCom = strBTCom
                    iEditComPort.EditValue = strCom
                    SetComPortName(strCom)
                    iEditComPort.Caption = My.Resources.Resources.ComPortBT
                    ' The format arguments are the port, the captions of the results, names and
                    ' detect-port items, the computer name, and the brand text.
                    Dim msg As String = String.Format(My.Resources.Resources.BTPortSetTo, strCom, iResults.Caption, iNames.Caption, My.Computer.Name, iDetectPort.Caption, "OAE")
                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, msg, BrandedProductName)
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.Resources.UnableToDetectDevice, BrandedProductName)
                End If
            Catch ex As Exception
                LogMessage(ex.ToString, TraceEventType.Warning)
                If SplashScreenManager1 IsNot Nothing Then
                    If Not SplashScreenManager1.IsSplashFormVisible Then SplashScreenManager1.ShowWaitForm()
                    Dim msg As String = ex.Message
                    ' Text shown to the user says "Wireless" instead of "Bluetooth". The warning
                    ' logged above keeps the original wording.
                    If msg.Contains("Bluetooth") Then msg = msg.Replace("Bluetooth", "Wireless")
                    SplashScreenManager1.SetWaitFormDescription(msg)
                    Dim tmp As New TransferWaitForm
                    SplashScreenManager1.SetWaitFormCaption(tmp.GetCaption)
                End If
            Finally
                EnableTransferLinks(True)
                ' The two-second pause keeps any error on the wait form readable before it is
                ' closed.
                System.Threading.Thread.Sleep(2000)
                If SplashScreenManager1 IsNot Nothing Then
                    If SplashScreenManager1.IsSplashFormVisible Then SplashScreenManager1.CloseWaitForm()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Closes the port first, because SerialPort.PortName cannot be changed while the port is open.
    ''' The name is then kept in gCommPortname and in the "CommPort" registry value.
    ''' </summary>
    Private Sub SetComPortName(ByVal PortName As String)
        If MSComm1.IsOpen Then MSComm1.Close()
        gCommPortname = PortName
        My.Computer.Registry.SetValue(ProductRegistryKey, "CommPort", gCommPortname)
        MSComm1.PortName = gCommPortname
    End Sub

    ''' <summary>
    ''' An empty entry clears the stored port in the registry and gCommPortname, but leaves
    ''' MSComm1.PortName as it was. Any other entry must be "COM" in any case followed by one or two
    ''' characters that parse as an unsigned number.
    ''' </summary>
    Private Sub riTextComPort_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles riTextComPort.Validating
        Dim ctrl As TextEdit = TryCast(sender, TextEdit)
        If ctrl Is Nothing Then Exit Sub
        Dim portname As String = ctrl.EditValue
        If String.IsNullOrEmpty(portname) Then
            My.Computer.Registry.SetValue(ProductRegistryKey, "CommPort", "")
            gCommPortname = Nothing
            Exit Sub
        End If
        If String.IsNullOrEmpty(portname) Then Exit Sub
        If Not portname.ToUpper.StartsWith("COM") Then GoTo InvalidValue
        ' Length 4 or 5 limits the number to at most two characters. "COM3" and "com12" pass,
        ' while "COM123" and "COM" fail.
        If portname.Length < 4 Or portname.Length > 5 Then GoTo InvalidValue
        Dim portnumber As UInteger
        ' For "COM7" the text after the prefix is "7". The port name is stored exactly as typed,
        ' including lowercase.
        If Not UInteger.TryParse(portname.Substring(3), portnumber) Then GoTo InvalidValue
        SetComPortName(portname)
        Exit Sub
InvalidValue:
        ' Cancelling keeps focus in the editor, and the beep is the only feedback given.
        e.Cancel = True
        Beep()
    End Sub

    Private Sub GridViewPatients_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles GridViewPatients.PopupMenuShowing
        DisableGroupingMenuEntries(e)
    End Sub

    ''' <summary>
    ''' Hides the group, ungroup and group-box items in column header menus by comparing their
    ''' captions with the active GridLocalizer strings, so it works in any language. Other menu
    ''' types are left untouched.
    ''' </summary>
    Sub DisableGroupingMenuEntries(e As PopupMenuShowingEventArgs)
        If e.MenuType = GridMenuType.Column Then
            Dim menu As GridViewColumnMenu = CType(e.Menu, GridViewColumnMenu)
            For Each item As DXMenuItem In menu.Items
                If item.Caption.Equals(GridLocalizer.Active.GetLocalizedString(GridStringId.MenuColumnGroup)) Or item.Caption.Equals(GridLocalizer.Active.GetLocalizedString(GridStringId.MenuColumnUnGroup)) Or item.Caption.Equals(GridLocalizer.Active.GetLocalizedString(GridStringId.MenuColumnGroupBox)) Then
                    item.Visible = False
                End If
            Next
        End If
    End Sub

    Private Sub GridViewRecentPatients_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles GridViewRecentPatients.PopupMenuShowing
        DisableGroupingMenuEntries(e)
    End Sub

    Private Sub GridViewTests_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles GridViewTests.PopupMenuShowing
        DisableGroupingMenuEntries(e)
    End Sub

    ''' <summary>
    ''' Falls back from the last name to the patient ID, and returns CapitalInvalid when both are
    ''' empty.
    ''' </summary>
    Public Shared Function GetLastNameOrID(ByVal p As Patient) As String
        If Not String.IsNullOrEmpty(p.LastName) Then Return p.LastName
        If String.IsNullOrEmpty(p.PatientID) Then Return My.Resources.Resources.CapitalInvalid
        Return p.PatientID
    End Function

    ''' <summary>
    ''' PatientId1 selects the field: 0 is last name, 1 first name, 2 patient ID, 3 date of birth
    ''' and 4 mother's last name. Any other value gives CapitalInvalid. The no-name record always
    ''' shows Unnamed, and an empty field returns the matching "No..." resource string.
    ''' </summary>
    Public Function GetPatientIdentifier1(ByVal p As Patient) As String
        If p.Oid = g_NO_NAME_OID Then Return My.Resources.Resources.Unnamed
        If Me.PatientId1 = 0 Then
            If String.IsNullOrEmpty(p.LastName) Then Return My.Resources.Resources.NoLastName
            Return p.LastName
        End If
        If Me.PatientId1 = 1 Then
            If String.IsNullOrEmpty(p.FirstName) Then Return My.Resources.Resources.NoFirstName
            Return p.FirstName
        End If
        If Me.PatientId1 = 2 Then
            If String.IsNullOrEmpty(p.PatientID) Then Return My.Resources.Resources.NoPatientID
            Return p.PatientID
        End If
        If Me.PatientId1 = 3 Then
            ' An unset date equals New Date, which counts as missing. Any other date is converted
            ' to a string in the current culture.
            If p.DateOfBirth.Equals(New Date) Then Return My.Resources.Resources.NoDOB
            Return p.DateOfBirth
        End If
        If Me.PatientId1 = 4 Then
            If String.IsNullOrEmpty(p.MotherLastName) Then Return My.Resources.Resources.NoMotherLastName
            Return p.MotherLastName
        End If
        Return My.Resources.Resources.CapitalInvalid
    End Function

    ''' <summary>
    ''' Uses the same field mapping and fallbacks as GetPatientIdentifier1, but is driven by
    ''' PatientId2 so a second column can show a different field.
    ''' </summary>
    Public Function GetPatientIdentifier2(ByVal p As Patient) As String
        If p.Oid = g_NO_NAME_OID Then Return My.Resources.Resources.Unnamed
        If Me.PatientId2 = 0 Then
            If String.IsNullOrEmpty(p.LastName) Then Return My.Resources.Resources.NoLastName
            Return p.LastName
        End If
        If Me.PatientId2 = 1 Then
            If String.IsNullOrEmpty(p.FirstName) Then Return My.Resources.Resources.NoFirstName
            Return p.FirstName
        End If
        If Me.PatientId2 = 2 Then
            If String.IsNullOrEmpty(p.PatientID) Then Return My.Resources.Resources.NoPatientID
            Return p.PatientID
        End If
        If Me.PatientId2 = 3 Then
            If p.DateOfBirth.Equals(New Date) Then Return My.Resources.Resources.NoDOB
            Return p.DateOfBirth
        End If
        If Me.PatientId2 = 4 Then
            If String.IsNullOrEmpty(p.MotherLastName) Then Return My.Resources.Resources.NoMotherLastName
            Return p.MotherLastName
        End If
        Return My.Resources.Resources.CapitalInvalid
    End Function

    ''' <summary>
    ''' Each time the Tester editor opens for a single selected test, the combo is filled with the
    ''' test's current tester first. The candidates follow: from screener.txt in the HT folder for
    ''' HT export, otherwise every NameCodeEntity in the database. A blank entry comes last.
    ''' </summary>
    Private Sub GridViewTests_ShownEditor(sender As Object, e As EventArgs) Handles GridViewTests.ShownEditor
        Dim view1 As GridView = CType(sender, GridView)
        If view1.FocusedColumn.FieldName = "Tester" Then
            Dim rowsSelected() As Integer = Me.GridViewTests.GetSelectedRows
            If rowsSelected.Length <> 1 Then Exit Sub
            Dim selectedTest As Test = CType(Me.GridViewTests.GetRow(rowsSelected(0)), Test)
            Dim combo As ComboBoxEdit = CType(view1.ActiveEditor, ComboBoxEdit)
            Dim currentItem As New NameCodeEntity
            Dim nullItem As New NameCodeEntity

            Dim foundNullEntry As Boolean = False
            currentItem.Name = selectedTest.Tester
            currentItem.HTCode = selectedTest.TesterHTID
            combo.Properties.Items.Add(currentItem)
            If String.IsNullOrEmpty(currentItem.Name) Then foundNullEntry = True

            If exportType = ExportSupported.HT Then
                Try
                    Dim fi As New FileInfo(HTProgramInfoFolder & "\screener.txt")
                    Dim names As New BindingList(Of NameCodeEntity)
                    ParseType1PickList(fi, names)
                    For Each i As NameCodeEntity In names
                        ' A candidate is skipped only when both its name and its HT code equal the
                        ' current tester's, so the same name with another code is still listed.
                        If i.Name <> currentItem.Name Or i.HTCode <> currentItem.HTCode Then
                            combo.Properties.Items.Add(i)
                            If String.IsNullOrEmpty(i.Name) Then foundNullEntry = True
                        End If
                    Next
                Catch ex As Exception
                    LogException(ex, True)
                    ' If the pick list cannot be read, the combo keeps only the current tester and
                    ' gets no blank entry.
                    Exit Sub
                End Try
            Else
                ' A new collection is built on every open, so testers added since the last open
                ' appear.
                XpCollTesters = New XPCollection(GetType(NameCodeEntity))
                For Each i As NameCodeEntity In XpCollTesters
                    If i.Name <> currentItem.Name Or i.HTCode <> currentItem.HTCode Then
                        combo.Properties.Items.Add(i)
                        If String.IsNullOrEmpty(i.Name) Then foundNullEntry = True
                    End If
                Next
            End If

            ' The blank entry lets the user clear the tester. It is added only when no item with
            ' an empty name is already listed.
            If Not foundNullEntry Then combo.Properties.Items.Add(nullItem)
        End If
    End Sub

    ''' <summary>
    ''' The combo hands over a NameCodeEntity, but the cell keeps only the name string. The test
    ''' receives both name and HT code and is saved immediately. Without exactly one selected row,
    ''' the event is left untouched.
    ''' </summary>
    Private Sub riTester_EditValueChanging(sender As Object, e As ChangingEventArgs) Handles riTester.EditValueChanging
        Try
            Dim rowsSelected() As Integer = Me.GridViewTests.GetSelectedRows
            If rowsSelected.Length <> 1 Then Exit Sub
            Dim selectedTest As Test = CType(Me.GridViewTests.GetRow(rowsSelected(0)), Test)
            Dim newTester As NameCodeEntity = CType(e.NewValue, NameCodeEntity)
            e.NewValue = newTester.Name
            selectedTest.Tester = newTester.Name
            selectedTest.TesterHTID = newTester.HTCode
            selectedTest.Save()
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the HT folder picker, but the dialog allows creating a folder and the choice
    ''' is stored as "ExportFolder".
    ''' </summary>
    Private Sub iHTExportFolder_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles iHTExportFolder.ItemClick
        Try
            Dim dialog As New FolderBrowserDialog
            If Directory.Exists(HTExportFolder) Then dialog.SelectedPath = HTExportFolder
            If dialog.ShowDialog() = DialogResult.OK Then
                My.Computer.Registry.SetValue(ProductRegistryKey, "ExportFolder", dialog.SelectedPath)
                iHTExportFolder.Hint = dialog.SelectedPath
                HTExportFolder = dialog.SelectedPath
            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    Private Function IndexExists(ByVal dal As SimpleDataLayer, ByVal Index As String, ByVal Table As String) As Boolean
        Dim connection As OleDbConnection = TryCast(dal.Connection, OleDbConnection)
        ' A data layer with no OLE DB connection holds no older Access index.
        If connection Is Nothing Then Return False
        ' The OLE DB Indexes restrictions are catalog, schema, index name, type and table name.
        Dim dt As DataTable = connection.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Indexes, New Object() {Nothing, Nothing, Index, Nothing, Table})
        ' A row appears only when an index with this name exists on this table, so the same name
        ' on another table gives False.
        Return dt.Rows.Count <> 0
    End Function

    ''' <summary>
    ''' The identifier dialog opens modally over the main form, and its result is not checked here.
    ''' </summary>
    Private Sub iIdentifiers_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles iIdentifiers.ItemClick
        Dim frm As New SetPatientIdentifiers
        frm.StartPosition = FormStartPosition.CenterParent
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Editing a stage needs exactly one selected test and an OK in the confirmation box. Otherwise
    ''' the edit is cancelled and the cell keeps its old value.
    ''' </summary>
    Private Sub riStageTest_EditValueChanging_1(sender As Object, e As ChangingEventArgs) Handles riStageTest.EditValueChanging
        Dim rowsSelected() As Integer = Me.GridViewTests.GetSelectedRows
        If rowsSelected.Length <> 1 Then
            e.Cancel = True
            Exit Sub
        End If
        Try
            If DialogResult.Cancel = XtraMessageBox.Show(My.Resources.Resources.Areyousureyouwanttochangethisrecord, BrandedProductName, MessageBoxButtons.OKCancel) Then
                e.Cancel = True
            Else
                Dim t As Test = CType(Me.GridViewTests.GetRow(rowsSelected(0)), Test)
                t.Stage = CType(e.NewValue, Char)
            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The same single-row rule and confirmation apply to a patient's screening status, which is
    ''' saved as soon as the user confirms.
    ''' </summary>
    Private Sub riScreeningStateEdit_EditValueChanging(sender As Object, e As ChangingEventArgs) Handles riScreeningStateEdit.EditValueChanging
        Dim rowsSelected() As Integer = Me.GridViewPatients.GetSelectedRows
        If rowsSelected.Length <> 1 Then
            e.Cancel = True
            Exit Sub
        End If
        Dim selectedPatient As Patient = CType(Me.GridViewPatients.GetRow(rowsSelected(0)), Patient)

        Try
            If DialogResult.Cancel = XtraMessageBox.Show(My.Resources.Resources.Areyousureyouwanttochangethisrecord, BrandedProductName, MessageBoxButtons.OKCancel) Then
                e.Cancel = True
            Else
                selectedPatient.ScreeningStatus = CType(e.NewValue, Char)
                selectedPatient.Save()
            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the results, names, detect-port and port-edit items together, so none of
    ''' them can be used while a transfer or detection is under way.
    ''' </summary>
    Sub EnableTransferLinks(ByVal enable As Boolean)
        Me.iResults.Enabled = enable
        Me.iNames.Enabled = enable
        Me.iDetectPort.Enabled = enable
        Me.iEditComPort.Enabled = enable
    End Sub

End Class
