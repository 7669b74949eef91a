' Pulls saved test records from an instrument over a SerialPort, reports each one as text through
' a BackgroundWorker, and stores them with a DevExpress XPO UnitOfWork. TransferResults waits for
' an escape-then-'v' greeting and reads the firmware versions and the record layout (6 or 12
' frequencies). It then reads the slot index and any patient-name sectors, fetches each test
' sector with fun15 or fun45, and parses it with ParseSector6Freq or ParseSector12Freq. The
' parsers rely on module state set earlier in the same transfer: DSPFirmwareVersion,
' Support12Frequencies, TestStartSector and the name arrays. InsertTestData runs afterwards on the
' filled TestResult array and its count, while fun38 writes name sectors to the instrument and
' checks each one by reading it back.
Imports System.IO.Ports
Imports Microsoft.Win32
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraEditors

Partial Module BinaryTransfer

    Public CountOfParsedTestResults As Integer
    ''' <summary>
    ''' The name arrays are declared with this bound, so they have 51 slots (0 to 50).
    ''' TransferResults stops reading names once index1 reaches 50, but it checks only at the top of
    ''' its loop. With index1 at 49, a two-entry sector fills slots 49 and 50, which still fit.
    ''' </summary>
    Const MAX_NAMES As UShort = 50
    ''' <summary>
    ''' Filled ByRef by u.DetermineFimwareVersions at the start of each transfer. It decides which
    ''' words hold the record version in both parsers, and whether the graph-type query is sent.
    ''' InsertTestData formats it divided by 100, so 10400 becomes "V104.00".
    ''' </summary>
    Dim DSPFirmwareVersion As UInt32 'includes version in Major.minor.build format
    ''' <summary>
    ''' Filled ByRef by u.DetermineFimwareVersions, in the same call that sets DSPFirmwareVersion.
    ''' </summary>
    Dim MSP_FW_Version As UInt32
    Dim MSP_HW_Version As UInt32

    Public Const DISPLAY_BOARD_HW_12_FREQ_VERSION As Integer = 16
    ''' <summary>
    ''' ParseSector12Freq accepts only record versions 200 and 210, and ParseSector6Freq accepts
    ''' only 100 and 110. Any other value read from the sector raises an ArgumentException that
    ''' names the value found.
    ''' </summary>
    Public Const RECORD_VERSION_200 As Integer = 200
    Public Const RECORD_VERSION_210 As Integer = 210
    ''' <summary>
    ''' Firmware at or above these thresholds moves the record-version word (to 154 for 12
    ''' frequencies, 82 for 6) and adds the ParmChangeFlags and MinPassSetting words. Below a
    ''' threshold, only the record version is read, from word 153 or 83.
    ''' </summary>
    Public Const MIN_FW_WITH_RECORD_VERSION_210 As Integer = 10400
    Public Const RECORD_VERSION_100 As Integer = 100
    Public Const RECORD_VERSION_110 As Integer = 110
    Public Const MIN_FW_WITH_RECORD_VERSION_110 As Integer = 10012

    ''' <summary>
    ''' Only DSP firmware at or above this value is asked for its graph type (command 0x1C). Older
    ''' firmware gets InstrumentGraphTypeSetting set to 0.
    ''' </summary>
    Public Const MIN_COLOUR_DSP_FIRMWARE_VERSION As Integer = 10200

    ''' <summary>
    ''' Set by TransferResults to 512 when the instrument reports 12-frequency support and to 256
    ''' otherwise. It equals the address stride RetrieveAndParseTestSector uses between test
    ''' sectors.
    ''' </summary>
    Public SectorLength As UInt16

    ''' <summary>
    ''' Base address of the first test sector, chosen per transfer. RetrieveAndParseTestSector adds
    ''' slot × 256 (6-frequency) or slot × 512 (12-frequency). Slot 3 on a 6-frequency unit is
    ''' 720896 + 768 = 721664; on a 12-frequency unit it is 655360 + 1536 = 656896.
    ''' </summary>
    Dim TestStartSector As UInt32
    Const EXPRESS_TEST_START_SECTOR_6FREQ As UInt32 = 720896
    Const EXPRESS_TEST_START_SECTOR_12FREQ As UInt32 = 655360
    ''' <summary>
    ''' TransferResults compares the two saved-test slot numbers from command 0x20 against this
    ''' value. A slot equal to it is not fetched.
    ''' </summary>
    Const EXPRESS_NO_RESULTS As UInt32 = 4095

    ''' <summary>
    ''' TestResult sizes FrequencyLabels and TestArray with this bound (13 slots). ParseSector12Freq
    ''' rejects a record that claims more than 12 frequencies, so at most slots 0 to 11 are written.
    ''' </summary>
    Const MAX_FREQUENCIES As UInt16 = 12
    Public gClearNames As Boolean
    Public Const DSP_MAPPING_OFFSET As Integer = &H381

    Public CurrentSetting As String

    Public Const MAX_TOKENS As Integer = 4
    Public Const MIN_TOKENS As Integer = 2

    ''' <summary>
    ''' Matches the 60 characters UnpackDSPData produces from one 40-word entry: 20 word pairs, 3
    ''' characters each.
    ''' </summary>
    Public Const REC_LEN_UNICODE As Integer = 60  '60 characters for each string

    ''' <summary>
    ''' Layout of the name area as fun38 sends it: each sector carries 252 bytes. mbytSectorArray
    ''' holds up to 26 such sectors.
    ''' </summary>
    Public Const NAME_TOTAL_SECTORS As Integer = 25
    Public Const NAME_TOTAL_RECORDS_PER_SECTOR As Integer = 2
    Public Const NAME_BYTES_USED_IN_SECTOR As Integer = 252
    Public Const MAX_NAMES_ALLOWED As Integer = 50

    Public gintReceivedCount As Integer
    Public gintSectorIndex As Integer

    Dim u As Utility = New Utility
    ''' <summary>
    ''' Shared result buffer with 251 slots. The parsers write to theTestResults(ResultCount)
    ''' without their own bounds check, so the caller's array must have room for every record
    ''' fetched.
    ''' </summary>
    Public TestResults(250) As TestResult
    ''' <summary>
    ''' Set at each transfer from the port name by IsPortBluetooth, before the port is opened.
    ''' </summary>
    Dim IsBluetoothConnection As Boolean = False
    ''' <summary>
    ''' Set once per transfer from u.fun50_is12freq. It picks fun45 with ParseSector12Freq and a 512
    ''' stride, or fun15 with ParseSector6Freq and a 256 stride, so it must be set before any test
    ''' sector is fetched.
    ''' </summary>
    Dim Support12Frequencies As Boolean = False

    Public SerialErrorReceivedEventHandler1 As New System.IO.Ports.SerialErrorReceivedEventHandler(AddressOf ErrorReceived)

    ''' <summary>
    ''' Parallel arrays indexed by a record's NamePointer. TransferResults sets them to Nothing and
    ''' re-allocates them only when the instrument reports names on. The parsers therefore check
    ''' IsNothing before any lookup and leave patient fields empty when names are off.
    ''' </summary>
    Public FirstNameArray(MAX_NAMES) As String
    Public LastNameArray(MAX_NAMES) As String
    Public DateOfBirthArray(MAX_NAMES) As String
    Public DatabaseGuidArray(MAX_NAMES) As Guid
    Public PatientOidArray(MAX_NAMES) As System.Int32
    Public NAMES_FILE_NAME As String = ".\names.txt"

    ''' <summary>
    ''' Source for fun38: row x is the x-th name sector. A row whose first three bytes are zero
    ''' marks the end of the data to send.
    ''' </summary>
    Public mbytSectorArray(25, 252) As Byte
    Public mbytSector(252) As Byte 'Used to send a sector of data

    Public Enum TransferCommand
        Transfer = 0
        SetFlagAndExitRemote = 1
        ExitRemote = 2
        SetFlagAndPowerOff = 3
        PowerOff = 4
    End Enum

    ''' <summary>
    ''' TransferResults returns RecordsInserted once it reaches EndTransfer, including the
    ''' no-results path. When an exception other than a cancel is caught, it returns
    ''' NoRecordsInserted.
    ''' </summary>
    Public Enum TransferResult
        NoRecordsInserted = 0
        RecordsInserted = 1
        Finalize = 2
    End Enum

    ''' <summary>
    ''' Reads one 6-frequency sector: echoes 0x00 and 0x0F, sends the 24-bit start address, then
    ''' collects 258 raw bytes. ConvertToWords packs them into SectorBuffer, whose contents the
    ''' caller then parses.
    ''' </summary>
    Private Sub fun15(ByVal StartSector As UInt32, ByRef SectorBuffer As UInt32(), ByRef bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort)
        Dim RawData(258) As Byte  'BYTE
        Dim i, ic As Integer
        For ic = 0 To UBound(RawData) - 1 : RawData(ic) = 0 : Next  'clear values
        sendByteWithEcho(&H0, bw, thePort)
        sendByteWithEcho(&HF, bw, thePort)
        ' Only the low three bytes of StartSector are sent. Addresses at or above 0x1000000 would
        ' lose their top byte.
        SendWordWithEcho(StartSector, bw, thePort)

        ' The bytes are read without echo: once the address is sent, the instrument streams the
        ' sector.
        For i = 0 To 257
            RawData(i) = u.ReadNextByte(thePort, bw)
        Next
        ' With the 259-element RawData, ConvertToWords steps i = 0, 3 … 252, producing words 0 to
        ' 84. ParseSector6Freq reads no word beyond 83.
        ConvertToWords(RawData, SectorBuffer)
    End Sub

    ''' <summary>
    ''' Same exchange as fun15 with command 0x2D and 510 bytes, for the 12-frequency layout. It
    ''' fills words 0 to 168 of SectorBuffer, and ParseSector12Freq reads up to word 155.
    ''' </summary>
    Private Sub fun45(ByVal StartSector As UInt32, ByRef SectorBuffer As UInt32(), ByRef bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort)
        Dim RawData(510) As Byte  'BYTE
        Dim i, ic As Integer
        For ic = 0 To UBound(RawData) - 1 : RawData(ic) = 0 : Next  'clear values
        sendByteWithEcho(&H0, bw, thePort)
        sendByteWithEcho(&H2D, bw, thePort)
        SendWordWithEcho(StartSector, bw, thePort)

        For i = 0 To 509
            RawData(i) = u.ReadNextByte(thePort, bw)
        Next
        ConvertToWords(RawData, SectorBuffer)
    End Sub

    ''' <summary>
    ''' Sends the echoed pair 0x00, 0x27, then pauses 100 ms before the caller may talk to the port
    ''' again.
    ''' </summary>
    Private Sub fun39(ByRef bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort)
        sendByteWithEcho(&H0, bw, thePort)
        sendByteWithEcho(&H27, bw, thePort)
        Threading.Thread.Sleep(100)
    End Sub

    ''' <summary>
    ''' Uploads the name sectors in mbytSectorArray. It sends command 0x26, sends a one-byte sector
    ''' count, and expects 0x00 back. It then writes each 252-byte sector, reads it back and
    ''' compares it, and finishes with 0x0F on success or 0x00 on a mismatch. A closed port at any
    ''' check ends the method quietly, with no final byte and no exception.
    ''' </summary>
    Private Sub fun38(ByRef mbytSectorArray(,) As Byte, ByRef bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort)
        Dim bytResponse As Byte
        Dim strMessage As String = ""
        Dim strFirstPattern As String
        Dim strSecondPattern As String
        Dim nextByteValue As String
        Dim intCurrentSector As Integer
        Dim i As Integer

        Dim x As Integer
        sendByteWithEcho(&H0, bw, thePort)
        sendByteWithEcho(&H26, bw, thePort)
        Threading.Thread.Sleep(10)
        Dim lngSendNumberSectors(1) As Byte
        Dim intNumberSectors As Integer
        ' Finds the first sector whose first three bytes are all zero. If none of rows 0 to 24
        ' qualifies, the loop ends with x = 25.
        For x = 0 To 24
            If (mbytSectorArray(x, 0) = &H0 And mbytSectorArray(x, 1) = &H0 And mbytSectorArray(x, 2) = &H0) Then
                Exit For
            End If
        Next
        ' The terminating empty sector is sent as well. If row 2 is the first empty one, x = 2 and
        ' sectors 0, 1 and 2 go out (count 3). With no empty row, 26 sectors go out, which is
        ' every row of mbytSectorArray.
        intNumberSectors = x + 1 'initialize the sector count to store one additional sector
        lngSendNumberSectors(0) = CByte(intNumberSectors)
        ' The count is written raw, without sendByteWithEcho, because the instrument answers it
        ' with the handshake byte read below instead of an echo.
        thePort.Write(lngSendNumberSectors, 0, 1) ' as number, each sector result is sent later
        Debug.Print("NumberSectors sent: " & CStr(intNumberSectors))
        Threading.Thread.Sleep(30) ' since the transmission speed is so fast it is necessary to put a delay for the following byte read
        ' Any reply other than 0x00 aborts the upload with an exception before any sector data is
        ' written.
        bytResponse = u.ReadNextByte(thePort, bw)

        If (bytResponse <> &H0) Then ' 0 is returned to approve the FIRST checksum, which is a zero
            strMessage = String.Format(My.Resources.Resources.EOInvalidHandshake, String.Format("{0:x}", bytResponse))
            Debug.Print(strMessage)
            Throw New Exception(strMessage)
        End If
        Dim intReadBackArray(252) As Byte
        Dim readBackMismatch As Boolean = False 'indicates that there was a readback error
        strFirstPattern = "☆★"
        strSecondPattern = "★☆"
        nextByteValue = strFirstPattern
        ' Once a mismatch is seen, the check at the top stops the loop before the next sector is
        ' written. Sectors after the failing one are never sent.
        For intCurrentSector = 0 To intNumberSectors - 1
            If readBackMismatch Then
                Exit For
            End If

            For i = 0 To 251
                mbytSector(i) = mbytSectorArray(intCurrentSector, i)
            Next

            If Not thePort.IsOpen Then
                Exit Sub
            End If
            ' Each sector is copied into the shared mbytSector buffer and written in one call. The
            ' 200 ms pause gives the instrument time to echo the whole block before it is read
            ' back.
            thePort.Write(mbytSector, 0, NAME_BYTES_USED_IN_SECTOR) ' must be less than 252 to fit in one sector
            Threading.Thread.Sleep(200)
            If (thePort.BytesToWrite > 0) Then
                Debug.Print("fun38  BytesToWrite expected 0,  is " & thePort.BytesToWrite)
            End If
            If Not thePort.IsOpen Then
                Exit Sub
            End If

            ' The read-back goes into intReadBackArray and is compared byte by byte against what
            ' was just sent. The first differing position is logged with its sector and value.
            thePort.Read(intReadBackArray, 0, NAME_BYTES_USED_IN_SECTOR) 'read back sector
            Dim j As Integer
            For j = 0 To 251
                If (mbytSector(j) <> intReadBackArray(j)) Then
                    readBackMismatch = True
                    Dim msg() As String = {"readback error, sector ", CStr(intCurrentSector), " expected ", CStr(mbytSector(j)), " received ", CStr(intReadBackArray(j)), ", position ", CStr(j)}
                    Debug.Print(String.Concat(msg))

                    ' Leaves only the byte comparison, so progress is still reported for the
                    ' failing sector. The outer loop stops at its next check.
                    Exit For 'exit this for loop only
                End If
            Next
            ' Reports one of two alternating strings per sector, switching after each report, so
            ' the progress text changes with every sector written.
            bw.ReportProgress(1, nextByteValue)

            If nextByteValue.Equals(strFirstPattern) Then
                nextByteValue = strSecondPattern
            Else
                nextByteValue = strFirstPattern
            End If
        Next
        Threading.Thread.Sleep(100)
        If readBackMismatch Then
            strMessage = My.Resources.Resources.EOSectorReadbackFailedNames
            Debug.Print(strMessage)
            ' The closing byte tells the instrument the outcome: 0x00 after a read-back mismatch,
            ' 0x0F when every sector matched.
            lngSendNumberSectors(0) = &H0 'set up to fail
        Else
            lngSendNumberSectors(0) = &HF
        End If
        If Not thePort.IsOpen Then
            Exit Sub
        End If
        thePort.Write(lngSendNumberSectors, 0, 1) '{&HF} means success {&H0} means failure

        ' The exception is raised only after the outcome byte has been written, so the instrument
        ' always learns of the failure first.
        If readBackMismatch Then
            Throw New Exception(strMessage)
        End If
    End Sub

    ''' <summary>
    ''' Splits the low 24 bits into little-endian bytes and sends each with echo. 720896 (0x0B0000)
    ''' goes out as 00, 00, 0B. The fourth array element is never filled or sent.
    ''' </summary>
    Private Sub SendWordWithEcho(ByVal word As UInt32, ByRef bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort)
        Dim text() As Byte = New Byte(3) {}

        text(0) = CByte(word And &HFF)
        text(1) = CByte((word And &HFF00) >> 8)
        text(2) = CByte((word And &HFF0000) >> 16)
        sendByteWithEcho(text(0), bw, thePort)
        sendByteWithEcho(text(1), bw, thePort)
        sendByteWithEcho(text(2), bw, thePort)
    End Sub

    ''' <summary>
    ''' Writes one byte through the shared HandShake buffer, then reads one byte back as the
    ''' instrument's echo. Values must fit in 0 to 255, because CByte throws on anything larger.
    ''' </summary>
    Private Sub sendByteWithEcho(ByVal value As Integer, ByRef bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort)
        'value should be in range 0-255
        HandShake(0) = CByte(value)
        thePort.Write(HandShake, 0, 1) 'write the menu selection

        'Get the response, which should contain the sent value
        Dim intResponse As Byte = u.ReadNextByte(thePort, bw)
        ' A wrong echo is only logged. The exchange carries on, so later reads may be out of step
        ' with the instrument.
        If (intResponse <> value) Then
            Debug.Print("Echo test failed - sent dec " & CStr(value) & " received x:" & String.Format("{0:x}", intResponse))
        End If
    End Sub

    ''' <summary>
    ''' Writes one byte without waiting for any reply, for exchanges where the instrument does not
    ''' echo.
    ''' </summary>
    Private Sub sendByte(ByVal value As Integer, ByVal thePort As SerialPort)
        'value should be in range 0-255
        HandShake(0) = CByte(value)
        thePort.Write(HandShake, 0, 1) 'write the menu selection

    End Sub

    ''' <summary>
    ''' Assembles a 24-bit little-endian value, prompting for each byte with a zero through
    ''' getByteWithEcho. Bytes 0x10, 0x27, 0x00 give 0x2710 = 10000.
    ''' </summary>
    Private Function GetWordWithEcho(ByRef bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort) As UInt32
        Dim lo_byte, mid_byte, hi_byte As Byte
        lo_byte = getByteWithEcho(bw, thePort)
        mid_byte = getByteWithEcho(bw, thePort)
        hi_byte = getByteWithEcho(bw, thePort)
        Dim LowValue As UInt32 = lo_byte
        Dim MidValue As UInt32 = (CLng(mid_byte) * 256)
        Dim HiValue As UInt32 = (CLng(hi_byte) * 256 * 256)
        Dim value As UInt32 = LowValue + MidValue + HiValue
        Return value
    End Function

    ''' <summary>
    ''' Same 24-bit assembly as GetWordWithEcho, but the bytes are read without prompting. This
    ''' suits replies the instrument streams on its own, such as the six words after command 0x20.
    ''' </summary>
    Private Function GetWord(ByRef bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort) As UInt32
        Dim lo_byte, mid_byte, hi_byte As Byte
        lo_byte = u.ReadNextByte(thePort, bw)
        mid_byte = u.ReadNextByte(thePort, bw)
        hi_byte = u.ReadNextByte(thePort, bw)
        Dim LowValue As UInt32 = lo_byte
        Dim MidValue As UInt32 = (CLng(mid_byte) * 256)
        Dim HiValue As UInt32 = (CLng(hi_byte) * 256 * 256)
        Dim value As UInt32 = LowValue + MidValue + HiValue
        Return value
    End Function

    ''' <summary>
    ''' Sends a 0x00 prompt and returns the next byte received.
    ''' </summary>
    Private Function getByteWithEcho(ByRef bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort) As Byte
        HandShake(0) = 0
        thePort.Write(HandShake, 0, 1) 'write the menu selection
        Return u.ReadNextByte(thePort, bw)
    End Function

    ''' <summary>
    ''' Decodes one 12-frequency record from the word buffer fun45 filled into a new TestResult at
    ''' theTestResults(ResultCount). Each frequency takes 7 words from word 0. The timestamp is at
    ''' 84–91, protocol text at 118–121, labels at 122–133, scalar fields at 134–145, and
    ''' version-dependent fields from 146. It returns False, adding nothing, for an empty sector and
    ''' throws ArgumentException for a bad version, test type or frequency count.
    ''' </summary>
    Private Function ParseSector12Freq(ByRef SectorBuffer As UInt32(), ByRef theTestResults As TestResult(), ByRef ResultCount As Integer) As Boolean
        Dim earCode As UInt32
        Dim tmplo As Byte
        Dim tmphi As Byte
        Dim words As Byte
        Dim index As Short
        Dim NamePointer_index As Int16
        Dim month_index As Int16
        Dim ProbeSerial_index As Int16
        Dim InstrumentChars_index As Int16
        Dim InstrumentSerial_index As Int16
        Dim ProtocolName_index As Int16
        Dim TestArray_index As Int16
        Dim TestResultObject As TestResult
        Dim Index2 As Int32

        ' A first word with all 24 bits set means the sector holds no record. The caller then
        ' skips reporting it.
        If SectorBuffer(0) = &HFFFFFF Then
            Return False
        End If
        ' The slot is filled before any validation below. An exception can therefore leave a
        ' partly filled TestResult in the array.
        theTestResults(ResultCount) = New TestResult()
        TestResultObject = theTestResults(ResultCount)
        ' From firmware 10400 on, word 146 holds ParmChangeFlags and the version moves to word
        ' 154. Older firmware keeps the version at word 153.
        If DSPFirmwareVersion >= MIN_FW_WITH_RECORD_VERSION_210 Then
            TestResultObject.ParmChangeFlags = SectorBuffer(146)
            TestResultObject.RecordVersion = SectorBuffer(154)
            TestResultObject.MinPassSetting = SectorBuffer(155)
            ' If bit 0x80000 is set, the top byte is filled with ones, giving the value a negative
            ' Int32 form.
            If (TestResultObject.MinPassSetting And &H80000) Then
                TestResultObject.MinPassSetting = TestResultObject.MinPassSetting Or &HFF000000
            End If
        Else
            TestResultObject.RecordVersion = SectorBuffer(153)
        End If
        ' Only versions 200 and 210 pass. The message lists both accepted values alongside the one
        ' read.
        If (TestResultObject.RecordVersion <> RECORD_VERSION_200.ToString And TestResultObject.RecordVersion <>
            RECORD_VERSION_210.ToString) Then
            Throw New System.ArgumentException(String.Format(My.Resources.Resources.IncompatibleRecordVersion & vbNewLine, TestResultObject.RecordVersion, RECORD_VERSION_200.ToString & ", " & RECORD_VERSION_210.ToString()))
        End If

        ' Offsets of the fields that follow the fixed block, for record version 200.
        NamePointer_index = 146
        month_index = 147
        ProbeSerial_index = 148
        InstrumentChars_index = 151
        InstrumentSerial_index = 152

        ' Version 210 adds one word ahead of these fields, so each moves up by one. The name
        ' pointer goes from 146 to 147, and the instrument serial from 152 to 153.
        If TestResultObject.RecordVersion = RECORD_VERSION_210 Then
            NamePointer_index = NamePointer_index + 1
            month_index = month_index + 1
            ProbeSerial_index = ProbeSerial_index + 1
            InstrumentChars_index = InstrumentChars_index + 1
            InstrumentSerial_index = InstrumentSerial_index + 1
        End If

        ' ResultCount is advanced here, before the test-type and frequency-count checks. A record
        ' that fails those checks still counts toward ResultCount.
        ResultCount = ResultCount + 1

        TestResultObject.TestType = SectorBuffer(136)
        ' Sign-extends the 24-bit word to Int32. 0xFFFFFF becomes −1, while 0x000001 stays 1.
        If (TestResultObject.TestType And &H800000) <> 0 Then
            TestResultObject.TestType = TestResultObject.TestType Or &HFF000000
        End If
        ' After sign extension only −1 or a positive value is accepted. Later code treats −1 as
        ' the TE path and positive values as the DP path.
        If TestResultObject.TestType < -1 Or TestResultObject.TestType = 0 Then
            Throw New System.ArgumentException(String.Format(My.Resources.Resources.InvalidTestType & vbNewLine, TestResultObject.TestType))
        End If
        ' Must be between 0 and 12 inclusive. Zero is accepted and simply yields no per-frequency
        ' entries.
        TestResultObject.NumberFrequencies = SectorBuffer(142)
        If TestResultObject.NumberFrequencies < 0 Or TestResultObject.NumberFrequencies > MAX_FREQUENCIES Then
            Throw New System.ArgumentException(String.Format(My.Resources.Resources.InvalidNumberFrequencies, TestResultObject.NumberFrequencies))
        End If
        ' The record keeps 7 consecutive words per frequency: NF, P1, P2, DP, accepted count, SNR
        ' and summary. TestArray_index advances by 7, so frequency 2 starts at word 14.
        TestArray_index = 0
        For Index2 = 0 To TestResultObject.NumberFrequencies - 1
            TestResultObject.TestArray(Index2).NF = convert1(SectorBuffer(TestArray_index))
            ' In this layout the summary is always the low byte of the seventh word, for both test
            ' types.
            words = SectorBuffer(TestArray_index + 6) And &HFF
            ' Positive test types take P1 and P2 from each frequency's block. For type −1, only
            ' word 2 of the first two blocks is used.
            If TestResultObject.TestType >= 0 Then   ' P1, P2 for DP test
                TestResultObject.TestArray(Index2).P1 = convert1(SectorBuffer(TestArray_index + 1))
                TestResultObject.TestArray(Index2).P2 = convert1(SectorBuffer(TestArray_index + 2))
            Else
                ' In TE records the first block's word 2 holds the peak, also copied to that
                ' frequency's P2. The second block's word 2, at index 9, holds TEtesttime.
                If TestArray_index = 0 Then
                    TestResultObject.TEpeak = convert1(SectorBuffer(TestArray_index + 2))
                    TestResultObject.TestArray(Index2).P2 = TestResultObject.TEpeak
                ElseIf TestArray_index = 7 Then
                    TestResultObject.TEtesttime = convert1(SectorBuffer(TestArray_index + 2))
                End If
            End If
            TestResultObject.TestArray(Index2).DP = convert1(SectorBuffer(TestArray_index + 3))
            TestResultObject.TestArray(Index2).NumberOfBlockAcceptedPercent = SectorBuffer(TestArray_index + 4) / &H8000   'TPASS_ in dsp
            ' 0.000030517578125 is 1/32768, the same scale as the line above, which this
            ' assignment overwrites. The field is Int32, so the ratio is rounded to a whole
            ' number: 24576 gives 0.75, stored as 1.
            TestResultObject.TestArray(Index2).NumberOfBlockAcceptedPercent = SectorBuffer(TestArray_index + 4) * (0.000030517578125) 'TPASS_ in dsp
            TestResultObject.TestArray(Index2).SNR = convert1(SectorBuffer(TestArray_index + 5))
            ' Keeps 0x20, 0x46 ('F') and 0x50 ('P') as they are. Any other byte becomes 0x45
            ' ('E'). ReportTestDetails later checks for 'P'.
            If words = &H20 Then
                TestResultObject.TestArray(Index2).TestSummary = ChrW(&H20)
            ElseIf words = &H46 Then
                TestResultObject.TestArray(Index2).TestSummary = ChrW(&H46)
            ElseIf (words = &H50) Then
                TestResultObject.TestArray(Index2).TestSummary = ChrW(&H50)
            Else
                TestResultObject.TestArray(Index2).TestSummary = ChrW(&H45)
            End If
            TestArray_index = TestArray_index + 7
        Next Index2
        ' Decodes two BCD digits: the units from bits 0–3 and the tens from bits 8–11. Word 0x0305
        ' gives 5 + 3 × 10 = 35. Minutes and hours follow the same rule.
        TestResultObject.test_timestamp_sec = CInt((SectorBuffer(84) And &HF) + (SectorBuffer(84) And &HF00) / 256 * 10)
        TestResultObject.test_timestamp_min = CInt((SectorBuffer(85) And &HF) + (SectorBuffer(85) And &HF00) / 256 * 10)
        TestResultObject.test_timestamp_hour_24 = CInt((SectorBuffer(86) And &HF) + (SectorBuffer(86) And &HF00) / 256 * 10)
        ' The day's digits sit one byte higher: units in bits 8–11, tens in bits 16–19. Word
        ' 0x020700 gives 7 + 2 × 10 = 27.
        TestResultObject.test_timestamp_day = CInt((SectorBuffer(88) And &HF00) / 256 + (SectorBuffer(88) And &HF0000) / 256 * 10 / 256)
        ' Unlike the other timestamp parts, the month is taken as a plain binary number, from a
        ' word whose position depends on the record version.
        TestResultObject.test_timestamp_month = SectorBuffer(month_index)
        ' Same two-digit BCD rule as the seconds, with 2000 added to give a four-digit year.
        TestResultObject.test_timestamp_year = CInt((SectorBuffer(90) And &HF) + (SectorBuffer(90) And &HF00) / 256 * 10 + 2000)

        ' The high byte of word 91 is a 12-hour marker. 80 (0x50, 'P') adds 12 hours except at 12,
        ' so 3 becomes 15 and 12 stays 12. 0x41 ('A') maps 12 to 0 and leaves other hours alone.
        If (SectorBuffer(91) And &HFF00) / 256 = 80 Then  'convert to 24-hour time
            TestResultObject.test_timestamp_hour_24 = TestResultObject.test_timestamp_hour_24 + 12
            If TestResultObject.test_timestamp_hour_24 = 24 Then
                TestResultObject.test_timestamp_hour_24 = 12
            End If
        ElseIf (SectorBuffer(91) And &HFF00) / 256 = &H41 Then
            If (TestResultObject.test_timestamp_hour_24 + 12) = 24 Then
                TestResultObject.test_timestamp_hour_24 = 0
            End If
        End If
        TestResultObject.id_num = SectorBuffer(134)

        ' Each of the four words yields three characters, high byte first, giving 12 characters.
        ' SetProtocolName then removes '@' and trims the result.
        For index = 118 To 121
            words = SectorBuffer(index) >> 16 And &HFF
            tmphi = SectorBuffer(index) >> 8 And &HFF
            tmplo = SectorBuffer(index) And &HFF
            TestResultObject.ProtocolName = TestResultObject.ProtocolName & ChrW(words) & ChrW(tmphi) & ChrW(tmplo)
        Next index
        SetProtocolName(TestResultObject)

        ' One three-character label per frequency, high byte first, from words 122 onward.
        For index = 0 To TestResultObject.NumberFrequencies - 1
            ProtocolName_index = index + 122
            words = SectorBuffer(ProtocolName_index) >> 16 And &HFF
            tmphi = SectorBuffer(ProtocolName_index) >> 8 And &HFF
            tmplo = SectorBuffer(ProtocolName_index) And &HFF
            TestResultObject.FrequencyLabels(index) = ChrW(words) & ChrW(tmphi) & ChrW(tmplo)
        Next index
        ' The ear code is bits 8–15 of word 135. ReportTestDetails recognises only 'R' and 'L'.
        earCode = (SectorBuffer(135) And &HFF00) / 256
        TestResultObject.ear = ChrW(earCode)
        If TestResultObject.TestType > 0 Then   ' P1, P2 for DP test
            ' Converts the raw level to decibels as 20·log10(value / 2^23) + 92. 8388608 gives 92,
            ' and 4194304 gives about 85.98, stored as 86.
            TestResultObject.TargetP1 = 20 * Math.Log(SectorBuffer(137) / 8388608, 10) + 92
            TestResultObject.TargetP2 = 20 * Math.Log(SectorBuffer(138) / 8388608, 10) + 92
            ' DP records scale the block word by 1/30.517578125, so 3052 gives about 100. TE
            ' records keep the raw count.
            TestResultObject.Blocks = SectorBuffer(139) / 30.517578125
        Else
            TestResultObject.TargetP = 20 * Math.Log(SectorBuffer(137) / 8388608, 10) + 92
            TestResultObject.Blocks = SectorBuffer(139)
        End If

        TestResultObject.TAvg = TestResultObject.Blocks ' in the eeprom and the display board the variable Tavg serves a different purpose than displayed information
        ' in the eeprom Tavg stores the number of blocks, while in the display board the same variable stores the percentage value
        TestResultObject.pass_SNR = SectorBuffer(140) * (0.000030517578125)

        TestResultObject.save_setting = SectorBuffer(141)
        TestResultObject.pass_FREQ = SectorBuffer(143)
        TestResultObject.pass_test = SectorBuffer(144)
        ' Same 24-bit sign extension as TestType, so an outcome stored as 0xFFFFFC reads as −4.
        If (TestResultObject.pass_test And &H800000) <> 0 Then
            TestResultObject.pass_test = TestResultObject.pass_test Or &HFF000000
        End If
        TestResultObject.FrequencySet = SectorBuffer(145)
        TestResultObject.NamePointer = SectorBuffer(NamePointer_index)
        ' A record's patient is looked up only when names were loaded and the pointer is not 0xFF
        ' and lies within the array bounds. Otherwise the patient fields stay empty without any
        ' message.
        If Not IsNothing(FirstNameArray) AndAlso TestResultObject.NamePointer <> &HFF AndAlso TestResultObject.NamePointer >= 0 AndAlso TestResultObject.NamePointer <= UBound(FirstNameArray) Then
            ' A slot never filled by the names loop is set to an empty string, so the Length test
            ' below cannot fail on Nothing.
            If IsNothing(FirstNameArray(TestResultObject.NamePointer)) Then
                FirstNameArray(TestResultObject.NamePointer) = ""
            End If
            If FirstNameArray(TestResultObject.NamePointer).Length > 0 Then
                TestResultObject.PatientIdentifier2 = FirstNameArray(TestResultObject.NamePointer)
            End If
            If Len(LastNameArray(TestResultObject.NamePointer)) > 0 Then
                TestResultObject.PatientIdentifier1 = LastNameArray(TestResultObject.NamePointer)
            End If
            If Not DateOfBirthArray(TestResultObject.NamePointer) Is Nothing Then
                If DateOfBirthArray(TestResultObject.NamePointer).Length > 0 And IsDate(DateOfBirthArray(TestResultObject.NamePointer)) Then
                    TestResultObject.DateOfBirth = DateOfBirthArray(TestResultObject.NamePointer)
                End If
            End If

            TestResultObject.PatientOID = PatientOidArray(TestResultObject.NamePointer)
            TestResultObject.DatabaseGUID = DatabaseGuidArray(TestResultObject.NamePointer)
        End If

        ' A zero first word means no probe serial. ProbeSerial then stays Nothing, and the trim
        ' below is skipped.
        If SectorBuffer(ProbeSerial_index) <> &H0 Then  'check to see if all the entries are zero

            For index = ProbeSerial_index To ProbeSerial_index + 2
                words = SectorBuffer(index) >> 16 And &HFF
                tmphi = SectorBuffer(index) >> 8 And &HFF
                tmplo = SectorBuffer(index) And &HFF
                TestResultObject.ProbeSerial = TestResultObject.ProbeSerial & ChrW(tmplo) & ChrW(tmphi) & ChrW(words)
            Next index
        End If

        ' The probe serial is built from three words taken low byte first, the reverse of the
        ' protocol text. That gives nine characters, and trimming drops the padding at either end.
        If TestResultObject.ProbeSerial IsNot Nothing Then
            TestResultObject.ProbeSerial = TestResultObject.ProbeSerial.Trim
        End If

        ' Three leading characters, each forced to a space unless it is a letter, are followed by
        ' the numeric word padded to seven digits. 'X','Y','Z' with 12345 give "XYZ0012345".
        ' Non-letters at the start are trimmed away, but a space in the middle stays.
        If SectorBuffer(InstrumentSerial_index) <> &H0 Then  'check to see if all the entries are zero

            Dim instchar1 As Char = ChrW(SectorBuffer(InstrumentChars_index) >> 16 And &HFF)
            Dim instchar2 As Char = ChrW(SectorBuffer(InstrumentChars_index) >> 8 And &HFF)
            Dim instchar3 As Char = ChrW(SectorBuffer(InstrumentChars_index) And &HFF)
            If Char.IsLetter(instchar1) = False Then instchar1 = " "c
            If Char.IsLetter(instchar2) = False Then instchar2 = " "c
            If Char.IsLetter(instchar3) = False Then instchar3 = " "c
            TestResultObject.InstrumentSerial = TestResultObject.InstrumentSerial & instchar1 & instchar2 & instchar3 & SectorBuffer(InstrumentSerial_index).ToString.PadLeft(7, "0"c)
            TestResultObject.InstrumentSerial = TestResultObject.InstrumentSerial.Trim
        End If
        Return True
    End Function

    ''' <summary>
    ''' Decodes one 6-frequency record from the word buffer fun15 filled. Up to six 7-word frequency
    ''' blocks fill words 0–41. The timestamp is at 42–49, protocol text at 50–53 and labels at
    ''' 54–59, followed by scalar fields whose positions depend on the record version. It returns
    ''' False for an empty sector and throws for a bad version, test type or frequency count.
    ''' </summary>
    Private Function ParseSector6Freq(ByRef SectorBuffer As UInt32(), ByRef theTestResults As TestResult(), ByRef ResultCount As Integer) As Boolean
        Dim TestType_index As Int16
        Dim NumberFrequencies_index As Int16
        Dim month_index As Int16
        Dim id_num_index As Int16
        Dim NamePointer_index As Int16
        Dim ear_index As Int16
        Dim TargetP_index As Int16
        Dim TargetP2_index As Int16
        Dim save_setting_index As Int16
        Dim pass_FREQ_index As Int16
        Dim pass_test_index As Int16
        Dim FrequencySet_index As Int16
        Dim ProbeSerial_index As Int16
        Dim InstrumentChars_index As Int16
        Dim Blocks_index As Int16
        Dim InstrumentSerial_index As Int16
        Dim pass_SNR_index As Int16
        Dim tmplo As Byte
        Dim tmphi As Byte
        Dim words As Byte
        Dim index As Short
        Dim TestArray_index As Int16
        Dim ProtocolName_index As Int16
        Dim i As Int32
        Dim earCode As UInt32
        Dim errortext As String
        Dim TestResultObject As TestResult
        Dim InstChar1 As Char
        Dim InstChar2 As Char
        Dim Instchar3 As Char

        ' An all-ones first word marks a slot with no record, as in the 12-frequency parser.
        If SectorBuffer(0) = &HFFFFFF Then
            Return False
        End If
        theTestResults(ResultCount) = New TestResult()
        TestResultObject = theTestResults(ResultCount)
        ' These positions are the record version 110 layout. Version 100 replaces them all below.
        TestType_index = 64
        NumberFrequencies_index = 70
        month_index = 76
        id_num_index = 62
        NamePointer_index = 75
        ear_index = 63
        TargetP_index = 65
        TargetP2_index = 66
        save_setting_index = 69
        pass_FREQ_index = 71
        pass_test_index = 72
        FrequencySet_index = 73
        ProbeSerial_index = 77
        InstrumentChars_index = 80
        Blocks_index = 67
        InstrumentSerial_index = 81
        pass_SNR_index = 68

        ' From firmware 10012 on, the version sits at word 82 with ParmChangeFlags at 74 and
        ' MinPassSetting at 83. Older firmware holds only the version, at 83.
        If DSPFirmwareVersion >= MIN_FW_WITH_RECORD_VERSION_110 Then
            TestResultObject.ParmChangeFlags = SectorBuffer(74)
            TestResultObject.RecordVersion = SectorBuffer(82)
            TestResultObject.MinPassSetting = SectorBuffer(83)
            If (TestResultObject.MinPassSetting And &H80000) Then
                TestResultObject.MinPassSetting = TestResultObject.MinPassSetting Or &HFF000000
            End If
        Else
            TestResultObject.RecordVersion = SectorBuffer(83)
        End If

        If (TestResultObject.RecordVersion <> RECORD_VERSION_100 And
            TestResultObject.RecordVersion <> RECORD_VERSION_110) Then

            Throw New System.ArgumentException(String.Format(My.Resources.Resources.IncompatibleRecordVersion & vbNewLine, TestResultObject.RecordVersion, RECORD_VERSION_100.ToString & ", " & RECORD_VERSION_110.ToString()))
        End If

        ' Version 100 records shift most fields by one or two words. TestType, for example, moves
        ' from 64 to 66, and the name pointer from 75 to 76.
        If (TestResultObject.RecordVersion <> RECORD_VERSION_110) Then
            TestType_index = 66
            NumberFrequencies_index = 72
            month_index = 77
            id_num_index = 64
            ear_index = 65
            TargetP_index = 67
            TargetP2_index = 68
            pass_SNR_index = 70
            save_setting_index = 71
            pass_FREQ_index = 73
            pass_test_index = 74
            NamePointer_index = 76
            FrequencySet_index = 75
            ProbeSerial_index = 78
            InstrumentChars_index = 81
            InstrumentSerial_index = 82
            Blocks_index = 69
        End If

        ResultCount = ResultCount + 1

        TestResultObject.TestType = SectorBuffer(TestType_index)
        If (TestResultObject.TestType And &H800000) <> 0 Then
            TestResultObject.TestType = TestResultObject.TestType Or &HFF000000
        End If
        If TestResultObject.TestType < -1 Or TestResultObject.TestType = 0 Then
            Throw New System.ArgumentException(String.Format(My.Resources.Resources.InvalidTestType, TestResultObject.TestType))
        End If
        TestResultObject.NumberFrequencies = SectorBuffer(NumberFrequencies_index)
        ' Only 4 or 6 frequencies are accepted in this layout. Any other count throws.
        If TestResultObject.NumberFrequencies <> 4 And TestResultObject.NumberFrequencies <> 6 Then
            Throw New System.ArgumentException(String.Format(My.Resources.Resources.InvalidNumberFrequencies, TestResultObject.NumberFrequencies))
        End If
        TestArray_index = 0
        For i = 0 To TestResultObject.NumberFrequencies - 1
            TestResultObject.TestArray(i).NF = convert1(SectorBuffer(TestArray_index))
            If TestResultObject.TestType >= 0 Then   ' P1, P2 for DP test
                TestResultObject.TestArray(i).P1 = convert1(SectorBuffer(TestArray_index + 1))
                TestResultObject.TestArray(i).P2 = convert1(SectorBuffer(TestArray_index + 2))
                ' For DP records the summary is the low byte of the seventh word.
                words = SectorBuffer(TestArray_index + 6) And &HFF
            Else
                ' For TE records the summary comes from bits 8–15 instead. This differs from the
                ' 12-frequency layout, which always uses the low byte.
                words = (SectorBuffer(TestArray_index + 6) And &HFF00) / 256
                If TestArray_index = 0 Then
                    TestResultObject.TEpeak = convert1(SectorBuffer(TestArray_index + 2))
                    TestResultObject.TestArray(i).P2 = TestResultObject.TEpeak
                ElseIf TestArray_index = 7 Then
                    TestResultObject.TEtesttime = convert1(SectorBuffer(TestArray_index + 2))
                End If
            End If
            TestResultObject.TestArray(i).DP = convert1(SectorBuffer(TestArray_index + 3))
            TestResultObject.TestArray(i).NumberOfBlockAcceptedPercent = SectorBuffer(TestArray_index + 4) / &H8000   'TPASS_ in dsp
            TestResultObject.TestArray(i).NumberOfBlockAcceptedPercent = SectorBuffer(TestArray_index + 4) * (0.000030517578125) 'TPASS_ in dsp
            TestResultObject.TestArray(i).SNR = convert1(SectorBuffer(TestArray_index + 5))
            If words = &H20 Then
                TestResultObject.TestArray(i).TestSummary = ChrW(&H20)
            ElseIf words = &H46 Then
                TestResultObject.TestArray(i).TestSummary = ChrW(&H46)
            ElseIf (words = &H50) Then
                TestResultObject.TestArray(i).TestSummary = ChrW(&H50)
            Else
                TestResultObject.TestArray(i).TestSummary = ChrW(&H45)
            End If
            TestArray_index = TestArray_index + 7
        Next i
        ' The same BCD decoding as the 12-frequency parser, reading words 42–44.
        TestResultObject.test_timestamp_sec = CInt((SectorBuffer(42) And &HF) + (SectorBuffer(42) And &HF00) / 256 * 10)
        TestResultObject.test_timestamp_min = CInt((SectorBuffer(43) And &HF) + (SectorBuffer(43) And &HF00) / 256 * 10)
        TestResultObject.test_timestamp_hour_24 = CInt((SectorBuffer(44) And &HF) + (SectorBuffer(44) And &HF00) / 256 * 10)

        ' The 12-hour marker here is the high byte of word 49. 80 adds 12 hours except at 12, and
        ' 0x41 turns 12 into 0.
        If (SectorBuffer(49) And &HFF00) / 256 = 80 Then  'convert to 24-hour time
            TestResultObject.test_timestamp_hour_24 = TestResultObject.test_timestamp_hour_24 + 12
            If TestResultObject.test_timestamp_hour_24 = 24 Then
                TestResultObject.test_timestamp_hour_24 = 12
            End If
        ElseIf (SectorBuffer(49) And &HFF00) / 256 = &H41 Then
            If (TestResultObject.test_timestamp_hour_24 + 12) = 24 Then
                TestResultObject.test_timestamp_hour_24 = 0
            End If
        End If
        ' The day uses bits 8–11 for units and 16–19 for tens of word 46, so 0x020700 gives 27.
        TestResultObject.test_timestamp_day = CInt((SectorBuffer(46) And &HF00) / 256 + (SectorBuffer(46) And &HF0000) / 256 * 10 / 256)
        TestResultObject.test_timestamp_month = SectorBuffer(month_index)
        TestResultObject.test_timestamp_year = CInt((SectorBuffer(48) And &HF) + (SectorBuffer(48) And &HF00) / 256 * 10 + 2000)
        TestResultObject.id_num = SectorBuffer(id_num_index)

        ' Words 50–53 give 12 characters, high byte first, before SetProtocolName trims them.
        For index = 50 To 53
            words = SectorBuffer(index) >> 16 And &HFF
            tmphi = SectorBuffer(index) >> 8 And &HFF
            tmplo = SectorBuffer(index) And &HFF
            TestResultObject.ProtocolName = TestResultObject.ProtocolName & ChrW(words) & ChrW(tmphi) & ChrW(tmplo)
        Next
        SetProtocolName(TestResultObject)

        ' Six labels are always read, even when the record has four frequencies. The extra two
        ' labels are filled but never shown.
        For index = 0 To 5
            ProtocolName_index = index + 54
            words = SectorBuffer(ProtocolName_index) >> 16 And &HFF
            tmphi = SectorBuffer(ProtocolName_index) >> 8 And &HFF
            tmplo = SectorBuffer(ProtocolName_index) And &HFF
            TestResultObject.FrequencyLabels(index) = ChrW(words) & ChrW(tmphi) & ChrW(tmplo)
        Next index

        earCode = (SectorBuffer(ear_index) And &HFF00) / 256
        TestResultObject.ear = ChrW(earCode)
        If TestResultObject.TestType > 0 Then   ' P1, P2 for DP test
            TestResultObject.TargetP1 = 20 * Math.Log(SectorBuffer(TargetP_index) / 8388608, 10) + 92
            TestResultObject.TargetP2 = 20 * Math.Log(SectorBuffer(TargetP2_index) / 8388608, 10) + 92
            TestResultObject.Blocks = SectorBuffer(Blocks_index) / 30.517578125
        Else
            TestResultObject.TargetP = 20 * Math.Log(SectorBuffer(TargetP_index) / 8388608, 10) + 92
            TestResultObject.Blocks = SectorBuffer(Blocks_index)
        End If

        TestResultObject.TAvg = TestResultObject.Blocks ' in the eeprom and the display board the variable Tavg serves a different purpose than displayed information
        ' in the eeprom Tavg stores the number of blocks, while in the display board the same variable stores the percentage value
        TestResultObject.pass_SNR = SectorBuffer(pass_SNR_index) * (0.000030517578125)
        TestResultObject.save_setting = SectorBuffer(save_setting_index)
        TestResultObject.pass_FREQ = SectorBuffer(pass_FREQ_index)
        TestResultObject.pass_test = SectorBuffer(pass_test_index)
        If (TestResultObject.pass_test And &H800000) <> 0 Then
            TestResultObject.pass_test = TestResultObject.pass_test Or &HFF000000
        End If
        TestResultObject.FrequencySet = SectorBuffer(FrequencySet_index)
        TestResultObject.NamePointer = SectorBuffer(NamePointer_index)
        ' Unlike the 12-frequency parser, an out-of-range pointer or an unfilled name slot shows a
        ' message box during parsing. The record keeps no patient data.
        If Not IsNothing(FirstNameArray) And TestResultObject.NamePointer <> &HFF Then
            If TestResultObject.NamePointer < 0 OrElse TestResultObject.NamePointer > UBound(FirstNameArray) OrElse IsNothing(FirstNameArray(TestResultObject.NamePointer)) Then
                errortext = String.Format(My.Resources.Resources.EONamePointerError, TestResultObject.NamePointer)
                XtraMessageBox.Show(errortext, BrandedProductName)
            Else
                If FirstNameArray(TestResultObject.NamePointer).Length > 0 Then
                    TestResultObject.PatientIdentifier2 = FirstNameArray(TestResultObject.NamePointer)
                End If
                If LastNameArray(TestResultObject.NamePointer).Length > 0 Then
                    TestResultObject.PatientIdentifier1 = LastNameArray(TestResultObject.NamePointer)
                End If
                If Not DateOfBirthArray(TestResultObject.NamePointer) Is Nothing Then
                    If DateOfBirthArray(TestResultObject.NamePointer).Length > 0 And IsDate(DateOfBirthArray(TestResultObject.NamePointer)) Then
                        TestResultObject.DateOfBirth = DateOfBirthArray(TestResultObject.NamePointer)
                    End If
                End If

                TestResultObject.PatientOID = PatientOidArray(TestResultObject.NamePointer)
                TestResultObject.DatabaseGUID = DatabaseGuidArray(TestResultObject.NamePointer)
            End If
        End If

        ' Probe serial rules as in the 12-frequency layout: low byte first, skipped when the first
        ' word is zero, then trimmed.
        If SectorBuffer(ProbeSerial_index) <> &H0 Then  'check to see if all the entries are zero

            For index = ProbeSerial_index To ProbeSerial_index + 2
                words = SectorBuffer(index) >> 16 And &HFF
                tmphi = SectorBuffer(index) >> 8 And &HFF
                tmplo = SectorBuffer(index) And &HFF
                TestResultObject.ProbeSerial = TestResultObject.ProbeSerial & ChrW(tmplo) & ChrW(tmphi) & ChrW(words)
            Next index
        End If
        If TestResultObject.ProbeSerial IsNot Nothing Then
            TestResultObject.ProbeSerial = TestResultObject.ProbeSerial.Trim
        End If

        ' Instrument serial as in the 12-frequency layout: letters or spaces, then the number
        ' padded to seven digits.
        If SectorBuffer(InstrumentSerial_index) <> &H0 Then  'check to see if all the entries are zero

            InstChar1 = ChrW(SectorBuffer(InstrumentChars_index) >> 16 And &HFF)
            InstChar2 = ChrW(SectorBuffer(InstrumentChars_index) >> 8 And &HFF)
            Instchar3 = ChrW(SectorBuffer(InstrumentChars_index) And &HFF)
            If Char.IsLetter(InstChar1) = False Then InstChar1 = " "c
            If Char.IsLetter(InstChar2) = False Then InstChar2 = " "c
            If Char.IsLetter(Instchar3) = False Then Instchar3 = " "c
            TestResultObject.InstrumentSerial = TestResultObject.InstrumentSerial & InstChar1 & InstChar2 & Instchar3 & SectorBuffer(InstrumentSerial_index).ToString.PadLeft(7, "0"c)
            TestResultObject.InstrumentSerial = TestResultObject.InstrumentSerial.Trim
        End If
        Return True
    End Function

    ''' <summary>
    ''' Removes every '@' and keeps at most the first 10 characters. The parsers call it right after
    ''' filling ProtocolName from four words, so the name is never Nothing here.
    ''' </summary>
    Private Sub SetProtocolName(ByVal ts As TestResult)
        ts.ProtocolName = ts.ProtocolName.Replace("@", String.Empty)
        If ts.ProtocolName.Length > 10 Then
            ts.ProtocolName = ts.ProtocolName.Substring(0, 10)
        End If

    End Sub

    ''' <summary>
    ''' Reads a 24-bit two's-complement value with 7 fraction bits. 384 gives 3, and 0xFFFF80 gives
    ''' (16777088 − 16777216) / 128 = −1. Exactly 0x800000 takes the positive branch. The result is
    ''' rounded to Integer.
    ''' </summary>
    Private Function convert1(ByVal value As UInt32) As Integer
        If value > &H800000 Then
            Return (value - &H1000000) / 128
        End If

        Return value * 0.0078125

    End Function

    ''' <summary>
    ''' Runs one upload session. It reads bytes until escape then 'v', answers 0xF2, queries the
    ''' firmware and layout, and reads six index words. It then loads names when enabled and fetches
    ''' test sectors by mode, appending parsed results to theTestResults and advancing ResultCount.
    ''' It exits only through EndTransfer or an exception, and any error other than a cancel is
    ''' reported through bw and yields NoRecordsInserted.
    ''' </summary>
    Function TransferResults(ByRef bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort, ByVal theTestResults As TestResult(), ByRef ResultCount As Integer, Optional ByVal tmr As System.Timers.Timer = Nothing, Optional ByRef PrintSaveMode As Integer = 0) As TransferResult
        Dim PresentState As InputState
        Dim strProgressReport As String
        Dim index As Short
        Dim bytReceived As Byte
        Dim NumberResults As UInt32
        Dim ResultsToTransfer As Integer

        Dim RetVal As TransferResult = TransferResult.NoRecordsInserted

        ResultCount = 0  'set inital value

        Dim words(64) As UInt32
        Dim Sector_buffer(172) As UInt32
        PresentState = InputState.Waiting

        Try

            ' The link speed and timeouts are set here, while the port may still be closed, so
            ' each transfer starts from these settings.
            thePort.BaudRate = 115200

            IsBluetoothConnection = IsPortBluetooth(thePort.PortName)

            If Not thePort.IsOpen Then
                thePort.Open()
            End If

            thePort.ReadTimeout = 10000
            thePort.WriteTimeout = 500

            ' Stale bytes are dropped so the state machine starts on fresh input and does not act
            ' on an old escape.
            thePort.DiscardInBuffer()

            ' Two-state machine: Waiting needs escape (0x1B). WaitingGotEscape needs 'v', and any
            ' other byte returns to Waiting. The loop has no exit condition; only the GoTo jumps
            ' or an exception end it.
            Do While True
                bytReceived = u.ReadNextByte(thePort, bw)
                Select Case PresentState 'determines the next state
                    Case InputState.Waiting 'the system is awaiting a message
                        If bytReceived = &H1B Then  'escape character
                            PresentState = InputState.WaitingGotEscape
                        Else
                            PresentState = InputState.Waiting
                            Debug.Print("expected esc")
                        End If
                    Case InputState.WaitingGotEscape
                        If bytReceived = &H76 Then   'v
                            bw.ReportProgress(1, My.Resources.Resources.TransferStarted)
                            ' The 0xF2 reply is written raw, without echo. It accepts the
                            ' instrument's greeting.
                            HandShake(0) = &HF2
                            thePort.Write(HandShake, 0, 1) 'answer with 0xF2 to start the results transfer
                            If tmr IsNot Nothing Then
                                tmr.Interval = 10000
                            End If

                            ' The two-second pause precedes the firmware queries, giving the
                            ' instrument time after the 0xF2 reply.
                            Threading.Thread.Sleep(2000)

                            ' Order matters: DSPFirmwareVersion must be known before branding,
                            ' graph-type and parsing decisions. The 12-frequency flag must be
                            ' known before the sector length, start address and parser are chosen.
                            u.DetermineFimwareVersions(thePort, bw, MSP_FW_Version, MSP_HW_Version, DSPFirmwareVersion)
                            u.CheckBranding(thePort, bw, DSPFirmwareVersion)
                            Support12Frequencies = CBool(u.fun50_is12freq(thePort, bw))
                            ' 512 and 256 match the strides RetrieveAndParseTestSector uses for
                            ' the two layouts.
                            SectorLength = CType(IIf(Support12Frequencies, 512, 256), UInt16)
                            TestStartSector = CType(IIf(Support12Frequencies, EXPRESS_TEST_START_SECTOR_12FREQ, EXPRESS_TEST_START_SECTOR_6FREQ), UInt32)

                            'Send fn 0x20
                            sendByteWithEcho(&H0, bw, thePort)
                            sendByteWithEcho(&H20, bw, thePort)

                            'Get the response (6 words)
                            For index = 0 To 5
                                ' The six words arrive unprompted, three bytes each, so GetWord is
                                ' used rather than the prompting variant.
                                words(index) = GetWord(bw, thePort)
                            Next

                            ' Words 0 and 1 are the end and start of the stored results, 2 and 3
                            ' are two saved-test slots, and 4 is the mode. A zero in word 5 means
                            ' names are on.
                            Dim last As Integer = words(0)
                            Dim first As Integer = words(1)
                            Dim SavedTest1 As Integer = words(2)
                            Dim SavedTest2 As Integer = words(3)
                            PrintSaveMode = words(4)
                            Dim NamesOn As Boolean = (words(5) = 0)
                            Threading.Thread.Sleep(100)
                            ' Equal start and end means the store is empty. The transfer ends at
                            ' once, with ResultCount still 0.
                            If (first = last) Then
                                bw.ReportProgress(2, My.Resources.Resources.Therearenoresults & vbNewLine)
                                GoTo EndTransfer

                            End If
                            ' Sends command 0x1C and the word I2C_INDEX_GRAPH_TYPE, then reads the
                            ' setting as one 24-bit word.
                            If DSPFirmwareVersion >= MIN_COLOUR_DSP_FIRMWARE_VERSION Then
                                sendByteWithEcho(&H0, bw, thePort)
                                sendByteWithEcho(&H1C, bw, thePort)
                                u.SendWord(thePort, I2C_INDEX_GRAPH_TYPE, bw)
                                InstrumentGraphTypeSetting = CInt(GetWord(bw, thePort))
                            Else
                                InstrumentGraphTypeSetting = 0
                            End If

                            Threading.Thread.Sleep(100)

                            ' The name arrays are cleared on every transfer. Names from an earlier
                            ' session can then never attach to this session's records when names
                            ' are off.
                            Sector_buffer(0) = &H0
                            FirstNameArray = Nothing
                            LastNameArray = Nothing
                            DateOfBirthArray = Nothing
                            PatientOidArray = Nothing
                            ' Names cannot be combined with DirectToPrinter. The exception is
                            ' caught below and reported as a transfer error.
                            If DirectToPrinter And NamesOn Then
                                Throw New Exception(My.Resources.Resources.NoDTPTransferWithNamesPresent)
                            End If

                            If NamesOn Then
                                If tmr IsNot Nothing Then
                                    tmr.Interval = 10000
                                End If
                                ' Name sectors start at 0x70000 and are 0x100 apart, so the third
                                ' one is read from 0x70200.
                                Dim nameAddress As Integer = &H70000
                                Dim index1 As UInt16 = 0
                                Dim index2 As UInt16 = 0
                                ReDim FirstNameArray(MAX_NAMES)
                                ReDim LastNameArray(MAX_NAMES)
                                ReDim DateOfBirthArray(MAX_NAMES)
                                ReDim PatientOidArray(MAX_NAMES)

                                Do While True
                                    ' Caps the names read at MAX_NAMES. Because two entries can be
                                    ' added per pass, index1 can reach 50 before this check stops
                                    ' the loop.
                                    If index1 >= MAX_NAMES Then
                                        GoTo EndNames
                                    End If
                                    fun15(CUInt(nameAddress + index2), Sector_buffer, bw, thePort)
                                    ' A first word of 0 or 0xFFFFFF marks the end of the name
                                    ' sectors.
                                    If (Sector_buffer(0) = &H0 Or Sector_buffer(0) = &HFFFFFF) Then
                                        GoTo EndNames
                                    End If
                                    index2 = index2 + &H100
                                    ' The count shown is the number of sectors read so far,
                                    ' because index2 has already advanced. The first sector
                                    ' reports 1.
                                    bw.ReportProgress(1, My.Resources.Resources.StatusObtainingpatientidentification & " " & index2 / 256)
                                    FirstNameArray(index1) = New String("")
                                    LastNameArray(index1) = New String("")
                                    DateOfBirthArray(index1) = New String("")

                                    ' Each name sector holds up to two entries, at word 0 and word
                                    ' 40. Both fill the same index of the five parallel arrays.
                                    ExtractIdentificationData(Sector_buffer, 0, FirstNameArray(index1), LastNameArray(index1), DateOfBirthArray(index1), PatientOidArray(index1), DatabaseGuidArray(index1))
                                    ' A zero at word 40 means this sector holds only one entry.
                                    ' That entry is also the last one, so reading stops.
                                    If Sector_buffer(40) = &H0 Then
                                        GoTo EndNames 'only one patient id per sector if second entry is zero
                                    End If
                                    index1 = index1 + 1
                                    ExtractIdentificationData(Sector_buffer, 40, FirstNameArray(index1), LastNameArray(index1), DateOfBirthArray(index1), PatientOidArray(index1), DatabaseGuidArray(index1))
                                    index1 = index1 + 1
                                Loop
                            End If
EndNames:
                            ' From here NumberResults holds the 4095 marker that the saved-slot
                            ' checks compare against.
                            NumberResults = EXPRESS_NO_RESULTS
                            If tmr IsNot Nothing Then
                                tmr.Interval = 10000
                            End If

                            ' Mode 1 transfers every stored result as a ring of slots from first
                            ' up to last, exclusive. When last > first the range is contiguous.
                            If PrintSaveMode = 1 Then
                                If last > first Then
                                    strProgressReport = String.Format(My.Resources.Resources.StartingtotransferXResults, last - first) & vbNewLine & vbNewLine
                                    bw.ReportProgress(0, strProgressReport)
                                    For index = first To last - 1 Step 1
                                        RetrieveAndParseTestSector(index, Sector_buffer, bw, thePort, theTestResults, ResultCount)
                                    Next index
                                    GoTo EndTransfer
                                End If

                                ' When last ≤ first the ring has wrapped. On a 6-frequency unit
                                ' with first = 500 and last = 3, slots 500–511 and then 0–2 are
                                ' read: 15 = 512 + 3 − 500.
                                Dim NumberResultsOne As Int32 = CType(IIf(Support12Frequencies, 384 + last - first, 512 + last - first), Int32)
                                Dim EndSectorIndex As Int32 = CType(IIf(Support12Frequencies, 383, 511), Int32)
                                strProgressReport = String.Format(My.Resources.Resources.StartingtotransferXResults, NumberResultsOne) & vbNewLine
                                bw.ReportProgress(0, strProgressReport)
                                For index = first To EndSectorIndex Step 1
                                    RetrieveAndParseTestSector(index, Sector_buffer, bw, thePort, theTestResults, ResultCount)
                                Next

                                For index = 0 To last - 1 Step 1
                                    RetrieveAndParseTestSector(index, Sector_buffer, bw, thePort, theTestResults, ResultCount)
                                Next

                                GoTo EndTransfer

                            End If

                            ' In any other mode only the two saved-test slots are read, each
                            ' unless it equals 4095. Slots 7 and 4095 give one result, from sector
                            ' 7.
                            ResultsToTransfer = 0
                            If SavedTest1 <> NumberResults Then ResultsToTransfer = ResultsToTransfer + 1
                            If SavedTest2 <> NumberResults Then ResultsToTransfer = ResultsToTransfer + 1
                            If ResultsToTransfer > 0 Then
                                strProgressReport = String.Format(My.Resources.Resources.StartingtotransferXResults, ResultsToTransfer) & vbNewLine
                                bw.ReportProgress(0, strProgressReport)
                            End If
                            If SavedTest1 <> NumberResults Then
                                RetrieveAndParseTestSector(CShort(SavedTest1), Sector_buffer, bw, thePort, theTestResults, ResultCount)
                            End If
                            If SavedTest2 <> NumberResults Then
                                RetrieveAndParseTestSector(CShort(SavedTest2), Sector_buffer, bw, thePort, theTestResults, ResultCount)
                            End If

                            GoTo EndTransfer

                        Else
                            PresentState = InputState.Waiting
                            Debug.Print("expected v")
                        End If
                End Select

            Loop

' Reached on every normal finish, including the empty store, so RecordsInserted does not imply
' that any record was parsed.
EndTransfer:
            RetVal = TransferResult.RecordsInserted

        Catch ex As CancelledByUserException
            Throw New CancelledByUserException

        Catch ex As Exception
            ' Progress code 2 carries error text. IOException and InvalidOperationException also
            ' add a reminder to check the connection, and the one-second pause follows logging.
            bw.ReportProgress(2, My.Resources.Resources.AnError)
            bw.ReportProgress(2, ex.Message)
            If TypeOf ex Is System.IO.IOException Or TypeOf ex Is System.InvalidOperationException Then
                bw.ReportProgress(2, My.Resources.Resources.MakeSureIinstrumentIsPluggedIn)
            End If

            LogMessage(ex.Message, TraceEventType.Warning)
            Threading.Thread.Sleep(1000)
        End Try

        Return RetVal

    End Function

    ''' <summary>
    ''' Sends the echoed 0x00, 0x15 pair, then closes the port and waits a second. A port that is
    ''' already closed is left untouched.
    ''' </summary>
    Sub ExitRemoteMode(ByVal bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort)

        If thePort.IsOpen Then
            sendByteWithEcho(0, bw, thePort)
            sendByteWithEcho(&H15, bw, thePort)
            thePort.Close()
            Threading.Thread.Sleep(1000)
        End If
    End Sub

    ''' <summary>
    ''' Writes parsed results to the database in one UnitOfWork, committing after each test, so
    ''' earlier tests stay saved if a later one fails. It first clears IsRecentlyUploaded on all
    ''' tests so that only this batch is flagged. Each result is matched by date, instrument serial
    ''' and probe serial to an existing test or a new TETest or DPTest, and linked to its patient or
    ''' the no-name patient. It returns True only if the loop completes.
    ''' </summary>
    Public Function InsertTestData(ByRef theTestResults As TestResult(), ByRef ResultCount As Integer, Optional ByVal DoNotCommit As Boolean = False, Optional ByVal NewTests As DevExpress.Xpo.XPCollection = Nothing) As Boolean
        If ResultCount = 0 Then
            Return False
        End If

        Dim NewTest As Test
        Dim tmpFWversion As String
        Dim RecentTest As Test
        Dim Uow As UnitOfWork = Nothing

        Try
            Dim thisSerialNumber As String
            ' DSPFirmwareVersion / 100 with the format 000.00, so 10400 is stored as "V104.00" on
            ' every test in the batch.
            tmpFWversion = String.Format("V{0:000.00}", DSPFirmwareVersion / 100)

            Uow = New UnitOfWork()
            thisSerialNumber = theTestResults(0).InstrumentSerial    'all tests in this database are the same instrument

            ' The old flags are cleared and committed before the loop, so after the upload the
            ' flag marks only tests touched in this batch.
            Dim FilterString As CriteriaOperator = CriteriaOperator.Parse("[IsRecentlyUploaded] = TRUE")
            Dim XpRecentTests As XPCollection = New XPCollection(Uow, GetType(Test), FilterString)

            For Each RecentTest In XpRecentTests
                RecentTest.IsRecentlyUploaded = False
            Next
            Uow.CommitChanges()

            ' Keyed by "last first", so the different-database and missing-patient messages appear
            ' once per name, not once per test.
            Dim NamesAlreadyUploaded As List(Of String) = New List(Of String)
            For index As Short = 0 To ResultCount - 1
                Dim str As String
                Dim ts As TestResult
                Dim UnNamedFormat As String
                ts = theTestResults(index)
                ' An empty GUID sends the test to the no-name patient. A GUID from another
                ' database does the same and shows a warning, unless printing directly.
                If ts.DatabaseGUID = Guid.Empty Then
                    ts.PatientOID = MainForm.g_NO_NAME_OID
                Else
                    If MainForm.g_UNIQUE_DATABASE_ID <> ts.DatabaseGUID Then
                        If Not DirectToPrinter Then
                            str = ts.PatientIdentifier1 & " " & ts.PatientIdentifier2
                            If Not NamesAlreadyUploaded.Contains(str) Then
                                NamesAlreadyUploaded.Add(str)
                                UnNamedFormat = String.Format(My.Resources.Resources.PatientDifferentDatabaseTreatedAsUnnamed, str)
                                XtraMessageBox.Show(UnNamedFormat, BrandedProductName)
                            End If
                        End If
                        ts.PatientOID = MainForm.g_NO_NAME_OID
                    End If
                End If

                ' Duplicate detection uses timestamp, instrument serial and probe serial together.
                ' Two records must match on all three to count as the same test.
                Dim filterString1 As String = "TestDate = ? AND InstrumentSerial = ? and ProbeSerial = ?"
                Dim crit As CriteriaOperator = CriteriaOperator.Parse(filterString1, ts.GetTestDateAndTime, ts.InstrumentSerial, ts.ProbeSerial)
                Dim MatchCollection As XPCollection(Of Test) = New XPCollection(Of Test)(Uow, crit)
                Dim MatchCount As UInt32 = MatchCollection.Count
                Dim SelectedPatient As Patient = Nothing
                Dim NewOID As Int32

                ' An existing test keeps its patient. Its OID replaces the one from the instrument
                ' record.
                If MatchCount = 1 Then  'found one existing result
                    NewTest = MatchCollection(0)
                    Debug.Print("Test already found {0}", ts.GetTestDateAndTime)
                    NewOID = NewTest.Patient.Oid    'the test already exists
                ElseIf MatchCount > 1 Then
                    str = String.Format(My.Resources.Resources.TestsFoundWithSameDateTime, MatchCollection.Count, ts.GetTestDateAndTime)
                    XtraMessageBox.Show(str, BrandedProductName)
                    NewTest = MatchCollection(0) 'get the first one
                    NewOID = NewTest.Patient.Oid
                Else  'no record was found
                    ' A test type below 1 (−1 from the parsers) creates a TE test, and anything
                    ' else creates a DP test.
                    If ts.TestType < 1 Then
                        NewTest = New TETest(Uow)
                    Else
                        NewTest = New DPTest(Uow)
                    End If
                    NewTest.Flags = 3
                    NewOID = ts.PatientOID
                End If

                ' GetObjectByKey returns Nothing for an unknown OID, and a deleted patient is
                ' treated the same way.
                SelectedPatient = Uow.GetObjectByKey(GetType(Patient), NewOID)

                If Not IsNothing(SelectedPatient) Then
                    If SelectedPatient.IsDeleted Then SelectedPatient = Nothing
                End If
                If IsNothing(SelectedPatient) Then
                    Debug.Print("id not found")
                    ' A missing named patient falls back to the no-name patient, with a one-time
                    ' message per name.
                    If NewOID <> MainForm.g_NO_NAME_OID Then
                        str = ts.PatientIdentifier1 & " " & ts.PatientIdentifier2
                        If Not NamesAlreadyUploaded.Contains(str) Then
                            NamesAlreadyUploaded.Add(str)
                            UnNamedFormat = String.Format(My.Resources.Resources.PatientWithOIDNotFoundTreatedAsUnnamed, str)
                            XtraMessageBox.Show(UnNamedFormat, BrandedProductName)
                        End If
                        SelectedPatient = Uow.GetObjectByKey(GetType(Patient), MainForm.g_NO_NAME_OID)
                    End If
                    ' If even the no-name patient cannot be loaded, the test is skipped without
                    ' being saved, and the loop moves on.
                    If IsNothing(SelectedPatient) Then
                        UnNamedFormat = String.Format(My.Resources.Resources.CouldNotLocatePatientOIDTestIgnored, NewOID)
                        XtraMessageBox.Show(UnNamedFormat, BrandedProductName)
                        GoTo SkipTest
                    End If
                End If
                If SelectedPatient.Oid <> MainForm.g_NO_NAME_OID Then  'this is a named patient
                    SelectedPatient.ScreeningStatus = CS_COMPLETED
                End If
                ' The scalar fields are written for matched tests too, so re-uploading a test
                ' refreshes these values on the existing record.
                NewTest.IsRecentlyUploaded = True
                NewTest.Ear = ts.ear
                NewTest.TestType = ts.TestType
                ' The instrument's id_num counts from zero, so the stored TestNumber counts from
                ' one.
                NewTest.TestNumber = ts.id_num + 1
                NewTest.TestOutcome = ts.pass_test
                NewTest.ProtocolName = ts.ProtocolName.Trim
                NewTest.ParmChangeFlags = ts.ParmChangeFlags
                NewTest.MinPassSetting = ts.MinPassSetting

                NewTest.FWVersion = tmpFWversion
                NewTest.InstrumentSerial = ts.InstrumentSerial
                NewTest.ProbeSerial = ts.ProbeSerial

                NewTest.TestDate = ts.GetTestDateAndTime()
                NewTest.NumberFrequencies = ts.NumberFrequencies
                NewTest.PassFreq = ts.pass_FREQ
                NewTest.TAvg = ts.TAvg
                NewTest.PassSNR = ts.pass_SNR
                NewTest.SaveSetting = ts.save_setting
                NewTest.FrequencySet = ts.FrequencySet
                NewTest.Doctor = SelectedPatient.Doctor

                ' TryCast guards the type-specific fields. A matched test whose stored type
                ' differs from the incoming TestType keeps its own values.
                If (ts.TestType < 1) Then
                    Dim NewTETest As TETest = TryCast(NewTest, TETest)
                    If NewTETest IsNot Nothing Then
                        NewTETest.TargetP = ts.TargetP
                        NewTETest.TEBlocks = ts.Blocks
                        NewTETest.TEPeak = ts.TEpeak
                    End If
                Else
                    Dim NewDPTest As DPTest = TryCast(NewTest, DPTest)
                    If (NewDPTest IsNot Nothing) Then
                        NewDPTest.TargetP1 = ts.TargetP1
                        NewDPTest.TargetP2 = ts.TargetP2
                        NewDPTest.DPBlocks = ts.Blocks
                    End If
                End If
                NewTest.Stage = SelectedPatient.Stage
                NewTest.ScreeningSiteHTID = SelectedPatient.ScreeningSiteHTID
                NewTest.ScreeningSiteName = SelectedPatient.ScreeningSiteName
                'transfer the test result values that are independent of TE vs DP
                If MatchCount = 0 Then
                    ' Frequencies are created only for new tests. A matched test keeps its
                    ' existing frequency rows unchanged.
                    For i As Integer = 0 To ts.NumberFrequencies - 1
                        Dim NewTestFrequency0 As Frequency
                        If ts.TestType < 1 Then
                            Dim tetf As TETestFrequency = New TETestFrequency(Uow)
                            NewTestFrequency0 = tetf
                            tetf.TEPeak = ts.TestArray(i).P2
                        Else
                            Dim dptf As DPTestFrequency = New DPTestFrequency(Uow)
                            NewTestFrequency0 = dptf
                            dptf.P1 = ts.TestArray(i).P1
                            dptf.P2 = ts.TestArray(i).P2
                        End If

                        NewTestFrequency0.FrequencyLabel = ts.FrequencyLabels(i)
                        Dim tmp As Double 'generates one from the label
                        ' Labels are parsed with the invariant culture. An unparsable label shows
                        ' a message and leaves FrequencyValue at 0, the value TryParse sets on
                        ' failure.
                        If Double.TryParse(NewTestFrequency0.FrequencyLabel, Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, tmp) = False Then
                            str = String.Format(My.Resources.Resources.FrequencyLabelInvalid, NewTestFrequency0.FrequencyLabel)
                            XtraMessageBox.Show(str, BrandedProductName)
                        End If

                        NewTestFrequency0.FrequencyValue = tmp
                        NewTestFrequency0.SNR = ts.TestArray(i).SNR
                        NewTestFrequency0.DPTEEmissions = ts.TestArray(i).DP
                        ' NF is recomputed as emissions minus SNR rather than copied from the
                        ' record's own NF word.
                        NewTestFrequency0.NF = NewTestFrequency0.DPTEEmissions - NewTestFrequency0.SNR
                        NewTestFrequency0.PercentBlockAccept = ts.TestArray(i).NumberOfBlockAcceptedPercent
                        NewTestFrequency0.Result = ts.TestArray(i).TestSummary
                        NewTest.Frequencies.Add(NewTestFrequency0)
                    Next i
                End If   'end of MatchCount=0
                ' Only a new test is added to the patient's collection. A matched one is already
                ' attached.
                If MatchCount = 0 Then SelectedPatient.Tests.Add(NewTest)
                ' Committing per test means a later exception rolls back only the test in
                ' progress, never the ones already committed.
                Uow.CommitChanges()
SkipTest:
            Next index
            'end of index for Processing each test from the list of results

            InsertTestData = True

        Catch ex As CancelledByUserException
            ' On cancel the current test is rolled back, but tests committed earlier in the loop
            ' stay saved.
            If Not Uow Is Nothing Then Uow.RollbackTransaction()

        Catch ex As Exception
            LogException(ex, True)
            If Not (Uow Is Nothing) Then
                Uow.RollbackTransaction()
            End If
        Finally
            If Not (Uow Is Nothing) Then
                Uow.Dispose()
            End If
        End Try

        ' The main form is refreshed and switched to the recent-results tab only when not printing
        ' directly. Errors here are logged and do not change the return value.
        If Not DirectToPrinter Then
            Try
                MainForm.XpCollRecentPatients.Reload()
                MainForm.XpCollTests.Reload()

                MainForm.lRecentResults.Selected = True
                MainForm.GridViewRecentPatients.Focus()
                MainForm.TabbedControlGroupPatients.SelectedTabPageIndex = 1
                MainForm.LayGrRecentResults.ClearSelection()
                MainForm.RefreshViews()
                MainForm.RefreshAssignToPatientItem()
            Catch ex As Exception
                LogException(ex, True)
            End Try
        End If
        Return InsertTestData

    End Function

    ''' <summary>
    ''' Formats one parsed record as fixed-width text and sends it through progress code 0. The
    ''' report has date, serials, name, a column header, one row per frequency and the overall
    ''' outcome. DP records show F2, L1, L2, DP, NF and SNR. TE records show F, L, TE, NF and SNR,
    ''' with the peak only on the first row.
    ''' </summary>
    Private Sub ReportTestDetails(ByRef bw As System.ComponentModel.BackgroundWorker, ByRef r As TestResult)
        Dim rawdata2 As String
        Dim earlabel, templabel As String
        Dim NF As Single
        Dim words As Integer
        Dim P2 As Single
        Dim P1 As Single
        Dim DP As Single
        Dim NFlabel As String
        Dim SNR As Single
        Dim temp As String
        Dim index As Short

        If r.ear = "R"c Then
            earlabel = My.Resources.Resources.Right
        Else
            If r.ear = "L"c Then
                earlabel = My.Resources.Resources.Left
            Else
                earlabel = My.Resources.Resources.AnError
            End If
        End If
        ' The timestamp comes from GetTestDateAndTime, so an invalid one prints the fallback
        ' value.
        rawdata2 = vbNewLine & vbNewLine & CStr(r.GetTestDateAndTime) & vbNewLine

        ' The serial line is printed only when both the instrument and probe serials exist.
        If (Not r.InstrumentSerial Is Nothing) And (Not r.ProbeSerial Is Nothing) Then
            rawdata2 = rawdata2 & "SN: " & r.InstrumentSerial & " / " & r.ProbeSerial & vbNewLine & vbNewLine
        End If

        If Not IsNothing(r.PatientIdentifier1) Then
            If r.PatientIdentifier1.Length > 0 Then
                rawdata2 = rawdata2 & r.PatientIdentifier1 & " " & r.PatientIdentifier2 & vbNewLine
            End If
        End If

        ' Column widths in the header match the row formats below: 4-character frequency and level
        ' columns and 7-character decimal columns.
        If r.TestType >= 0 Then
            rawdata2 = rawdata2 & String.Format("{0,-10}{1,-10}" & vbCrLf & "{2,4}{3,4}{4,4}{5,7}{6,7}{7,7}" & vbCrLf & vbCrLf & vbCrLf,
                                                earlabel, r.ProtocolName & vbCrLf, "F2", "L1", "L2", "DP", "NF", "SNR")
        Else
            rawdata2 = rawdata2 & String.Format("{0,-10}{1,-10}" & vbCrLf & "{2,4}{3,4}{4,7}{5,7}{6,7}" & vbCrLf & vbCrLf,
                                                earlabel, r.ProtocolName, "F", "L", "TE", "NF", "SNR")

        End If
        For index = 0 To r.NumberFrequencies - 1
            ' The stored values are divided by 256 before display. P1 and P2 print as integers,
            ' while DP, NF and SNR print with one decimal.
            P1 = r.TestArray(index).P1 / 256
            P2 = r.TestArray(index).P2 / 256
            DP = r.TestArray(index).DP / 256
            NF = r.TestArray(index).NF / 256
            SNR = r.TestArray(index).SNR / 256
            ' 'P' and 'R' map to one-character resource labels, and any other summary prints as a
            ' space.
            If r.TestArray(index).TestSummary = "P"c Then
                NFlabel = My.Resources.Resources.Pass1Character
            ElseIf r.TestArray(index).TestSummary = "R"c Then
                NFlabel = My.Resources.Resources.Refer1Character
            Else
                NFlabel = " "
            End If

            ' A non-positive accepted-block value prints a row of dashes in place of the
            ' measurements.
            words = r.TestArray(index).NumberOfBlockAcceptedPercent

            If r.TestType >= 0 Then
                If words <= 0 Then
                    rawdata2 = rawdata2 & String.Format("{0,4}" & " ----------------------------" & vbCrLf, r.FrequencyLabels(index))
                Else
                    rawdata2 = rawdata2 & String.Format("{0,4}{1,4}{2,4}{3,7:f1}{4,7:f1}{5,7:f1}{6,4}" & vbCrLf, r.FrequencyLabels(index), CInt(P1), CInt(P2), DP, NF, SNR, NFlabel)
                End If

            Else
                ' Only the first TE row shows the peak level, TEpeak / 256. Later rows leave that
                ' column blank.
                If index = 0 Then
                    templabel = CStr(CInt(r.TEpeak / 256))

                    If words <= 0 Then
                        rawdata2 = rawdata2 & String.Format("{0,4}" & "     -----------------------" & vbCrLf, r.FrequencyLabels(index))
                    Else
                        rawdata2 = rawdata2 & String.Format("{0,4}{1,4}{2,7:f1}{3,7:f1}{4,7:f1}{5,5}" & vbCrLf, r.FrequencyLabels(index), templabel, DP, NF, SNR, NFlabel)

                    End If
                Else
                    If words <= 0 Then
                        rawdata2 = rawdata2 & String.Format("{0,4}" & "     -----------------------" & vbCrLf, r.FrequencyLabels(index))
                    Else
                        rawdata2 = rawdata2 & String.Format("{0,4}{1,4}{2,7:f1}{3,7:f1}{4,7:f1}{5,5}" & vbCrLf, r.FrequencyLabels(index), "", DP, NF, SNR, NFlabel)
                    End If
                End If
            End If

        Next      'Next index

        ' The outcome runs from −4 to 1. −1 prints nothing, 0 prints refer and 1 prints pass,
        ' while values outside the range print an unrecognized-outcome text.
        Select Case r.pass_test
            Case -4
                temp = My.Resources.Resources.CANNOTOBTAINPRESSURE
            Case -3
                temp = My.Resources.Resources.SealError
            Case -2
                temp = My.Resources.Resources.BadTest
            Case -1
                temp = ""
            Case 0
                temp = My.Resources.Resources.REFER
            Case 1
                temp = My.Resources.Resources.PASS
            Case Else
                temp = My.Resources.Resources.UnrecognizedTestOutcome
        End Select

        rawdata2 = rawdata2 & String.Format(vbNewLine & "{0}: {1}" & vbNewLine, earlabel, temp)

        ' The whole record goes out as one progress message with code 0, matching the
        ' starting-transfer messages.
        bw.ReportProgress(0, rawdata2 & vbNewLine)

    End Sub

    ''' <summary>
    ''' Reads 40 words starting at offset as 20 pairs. Each pair's six bytes become three UTF-16
    ''' characters, built from big-endian byte pairs, and the same six raw bytes are stored as well.
    ''' RawNameInfo needs 60 slots and RawByteInfo 120 from index 0.
    ''' </summary>
    Private Sub UnpackDSPData(ByVal SectorWordData() As UInt32, ByVal offset As UInt16, ByRef RawNameInfo() As Char, ByRef RawByteInfo() As Byte)
        Dim MSByte As Byte
        Dim SecondByte As Byte
        Dim ThirdByte As Byte
        Dim FourthByte As Byte
        Dim FifthByte As Byte
        Dim LSByte As Byte

        Dim i1 As UInt16
        Dim i2 As UInt16 = 0
        Dim j As Integer = 0

        Dim startIndex As UInt16 = offset

        'three characters are extracted from every 2 words
        Dim endIndex As UInt16 = offset + 40 - 2

        ' The words 0x004100 and 0x420043 give the bytes 00 41 00 42 00 43 and the characters 'A',
        ' 'B', 'C'.
        For i1 = startIndex To endIndex Step 2

            MSByte = (SectorWordData(i1) >> 16 And &HFF)
            SecondByte = (SectorWordData(i1) >> 8 And &HFF)
            RawNameInfo(i2) = ChrW(MSByte * 256 + SecondByte)

            ThirdByte = (SectorWordData(i1) And &HFF)
            FourthByte = (SectorWordData(i1 + 1) >> 16 And &HFF)
            RawNameInfo(i2 + 1) = ChrW(ThirdByte * 256 + FourthByte)

            FifthByte = (SectorWordData(i1 + 1) >> 8 And &HFF)
            LSByte = (SectorWordData(i1 + 1) And &HFF)
            RawNameInfo(i2 + 2) = ChrW(FifthByte * 256 + LSByte)
            RawByteInfo(j) = MSByte
            RawByteInfo(j + 1) = SecondByte
            RawByteInfo(j + 2) = ThirdByte
            RawByteInfo(j + 3) = FourthByte
            RawByteInfo(j + 4) = FifthByte
            RawByteInfo(j + 5) = LSByte
            j = j + 6
            i2 = i2 + 3
        Next

    End Sub

    ''' <summary>
    ''' Packs each run of three bytes into a 24-bit word, least significant byte first. The loop
    ''' stops three bytes short of the array's upper bound, so for a bound of 258 the last word
    ''' comes from bytes 252–254.
    ''' </summary>
    Private Sub ConvertToWords(ByRef theBytes() As Byte, ByRef theWords() As UInt32)
        Dim i As Short
        For i = 0 To UBound(theBytes) - 4 Step 3
            ' Bytes 0x34, 0x12, 0x00 give 0x001234 = 4660. Because i is a multiple of 3, i / 3 is
            ' a whole index.
            theWords(i / 3) = theBytes(i + 2) * 256 * 256 + theBytes(i + 1) * 256 + theBytes(i)
        Next

    End Sub

    ''' <summary>
    ''' Reads the serial-port device map under HKEY_LOCAL_MACHINE. Value names there are device
    ''' paths and values are port names. It returns True only when a value matches the given port
    ''' name (ignoring case) and its device path begins with \Device\Bt, and False when the key
    ''' cannot be opened.
    ''' </summary>
    Public Function IsPortBluetooth(ByVal comPortName As String) As Boolean
        Dim portName As String
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("HARDWARE\\DEVICEMAP\\SERIALCOMM")
        If Not key Is Nothing Then
            Dim s() As String = key.GetValueNames()
            For i As Integer = 0 To s.Length - 1
                portName = s(i)
                Dim mapping As String
                mapping = key.GetValue(portName).ToString()

                If String.Compare(comPortName, mapping, True) = 0 And
                    portName.StartsWith("\Device\Bt", System.StringComparison.InvariantCultureIgnoreCase) Then
                    Return True
                End If
            Next i
        End If

        Return False
    End Function

    ''' <summary>
    ''' Sends the same echoed 0x00, 0x15 pair as ExitRemoteMode but leaves the port open.
    ''' </summary>
    Private Sub fun21(ByVal bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort)

        sendByteWithEcho(&H0, bw, thePort)
        sendByteWithEcho(&H15, bw, thePort)
    End Sub

    ''' <summary>
    ''' Fetches the record in one slot using the current layout, parses it into the next result
    ''' slot, and reports it. A sector with no record adds nothing and prints nothing.
    ''' </summary>
    Private Function RetrieveAndParseTestSector(ByVal sector As Short, ByVal SectorBuffer() As UInt32, ByVal bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort, ByVal theTestResults As TestResult(), ByRef ResultCount As Integer) As Short
        Dim Success As Boolean

        'Send fn 0x0F or 0x2D - read specified sector of DSP data
        If (Not Support12Frequencies) Then
            ' The address is TestStartSector plus slot × 256 here, or slot × 512 in the
            ' 12-frequency branch.
            fun15(TestStartSector + sector * 256, SectorBuffer, bw, thePort)
            Success = ParseSector6Freq(SectorBuffer, theTestResults, ResultCount)
            If Success Then
                ' The parser has already advanced ResultCount, so the record just added sits at
                ' ResultCount − 1.
                ReportTestDetails(bw, theTestResults(ResultCount - 1))
            End If
        Else
            fun45(TestStartSector + sector * 512, SectorBuffer, bw, thePort)
            Success = ParseSector12Freq(SectorBuffer, theTestResults, ResultCount)
            If Success Then
                ReportTestDetails(bw, theTestResults(ResultCount - 1))
            End If

        End If

    End Function

    ''' <summary>
    ''' Holds one decoded record. Level fields use convert1's scale, the timestamp is in separate
    ''' parts, and patient data is copied from the name arrays. The parsers fill it and
    ''' InsertTestData and ReportTestDetails read it. Several fields are reused for different
    ''' meanings depending on whether TestType is −1 (TE) or positive (DP).
    ''' </summary>
    Public Class TestResult
        Public TestType As Int32
        Public NumberFrequencies As Int32
        Public FrequencySet As Int32
        Public TEpeak As Int32
        Public TEtesttime As Int32
        Public id_num As Int32
        Public test_timestamp_sec As Int32
        Public test_timestamp_min As Int32
        Public test_timestamp_hour_24 As Int32
        Public test_timestamp_day As Int32
        Public test_timestamp_month As Int32
        Public test_timestamp_year As Int32
        Public ProtocolName As String
        Public ParmChangeFlags As Int32
        Public MinPassSetting As Int32
        ''' <summary>
        ''' Bounded by MAX_FREQUENCIES, so there are 13 slots. The parsers use at most 0–11 in the
        ''' 12-frequency layout, and the 6-frequency parser always fills labels 0–5.
        ''' </summary>
        Public FrequencyLabels(MAX_FREQUENCIES) As String
        Public ear As Char
        Public TargetP1 As Int32
        Public TargetP2 As Int32
        Public TargetP As Int32
        Public Blocks As Int32

        Public pass_SNR As Int32
        Public save_setting As Int32
        Public pass_FREQ As Int32
        Public pass_test As Int32

        Public NamePointer As Int32
        Public PatientIdentifier2 As String
        Public PatientIdentifier1 As String
        Public PatientOID As Int32
        Public DatabaseGUID As Guid

        ''' <summary>
        ''' Set from a name entry only when that entry parses as a date. Otherwise it keeps its
        ''' default value.
        ''' </summary>
        Public DateOfBirth As DateTime
        Public ProbeSerial As String
        Public InstrumentSerial As String
        Public RecordVersion As Int32

        Dim _row As DataRow
        Dim Sex As String
        Dim SubID As String
        Dim Notes As String
        Dim Stage As String
        Dim Tester As String
        Dim Doctor As String
        Dim Version As String

        Dim TDate As Date
        Public Result As Int32
        Public TAvg As Int32

        Dim Export As Boolean

        Dim _CalneZoCompatible As Boolean = False
        Public TestArray(MAX_FREQUENCIES) As TestArrayClass

        Public Function IsCalneZoCompatible() As Boolean
            Return _CalneZoCompatible
        End Function

        ''' <summary>
        ''' Combines the timestamp parts into a local DateTime. Out-of-range parts, such as month 0
        ''' or hour 24, are logged and shown, and the fixed minimum value built first is returned.
        ''' Every such record then shares that fallback in InsertTestData's duplicate lookup.
        ''' </summary>
        Public Function GetTestDateAndTime() As Date

            Dim MinimumSqlTime As New Date(1900, 1, 1, 0, 0, 0, DateTimeKind.Local)

            GetTestDateAndTime = MinimumSqlTime
            Try
                GetTestDateAndTime = New DateTime(test_timestamp_year, test_timestamp_month, test_timestamp_day, test_timestamp_hour_24, test_timestamp_min, test_timestamp_sec, DateTimeKind.Local)
            Catch ex As Exception
                Dim str As String
                str = String.Format(My.Resources.Resources.ErrorDefaultTimeUsed, ex.Message)
                LogMessage(str, TraceEventType.Error)
                XtraMessageBox.Show(str, BrandedProductName)
            End Try

        End Function

        Public Sub New()
            InitializeFields()
        End Sub

        ''' <summary>
        ''' Creates TestArray entries 0–11, enough for the 12 frequencies either parser may fill.
        ''' Slot 12 is left as Nothing.
        ''' </summary>
        Private Sub InitializeFields()
            Dim index As Short

            For index = 0 To 11
                TestArray(index) = New TestArrayClass
            Next index
            DateOfBirth = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' Holds one frequency's values, filled by the parsers in convert1's scale. ReportTestDetails
    ''' divides them by 256 for display.
    ''' </summary>
    Public Class TestArrayClass
        Public NF As Int32 = P1 = P2 = DP = NumberOfBlockAcceptedPercent = SNR = Frequency_kHz = 0
        Public P1 As Int32
        Public P2 As Int32
        Public DP As Int32
        Public NumberOfBlockAcceptedPercent As Int32
        Public SNR As Int32
        ''' <summary>
        ''' Defaults to 'E', the same value the parsers assign to any unrecognized summary byte.
        ''' </summary>
        Public TestSummary As Char = "E"c
        Public Frequency_kHz As Double
    End Class

End Module
