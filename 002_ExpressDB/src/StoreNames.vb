' Lets the user collect patients by dragging them onto a grid, packs that list into the
' BinaryTransfer sector byte image, and sends it on a BackgroundWorker through
' BinaryTransfer.TransferNames over MSComm1. namesList shadows patientCollection with identifier
' keys so duplicates are refused, and both drag and reload cap the list at 49 entries. A store run
' disables the buttons, adds the no-name patient, sorts by LastName, builds the image and takes
' exclusive IO before starting the worker. Completion releases IO, marks the listed patients
' CS_IN_PROGRESS on success and re-enables the controls. Closing saves the Oids to a binary file
' and the layouts to XML, and loading restores both.
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpo
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Public Class StoreNames

    ''' <summary>
    ''' Deletes the saved Oid file so the next Load starts with an empty list; a missing file is not
    ''' an error.
    ''' </summary>
    Public Shared Sub RemoveNameList()
        Try
            If (Not File.Exists(NAME_LIST_OIDS_FS)) Then
                Exit Sub
            End If
            File.Delete(NAME_LIST_OIDS_FS)
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Matches the signature of AskUserOK, so that method can be passed wherever this delegate is
    ''' expected.
    ''' </summary>
    Public Delegate Function AskUserOKDelegate(message As String) As Boolean

    ''' <summary>
    ''' Holds one "identifier1+identifier2" key per listed patient and must stay in step with
    ''' patientCollection; it is created in Load, so drag and delete handlers depend on Load having
    ''' run.
    ''' </summary>
    Private namesList As List(Of String)
    ''' <summary>
    ''' Scratch key shared by DragDrop, Load and the Delete key handler; it is overwritten on each
    ''' use and carries nothing between calls.
    ''' </summary>
    Private fullName As String

    ''' <summary>
    ''' Relative path, so the file lives in the process's current directory.
    ''' </summary>
    Private Const NAME_LIST_OIDS_FS As String = "names_oids.bin"
    ''' <summary>
    ''' Set by ProgressChanged when the worker reports an error; RunWorkerCompleted keeps the form
    ''' open while it is True.
    ''' </summary>
    Private ErrorsFound As Boolean

    ''' <summary>
    ''' Appends each dropped patient whose key is new while the list holds fewer than 49. A
    ''' duplicate only beeps and the loop goes on, but a full list beeps and returns, dropping the
    ''' remaining patients and skipping the focus change.
    ''' </summary>
    Private Sub GridControl1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridControl1.DragDrop
        Try
            Dim theGridControl As DevExpress.XtraGrid.GridControl = CType(sender, DevExpress.XtraGrid.GridControl)
            Dim nd(-1) As Patient
            nd = CType(e.Data.GetData(GetType(Patient())), Patient())
            If (Not nd Is Nothing) Then
                For Index As Integer = 0 To nd.Length - 1
                    Dim thePatient As Patient = nd(Index)
                    ' Key example: identifiers "123" and "Smith" give "123+Smith", so two patients
                    ' match only when both identifiers match.
                    fullName = MainForm.GetPatientIdentifier1(thePatient) & "+" & MainForm.GetPatientIdentifier2(thePatient)

                    Debug.Print(fullName & " fullName")
                    If (Not namesList.Contains((fullName))) Then    ' prevent dupicates
                        ' Count is checked before the add, so the list can reach 49 but not 50.
                        If (patientCollection.Count < 49) Then
                            patientCollection.Add(thePatient)
                            namesList.Add(fullName)
                            StoreNamesButton.Text = My.Resources.Resources.StoreNames
                            StoreNamesButton.ToolTip = My.Resources.Resources.TransferListHint
                        Else
                            Beep()
                            Exit Sub
                        End If
                    Else
                        Beep()
                    End If
                Next
                StoreNamesButton.Focus()
            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    Private Sub GridControl1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridControl1.DragOver
        ' StoreNamesButton is disabled for the whole transfer, so drops are refused while the
        ' worker runs.
        If e.Data.GetDataPresent(GetType(Patient())) And StoreNamesButton.Enabled Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelNamesButton.Click
        ' CancelAsync only sets CancellationPending; DoWork checks it before starting and hands
        ' the worker to TransferNames, and the form stays open until the run completes.
        If (bwStoreNames.IsBusy) Then
            bwStoreNames.CancelAsync()
        Else
            ' Re-enables the transfer links that Load disabled, since closing here skips
            ' RunWorkerCompleted.
            MainForm.EnableTransferLinks(True)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Prepares the list and starts the worker; every exit path either leaves the worker running,
    ''' which re-enables the buttons on completion, or re-enables them itself.
    ''' </summary>
    Private Sub StoreNamesButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StoreNamesButton.Click
        ErrorsFound = False
        Try
            If (Not bwStoreNames.IsBusy) Then
                StoreNamesButton.Enabled = False
                ClearListButton.Enabled = False
                Debug.Print("StoreNamesButton.Enabled = False")

                If (patientCollection.Count > 0) Then
                    ' The no-name patient is added only to a non-empty list; the grid filter set
                    ' in Load hides it, and FormClosing and RunWorkerCompleted skip its Oid.
                    Dim Patient1 As Patient = CType(patientCollection.Session.GetObjectByKey(GetType(Patient), MainForm.g_NO_NAME_OID), Patient)
                    patientCollection.Add(Patient1)   'Add the no name patient

                    ' sort the collection 
                    Dim sort As SortingCollection = New SortingCollection
                    ' CreateSectorImage enumerates the collection, so records are written in
                    ' ascending LastName order.
                    sort.Add(New SortProperty("LastName", DevExpress.Xpo.DB.SortingDirection.Ascending))
                    patientCollection.Sorting = sort
                End If

                ' The image must be built before the worker starts because TransferNames reads
                ' BinaryTransfer.mbytSectorArray.
                CreateSectorImage()

                ' Try to get exclusive right to use IO during this background worker
                Dim errdescr As String = Nothing
                ' On failure errdescr holds the reason shown to the user; on success
                ' ReleaseExclusiveIO is called in RunWorkerCompleted.
                If (AcquireExclusiveIO(errdescr)) Then
                    bwStoreNames.RunWorkerAsync(0)
                Else
                    XtraMessageBox.Show(String.Format(My.Resources.Resources.WaitAnotherProgram, errdescr), BrandedProductName)
                    StoreNamesButton.Enabled = True
                    ClearListButton.Enabled = True
                End If
            End If
        Catch ex As Exception
            LogException(ex, True)
            StoreNamesButton.Enabled = True
            ClearListButton.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Writes the listed Oids, minus the no-name patient, to NAME_LIST_OIDS_FS so Load can rebuild
    ''' the list, then saves both layouts. Any failure is logged and the form still closes.
    ''' </summary>
    Private Sub StoreNames_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim binaryFormatter As BinaryFormatter
        Dim binaryReadStream As FileStream
        Try

            Dim listOfOids As List(Of Integer) = New List(Of Integer)
            For Index As Integer = 0 To patientCollection.Count - 1
                Dim thisPatient As Patient = CType(patientCollection.Object(Index), Patient)
                If thisPatient.Oid = MainForm.g_NO_NAME_OID Then
                    Continue For
                End If
                listOfOids.Add(thisPatient.Oid)                'Add current list of patients on StoreNames screen to list
            Next

            ' Now write to file  
            binaryReadStream = New FileStream(NAME_LIST_OIDS_FS, FileMode.Create)
            binaryFormatter = New BinaryFormatter
            ' FileMode.Create truncates an existing file, so the file always holds just the
            ' current list, even when it is empty.
            binaryFormatter.Serialize(binaryReadStream, listOfOids)
            Debug.Print("StoreNames_FormClosing Saved ListofOids count is {0} ", listOfOids.Count)
            binaryReadStream.Close()
            binaryFormatter = Nothing

            ' Layouts are saved only if the culture directory exists after this call, matching the
            ' path Load reads from.
            Call CreateCultureDirectory()
            Try
                If (Directory.Exists(CurrentUICulturePrefixDirectory)) Then
                    LayoutControlStoreNames.SaveLayoutToXml(layoutFileName)
                    GridControl1.MainView.SaveLayoutToXml(gridLayoutFileName)
                    Dim layoutFile As FileInfo = New FileInfo(layoutFileName)
                    Debug.Print("Saving to " & layoutFile.FullName)
                End If
            Catch exp As Exception
                LogException(exp, True)
            End Try

        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    Dim layoutFileName As String    ' for saving and loading form component layout
    Dim gridLayoutFileName As String    ' for saving and loading grid component layout

    ''' <summary>
    ''' Restores saved layouts, hides the no-name patient, binds the grid and then refills the list
    ''' from the saved Oids. Entries are re-checked against the database and the same duplicate and
    ''' 49-entry rules as DragDrop.
    ''' </summary>
    Private Sub StoreNames_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim keyFilterFinder As BinaryOperator
        Try
            Me.Icon = GetBrandedIcon()
            layoutFileName = "NamesForm.xml"
            gridLayoutFileName = "NamesGrid.xml"
            ' Paths are prefixed per UI culture, so each language keeps its own form and grid
            ' layout.
            layoutFileName = CurrentUICulturePrefixDirectory & layoutFileName
            gridLayoutFileName = CurrentUICulturePrefixDirectory & gridLayoutFileName

            If (File.Exists(layoutFileName)) Then
                LayoutControlStoreNames.RestoreLayoutFromXml(layoutFileName)
            End If

            If (File.Exists(gridLayoutFileName)) Then
                GridControl1.MainView.RestoreLayoutFromXml(gridLayoutFileName)
            End If

            ' Do this because we want to applay the filter only at runtime 
            keyFilterFinder = New BinaryOperator("Oid", MainForm.g_NO_NAME_OID, BinaryOperatorType.NotEqual)
            GridView1.ActiveFilterCriteria = keyFilterFinder

            GridControl1.DataSource = patientCollection

            ' Must exist before any drop or reload, since both check it for duplicates.
            namesList = New List(Of String)
            ' Transfer links stay disabled while this form is open; CancelButton_Click and
            ' RunWorkerCompleted turn them back on.
            MainForm.EnableTransferLinks(False)

            Call Localize()
            ClearListButton.Text = My.Resources.Resources.ClearList
            ClearListButton.ToolTip = My.Resources.Resources.ClearListInWindow

            ' Load saved list present from before starting the WA

            ' See if there is a list file for us to load ?
            If (Not File.Exists(NAME_LIST_OIDS_FS)) Then
                Exit Sub
            End If
            Dim binaryReadStream As FileStream = Nothing
            Dim listOfOids As List(Of Integer) = Nothing
            ' OK we have something fetch and deserialize and put on our GUI
            Try
                binaryReadStream = New FileStream(NAME_LIST_OIDS_FS, FileMode.Open)
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter
                ' With this binder any stream naming another type throws, the Catch below traces a
                ' warning, and listOfOids stays Nothing so the method exits.
                binaryFormatter.Binder = New OidListBinder
                listOfOids = CType(binaryFormatter.Deserialize(binaryReadStream), List(Of Integer))

            Catch ex As Exception
                TrcSource.TraceEvent(TraceEventType.Warning, 3, "Storenames deserialize: " & ex.Message)
            End Try

            If (Not binaryReadStream Is Nothing) Then
                binaryReadStream.Close()
            End If

            ' Reached with Nothing when the file was unreadable or held another type.
            If (listOfOids Is Nothing) Then
                Exit Sub    ' oops no file to read
            End If

            Debug.Print("StoreNames_Load: theOids.Count is " & listOfOids.Count)

            ' Got an oid
            For Index As Integer = 0 To listOfOids.Count - 1
                Dim thisOid As Integer = listOfOids(Index)
                ' Oids are looked up in the default session; records that are gone or marked
                ' deleted are skipped without a beep.
                Dim thePatient As Patient = CType(XpoDefault.Session.GetObjectByKey(GetType(Patient), thisOid), Patient)
                If (thePatient Is Nothing) Then
                    Continue For    'Patient record not found,  must have been deleted
                End If
                If (thePatient.IsDeleted) Then
                    Continue For
                End If
                fullName = MainForm.GetPatientIdentifier1(thePatient) & "+" & MainForm.GetPatientIdentifier2(thePatient)
                If (Not namesList.Contains(fullName)) Then
                    ' Unlike DragDrop, a full list ends only this loop, so the button text below
                    ' is still updated.
                    If (patientCollection.Count < 49) Then      'check size not exceeded 
                        namesList.Add(fullName)
                        patientCollection.Add(thePatient)
                    Else
                        Beep()
                        Exit For
                    End If
                Else
                    Beep()
                End If

            Next

            ' With nothing restored the button keeps its existing text.
            If (namesList.Count > 0) Then
                StoreNamesButton.Text = My.Resources.Resources.StoreNames
                StoreNamesButton.ToolTip = My.Resources.Resources.TransferListHint
            End If

        Catch ex As Exception
            LogException(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' ForceInitialize makes the grid create its columns, so ColumnByFieldName can find them before
    ''' the captions are set.
    ''' </summary>
    Private Sub Localize()
        'Localize the grid columns
        GridControl1.ForceInitialize()
        Dim patientGridView As DevExpress.XtraGrid.Views.Grid.GridView
        patientGridView = CType(GridControl1.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
        Dim gridColumns As DevExpress.XtraGrid.Columns.GridColumnCollection
        gridColumns = patientGridView.Columns
        gridColumns.ColumnByFieldName("LastName").Caption = My.Resources.Resources.LastName

        gridColumns.ColumnByFieldName("FirstName").Caption = My.Resources.Resources.FirstName

        gridColumns.ColumnByFieldName("PatientID").Caption = My.Resources.Resources.PatientID

        gridColumns.ColumnByFieldName("DateOfBirth").Caption = My.Resources.Resources.DateOfBirth
        gridColumns.ColumnByFieldName("MotherLastName").Caption = My.Resources.Resources.MotherLastName
        ' The mother's last name column is shown only when exportType is ExportSupported.HT.
        gridColumns.ColumnByFieldName("MotherLastName").Visible = exportType = ExportSupported.HT

    End Sub

    ''' <summary>
    ''' Returns True only when the user presses OK; Cancel or closing the box gives False.
    ''' </summary>
    Public Function AskUserOK(ByVal message As String) As Boolean
        InitSkins()
        Dim response As DialogResult = XtraMessageBox.Show(Me, message, BrandedProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
        Return response = System.Windows.Forms.DialogResult.OK

    End Function

    ''' <summary>
    ''' Runs off the UI thread and puts TransferNames' return value in e.Result, which
    ''' RunWorkerCompleted treats as success only when it equals 1.
    ''' </summary>
    Private Sub bwStoreNames_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwStoreNames.DoWork
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        ' Do some time-consuming work on this thread.
        Dim workeExc As CancelledByUserException
        Dim theException As Exception
        ' Covers a cancel requested before the transfer began.
        If (worker.CancellationPending) Then
            e.Cancel = True
            Exit Sub
        End If
        Try
            SetTestCulture()
            SplashScreenManager1.ShowWaitForm()
            e.Result = BinaryTransfer.TransferNames(worker, MSComm1)
        Catch exp As CancelledByUserException
            workeExc = exp
            e.Cancel = True
        Catch exp As Exception
            theException = exp
            Beep()
            ' IO and InvalidOperation failures are reported as ErrorReport progress, which sets
            ' ErrorsFound and keeps the form open; other exceptions are only logged, so the form
            ' still closes.
            If (TypeOf theException Is System.IO.IOException) Or (TypeOf theException Is System.InvalidOperationException) Then
                worker.ReportProgress(ProgressReportType.ErrorReport, My.Resources.Resources.MakeSureIinstrumentIsPluggedIn)
                ' Pauses the worker two seconds, delaying RunWorkerCompleted.
                System.Threading.Thread.Sleep(2000)
            Else
                LogException(theException, True)
            End If
            ' Any value other than 1 skips the database update.
            e.Result = 0
        End Try
    End Sub

    ''' <summary>
    ''' ProgressPercentage carries a report type: ErrorReport shows a warning box and sets
    ''' ErrorsFound, any other value puts UserState text on the wait form.
    ''' </summary>
    Private Sub bwStoreNames_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwStoreNames.ProgressChanged
        Dim theString As String = CType(e.UserState, String)

        If (e.ProgressPercentage <> ProgressReportType.ErrorReport) Then
            Me.SplashScreenManager1.SetWaitFormDescription(theString)
            SplashScreenManager1.SetWaitFormDescription(theString)
        Else
            ErrorsFound = True
            XtraMessageBox.Show(Me, theString, BrandedProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
    ''' <summary>
    ''' Releases IO first, then acts on the outcome and always restores the buttons, wait form and
    ''' transfer links. The form closes unless an error was reported.
    ''' </summary>
    Private Sub bwStoreNames_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwStoreNames.RunWorkerCompleted
        Try
            ReleaseExclusiveIO()
        Catch exp As Exception
            LogException(exp, True)
        End Try

        ' Cancelled is tested before Result because reading Result of a cancelled or failed run
        ' throws InvalidOperationException.
        If (e.Cancelled) Then
            SplashScreenManager1.SetWaitFormCaption(My.Resources.Resources.Canceled)
            SplashScreenManager1.SetWaitFormDescription("")
        ElseIf (Not e.Error Is Nothing) Then
            Dim errormsg As String = String.Format(My.Resources.Resources.AnErrorOccurred, e.Error.Message)
            XtraMessageBox.Show(errormsg, BrandedProductName)
        ElseIf e.Result = 1 Then
            ' Everything appears to have gone OK, so put a CS_IN_PROGRESS status
            '  in the database for each patient in the list
            Dim updateUOW As UnitOfWork = New UnitOfWork
            Debug.Print("bwStoreNames_RunWorkerCompleted: created uow")

            Try
                SplashScreenManager1.SetWaitFormCaption(My.Resources.Resources.Completed)
                For Each thePatient As Patient In patientCollection
                    If thePatient.Oid = MainForm.g_NO_NAME_OID Then
                        Continue For
                    End If

                    ' Each patient is reloaded by Oid inside this UnitOfWork so all status changes
                    ' commit together; a failure rolls them back and is logged.
                    Dim Patient2 As Patient = CType(updateUOW.GetObjectByKey(GetType(Patient), thePatient.Oid), Patient)
                    If (Not Patient2 Is Nothing) Then   ' Patient2 is Nothing if patient is added 
                        If (Not Patient2.IsDeleted) Then
                            Patient2.ScreeningStatus = CS_IN_PROGRESS
                            Debug.Print("Set CS_IN_PROGRESS for {0} {1}  Oid {2}", Patient2.FirstName, Patient2.LastName, Patient2.Oid)

                        End If
                    End If
                Next

                updateUOW.CommitChanges()
                Debug.Print("bwStoreNames_RunWorkerCompleted: Committed")
            Catch ex As Exception
                If updateUOW IsNot Nothing Then
                    updateUOW.RollbackTransaction()
                End If
                LogException(ex, True)
            Finally
                If updateUOW IsNot Nothing Then
                    updateUOW.Dispose()
                End If
            End Try
        ElseIf e.Result <> 1 Then
            Debug.Print("bwStoreNames_RunWorkerCompleted: " & " e.Result <> 1")
            SplashScreenManager1.SetWaitFormDescription("")
        End If
        ' Holds the final caption on screen for two seconds before the wait form closes.
        System.Threading.Thread.Sleep(2000)
        StoreNamesButton.Enabled = True
        ClearListButton.Enabled = True
        SplashScreenManager1.CloseWaitForm()
        MainForm.EnableTransferLinks(True)

        ' Me.Close raises FormClosing, which saves the current list to the Oid file.
        If (Not ErrorsFound) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes theString as UTF-16 into a record, two bytes per character, high byte first.
    ''' recordOffset counts characters and each record is 60 characters, so the start byte is
    ''' recordOffset*2 + recordindex*120.
    ''' </summary>
    Private Sub SetSectorContent(ByVal sectorIndex As Integer, ByVal recordindex As Integer, ByVal recordOffset As UInteger, ByVal theString As String, ByVal length As UInteger)

        Dim i As UInteger
        Dim arraycc As UInteger
        Dim byteIndex As UInteger
        ' VB bounds give length+1 elements, so with length 15 the loop writes 16 characters (32
        ' bytes), the last always zero. The call at offset 15 then starts on bytes 30-31, where
        ' that zero was written.
        Dim recordArray(CInt(length)) As Char
        Dim highByte As Byte
        Dim lowByte As Byte

        If (theString Is Nothing) Then
            theString = ""
        End If

        ' Longer strings are cut to length characters; unused slots stay zero, so shorter strings
        ' are zero padded.
        arraycc = CUInt(Math.Min(theString.Length, length))
        theString.CopyTo(0, recordArray, 0, CInt(arraycc))    '  copy arraycc chars from theString into the recordArray

        i = 0                                                                   '   Clearpointer
        For Each chr As Char In recordArray
            ' Example: recordindex 1, recordOffset 15, i 4 gives 30 + 120 + 4 = 154.
            byteIndex = CUInt(recordOffset * 2 + recordindex * 60 * 2 + i)
            highByte = CByte(AscW(chr) >> 8)                            '    Reverse the byte order in this case
            lowByte = CByte(AscW(chr) And 255)
            BinaryTransfer.mbytSectorArray(sectorIndex, CInt(byteIndex)) = highByte     '    Copy to appropriate place in array
            BinaryTransfer.mbytSectorArray(sectorIndex, CInt(byteIndex + 1)) = lowByte
            i = CUInt(i + 2)                                                    '    Increment clear pointer
        Next
    End Sub

    ''' <summary>
    ''' Writes the 16 GUID bytes and then the 4 Oid bytes in BitConverter's machine byte order.
    ''' Unlike SetSectorContent, recordOffset here is a byte offset.
    ''' </summary>
    Private Sub SetSectorIDContent(ByVal sectorIndex As Integer, ByVal recordindex As Integer, ByVal recordOffset As Integer, ByVal patientOid As Integer, ByVal DatabaseGUID As System.Guid)
        '   Sets the patient ID and DB GUID content of a record in the sectorArray
        Dim bytId As Integer
        Dim bytGuid() As Byte = DatabaseGUID.ToByteArray
        Dim bytOidArray() As Byte = System.BitConverter.GetBytes(patientOid)
        Dim bytGuidIndex As Integer
        bytGuidIndex = 0
        For Each byt As Byte In bytGuid
            ' With recordOffset 100 the record gets GUID bytes 100-115 and Oid bytes 116-119,
            ' ending inside its 120-byte slot.
            bytId = recordOffset + recordindex * 60 * 2 + bytGuidIndex
            BinaryTransfer.mbytSectorArray(sectorIndex, bytId) = byt
            bytGuidIndex = bytGuidIndex + 1
        Next
        For Each byt As Byte In bytOidArray
            bytId = recordOffset + recordindex * 60 * 2 + bytGuidIndex
            BinaryTransfer.mbytSectorArray(sectorIndex, bytId) = byt
            bytGuidIndex = bytGuidIndex + 1
        Next
    End Sub
    ''' <summary>
    ''' Zeroes all 25 sectors of 252 bytes, then writes two records per sector: identifier 1 at
    ''' character 0, identifier 2 at character 15, and the ID block at byte 100. Finally it swaps
    ''' bytes within every 6-byte group.
    ''' </summary>
    Private Sub CreateSectorImage()
        ' Initialize array
        ' 25 Sectors in an instrument ( sort of a large memory stick).  

        For intSectorIndex As Integer = 0 To 24
            For intRecordIndex As Integer = 0 To 251
                BinaryTransfer.mbytSectorArray(intSectorIndex, intRecordIndex) = 0
            Next

        Next

        ' An empty list sets gClearNames and leaves the image all zero.
        If (patientCollection.Count = 0) Then
            BinaryTransfer.gClearNames = True
        Else
            BinaryTransfer.gClearNames = False
            Dim sectorIndex As Integer = 0
            Dim recordindex As Integer = -1
            For Each thePatient As Patient In patientCollection
                ' recordindex starts at -1, so patients go to sector 0 records 0 and 1, then
                ' sector 1 records 0 and 1, and so on.
                If (recordindex < 1) Then
                    recordindex = recordindex + 1
                Else
                    recordindex = 0
                    sectorIndex = sectorIndex + 1
                    ' At most 50 patients fit (25 sectors times 2); later ones are not written.
                    ' The 49-entry cap plus the no-name patient gives exactly 50.
                    If (sectorIndex > 24) Then
                        Exit Sub
                    End If
                End If

                Dim strptID As String = MainForm.GetPatientIdentifier1(thePatient)
                Dim strptMLN As String = MainForm.GetPatientIdentifier2(thePatient)

                ' An empty first identifier is written as one space, so its field never starts
                ' with zero.
                If (String.IsNullOrEmpty(strptID)) Then
                    strptID = " "
                End If

                SetSectorContent(sectorIndex, recordindex, 0, strptID, 15)

                SetSectorContent(sectorIndex, recordindex, 15, strptMLN, 15)

                SetSectorIDContent(sectorIndex, recordindex, 100, thePatient.Oid, MainForm.g_UNIQUE_DATABASE_ID)

            Next

            '  shuffle array
            Dim strArray(5) As Byte
            For intSectorIndex As Integer = 0 To 24
                ' Groups start at 0, 6, ..., 246, so the 42 groups cover bytes 0-251 exactly.
                For sectorRecordStartIndex As Integer = 0 To 251 Step 6

                    For theStringIndex As Integer = 0 To 5
                        strArray(theStringIndex) = BinaryTransfer.mbytSectorArray(intSectorIndex, sectorRecordStartIndex + theStringIndex)
                    Next
                    ' Swaps bytes 0 and 2 and bytes 3 and 5 of each group, leaving 1 and 4 in
                    ' place: bytes a b c d e f become c b a f e d.
                    BinaryTransfer.mbytSectorArray(intSectorIndex, sectorRecordStartIndex) = strArray(2)
                    BinaryTransfer.mbytSectorArray(intSectorIndex, sectorRecordStartIndex + 2) = strArray(0)
                    BinaryTransfer.mbytSectorArray(intSectorIndex, sectorRecordStartIndex + 3) = strArray(5)
                    BinaryTransfer.mbytSectorArray(intSectorIndex, sectorRecordStartIndex + 5) = strArray(3)
                Next
            Next
        End If

    End Sub

    Private Sub GridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridView1.KeyDown
        ' Removes the selected patients from both patientCollection and namesList. Going from the
        ' last selected row to the first means each removal shifts only rows already handled.
        If (e.KeyCode = Keys.Delete) Then
            Dim theGridView As DevExpress.XtraGrid.Views.Grid.GridView
            theGridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            Dim selectedRows As Integer()
            selectedRows = theGridView.GetSelectedRows()
            If (selectedRows Is Nothing) Then Exit Sub

            Dim selectCount As Integer = selectedRows.Length
            For index As Integer = selectCount - 1 To 0 Step -1
                Dim thePatient As Patient = CType(theGridView.GetRow(selectedRows(index)), Patient)
                fullName = MainForm.GetPatientIdentifier1(thePatient) & "+" & MainForm.GetPatientIdentifier2(thePatient)
                patientCollection.Remove(thePatient)
                namesList.Remove(fullName)
                If patientCollection.Count = 0 Then
                    StoreNamesButton.Text = My.Resources.Resources.ClearInstrument
                    StoreNamesButton.ToolTip = My.Resources.Resources.RemoveAllFromInstrument
                End If

            Next
        End If
    End Sub

    Private Sub GridView1_CustomDrawEmptyForeground(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomDrawEventArgs) Handles GridView1.CustomDrawEmptyForeground

        Dim hintText As String = String.Concat(My.Resources.Resources.DragPatientsHint1, vbCrLf, vbCrLf, My.Resources.Resources.DragPatientsHint2)
        Using hintFont As New Font("Tahoma", 10, FontStyle.Bold)
            Dim r As New RectangleF(e.Bounds.Left + 5, e.Bounds.Top + 5, e.Bounds.Width - 5, e.Bounds.Height - 5)
            e.Graphics.DrawString(hintText, hintFont, Brushes.Black, r)
        End Using
    End Sub

    Private Sub ClearListButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearListButton.Click
        While (patientCollection.Count > 0)
            patientCollection.Remove(patientCollection.Object(0))
        End While
        ' Resetting DataSource makes the grid rebind to the emptied collection.
        GridControl1.DataSource = Nothing
        GridControl1.DataSource = patientCollection
        namesList.Clear()
        StoreNamesButton.Text = My.Resources.Resources.ClearInstrument
        StoreNamesButton.ToolTip = My.Resources.Resources.RemoveAllFromInstrument
        StoreNamesButton.Focus()
    End Sub

    ''' <summary>
    ''' Restricts deserialization of the saved file to List(Of Integer), whatever assembly name the
    ''' stream gives.
    ''' </summary>
    Private NotInheritable Class OidListBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            ' Only the saved list of Oids may be read back
            If typeName = GetType(List(Of Integer)).FullName Then
                Return GetType(List(Of Integer))
            End If
            ' The type name is the exception message, and Load traces it as a warning.
            Throw New System.Runtime.Serialization.SerializationException(typeName)
        End Function
    End Class
End Class
