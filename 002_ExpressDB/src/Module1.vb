' Shared settings, constants and helpers for exporting completed screening tests, reading
' pick-list files, finding Bluetooth serial ports, logging, and locking the database across
' processes. ExportToOZ and ExportToHiTrack query tests through an XPO UnitOfWork, using criteria
' from GetCriteraAll or GetCriteraNew. Each test is written by a per-record builder into the
' shared binWriter. The Export flag and ScreeningStatus changes are committed only when at least
' one record was written. Logging and both exports expect TrcSource to be assigned first.
' AcquireExclusiveIO must run in a process before ReleaseExclusiveIO, because the release needs
' the mutex and mapped file that the acquire creates.
Imports System.Drawing.Printing
Imports DevExpress.Xpo
Imports System.IO
Imports System.IO.Ports
Imports System.IO.MemoryMappedFiles
Imports System.Threading
Imports System.ComponentModel
Imports InTheHand.Net.Sockets
Imports System.Management
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Data.Filtering
Imports System.Globalization


Module Module1

    ''' <summary>
    ''' Members with equal values are aliases for one bit. A value of 1 reads as HighResolution,
    ''' Amplified and SignalToNoiseRatioDecibels alike, and 2 as UseMinPassSetting and Metric. A
    ''' HasFlag or And test on any alias therefore checks the same bit.
    ''' </summary>
    <Flags>
    Enum TestFlags
        None = &H0
        HighResolution = &H1
        UseMinPassSetting = &H2
        ' Bit 0 as the readers take it: values stored times 256, SNR shown in decibels with one
        ' decimal. Bit 1: the amplitude pass criterion (MinPassSetting) applies. Transferred tests
        ' get both (Flags = 3).
        Amplified = &H1
        SignalToNoiseRatioDecibels = &H1
        Metric = &H2
    End Enum
    Enum InputState
        Waiting
        WaitingGotEscape
        WaitingGotEscapev
        WaitingForHandshake
        GotEscape
        GettingRecord
        GettingRecordGotEscape
        GotExclamation
        GotX
    End Enum
    ''' <summary>
    ''' Holds the possible values of the exportType field; None is its starting value.
    ''' </summary>
    Enum ExportSupported
        None
        HT 'Hi-Track
        OZ 'Office Zip
    End Enum


    '*****************************************************************************
    ' Folowing are build Specific consts
    '*****************************************************************************
    '!!!DON'T FORGET change transducer port or Sensitivities in ADCTYPES.VB file

    '********* WA delux *********************************************
    Public Const BR_DISTRIBUTOR_NAME As String = "Belvono Renbevio"
    Public Const BR_DEFAULT_DATABASE_FILE As String = "WA_Patient.mdb"
    ''' <summary>
    ''' InitSkins applies this name after it registers the custom skin assembly, so the skin must
    ''' exist in that assembly.
    ''' </summary>
    Public Const BR_SKIN_NAME As String = "Office 2007 Black WA"
    ''' <summary>
    ''' ExportToHiTrack combines this with MainForm.HTExportFolder to get the HiTrack output path.
    ''' </summary>
    Public Const HITRACK_EXPORT_FILENAME As String = "WA.txt"
    ''' <summary>
    ''' ChooseIncomingPort inserts this text into the message it shows when no incoming Bluetooth
    ''' port is found.
    ''' </summary>
    Public Const BRANDED_BT_NAME As String = "OAE"

    Public DirectToPrinter As Boolean = False

    '*******************************************************


    Public TrcSource As TraceSource
    Public BrandedProductName As String = "" 'ex: Belvono Renbevio MK500
    Public ProductRegistryKey As String

    Public MSComm1 As New SerialPort
    Public gCommPortname As String
    ''' <summary>
    ''' Built from the localized resource once, when the module is first used. A culture set later
    ''' by SetTestCulture does not change the text already stored here.
    ''' </summary>
    Public BLUETOOOTH_DESCRIPTION As String = " (" + My.Resources.Wireless + ")"
    ''' <summary>
    ''' Declared with upper bound 1, so it holds two bytes, at indices 0 and 1.
    ''' </summary>
    Public HandShake(1) As Byte
    Public headerLine1 As String = ""
    Public headerLine2 As String = ""
    Public headerLine3 As String = ""
    Public headerLine4 As String = ""
    Public large_customer_logo_path As String = ""
    Public small_customer_logo_path As String = ""

    Public header_option As UShort = 0
    Public exportType As ExportSupported = ExportSupported.None

    Public HTProgramInfoFolder As String = ""
    Public LabelPrinterSettings As PrinterSettings = Nothing

    ' Patient info file constants
    Public Const LAST_NAME_LEN As Integer = 15
    Public Const FIRST_NAME_LEN As Integer = 15
    Public Const DOB_LEN As Integer = 14
    Public Const ID_LEN As Integer = 4
    Public Const DATABASE_GUID_LEN As Integer = 16
    Public Const LAST_NAME_OFFSET As Integer = 0
    Public Const FIRST_NAME_OFFSET As Integer = LAST_NAME_LEN
    ''' <summary>
    ''' Besides being an offset, the value 30 is used in this module as a plain width. It sets the
    ''' patient ID field in the OZ record, the name limit in the physician and type-1 pick lists,
    ''' and several blank HiTrack fields.
    ''' </summary>
    Public Const DOB_OFFSET As Integer = LAST_NAME_LEN + FIRST_NAME_LEN
    Public Const GUID_OFFSET_BYTES As Integer = 100

    '-------------------------------------------
    ' Misc objects
    '-------------------------------------------
    Public binWriter As BinaryWriter
    Public FTDIDriverVersion As UInteger = 0
    Public FTDILibraryVersion As UInteger = 0
    Public SavedScaleFactor As Single

    '-------------------------------------------
    ' Memory mapped file used to synchronize services between database users 
    ' including interactive Pello (DTP) users
    '-------------------------------------------
    Public mmf As MemoryMappedFile = Nothing
    ''' <summary>
    ''' Named mutex (IO_MUTEX) that guards every read and write of mmf, across all processes that
    ''' open the same name. It is created once per process and then reused.
    ''' </summary>
    Private mTex As Mutex = Nothing
    Public DBLockFileStream As Stream = Nothing
    Private TheMIcon As System.Drawing.Icon = Nothing
    Private TheMIconIsValid As Boolean = False

    '-------------------------------------------
    ' WaveForm Screening Status
    '-------------------------------------------
    Public Const CS_NOT_SCREENED As Char = "0"c
    Public Const CS_IN_PROGRESS As Char = "1"c
    Public Const CS_COMPLETED As Char = "2"c
    Public Const CS_EXPORTED As Char = "3"c
    Public Const STAGE_INPATIENT As Char = "I"c
    Public Const STAGE_OUTPATIENT As Char = "O"c
    Public Const SEX_F As Char = "F"c
    Public Const SEX_M As Char = "M"c

    '
    'Registry entries
    '
    Public Const CONST_CURRENT_DB_FN As String = "CurrentDatabaseFileName"
    Public Const CONST_COMMPORT As String = "CommPort"
    Public Const CONST_EXPORT_TYPE As String = "ExportType"
    Public Const CONST_HT_PI_FOLDER As String = "HTProgramInfoFolder"
    Public Const CONST_PDF_EXPORT_FOLDER As String = "PDFExportFolder"
    Public Const CONST_PATIENT_INFO_IMPORT_FOLDER As String = "PatientInfoImportFolder"
    Public Const STR_PRINT_SCALE_FACTOR As String = "ScaleFactor"
    Public Const STR_BoysTownNormsVisibility As String = "BoysTownNormsVisibility"
    Public Const STR_PrintOnePerPage As String = "PrintOnePerPage"
    Public Const STR_PromptForName As String = "PromptForName"

    Public Const STR_HeaderLine1 As String = "HeaderLine1"
    Public Const STR_HeaderLine2 As String = "HeaderLine2"
    Public Const STR_HeaderLine4 As String = "HeaderLine4"
    Public Const STR_HeaderLine3 As String = "HeaderLine3"
    '
    Public Const STR_HTExportFolder As String = "ExportFolder"
    Public Const STR_OZExportFolder As String = "OZExportFolder"
    Public Const STR_PatientId1 As String = "PatientId1"
    Public Const STR_PatientId2 As String = "PatientId2"
    'DTP Mode registry fields
    Public Const STR_DTP_MODE As String = "DTPMode"
    Public Const STR_DTP_DEFAULT_PDF_NAME As String = "DTPDefaultPDFFileName"


    ''' <summary>
    ''' Culture name that SetTestCulture applies to the current thread; an empty or Nothing value
    ''' leaves the culture unchanged.
    ''' </summary>
    Public TestCulturePrefix As String
    ''' <summary>
    ''' Folder that CreateCultureDirectory creates when it does not exist yet.
    ''' </summary>
    Public CurrentUICulturePrefixDirectory As String
    Public DTPMode As Integer
    Public DTPUseDefaultPDFFileName As Boolean
    Public Const STR_BTHigh As String = "BTHigh"
    Public Const STR_BTMed As String = "BTMed"
    Public Const STR_BTLow As String = "BTLow"
    Public Const STR_BTNPercentile95 As String = "BTNPercentile95"
    Public Const STR_BTNPercentile90 As String = "BTNPercentile90"
    Public Const STR_BTNPercentile10 As String = "BTNPercentile10"
    Public Const STR_BTNPercentile5 As String = "BTNPercentile5"
    Public Const STR_DPTE As String = "DPTE"
    Public Const STR_NF As String = "NF"
    Public Const STR_SNR As String = "SNR"
    Public Const STR_FrequencyValue As String = "FrequencyValue"
    ''' <summary>
    ''' Four discovery switches passed in order to BluetoothClient.DiscoverDevices. They are fixed
    ''' at construction because the fields are ReadOnly. FindBrandedIncomingBTCOMPort sets only the
    ''' remembered switch.
    ''' </summary>
    Structure DiscoveryFlags
        Friend ReadOnly m_authenticated As Boolean
        Friend ReadOnly m_remembered As Boolean
        Friend ReadOnly m_unknown As Boolean
        Friend ReadOnly m_discoOnly As Boolean
        Public Sub New(ByVal authenticated As Boolean,
                                    ByVal remembered As Boolean,
                                    ByVal unknown As Boolean,
                                    ByVal discoverableOnly As Boolean)
            m_authenticated = authenticated
            m_remembered = remembered
            m_unknown = unknown
            m_discoOnly = discoverableOnly
        End Sub
    End Structure

    '
    ' Instrument Graph Type
    '
    Public Enum DirectToPrinterMode
        PDF = 0
        Printer = 1
        LabelPrinter = 2
        Invalid = 3
    End Enum
    Public Const I2C_INDEX_GRAPH_TYPE As Integer = 17
    Public InstrumentGraphTypeSetting As Integer


    '-------------------------------------------
    ' IO Use
    '-------------------------------------------
    Public Const IO_MUTEX As String = "IO_Mutex"
    Public Const IO_MEMORY_FILE As String = "IO_MemoryFile"
    ''' <summary>
    ''' Used as the WaitOne limit in both AcquireExclusiveIO and ReleaseExclusiveIO. Waiting longer
    ''' than this throws, and the exception is logged and shown.
    ''' </summary>
    Public Const IO_MUTEX_TIMEOUT As Integer = 1000 'in Milliseconds

    '-------------------------------------------
    ' Print/PDF export 
    '-------------------------------------------
    Public Const HIGH_RES_SCALE_FACTOR As Integer = 256
    ''' <summary>
    ''' Assigned by ExportToOZ and ExportToHiTrack on each run, just before the file is written, and
    ''' then used in their result messages.
    ''' </summary>
    Public OZExportFileName As String
    Public HITRACKExportFileName As String


    ''' <summary>
    ''' Input that IsDate cannot parse returns True, so callers treat garbage the same as a future
    ''' date. DateValue drops the time part, and DateDiff("d") counts day boundaries from Now. For
    ''' example, today's date gives 0 (False), while tomorrow's gives 1 (True).
    ''' </summary>
    Public Function IsFutureDate(theDate As String) As Boolean
        Dim aDate As Date
        Dim result As Boolean = False
        If Not IsDate(theDate) Then
            result = True
        Else
            aDate = DateValue(theDate)
            If DateDiff("d", Now, aDate) > 0 Then
                result = True
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Handler for SerialPort.ErrorReceived, which the framework raises on a worker thread. Overrun
    ''' returns without any message. Every other listed error opens a message box that blocks that
    ''' thread until the box is dismissed.
    ''' </summary>
    Public Sub ErrorReceived(sender As Object, e As SerialErrorReceivedEventArgs)
        Select Case e.EventType
            Case SerialError.Frame
                Debug.Print("framing error " + CStr(Now.Second) + " " + CStr(Now.Millisecond))
                MsgBox("Framing error.")
            Case SerialError.Overrun
                Return
            Case SerialError.RXOver
                MsgBox("Input buffer overflow.", , BrandedProductName)
            Case SerialError.RXParity
                MsgBox("Parity error.", , BrandedProductName)
            Case SerialError.TXFull
                MsgBox("Output buffer full.", , BrandedProductName)
        End Select


    End Sub
    ''' <summary>
    ''' The result is built by assigning to the function name: first the AppData folder, then that
    ''' folder joined with Application.ProductName. The folder is created on first use, and an
    ''' existing one is left as it is.
    ''' </summary>
    Public Function GetUserDataPath() As String
        GetUserDataPath = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        GetUserDataPath = Path.Combine(GetUserDataPath, Application.ProductName)
        If (Not Directory.Exists(GetUserDataPath)) Then
            Directory.CreateDirectory(GetUserDataPath)
        End If
    End Function
    ''' <summary>
    ''' Outc office zip txt file export. OZExportFileName is the name of the file to export to.
    ''' The file is located in the OZ export folder.
    ''' </summary>
    ''' <param name="AllRecords"></param>
    ''' <remarks></remarks>
    Public Sub ExportToOZ(AllRecords As Boolean)
        Dim UserDataPath As String

        ' total patients recorded
        Dim intPTotal As Short = 0
        Dim intPFail As Short = 0
        ' One UnitOfWork holds every queried test, so all the Export and ScreeningStatus changes
        ' made in the loop are committed together. Disposing it in Finally drops any changes that
        ' were not committed.
        Dim uw As UnitOfWork = New UnitOfWork

        UserDataPath = GetUserDataPath()

        ' The output name is fixed, so every run targets the same file in the OZ export folder.
        OZExportFileName = Path.Combine(MainForm.OZExportFolder, "OZEXPORT.DAT")

        Dim fs As System.IO.FileStream = Nothing
        Try
            ' An existing export is renamed, never overwritten. The first free name among "Copy of
            ' OZEXPORT.DAT", "Copy of OZEXPORT.DAT(1)", "(2)" and so on receives it.
            If (File.Exists(OZExportFileName)) Then
                Dim Counter As Short = 0
                Dim newName As String = Path.Combine(MainForm.OZExportFolder, "Copy of OZEXPORT.DAT")
                While (File.Exists(newName))
                    Counter = Counter + 1
                    newName = Path.Combine(MainForm.OZExportFolder, "Copy of OZEXPORT.DAT(" & Counter & ")")
                End While
                File.Move(OZExportFileName, newName)
            End If

            ' open the existing file for writing
            fs = File.Open(OZExportFileName, FileMode.Create)
            binWriter = New BinaryWriter(fs)

            'All records or only added records
            Dim filterCriteria As CriteriaOperator
            Dim XpCollTests2Export As XPCollection
            ' True exports every completed patient's tests. False adds Export = FALSE, so tests
            ' already marked exported are left out.
            If AllRecords Then
                filterCriteria = GetCriteraAll()
                XpCollTests2Export = New XPCollection(uw, GetType(Test), filterCriteria)
                Debug.Print("OZ ALL RECORDS criteria " & filterCriteria.ToString & " test count " & CStr(XpCollTests2Export.Count))
            Else
                filterCriteria = GetCriteraNew()
                XpCollTests2Export = New XPCollection(uw, GetType(Test), filterCriteria)
                Debug.Print("OZ NEW RECORDS criteria " & filterCriteria.ToString & " test count " & CStr(XpCollTests2Export.Count))
            End If

            Dim k As Short

            If XpCollTests2Export.Count > 0 Then
                For k = 0 To XpCollTests2Export.Count - 1 Step 1
                    ' A written record marks the test exported and its patient CS_EXPORTED. These
                    ' changes stay in uw until CommitChanges; a rejected record leaves both flags
                    ' untouched and only raises the fail count.
                    If ExportOneRecordToOZ(binWriter, XpCollTests2Export(k)) Then
                        intPTotal += 1
                        XpCollTests2Export(k).Export = True
                        XpCollTests2Export(k).Patient.ScreeningStatus = CS_EXPORTED
                    Else
                        intPFail += 1
                    End If
                Next
                If (intPFail > 0) Then
                    Dim TheMsg As String = String.Format(My.Resources.TherewereXincompleterecords, intPFail)
                    DevExpress.XtraEditors.XtraMessageBox.Show(TheMsg, My.Resources.ExportStatus)
                End If

                ' When no record was written, nothing is committed, and Finally deletes the empty
                ' output file.
                If intPTotal = 0 Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Norecordsexported,
                                                               My.Resources.ExportStatus)
                Else
                    ' Commit happens first, then the MainForm collections reload from the
                    ' database, so the views show the new Export and status values.
                    uw.CommitChanges()
                    MainForm.XpCollTests.Reload()
                    MainForm.XpCollPatients.Reload()
                    MainForm.XpCollRecentPatients.Reload()
                    MainForm.RefreshViews()
                    Dim TheMsg As String = String.Format(My.Resources.recordsexportedtofile, intPTotal, OZExportFileName)
                    DevExpress.XtraEditors.XtraMessageBox.Show(TheMsg,
                                                               My.Resources.ExportStatus)
                End If
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Therearenorecordstoexport,
                                                           My.Resources.ExportStatus)
            End If

        Catch ex As Exception
            LogException(ex)
        Finally
            uw.Dispose()
            binWriter = Nothing
            If fs IsNot Nothing Then fs.Close()
            ' fs is closed just before this line, so the delete is not blocked by the file still
            ' being open. If at least one record was written before an exception, the partial file
            ' is kept.
            If intPTotal = 0 Then File.Delete(OZExportFileName)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one fixed 97-byte record, indices 0 to 96. Name bytes are at 0–29, patient ID at
    ''' 30–59, and month, day, year, hour, minute and second are 16-bit values at 60–71. The ear
    ''' character is at 72, the outcome code at 73–74 and the type code at 75–76, with unused bytes
    ''' zero. It returns False only when both names are empty.
    ''' </summary>
    Private Function ExportOneRecordToOZ(ByRef binWriter As BinaryWriter, ByRef theTest As Test) As Boolean
        Dim OZRec(96) As Byte
        Dim PatientName As String

        For Index As Short = 0 To 96 Step 1
            OZRec(Index) = 0
        Next Index

        'LastName+ " " + FirstName
        PatientName = theTest.Patient.LastName + " " + theTest.Patient.FirstName
        ' Empty or Nothing names concatenate to the single space " ", whose length 1 is rejected
        ' here. One non-empty name is enough to pass.
        If (PatientName.Length <= 1) Then Return False

        ' With maxLen 30, at most 29 name characters are copied, and the zero terminator lands no
        ' later than index 29, before the ID field at 30.
        CopyStringToOZ(PatientName, OZRec, LAST_NAME_OFFSET, DOB_OFFSET)

        Dim PatientID As String
        PatientID = theTest.Patient.PatientID
        If PatientID IsNot Nothing Then
            ' An ID of one character is not written, and the field stays all zeros, the same as a
            ' missing ID.
            If PatientID.Length > 1 Then
                ' Starting at 30 with maxLen 30, up to 29 ID characters fill bytes 30–58, and the
                ' terminator falls at 59 at the latest, just before the month at 60.
                CopyStringToOZ(PatientID, OZRec, DOB_OFFSET, DOB_OFFSET)
            End If
        End If
        Dim TheDateTime As DateTime
        TheDateTime = theTest.TestDate
        ' Each value is stored low byte first. A value of 300 (0x012C), for example, becomes 0x2C
        ' followed by 0x01.
        CopyIntToOZ(TheDateTime.Month, OZRec, 60)
        CopyIntToOZ(TheDateTime.Day, OZRec, 62)
        CopyIntToOZ(TheDateTime.Year, OZRec, 64)
        CopyIntToOZ(TheDateTime.Hour, OZRec, 66)
        CopyIntToOZ(TheDateTime.Minute, OZRec, 68)
        CopyIntToOZ(TheDateTime.Second, OZRec, 70)

        ' Only one byte is stored: the character code of the Ear value.
        OZRec(72) = Asc(CStr(theTest.Ear))

        ' The outcome codes differ from TestOutcome: 0 maps to 2 and 1 maps to 1. Any other value,
        ' negative ones included, maps to 3.
        If (theTest.TestOutcome = 0) Then
            CopyIntToOZ(2, OZRec, 73) ' 2 - Pass
        ElseIf (theTest.TestOutcome = 1) Then
            CopyIntToOZ(1, OZRec, 73) ' 1 - Refer
        Else
            CopyIntToOZ(3, OZRec, 73) ' 3 - Inconclusive
        End If

        ' The same TestType split is used by the HiTrack writer: zero or above gives code 1 here
        ' and "D" there, and a negative value gives 2 and "O".
        If (theTest.TestType >= 0) Then
            CopyIntToOZ(1, OZRec, 75) ' Diagnostic
        Else
            CopyIntToOZ(2, OZRec, 75) ' Outpatient
        End If

        ' Records are written back to back with no separator, so a reader splits the file into
        ' 97-byte chunks.
        binWriter.Write(OZRec, 0, 97)

        Dim Msg As String
        Msg = (String.Format("OZ Exporting patient {0} test # {1} date {2} type {3}",
                                      PatientName,
                                      theTest.TestNumber,
                                      theTest.TestDate,
                                      theTest.TestType))

        Debug.Print(Msg)
        TrcSource.TraceEvent(TraceEventType.Information, 4, Msg)
        Return True
    End Function

    ''' <summary>
    ''' Copies at most maxLen - 1 characters, so a zero terminator always fits inside maxLen bytes.
    ''' For example, "AB" at index 30 sets bytes 30 and 31 and writes 0 at 32. Empty content returns
    ''' without writing, and the record is already zeroed. index is passed ByVal, so the caller's
    ''' offset does not move.
    ''' </summary>
    Private Sub CopyStringToOZ(content As String, ByRef OZrec As Byte(), index As Short, maxLen As Integer)
        If content.Length = 0 Then
            Return
        End If
        Dim numCharToCopy As Short
        numCharToCopy = CShort(Math.Min(maxLen - 1, content.Length))
        content = content.Substring(0, numCharToCopy)
        For i As UInt16 = 0 To CType(content.Length - 1, UInt16) Step 1
            OZrec(index) = Asc(content.Substring(i, 1))
            index = index + 1
        Next
        OZrec(index) = 0
    End Sub
    ''' <summary>
    ''' Stores the low 16 bits, little-endian, across two bytes. Bits above 16 are dropped: 70000
    ''' (0x11170) is stored as 0x70, 0x11.
    ''' </summary>
    Private Sub CopyIntToOZ(content As Integer, ByRef OZrec As Byte(), index As Short)
        OZrec(index) = (content And &HFF)
        OZrec((index + 1)) = (content >> 8) And &HFF
    End Sub

    ''' <summary>
    ''' Selects tests whose patient is CS_COMPLETED, leaving out the patient whose Oid equals
    ''' MainForm.g_NO_NAME_OID.
    ''' </summary>
    Private Function GetCriteraAll() As CriteriaOperator
        Return CriteriaOperator.Parse(String.Format("Patient.ScreeningStatus = '{0}' AND Patient.Oid <> {1}",
                              CS_COMPLETED, MainForm.g_NO_NAME_OID))
    End Function

    ''' <summary>
    ''' Same filter as GetCriteraAll, plus Export = FALSE, so only tests not yet marked exported are
    ''' returned.
    ''' </summary>
    Private Function GetCriteraNew() As CriteriaOperator
        Return CriteriaOperator.Parse(String.Format("Export = FALSE AND Patient.ScreeningStatus = '{0}' AND Patient.Oid <> {1}",
                              CS_COMPLETED, MainForm.g_NO_NAME_OID))
    End Function

    ''' <summary>
    ''' Writes two groups into one file. First come patients with a manual outcome letter, each
    ''' through a temporary Test; then come the selected tests. The user is asked before an existing
    ''' file is overwritten. The end-of-file byte and the commit happen only when at least one
    ''' record was written. Finally reloads the MainForm collections on every exit, including Cancel
    ''' and exceptions.
    ''' </summary>
    Public Sub ExportToHiTrack(AllRecords As Boolean)
        Dim intPTotal As Short = 0
        Dim fs As System.IO.FileStream = Nothing
        Dim intPFail As Short = 0

        Dim uw As UnitOfWork = New UnitOfWork

        HITRACKExportFileName = Path.Combine(MainForm.HTExportFolder, HITRACK_EXPORT_FILENAME)

        Try    'this try not really necessary but put here to have the finally clause

            'All records or only added records
            Dim filterCriteria As CriteriaOperator
            Dim XpCollTests2Export As XPCollection
            If AllRecords Then
                filterCriteria = GetCriteraAll()
                XpCollTests2Export = New XPCollection(uw, GetType(Test), filterCriteria)
                Debug.Print("ALL RECORDS criteria " & filterCriteria.ToString & " test count " & CStr(XpCollTests2Export.Count))
            Else
                filterCriteria = GetCriteraNew()
                XpCollTests2Export = New XPCollection(uw, GetType(Test), filterCriteria)
                Debug.Print("NEW RECORDS criteria " & filterCriteria.ToString & " test count " & CStr(XpCollTests2Export.Count))
            End If

            'Hitrack doesn't export test for patients without results either
            filterCriteria = CriteriaOperator.Parse(String.Format("UserOutcome >= 'A' AND UserOutcome <= 'Z' AND ScreeningStatus = '{0}' AND Oid <> {1}",
                                                                  CS_COMPLETED, MainForm.g_NO_NAME_OID))

            Dim XpCollPatients2Export As New XPCollection(uw, GetType(Patient), filterCriteria)

            Dim Msg As String

            ' The file is opened when either group has rows, even if all of them later fail
            ' validation.
            If (XpCollTests2Export.Count > 0 Or XpCollPatients2Export.Count > 0) Then
                If (File.Exists(HITRACKExportFileName)) Then
                    Msg = (String.Format(My.Resources.ExportFileExists, HITRACKExportFileName))
                    If (XtraMessageBox.Show(Msg,
                                            BrandedProductName, MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Cancel) Then
                        Return
                    End If

                End If
                ' open the existing file for writing
                fs = File.Open(HITRACKExportFileName, FileMode.Create)
                binWriter = New BinaryWriter(fs)

                Dim k As Integer
                Dim l As Short

                ' Export first any incomplete tests.
                Dim errorMsg As List(Of String) = New List(Of String)

                For k = 0 To XpCollPatients2Export.Count - 1 Step 1
                    ' The Test is created in uw only to carry the patient through the shared
                    ' record writer, and it is deleted right after the write. A patient who also
                    ' has real tests can therefore get a record from both loops.
                    Dim theTest As New Test(uw)
                    theTest.Patient = XpCollPatients2Export(k)

                    If ExportOneRecordToHITRACK(binWriter, theTest, errorMsg) Then
                        intPTotal += 1
                    Else
                        intPFail += 1
                    End If
                    theTest.Delete()
                Next

                '--Export Tests
                For l = 0 To XpCollTests2Export.Count - 1 Step 1
                    Dim theTest As Test
                    theTest = CType(XpCollTests2Export(l), Test)
                    If ExportOneRecordToHITRACK(binWriter, theTest, errorMsg) Then
                        intPTotal += 1
                    Else
                        intPFail += 1
                    End If
                Next
                ' The count in the message is intPFail, which includes rejected rows from both
                ' loops.
                If (intPFail > 0) Then
                    Msg = String.Format(My.Resources.TherewereXincompleterecords, intPFail)
                    Dim NullTestsDlg As New IncompleteExport
                    NullTestsDlg.Icon = GetBrandedIcon()
                    NullTestsDlg.Text = My.Resources.ExportStatus
                    NullTestsDlg.LabelControl1.Text = Msg
                    NullTestsDlg.MemoEdit1.Lines = errorMsg.ToArray
                    NullTestsDlg.MemoEdit1.Select(0, 0)
                    NullTestsDlg.ShowDialog()
                End If


                If intPTotal = 0 Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Norecordsexported,
                                                               My.Resources.ExportStatus)
                Else
                    ' The array holds two bytes, but only the first, the byte 26, is written after
                    ' the last record.
                    Dim EofFile As Byte() = New Byte(1) {}
                    EofFile(0) = 26 ' Tell HiTrack software that this is the end of file
                    binWriter.Write(EofFile, 0, 1)
                    uw.CommitChanges()
                    Msg = String.Format("HiTrack exported {0} records", intPTotal)
                    TrcSource.TraceEvent(TraceEventType.Information, 4, Msg)
                    Msg = String.Format(My.Resources.XrecordsexportedtofileY,
                                        CStr(intPTotal), HITRACKExportFileName)
                    DevExpress.XtraEditors.XtraMessageBox.Show(Msg,
                                                               My.Resources.ExportStatus)
                End If
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Therearenorecordstoexport,
                                                           My.Resources.ExportStatus)
            End If

            ' clean up 
            binWriter = Nothing
            If intPTotal = 0 Then
                If fs IsNot Nothing Then fs.Close()
                File.Delete(HITRACKExportFileName)
            End If

        Catch ex As Exception
            LogException(ex)
        Finally
            uw.Dispose()
            'have to close it to reload
            If fs IsNot Nothing Then fs.Close()
            MainForm.XpCollTests.Reload()
            MainForm.XpCollPatients.Reload()
            MainForm.XpCollRecentPatients.Reload()
            MainForm.RefreshViews()
        End Try
    End Sub

    ''' <summary>
    ''' return false if test is discarded during the expot
    ''' </summary>
    ''' <param name="binWriter"> binary file writer to export to</param>
    ''' <param name="theTest">test being exported</param>
    ''' <param name="ErrorMessages">output list. set to nothing if none are required</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ExportOneRecordToHITRACK(binWriter As BinaryWriter, ByRef theTest As Test, ByRef ErrorMessages As List(Of String)) As Boolean

        Dim Mth As String
        Dim Day As String
        Dim Yr As String
        Dim Hour As String
        Dim Minutes As String
        Dim strFirstName As String
        Dim strLastName As String
        Dim strPatientID As String
        Dim strBirthDate As String '"yyyymmdd"
        Dim strTimeOfBirth As String '"hh:mm"

        Dim strTestNumber As String
        Dim strNurseryType As String
        Dim strCareTakerID As String '4 bytes
        Dim strWeight As String
        Dim strInstitutionCode As String '3 bytes
        Dim strInstrumentCode As String '3 bytes
        Dim strMultiCode As String
        Dim strTestDate As String
        Dim strMotherFN As String
        Dim strMotherLN As String
        Dim strMotherMiddleName As String
        Dim HITRACKRecord(1500) As Byte
        Dim strAPID As String
        Dim HiTrackRecIndex As UInt16 = 0
        Dim Outcome As String
        Dim usePatientOutcome As Boolean = False
        Dim Success As Boolean = False

        ' The space fill does not reach the output, because Write sends only up to the final
        ' index. It only sets the starting content of the buffer.
        For index As Short = 0 To 1500 Step 1
            HITRACKRecord(index) = Asc(" ")
        Next index

        ' The patient's manual outcome and date replace the test's own only when UserOutcome lies
        ' between "A" and "Z" and TestDate is Date.MinValue.
        If theTest.Patient.UserOutcome >= "A" And theTest.Patient.UserOutcome <= "Z" And theTest.TestDate = Date.MinValue Then
            usePatientOutcome = True
        End If

        ' Adding " " turns a Nothing value into " ", so the Trim checks below see an empty field
        ' instead of failing on Nothing. CopyToHITRACK trims that space off again.
        strPatientID = theTest.Patient.PatientID + " " 'Txt17 says 20
        strLastName = theTest.Patient.LastName + " "    'txt17 says 30
        Dim BirthDateTime As DateTime = theTest.Patient.DateOfBirth
        Dim TimeOfBirth As DateTime = theTest.Patient.TimeOfBirth

        'Dont export test if we are missing patientId, last name or date of birth fields
        '
        If strLastName.Trim.Length < 1 Or strPatientID.Trim.Length < 1 Or BirthDateTime.Equals(Date.MinValue) Then
            Success = False
            theTest.Export = False
            Dim strDOB As String = ""
            If BirthDateTime <> Date.MinValue Then
                strDOB = BirthDateTime.ToShortDateString
            End If
            Dim ErrorMessage As String = String.Format("{0} {1} {2} {3}",
                                                        theTest.Patient.FirstName + " ",
                                                        strLastName,
                                                        strPatientID,
                                                        strDOB)
            ' The same person can fail more than once, for example through both the patient and
            ' the test loop, so identical lines are added once.
            If Not ErrorMessages.Contains(ErrorMessage) Then
                ErrorMessages.Add(ErrorMessage)
            End If
            Return False
        End If


        Success = True
        ' Quoted fields take width + 3 bytes, counting the two quotes and the comma. The 15-wide
        ' ID "123" becomes a quote, "123" padded with 12 spaces, a quote and a comma: 18 bytes.
        CopyToHITRACK(strPatientID, 15, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK(strLastName, 20, True, HITRACKRecord, HiTrackRecIndex)
        strFirstName = theTest.Patient.FirstName + " "
        CopyToHITRACK(strFirstName, 15, True, HITRACKRecord, HiTrackRecIndex)
        Dim strSex As String
        strSex = theTest.Patient.Sex + " "
        CopyToHITRACK(strSex, 1, True, HITRACKRecord, HiTrackRecIndex)

        'Start Date of Birth (DOB) as 8 digits "yyyymmdd"

        Yr = CStr(BirthDateTime.Year)
        Mth = CStr(BirthDateTime.Month)
        Day = CStr(BirthDateTime.Day)
        If Mth.Length = 1 Then
            Mth = "0" + Mth
        End If
        If Day.Length = 1 Then
            Day = "0" + Day
        End If
        strBirthDate = Yr + Mth + Day
        CopyToHITRACK(strBirthDate, 8, False, HITRACKRecord, HiTrackRecIndex)

        'Start Time of Birth (TOB) as 5 digits "hh:mm"
        Hour = CStr(TimeOfBirth.Hour)
        Minutes = CStr(TimeOfBirth.Minute)
        If Hour.Length = 1 Then
            Hour = "0" + Hour
        End If
        If Minutes.Length = 1 Then
            Minutes = "0" + Minutes
        End If
        strTimeOfBirth = Hour + ":" + Minutes
        CopyToHITRACK(strTimeOfBirth, 5, True, HITRACKRecord, HiTrackRecIndex)

        strMultiCode = theTest.Patient.MultiCode + " "   '1 Digits
        CopyToHITRACK(strMultiCode, 1, True, HITRACKRecord, HiTrackRecIndex)
        ' Empty content is padded to the field width, so these become a quoted pair of spaces.
        Dim strSmoking As String = "" '2 dieigts
        CopyToHITRACK(strSmoking, 2, True, HITRACKRecord, HiTrackRecIndex)
        Dim strNicotine As String = "" '2 dieigts
        CopyToHITRACK(strNicotine, 2, True, HITRACKRecord, HiTrackRecIndex)
        ' These values are prepared here but written further down, in the order stage,
        ' institution, instrument, nursery, caretaker.
        Dim strTestStage As String = theTest.Stage + " " '1 Digit
        strCareTakerID = theTest.Patient.PhysicianHTID + " " '4 Digits
        strAPID = theTest.TesterHTID + " " '3 Digits Transfer Technician/Screener
        strNurseryType = theTest.Patient.NurseryType + " " '1 Digits

        strWeight = " " ' 4 Digits.
        ' CUInt rounds to the nearest whole number, with halves going to the even neighbour, so
        ' 3250.6 gives "3251". The unquoted field is padded to 5 characters.
        If theTest.Patient.BirthWeight <> 0 Then
            strWeight = CStr(CUInt(theTest.Patient.BirthWeight)) + " "
        End If

        CopyToHITRACK(strTestStage, 1, True, HITRACKRecord, HiTrackRecIndex)
        'InstitutionCode 3 digits
        strInstitutionCode = theTest.Patient.HospitalCode + " " '3 Digits
        strInstrumentCode = theTest.ScreeningSiteHTID + " " '3 Digits Institution/where test is performed
        'Instrument Code skip so SN# field number: 17
        CopyToHITRACK(strInstitutionCode, 3, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK(strInstrumentCode, 3, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK(strNurseryType, 1, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK(strCareTakerID, 4, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 2, True, HITRACKRecord, HiTrackRecIndex) 'Blank 1
        CopyToHITRACK("", 7, True, HITRACKRecord, HiTrackRecIndex) 'Amnion Taken Date not used
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex) 'Blank 2
        CopyToHITRACK(strWeight, 5, False, HITRACKRecord, HiTrackRecIndex)
        If theTest.TestType >= 0 Then '1 char
            CopyToHITRACK("D", 1, True, HITRACKRecord, HiTrackRecIndex)
        Else
            CopyToHITRACK("O", 1, True, HITRACKRecord, HiTrackRecIndex)
        End If
        ' left test
        'Start Test Date as 8 digits "yyyymmdd"

        ' first initialize for a failed test
        Outcome = "I"
        Dim DateTime1 As DateTime = theTest.TestDate

        If usePatientOutcome = True Then
            DateTime1 = theTest.Patient.UserOutcomeDate
            Outcome = theTest.Patient.UserOutcome
        ElseIf theTest.TestOutcome = 0 Then
            Outcome = "2"
        ElseIf theTest.TestOutcome = 1 Then
            Outcome = "1"
        End If
        Yr = CStr(DateTime1.Year)
        Mth = CStr(DateTime1.Month)
        Day = CStr(DateTime1.Day)
        If Mth.Length = 1 Then
            Mth = "0" + Mth
        End If
        If Day.Length = 1 Then
            Day = "0" + Day
        End If
        strTestDate = Yr + Mth + Day
        strTestNumber = CStr(theTest.TestNumber) + " "
        ' Both branches emit the same widths and quoting in the same order (1, 8, 12, 3, 3, 1, 8,
        ' 12, 3, 3), so every later column keeps its position. A right-ear result fills the first
        ' group; any other ear leaves it blank and fills the second.
        If theTest.Ear = "R"c Then
            CopyToHITRACK(Outcome, 1, True, HITRACKRecord, HiTrackRecIndex)
            CopyToHITRACK(strTestDate, 8, False, HITRACKRecord, HiTrackRecIndex)
            CopyToHITRACK(strTestNumber, 12, True, HITRACKRecord, HiTrackRecIndex)
            CopyToHITRACK(strAPID, 3, True, HITRACKRecord, HiTrackRecIndex)
            CopyToHITRACK("", 3, True, HITRACKRecord, HiTrackRecIndex) 'attachment coil
            CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex) 'attachment tip
            CopyToHITRACK("", 8, False, HITRACKRecord, HiTrackRecIndex) 'PFTestdate
            CopyToHITRACK("", 12, True, HITRACKRecord, HiTrackRecIndex) 'PFTestnbr
            CopyToHITRACK("", 3, True, HITRACKRecord, HiTrackRecIndex) 'PF tech id
            CopyToHITRACK("", 3, True, HITRACKRecord, HiTrackRecIndex) 'PF Instrument ID
        Else
            CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex) 'PF Result
            CopyToHITRACK("", 8, False, HITRACKRecord, HiTrackRecIndex) 'PFTestdate
            CopyToHITRACK("", 12, True, HITRACKRecord, HiTrackRecIndex) 'PFTestnbr
            CopyToHITRACK("", 3, True, HITRACKRecord, HiTrackRecIndex) 'PF tech id
            CopyToHITRACK("", 3, True, HITRACKRecord, HiTrackRecIndex) 'PF Instrument ID
            CopyToHITRACK(Outcome, 1, True, HITRACKRecord, HiTrackRecIndex)
            CopyToHITRACK(strTestDate, 8, False, HITRACKRecord, HiTrackRecIndex)
            CopyToHITRACK(strTestNumber, 12, True, HITRACKRecord, HiTrackRecIndex)
            CopyToHITRACK(strAPID, 3, True, HITRACKRecord, HiTrackRecIndex)
            CopyToHITRACK("", 3, True, HITRACKRecord, HiTrackRecIndex) 'attachment coil
        End If
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex) 'PF Result LE
        CopyToHITRACK("", 8, False, HITRACKRecord, HiTrackRecIndex) 'PFTestdate LE
        CopyToHITRACK("", 12, True, HITRACKRecord, HiTrackRecIndex) 'PFTestnbr LE
        CopyToHITRACK("", 3, True, HITRACKRecord, HiTrackRecIndex) 'PF tech id LE
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex) 'PF Instrument ID LE
        CopyToHITRACK("", 8, False, HITRACKRecord, HiTrackRecIndex) 'PFTestdate LE
        CopyToHITRACK("", 12, True, HITRACKRecord, HiTrackRecIndex) 'PFTestnbr LE
        CopyToHITRACK("", 3, True, HITRACKRecord, HiTrackRecIndex) 'PF tech id LE
        ' Mother's name:
        strMotherLN = theTest.Patient.MotherLastName + " "   'txt17 says 20
        strMotherFN = theTest.Patient.MotherFirstName + " " ' txt17 says 15
        strMotherMiddleName = theTest.Patient.MotherMaidenName + " "  'txt17 says 20
        ' The column widths that follow are fixed whether the source fields are filled or empty.
        CopyToHITRACK("", 6, False, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK(strMotherLN, 20, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK(strMotherFN, 15, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK(strMotherMiddleName, 20, True, HITRACKRecord, HiTrackRecIndex)
        '  block of 15 Blanks (3's) - LE Data
        CopyToHITRACK("", 15, True, HITRACKRecord, HiTrackRecIndex)
        '  Blank fields for reserved group 0, not used by background manager,
        '  but leave them blank for Hitrack upgrade purposes.
        'block of Blanks (4's) - LE DATA
        CopyToHITRACK("", DOB_OFFSET, True, HITRACKRecord, HiTrackRecIndex)
        'block of Blanks (extra 4's)
        CopyToHITRACK("", DOB_OFFSET, True, HITRACKRecord, HiTrackRecIndex)
        'block of 16 Blanks (5's)
        CopyToHITRACK("", DATABASE_GUID_LEN, True, HITRACKRecord, HiTrackRecIndex)
        ' Empty fields in group 0 (6's)
        CopyToHITRACK("", 2, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 10, True, HITRACKRecord, HiTrackRecIndex)
        ' block of 13 Blanks (8's) - Clear all LE Data
        'Additional Patient ID: 13 digits
        CopyToHITRACK("", 13, True, HITRACKRecord, HiTrackRecIndex)
        ' Empty fields in group 0 (9's)
        'Gestation Age 			2 digits &
        CopyToHITRACK("", 2, True, HITRACKRecord, HiTrackRecIndex)
        'Gestation age date 		8 digits &
        CopyToHITRACK("", 8, False, HITRACKRecord, HiTrackRecIndex)
        'Gestation age validation    1 digit
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex)
        ' Bilirubin Sample	1 digit
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex)
        ' strAPID now holds the alternate patient ID, after having held the tester ID for the
        ' result group.
        strAPID = theTest.Patient.AlternatePatientID + " " '15 Digits
        CopyToHITRACK(strAPID, 15, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex) 'LE Hearing Risk Factors (one digit field)
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex) 'Amnion Taken Date not used
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 1, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 20, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 20, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 15, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", DOB_OFFSET, True, HITRACKRecord, HiTrackRecIndex)
        'block of Blanks (extra 4's)
        CopyToHITRACK("", DOB_OFFSET, True, HITRACKRecord, HiTrackRecIndex)
        'block of 16 Blanks (5's)
        CopyToHITRACK("", DATABASE_GUID_LEN, True, HITRACKRecord, HiTrackRecIndex)
        ' Empty fields in group 0 (6's)
        CopyToHITRACK("", 2, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 10, True, HITRACKRecord, HiTrackRecIndex)
        ' block of 13 Blanks (7's) - Blank LE Data
        'Additional Patient ID: 13 digits
        CopyToHITRACK("", 13, True, HITRACKRecord, HiTrackRecIndex)
        ' Empty fields in group 0 (8's)
        'Gestation Age 			2 digits &
        CopyToHITRACK("", 2, True, HITRACKRecord, HiTrackRecIndex)
        CopyToHITRACK("", 2, True, HITRACKRecord, HiTrackRecIndex)
        'Notes: Variable length field without length preceding it
        Dim strComment As String
        strComment = theTest.Patient.Notes + " "
        ' Double quotes inside the notes become single quotes, so the surrounding quotes still
        ' mark where the field ends. Notes longer than 255 characters are cut.
        strComment = strComment.Replace(ControlChars.Quote, "'")
        CopyToHITRACK(strComment, 255, True, HITRACKRecord, HiTrackRecIndex)
        'Add 28 "1"'s
        ' Empty fields in group 0 (9's)

        '*******************
        ' from Hitrack to WA offset
        ' OldAmbientLevelCode (1 digit) = offset 181      WAOffset = 453
        ' OldExerienceCode (2 digit) = offset 184         WAOffset = 456
        '*******************
        For index As Integer = 1 To 28 Step 1
            CopyToHITRACK("", 1, False, HITRACKRecord, HiTrackRecIndex)
        Next index
        ' left test time.
        Hour = CStr(theTest.TestDate.Hour)
        Minutes = CStr(theTest.TestDate.Minute)
        If Hour.Length = 1 Then
            Hour = "0" + Hour
        End If
        If Minutes.Length = 1 Then
            Minutes = "0" + Minutes
        End If
        Dim strLeftTestTime As String = Hour + ":" + Minutes
        ' A right-ear test time follows directly. Any other ear inserts one blank unquoted field
        ' first, so the time lands one field later.
        If (theTest.Ear = "R"c) Then
            CopyToHITRACK(strLeftTestTime, 5, True, HITRACKRecord, HiTrackRecIndex)
        Else
            CopyToHITRACK("", 1, False, HITRACKRecord, HiTrackRecIndex)
            CopyToHITRACK(strLeftTestTime, 5, True, HITRACKRecord, HiTrackRecIndex)
        End If

        '  End of first line
        HITRACKRecord(HiTrackRecIndex) = 13   '/* carriage return */
        HiTrackRecIndex = CType(HiTrackRecIndex + 1, UShort)
        HITRACKRecord(HiTrackRecIndex) = 10 ' /* line feed */


        ' The count is HiTrackRecIndex + 1 because the index still points at the LF, which must be
        ' included.
        binWriter.Write(HITRACKRecord, 0, HiTrackRecIndex + 1)
        theTest.Export = True
        theTest.Patient.ScreeningStatus = CS_EXPORTED
        Dim Msg As String
        Msg = String.Format("HiTrack exported patient {0} {1} test {2} date {3}",
                                                        theTest.Patient.LastName,
                                                        theTest.Patient.PatientID,
                                                        theTest.TestNumber,
                                                        theTest.TestDate)
        TrcSource.TraceEvent(TraceEventType.Information, 4, Msg)
        ' Success is always True when this point is reached, because the only failing branch
        ' returns earlier.
        Return Success
    End Function

    ''' <summary>
    ''' Trims the text, then cuts or pads it with spaces to FieldLength, wraps it in quotes when
    ''' asked, and appends a comma. Each character is stored with Asc, and the caller's index
    ''' advances by FieldLength + 3 (quoted) or FieldLength + 1 (unquoted). For example, "AB" in a
    ''' quoted 5-wide field becomes `"AB   ",`, 8 bytes.
    ''' </summary>
    Private Sub CopyToHITRACK(RawContent As String,
                              FieldLength As Integer, QuotesRequired As Boolean,
                              ByRef HITRACKRecord As Byte(), ByRef HiTrackRecIndex As UInt16)

        ' The Trim also removes the single space that callers append, so a value of " " becomes an
        ' empty, all-blank field.
        Dim StringContent As String = RawContent.Trim
        Dim content As Char()
        Dim i As UInt16
        Dim j As UInt16

        If StringContent.Length > FieldLength Then
            StringContent = StringContent.Substring(0, FieldLength)
        End If

        If StringContent.Length < FieldLength Then
            StringContent = StringContent + New String(" "c, FieldLength - StringContent.Length)
        End If

        If QuotesRequired Then
            StringContent = ControlChars.Quote + StringContent + ControlChars.Quote & ","
        Else
            StringContent = StringContent & ","
        End If
        content = StringContent.ToCharArray

        i = 0
        For j = 0 To CType(StringContent.Length - 1, UInt16) Step 1
            HITRACKRecord(j + HiTrackRecIndex) = Asc(content(i))
            i = CType(i + 1, UInt16)
        Next
        HiTrackRecIndex = CType(HiTrackRecIndex + StringContent.Length, UInt16)
    End Sub

    Public Function GetBrandedIcon() As System.Drawing.Icon
        Return My.Resources.WA
    End Function

    ''' <summary>
    ''' Reads a comma-separated file and keeps lines with at least four fields. The code comes from
    ''' field 0 and the name from field 1, with quotes removed. Codes longer than 3 characters skip
    ''' the line, and names are cut to 25 characters. The split is a plain comma split, so a comma
    ''' inside a quoted name splits that name. The list is cleared first; after an exception it
    ''' keeps whatever was added and the error is logged.
    ''' </summary>
    Public Sub ParseFacilityPickList(facilityPickList As FileInfo, ByRef facilityList As BindingList(Of Facility))
        facilityList.Clear()
        Try
            If facilityPickList.Exists Then

                Dim buff As String() = File.ReadAllLines(facilityPickList.FullName)
                For Each line As String In buff
                    Dim fields As String() = line.Split({","c})
                    If (fields.Length < 4) Then Continue For
                    fields(3) = fields(3).Replace(ControlChars.Quote, "")

                    Dim tmpHID As String = fields(0).Replace(ControlChars.Quote, "")
                    Dim tmpName As String = fields(1).Replace(ControlChars.Quote, "").Trim

                    If (tmpHID.Length > 3) Then Continue For
                    If (tmpName.Length > 25) Then tmpName = tmpName.Substring(0, 25)

                    Dim newFacility As New Facility()
                    newFacility.FacilityName = tmpName
                    newFacility.FacilityHTID = tmpHID
                    facilityList.Add(newFacility)

                Next line
            End If
        Catch ex As Exception
            LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Needs at least 12 fields, and field 11 must start with "y" or "Y". The name joins fields 1,
    ''' 2 and 3 as "A, B - C", so a line with P, Last, First gives "P, Last - First", cut to 30
    ''' characters. Codes longer than 4 characters are skipped. Errors show a message naming the
    ''' file instead of calling LogException.
    ''' </summary>
    Public Sub ParsePhysicianPickList(physiciansPickList As FileInfo, ByRef physicianList As BindingList(Of Physician))
        physicianList.Clear()
        'Let me count the ways
        ' 0 - Code               (3 char max)
        ' 1 - Phys / PNP         (1 char : P=Physician, N=Nurse)
        ' 2 - Last Name          (10 char max)
        ' 3 - First Name         (7 char max)
        ' 4 - Institution Code   (3 char) 
        ' 5 - Center No.         (4 char)        
        ' 6 - Primary            (1 char) 
        ' 7 - Address            (3 char max)        
        ' 8 - Phone              (15 char max)
        ' 9 - Fax                (15 char max)
        '10 - Pager              (15 char max)
        '11 - Allow Listing      (1 char : yes/no)
        Try

            If physiciansPickList.Exists Then
                Dim buff As String() = File.ReadAllLines(physiciansPickList.FullName)
                For Each line As String In buff
                    Dim fields As String() = line.Split({","c})
                    If (fields.Length < 12) Then Continue For
                    fields(11) = fields(11).Replace(ControlChars.Quote, "")
                    If Not fields(11).StartsWith("y", StringComparison.OrdinalIgnoreCase) Then Continue For

                    Dim tmpHID As String = fields(0).Replace(ControlChars.Quote, "")
                    Dim tmpName As String = fields(1).Replace(ControlChars.Quote, "").Trim +
                                            ", " + fields(2).Replace(ControlChars.Quote, "").Trim +
                                            " - " + fields(3).Replace(ControlChars.Quote, "").Trim

                    If (tmpHID.Length > 4) Then Continue For
                    If (tmpName.Length > DOB_OFFSET) Then tmpName = tmpName.Substring(0, DOB_OFFSET)

                    Dim newPhysician As New Physician
                    newPhysician.PhysicianName = tmpName
                    newPhysician.PhysicianHTID = tmpHID
                    physicianList.Add(newPhysician)
                Next
            End If
        Catch ex As Exception
            XtraMessageBox.Show(String.Format(My.Resources.HTParsePickListFileError, physiciansPickList.FullName), BrandedProductName)
        End Try
    End Sub

    ''' <summary>
    ''' Finds quoted tokens by hand instead of splitting on commas. The first token is the code,
    ''' with up to 3 characters, and the second is the name, cut to 30. An optional third
    ''' one-character token other than y or Y drops the line. So "12","North","N" is skipped, while
    ''' "12","North","Y" and "12","North" are both added. File errors are not caught here and reach
    ''' the caller.
    ''' </summary>
    Public Sub ParseType1PickList(thePickList As FileInfo, ByRef entityList As BindingList(Of NameCodeEntity))
        entityList.Clear()

        If thePickList.Exists Then
            Dim buff As String() = File.ReadAllLines(thePickList.FullName)
            For Each line As String In buff
                Dim i As Integer = line.IndexOf(ControlChars.Quote)
                If i < 0 Then Continue For
                Dim j As Integer = line.IndexOf(ControlChars.Quote, i + 1)
                If j < 0 Then Continue For
                Dim tmpHID As String = line.Substring(i + 1, j - i - 1)
                i = line.IndexOf(ControlChars.Quote, j + 1)
                If i < 0 Then Continue For
                j = line.IndexOf(ControlChars.Quote, i + 1)
                If j < 0 Then Continue For
                Dim tmpName As String = line.Substring(i + 1, j - i - 1).Trim
                If (tmpHID.Length > 3) Then Continue For
                If (tmpName.Length > DOB_OFFSET) Then tmpName = tmpName.Substring(0, DOB_OFFSET)
                i = line.IndexOf(ControlChars.Quote, j + 1)
                If i >= 0 Then
                    j = line.IndexOf(ControlChars.Quote, i + 1)
                    If j < 0 Then Continue For
                    Dim tmpList As String = line.Substring(i + 1, j - i - 1)
                    If (tmpList.Length = 1) And Not tmpList.StartsWith("y", StringComparison.OrdinalIgnoreCase) Then Continue For
                End If

                Dim newEntity As New NameCodeEntity
                newEntity.HTCode = tmpHID
                newEntity.Name = tmpName
                entityList.Add(newEntity)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Items are added after any already in the combo box. An extra default-constructed Facility is
    ''' put at the end of the list. The first item whose name and code both equal currentFacility is
    ''' selected. If none does, currentFacility itself is added and selected, so the current value
    ''' always shows.
    ''' </summary>
    Public Sub SetFacilityDropDown(ByRef currentFacility As Facility, facilityPickList As FileInfo, ByRef imageComboBoxEdit As DevExpress.XtraEditors.ImageComboBoxEdit)
        'Add Facilities to the combo box
        Dim facilityList As New BindingList(Of Facility)
        ParseFacilityPickList(facilityPickList, facilityList)
        facilityList.Add(New Facility())
        Dim updateIndex As Boolean = False
        Dim index As Integer
        For Each aFacility As Facility In facilityList
            index = imageComboBoxEdit.Properties.Items.Add(New ImageComboBoxItem(aFacility.FacilityName, aFacility, -1))   ' can protect to not add duplicates
            If (Not updateIndex) Then
                If aFacility.FacilityName = currentFacility.FacilityName And aFacility.FacilityHTID = currentFacility.FacilityHTID Then
                    imageComboBoxEdit.SelectedIndex = index
                    updateIndex = True
                End If
            End If
        Next
        If Not updateIndex Then
            index = imageComboBoxEdit.Properties.Items.Add(New ImageComboBoxItem(currentFacility.FacilityName, currentFacility, -1))
            imageComboBoxEdit.SelectedIndex = index
        End If
    End Sub

    ''' <summary>
    ''' Asks for up to 255 remembered devices and keeps those whose name contains BrandedName, which
    ''' is a case-sensitive match. If any of them is authenticated, COMPortName is set to the chosen
    ''' incoming port, or "" when none works. A device that is only remembered shows a not-paired
    ''' message. In that case, and when nothing matched, COMPortName is not changed.
    ''' </summary>
    Public Sub FindBrandedIncomingBTCOMPort(BrandedName As String, ByRef COMPortName As String, SplashScreenMgr As SplashScreenManager)

        Dim theDiscoveryOption As DiscoveryFlags = New DiscoveryFlags(False, True, False, False)

        Dim Authenticatedbtdeviceinfos As List(Of BluetoothDeviceInfo) = New List(Of BluetoothDeviceInfo)
        Dim btdevinfosNotAuthenticated As List(Of BluetoothDeviceInfo) = New List(Of BluetoothDeviceInfo)

        Dim availableIncomingPorts As List(Of String) = New List(Of String)


        Dim btdevinfos() As BluetoothDeviceInfo
        Using client As BluetoothClient = New BluetoothClient
            btdevinfos =
                client.DiscoverDevices(255, theDiscoveryOption.m_authenticated,
                theDiscoveryOption.m_remembered, theDiscoveryOption.m_unknown,
                theDiscoveryOption.m_discoOnly)
        End Using

        For Each btdevinfo As BluetoothDeviceInfo In btdevinfos
            If Not btdevinfo.DeviceName.Contains(BrandedName) Then Continue For
            If btdevinfo.Authenticated Then
                Authenticatedbtdeviceinfos.Add(btdevinfo)
            ElseIf btdevinfo.Remembered Then
                btdevinfosNotAuthenticated.Add(btdevinfo)
            End If
        Next btdevinfo

        If Authenticatedbtdeviceinfos.Count > 0 Then
            Debug.WriteLine("Authenticated")
            For Each btdevinfo As BluetoothDeviceInfo In Authenticatedbtdeviceinfos
                Debug.WriteLine("Name {0} Adress {1}", btdevinfo.DeviceName, btdevinfo.DeviceAddress)
            Next
            If SplashScreenMgr IsNot Nothing Then
                If SplashScreenMgr.IsSplashFormVisible = False Then SplashScreenMgr.ShowWaitForm()
                SplashScreenMgr.SetWaitFormDescription(My.Resources.BTObtainingInformation)
                ' The form is created only to read its caption text for the wait form.
                Dim CaptionForm As New TransferWaitForm
                SplashScreenMgr.SetWaitFormCaption(CaptionForm.GetCaption)
            End If
            FindAllIncomingBTCOMPorts(availableIncomingPorts)
            COMPortName = ChooseIncomingPort(availableIncomingPorts)

        ElseIf btdevinfosNotAuthenticated.Count > 0 Then
            XtraMessageBox.Show(String.Format(My.Resources.BTDeviceNotPaired, BrandedName), BrandedProductName)

        Else
            Debug.WriteLine("Device " & BrandedName & "was not remembered" + vbCrLf)
        End If

    End Sub



    ''' <summary>
    ''' A Bluetooth serial port whose PNPDeviceID contains this substring is added to the incoming
    ''' list by FindAllIncomingBTCOMPorts.
    ''' </summary>
    Private Const STR_REMOTE_ADDRESS_ZEROS As String = "&000000000000_"


    ''' <summary>
    ''' Queries WMI Win32_SerialPort. Devices whose PNPDeviceID starts with "BTHENUM" and contains
    ''' STR_REMOTE_ADDRESS_ZEROS have their DeviceID, such as "COM5", added to the caller's list,
    ''' which is filled in place.
    ''' </summary>
    Private Sub FindAllIncomingBTCOMPorts(ByVal IncomingBluetoothPorts As List(Of String))

        Debug.WriteLine("")

        Dim selectQuery As New SelectQuery("Win32_SerialPort")

        Dim searcher As New ManagementObjectSearcher(selectQuery)
        Debug.WriteLine("")
        For Each device In searcher.Get
            Dim theDevice As ManagementObject = TryCast(device, ManagementObject)
            Dim DPortName = theDevice.GetPropertyValue("DeviceID")
            Dim DPpnPortName = theDevice.GetPropertyValue("PNPDeviceID")
            If Not DPpnPortName.ToString.StartsWith("BTHENUM") Then Continue For
            Debug.WriteLine("DeviceID:    {0} ", DPortName)
            Debug.WriteLine("PNPDeviceID: {0} ", DPpnPortName)
            Dim strMatchValue As String = STR_REMOTE_ADDRESS_ZEROS

            Debug.WriteLine("")
            If DPpnPortName.contains(strMatchValue) Then
                IncomingBluetoothPorts.Add(DPortName)
                Debug.WriteLine("Added incoming Com port {0} ", DPortName)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Tries the ports in list order and returns the first one that opens and closes without error.
    ''' Each failure is logged as a warning. When the list is empty or every port fails, a message
    ''' is shown and "" is returned.
    ''' </summary>
    Private Function ChooseIncomingPort(ByVal IncomingBluetoothPorts As List(Of String)) As String
        Dim ComPort As SerialPort

        Debug.WriteLine("ChooseIncomingPort")
        If IncomingBluetoothPorts.Count = 0 Then
            XtraMessageBox.Show(String.Format(My.Resources.BTNoIncomingPorts, BRANDED_BT_NAME), BrandedProductName)
            Return ""
        Else
            For Each sIncomingPort As String In IncomingBluetoothPorts
                Try
                    ComPort = New SerialPort(sIncomingPort)
                    ComPort.Open()
                    ComPort.Close()
                    Return ComPort.PortName

                Catch ex As Exception
                    LogMessage(String.Format("Error opening port {0}: {1}", sIncomingPort, ex.Message), TraceEventType.Warning)
                End Try
            Next
            XtraMessageBox.Show(My.Resources.BTCanotOpenIncomingPorts, BrandedProductName)
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Creates the folder only when it is missing. A failure, such as an invalid path, is logged
    ''' and shown, and the program continues.
    ''' </summary>
    Public Sub CreateCultureDirectory()
        If (Not Directory.Exists(CurrentUICulturePrefixDirectory)) Then
            Try
                Directory.CreateDirectory(CurrentUICulturePrefixDirectory)
            Catch ex As Exception
                LogException(ex)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Sets both the formatting and the UI culture, but only on the calling thread. An unknown
    ''' culture name throws inside the Try and is logged, and the culture stays as it was.
    ''' </summary>
    Public Sub SetTestCulture()
        If (String.IsNullOrEmpty(TestCulturePrefix) = False) Then
            Try
                Thread.CurrentThread.CurrentCulture = New CultureInfo(TestCulturePrefix)
                Thread.CurrentThread.CurrentUICulture = New CultureInfo(TestCulturePrefix)
            Catch ex As Exception
                LogException(ex)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Writes the message with event id 3, after a timestamp in the form MM/dd/yyyy HH:mm:ss.fff.
    ''' Any failure, including a TrcSource of Nothing, is shown in a message box instead.
    ''' </summary>
    Public Sub LogMessage(msg As String, type As TraceEventType)
        Try
            Dim currentDateTime As DateTime = DateTime.Now
            TrcSource.TraceEvent(type, 3,
                                 "{0} {1}", currentDateTime.ToString("MM/dd/yyyy HH:mm:ss.fff"), msg)
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, BrandedProductName)
        End Try
    End Sub

    ''' <summary>
    ''' Logs the whole inner-exception chain first. Then, unless ShowMessageBox is False, it shows
    ''' every message in the chain, one per line. Every call in this module uses the default, so
    ''' each logged exception is also shown to the user.
    ''' </summary>
    Public Sub LogException(ex As Exception, Optional ShowMessageBox As Boolean = True)
        Try
            Dim currentDateTime As DateTime = DateTime.Now
            LogExceptionIncludingInner(ex, currentDateTime)
            If (ShowMessageBox) Then
                Dim Msg As String = ex.Message
                Dim innerException As Exception = ex.InnerException
                Do While (innerException IsNot Nothing)
                    Msg &= vbCrLf & innerException.Message
                    innerException = innerException.InnerException
                Loop
                XtraMessageBox.Show(Msg, BrandedProductName)
            End If

        Catch ex2 As Exception
            XtraMessageBox.Show(ex2.Message, BrandedProductName)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the message with thread id, the stack trace and any Data entries with event id 2. It
    ''' then recurses into the inner exception with the same timestamp, so every level of the chain
    ''' shares one time.
    ''' </summary>
    Private Sub LogExceptionIncludingInner(ex As Exception, timeStamp As DateTime)
        TrcSource.TraceEvent(TraceEventType.Error, 2,
                             "{0} thread {1} Message {2}", timeStamp.ToString("MM/dd/yyyy HH:mm:ss.fff"),
                             Thread.CurrentThread.ManagedThreadId, ex.Message)

        TrcSource.TraceEvent(TraceEventType.Error, 2, ex.StackTrace)
        If (ex.Data IsNot Nothing AndAlso ex.Data.Count > 0) Then
            TrcSource.TraceEvent(TraceEventType.Error, 2, "Data:")
            For Each o As Object In ex.Data
                TrcSource.TraceEvent(TraceEventType.Error, 2, "'{0}' - '{1}' ", o.key, o.value)
            Next
        End If
        Dim inner As Exception = ex.InnerException
        If (inner IsNot Nothing) Then
            TrcSource.TraceEvent(TraceEventType.Error, 2, "Inner exception:")
            LogExceptionIncludingInner(inner, timeStamp)
        End If
    End Sub


    ''' <summary>
    ''' Being used to start synchronizing services between database users
    ''' including interactive Pello (DTP) users
    ''' </summary>
    ''' <param name="msg">identifies the user that has exclusive access on the database</param>
    ''' <returns>tru if exclusive access is given to current user</returns>
    Public Function AcquireExclusiveIO(ByRef msg As String) As Boolean
        AcquireExclusiveIO = False
        msg = ""
        Dim owned As Boolean = False
        Try
            Dim tmp As Boolean = False

            Try
                If mTex Is Nothing Then
                    ' createdNew (tmp) is True only for the call that creates the named mutex,
                    ' which owns it at once because of initiallyOwned True. On every later call
                    ' mTex already exists and tmp stays False, so WaitOne is used.
                    mTex = New Mutex(True, IO_MUTEX, tmp)
                End If

                If Not tmp Then
                    If Not mTex.WaitOne(IO_MUTEX_TIMEOUT) Then
                        Throw New Exception("AcquireExclusiveIO synchronization problem: Mutex time-out.")
                    End If
                End If
                owned = True
                ' The map is opened once per process and kept; the holder string and its length
                ' prefix must fit in its 1000 bytes.
                If mmf Is Nothing Then mmf = MemoryMappedFile.CreateOrOpen(IO_MEMORY_FILE, 1000)

                Using mStream As MemoryMappedViewStream = mmf.CreateViewStream
                    Dim reader As System.IO.BinaryReader = New System.IO.BinaryReader(mStream)
                    ' ReadString reads a length prefix and then the text. Writing an empty string
                    ' stores a zero length, which is how ReleaseExclusiveIO clears the holder.
                    msg = reader.ReadString
                    If String.IsNullOrEmpty(msg) Then
                        ' Reading moved the stream forward, so it is reset to 0, and the holder
                        ' text overwrites the start of the view.
                        mStream.Position = 0
                        Dim writer As System.IO.BinaryWriter = New System.IO.BinaryWriter(mStream)
                        writer.Write(BrandedProductName & " " & My.User.Name)
                        writer.Close()
                        AcquireExclusiveIO = True
                    End If
                End Using

            Catch ex As Exception
                ' Log exception
                LogException(ex)
            End Try
        Finally
            If owned Then mTex.ReleaseMutex()
        End Try
    End Function

    ''' <summary>
    ''' Needs mTex and mmf from an earlier AcquireExclusiveIO in this process. Otherwise it throws,
    ''' logs the error and changes nothing. Under the mutex it clears the holder string. The stored
    ''' text is not compared with this process's name, so any non-empty holder is cleared.
    ''' </summary>
    Public Sub ReleaseExclusiveIO()
        Dim owned As Boolean = False
        Try
            If mTex Is Nothing Then
                Throw New Exception("ReleaseExclusiveIO synchronization problem: Mutex should already exists.")
            End If
            If mmf Is Nothing Then
                Throw New Exception("ReleaseExclusiveIO synchronization problem: Memory mapped file should already exists.")
            End If
            If Not mTex.WaitOne(IO_MUTEX_TIMEOUT) Then
                Throw New Exception("ReleaseExclusiveIO synchronization problem: Mutex time-out.")
            End If
            owned = True
            Dim result As Boolean = False

            Using mStream As MemoryMappedViewStream = mmf.CreateViewStream
                Dim reader As System.IO.BinaryReader = New System.IO.BinaryReader(mStream)
                Dim msg = reader.ReadString
                If String.IsNullOrEmpty(msg) Then
                    Throw New Exception("ReleaseExclusiveIO synchronization problem: MemoryMappedFile is empty.")
                Else
                    Dim writer As System.IO.BinaryWriter = New System.IO.BinaryWriter(mStream)
                    ' The reader moved past the holder text, so the position goes back to 0 before
                    ' the empty string is written over the length prefix.
                    mStream.Position = 0
                    writer.Write(String.Empty)
                    writer.Close()
                End If
            End Using
        Catch ex As Exception
            ' Log exception
            LogException(ex)
        Finally
            If owned Then mTex.ReleaseMutex()
        End Try
    End Sub


    ''' <summary>
    ''' "P" and "R" map to the localized one-character pass and refer texts. Every other result
    ''' becomes a single space.
    ''' </summary>
    Public Function GetLocalizedOutcome(f As Frequency) As String
        If f.Result = "P"c Then
            Return My.Resources.Pass1Character
        ElseIf f.Result = "R"c Then
            Return My.Resources.Refer1Character
        Else
            Return " "
        End If
    End Function
    ''' <summary>
    ''' Add any custom skins
    ''' </summary>
    Public Sub InitSkins()
        'https://www.devexpress.com/Support/Center/Question/Details/Q100507
        DevExpress.Skins.SkinManager.EnableFormSkins()
        ' The custom skin assembly must be registered before SetSkinStyle, because the skin name
        ' is looked up among registered skins.
        DevExpress.Skins.SkinManager.Default.RegisterAssembly(GetType(DevExpress.UserSkins.CustomizedSkins).Assembly)
        DevExpress.LookAndFeel.UserLookAndFeel.Default.SetSkinStyle(BR_SKIN_NAME)
    End Sub

    ''' <summary>
    ''' Create rectangles to be used to draw a bar
    ''' </summary>
    ''' <param name="ValuePoint">data point used to create this stacked bar</param>
    ''' <param name="barWidth">pixels</param>
    ''' <param name="cc0">Coordinates of ther origin of axis 0</param>
    ''' <param name="NumberOfYPixelsPerdB">converting y dB values into pixels</param>
    ''' <param name="RectangleList">created list of pxels to be drawn  (output)</param>
    ''' <param name="LineWidth">Thickness of the line that separates stacked rectangles. Set to zero fr a bar</param>
    ''' <remarks></remarks>
    Public Sub CreateStackedRectangles(ValuePoint As ControlCoordinates,
                                       barWidth As Integer, cc0 As ControlCoordinates,
                                       NumberOfYPixelsPerdB As Single,
                                       RectangleList As List(Of Rectangle),
                                       Optional ByVal LineWidth As Integer = 1)
        Dim bsRect As Integer
        Dim bFRect As Integer

        'adc limits the displayed value to dB = 0, add size for limit value here
        Dim dBHeight As Single = 2 * NumberOfYPixelsPerdB
        Dim BottomY As Integer
        ' When the value lies less than one block above the origin, for example at Y 195, this
        ' starts at the value, giving a single short block from 195 to 198.
        BottomY = CInt(Math.Max(cc0.Point.Y - dBHeight, ValuePoint.Point.Y))
        Dim TopY As Integer
        TopY = CInt(Math.Min(BottomY + dBHeight - 2, cc0.Point.Y - 2))

        Dim IsStartXpxAlreadySet As Boolean = False

        bsRect = ValuePoint.Point.X - Convert.ToInt32(barWidth / 2)
        bFRect = bsRect + barWidth

        Do Until Not BottomY >= ValuePoint.Point.Y
            'Limit the size of hight to a positive value
            If BottomY - ValuePoint.Point.Y < 3 Then
                BottomY = ValuePoint.Point.Y
                IsStartXpxAlreadySet = True
            End If

            RectangleList.Add(New Rectangle(bsRect, BottomY, barWidth, TopY - BottomY))
            BottomY = CInt(BottomY - dBHeight)
            TopY = CInt(Math.Min(BottomY + dBHeight - 2, cc0.Point.Y - 2))
            'This must be done to make a mark at any y''s positive integer
            TopY = TopY + 1 - LineWidth
        Loop

        ' Example: with the value at 172, the loop stops after the block at 180. An extra block
        ' from 172 down to 178 is added, at least 1 px tall.
        If Not IsStartXpxAlreadySet Then
            'Amplitude can reach the value that is less then 1 dB .
            'This code will add the rectangle that will represent this extra amplitude
            BottomY = ValuePoint.Point.Y
            RectangleList.Add(New Rectangle(bsRect, BottomY, barWidth, Math.Max(TopY - BottomY, 1)))
        End If

    End Sub

    'This class will have the necessary data elements ........
    Public Class IA_SNRGraphTag
        ''' <summary>
        ''' Only the green variant is partly transparent, with alpha 195 of 255. The transparent
        ''' blue and red values are identical to IA_BLUE and IA_RED. These Shared fields are not
        ''' ReadOnly, so an assignment changes them for every user.
        ''' </summary>
        Public Shared IA_TRANSPARENT_GREEN As Color = Color.FromArgb(195, 0, 183, 0)
        Public Shared IA_TRANSPARENT_BLUE As Color = Color.FromArgb(255, 0, 89, 157)
        Public Shared IA_TRANSPARENT_RED As Color = Color.FromArgb(255, 174, 27, 27)
        Public Shared IA_GREEN As Color = Color.FromArgb(255, 60, 200, 60)
        Public Shared IA_BLUE As Color = Color.FromArgb(255, 0, 89, 157)
        Public Shared IA_RED As Color = Color.FromArgb(255, 174, 27, 27)

        Public Rectangle_Color As Color
        Public Checkmark_Color As Color
        Public RectangleIsFilled As Boolean = False
        Public DrawCheckmark As Boolean = False
    End Class

End Module
