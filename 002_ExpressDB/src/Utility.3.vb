Imports CommonResources
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.IO



Partial Public Class Utility

    ''' <summary>
    ''' Holds one row per DSP flash page, where the row is sector * 256 + page, so rows 0 to
    ''' 4095 cover 16 sectors. Each row holds 258 bytes in the byte-reversed layout built by
    ''' ReadPagesFromImage.
    ''' </summary>
    Public DSPPageBuffer(4096, 258) As Byte
    ''' <summary>
    ''' ReflashDSP re-dimensions this to the image file length, which gives one element more
    ''' than the file.
    ''' </summary>
    Public FastDSPPageBuffer(65536) As Byte
    ''' <summary>
    ''' One flag per 64 KiB sector; only indexes 0 to 15 are used.
    ''' </summary>
    Public DSPSectorIsUsed(16) As Boolean
    ''' <summary>
    ''' Shared packet reused by ShowStringOnLCD, so each call overwrites the previous content.
    ''' </summary>
    Public MSPBuffer As MSPBufferType = New MSPBufferType
    'to avoid generating garbage, each call to send or receive buffer should use the same global variable

    Public PagesSent As UInt16
    ''' <summary>
    ''' Counts only the pages fun13 actually transmits; all-0xFF pages are skipped and not
    ''' counted.
    ''' </summary>
    Public PagesRead As UInt16
    ''' <summary>
    ''' One-byte scratch array reused by sendByte, sendByteWithEcho and the handshakes, so no
    ''' array is allocated for each byte sent.
    ''' </summary>
    Public Handshake(2) As Byte

    ''' <summary>
    ''' These streams are opened outside this class. The reflash routines here seek and read
    ''' them without closing them.
    ''' </summary>
    Public Shared fstream_MSPCode As FileStream
    Public Shared fstream_MSPFont As FileStream
    Public Shared fstream_DSPImage As FileStream
    ''' <summary>
    ''' Must be open before any reflash, serial or reset call, because every error path writes
    ''' to it.
    ''' </summary>
    Public Shared LogStreamWriter As TextWriter

    Private msg As String
    'parameter definitions for i2c memory contents 
    Public Const i2c_keycode_flag As UInt32 = 9
    Public Const ic2_language_index As UInt32 = 13
    ''' <summary>
    ''' Word addresses in the I2C EEPROM for functions 28 and 29. SetSerialNumber writes the
    ''' prefix here and the number at i2c_serial_number.
    ''' </summary>
    Public Const i2c_serial_prefix As UInt32 = 16
    Public Const i2c_serial_number As UInt32 = 10

    Public Const keycode_flag_first_time As Integer = -1

    ''' <summary>
    ''' ReflashType is Shared, so each new instance ORs these three flags into the same field
    ''' and never clears one. ReflashPICFirmware is not set here.
    ''' </summary>
    Public Sub New()
        ReflashType = ReflashType Or ReflashTypes.ReflashDSPFirmware
        ReflashType = ReflashType Or ReflashTypes.ReflashDisplayFont
        ReflashType = ReflashType Or ReflashTypes.ReflashDisplayFirmware
    End Sub

    ''' <summary>
    ''' Throws UnsupportedDevice when the brand read from the device differs from BRAND_ID.
    ''' </summary>
    Public Sub CheckBranding(ByVal port As SerialPort, ByRef bw As BackgroundWorker, ByVal dSPFirmwareVersion As UInteger)
        Dim BrandID As Int64
        Dim Prefix As Integer

        ' Firmware below 10200 (102.00 in the value\100, Mod 100 form) cannot report a brand,
        ' so it passes without a check.
        If dSPFirmwareVersion >= 10200 Then
            GetBrandID(port, bw, BrandID, Prefix)
            If BrandID <> BRAND_ID Then
                Throw New Exception(My.Resources.UnsupportedDevice)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Which parts load is decided by the shared ReflashType field. When both flags are set,
    ''' the display code is loaded before the font.
    ''' </summary>
    Private Sub ReflashMSP(ByRef Port As SerialPort, ByVal TypeOfReflash As ReflashTypes, ByVal bw As BackgroundWorker)
        'Send and receive Display board reflash packet  
        bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.OnScreenNotification, My.Resources.DoNotUnplugInstrument))

        bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, My.Resources.ReflashingDisplayBoard))

        If ReflashType And ReflashTypes.ReflashDisplayFirmware Then LoadDisplayBoard(Port, "C"c, bw)
        If ReflashType And ReflashTypes.ReflashDisplayFont Then LoadDisplayBoard(Port, "F"c, bw)
        LogStreamWriter.WriteLine("{0} Reflash Display Board Done", Date.Now)
    End Sub

    ''' <summary>
    ''' Sequence: function handshake, echoed count byte, command byte, payload without echo,
    ''' then one status byte. Function 22 must answer 1; any other function must answer 0, or
    ''' this throws.
    ''' </summary>
    Public Sub DSPfun_WritePacket(ByRef Port As SerialPort, ByRef MSPBuffer As MSPBufferType, ByRef bw As BackgroundWorker, Optional ByVal FunctionNumber As UInteger = 22)
        Dim BytesSent(2) As Byte
        Dim FromDSPByte As Byte
        Dim ErrorMsg As String
        Dim ToDSPBuff As Byte

        executeFunction(Port, FunctionNumber, bw)

        ' The count includes the command byte, so length must be at most 254 to fit in a Byte.
        ' For example, ShowStringOnLCD's 40 payload bytes are announced as 41.
        ToDSPBuff = MSPBuffer.length + 1

        sendByteWithEcho(Port, ToDSPBuff, bw)

        ' The command byte and payload are written without echo checks; only the final status
        ' byte is verified.
        BytesSent(0) = MSPBuffer.command ' first byte of the lead buffer

        Port.Write(BytesSent, 0, 1)   ' send the first byte
        If MSPBuffer.length > 0 Then Port.Write(MSPBuffer.content, 0, MSPBuffer.length)

        FromDSPByte = ReadNextByte(Port, bw)
        ErrorMsg = String.Format("DSPfun_WritePacket: Function: " & FunctionNumber & " Unexpected response after sending a buffer: " & Hex(FromDSPByte))
        If FunctionNumber = 22 Then
            If FromDSPByte <> 1 Then Throw New Exception(ErrorMsg)
        Else
            If FromDSPByte <> 0 Then Throw New Exception(ErrorMsg)
        End If
    End Sub
    ''' <summary>
    ''' Function 47 packet exchange: a 16-bit byte count, then the bytes, in each direction. A
    ''' reply longer than the caller's buffer is still read completely so the stream stays in
    ''' step.
    ''' </summary>
    Public Sub GeneralDisplayBoardPacketIO(ByRef Port As SerialPort, ByVal ToMSPByteCount As UInt16, ByVal ToMSPBuffer() As Byte,
                                            ByRef FromMSPByteCount As UInt16, ByRef FromMSPBuffer() As Byte, ByVal ToMSPBufferSize As UInt16,
                                           ByRef bw As BackgroundWorker, Optional ByVal FunctionNumber As Byte = 47)
        'ToMSPByteCount: number of bytes to send to the display board, stored in ToMSPBuffer(0) ... ToMSPBuffer(ToMSPByteCount - 1).
        ' On return FromMSPByteCount contains the count of bytes read from the display board. The bytes 
        ' are stored in FromMSPBuffer.
        ' On entry, ToMSPBufferSize specifies a count of available bytes in FromMSPBuffer. 
        ' Any bytes received from the display board and exceeding space available in FromMSPBuffer are read and discarded.

        Dim i As UInt16
        Dim j As Byte

        ' The default function is 47; LoadDisplayBoard passes 52 for its reboot check.
        executeFunction(Port, FunctionNumber, bw)
        Dim BytesToSend(2) As Byte
        'send the count of bytes that follow

        BytesToSend(0) = (ToMSPByteCount And 65280) >> 8
        BytesToSend(1) = ToMSPByteCount And 255
        Port.Write(BytesToSend, 0, 2)

        ' Send a real buffer of data
        If ToMSPByteCount > 0 Then Port.Write(ToMSPBuffer, 0, ToMSPByteCount)

        'Here start reading incoming packet
        FromMSPByteCount = ReadNextByte(Port, bw) * CInt(&H100)
        FromMSPByteCount += ReadNextByte(Port, bw)

        ' A zero count means no reply data, and FromMSPBuffer is left as it was.
        If FromMSPByteCount = 0 Then Exit Sub

        ' The sender must never send data buffers exceeding the receiving buffer size, but more data can be requested than gets stored.
        ' If the reply byte count exceeds the available bytes, only the bytes that fit are stored.
        For i = 0 To FromMSPByteCount - 1
            If ToMSPBufferSize = 0 Or i > ToMSPBufferSize - 1 Then
                ' if the underlying caller's buffer is too small, the subsequent bytes must be read, but will be discarded
                j = ReadNextByte(Port, bw)
                Debug.Print("dummy read at i = " & i & String.Format(" {0:X}", j))
            Else
                FromMSPBuffer(i) = ReadNextByte(Port, bw)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Always sends exactly 40 bytes: the text cut to 40 characters, padded with zeros. vbLf
    ''' inside the text is sent as byte 10.
    ''' </summary>
    Private Sub ShowStringOnLCD(ByRef Port As SerialPort, ByVal text As String, ByRef bw As BackgroundWorker)
        'Takes string as input and displays it on the OLED screen

        Dim StrToUpperArray() As Byte
        Dim AscIIFont As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding

        Dim i As Integer, index As Integer

        ' Clearing first means text shorter than 40 characters ends in zeros rather than
        ' leftovers from the previous message.
        For i = 0 To 39
            MSPBuffer.content(i) = 0
        Next
        If text.Length > 40 Then
            text = text.Substring(0, 40)
        End If

        ' ASCIIEncoding turns characters outside ASCII into '?', so such characters show as
        ' '?'.
        StrToUpperArray = AscIIFont.GetBytes(text)
        For index = 0 To UBound(StrToUpperArray)
            MSPBuffer.content(index) = StrToUpperArray(index)
        Next

        MSPBuffer.command = 68 ' show string
        MSPBuffer.length = 40
        DSPfun_WritePacket(Port, MSPBuffer, bw, 22)

    End Sub
    ''' <summary>
    ''' Erases one 64 KiB sector. The address sent is SectorNumber * 65536; for example, sector
    ''' 3 goes out as 00 00 03.
    ''' </summary>
    Private Sub fun33_erase_sector(ByRef Port As SerialPort, ByVal SectorNumber As UInt16, bw As BackgroundWorker)
        Debug.Print("fun33: erasing sector " & SectorNumber)

        executeFunction(Port, 33, bw)
        SendWord(Port, SectorNumber * DSP_SECTOR_SIZE, bw)

        ' The reply byte is read to keep the stream in step, but its value is not checked. The
        ' wait has no timeout and ends only on a byte or cancellation.
        ReadNextByte(Port, bw)

        Debug.Print("fun33: done ")
    End Sub

    ''' <summary>
    ''' Fills DSPPageBuffer with up to 256 pages per sector for 16 sectors. Once the file ends,
    ''' every remaining page read returns 0 bytes, and that sector and all later ones get no
    ''' more rows.
    ''' </summary>
    Private Sub ReadPagesFromImage(ByRef DSPPageBuffer(,) As Byte, ByRef DSPSectorIsUsed() As Boolean)
        'to maximize the performance of the slow interface, we reformat the binary image to match the format that 
        ' will get flashed into a DSP buffer: each 256-byte page of instructions is stored as 258 bytes,
        ' the last two of which are padding. The byte order of every 3-byte instruction is reversed.

        Dim DSPBuffer() As Byte
        Dim PageOfInstructions(16) As Byte

        Dim bytesread As UInt32

        'read the code image from the start of the file
        fstream_DSPImage.Seek(0, SeekOrigin.Begin)
        Dim Address32 As UInt32
        Dim i As UInt16
        Dim j As UInt16 ' instruction index
        Dim k As UInt16
        Dim RowInSector As UInt32
        Dim DSPSector As UInt16
        For DSPSector = 0 To 15
            DSPSectorIsUsed(DSPSector) = False

            DSPBuffer = New Byte(258) {}
            RowInSector = 0
            Do
                ' Only three results are accepted: 0 (end of image), 255 (final short page)
                ' and 256. Any other count aborts the reflash.
                bytesread = fstream_DSPImage.Read(DSPBuffer, 0, DSP_PAGE_SIZE)
                If bytesread = 0 Then Exit Do
                ' A 255-byte final page gets its missing last byte set to 0xFF, the
                ' erased-flash value.
                If bytesread = 255 Then
                    DSPBuffer(255) = 255
                ElseIf bytesread <> DSP_PAGE_SIZE Then
                    Throw New Exception("ReflashDSP: expected " & DSP_PAGE_SIZE & ", read " & bytesread & " when reading binary image")
                End If
                For k = 0 To DSP_PAGE_SIZE - 1
                    If DSPBuffer(k) <> &HFF Then
                        DSPSectorIsUsed(DSPSector) = True
                        Exit For
                    End If
                Next

                ' Indexes 256 and 257 are the two padding bytes of the 258-byte page.
                DSPBuffer(DSP_PAGE_SIZE) = &HFF
                DSPBuffer(257) = &HFF

                ' Row index for the page. For example, sector 2, page 5 gives 2 * 256 + 5 =
                ' 517.
                Address32 = (DSPSector * DSP_PAGES_PER_SECTOR) + RowInSector
                For i = 0 To 257
                    DSPPageBuffer(Address32, i) = DSPBuffer(i)
                Next

                'reverse the byte order of every 3-byte instruction word
                For j = 0 To 257 Step 3
                    ' Steps 0, 3, ..., 255 give 86 triples covering indexes 0 to 257. Because
                    ' 256 is not a multiple of 3, the last triple is (255, 256, 257). That
                    ' leaves the two 0xFF pads at 255 and 256 and the last data byte at 257,
                    ' and 255 and 256 are exactly the positions ComparePage skips.
                    DSPPageBuffer(Address32, j) = DSPBuffer(j + 2)  'LSB of DSP instruction
                    DSPPageBuffer(Address32, j + 1) = DSPBuffer(j + 1) 'middle byte of DSP instruction
                    DSPPageBuffer(Address32, j + 2) = DSPBuffer(j) ' MSB of DSP instruction
                Next

                ' Stops after 256 rows, which fills one 64 KiB sector.
                RowInSector = RowInSector + 1
            Loop While RowInSector <= 255
        Next
    End Sub
    ''' <summary>
    ''' Reads the whole image into DSPDataBuffer, then flags each 64 KiB sector holding any byte
    ''' other than 0xFF. The sector scan stops at the end of the buffer, so a sector that lies
    ''' wholly past the image is left unused.
    ''' </summary>
    Private Sub ReadPagesFromImageFast(ByRef DSPDataBuffer() As Byte, ByRef DSPSectorIsUsed() As Boolean)
        'to maximize the performance of the slow interface, the whole binary image is read into one buffer
        ' and every sector that contains data other than &HFF is marked as used

        Dim DSPBuffer(258) As Byte
        Dim PageOfInstructions(17) As Byte

        Dim bytesread As Integer
        Dim j As Integer
        Dim k As Integer

        Dim DSPSector As Integer

        ' The image is always read from the start, whatever earlier reads left the position
        ' at.
        fstream_DSPImage.Seek(0, SeekOrigin.Begin)
        Dim BufferSize As Integer = fstream_DSPImage.Length
        Dim BufferOffset As Integer = 0

        ' FileStream.Read may return fewer bytes than asked, so the read repeats until the
        ' file is consumed or a read returns 0.
        Do While BufferSize > 0
            bytesread = fstream_DSPImage.Read(DSPDataBuffer, BufferOffset, BufferSize)
            If bytesread = 0 Then Exit Do
            BufferOffset += bytesread
            BufferSize -= bytesread
        Loop

        ' Bytes past the end of the file were never written and stay 0 in a new array, so they
        ' count as used data.
        For DSPSector = 0 To 15
            DSPSectorIsUsed(DSPSector) = False
            For k = 0 To &HFFFF
                If k + DSPSector * DSP_SECTOR_SIZE >= DSPDataBuffer.Length Then Exit For
                If DSPDataBuffer(k + DSPSector * DSP_SECTOR_SIZE) <> 255 Then
                    DSPSectorIsUsed(DSPSector) = True
                    Exit For
                End If
            Next
            Debug.Print("sector used " & DSPSector & " " & DSPSectorIsUsed(DSPSector))
        Next

    End Sub

    ''' <summary>
    ''' Erases all used sectors, writes them in 32 KiB chunks at 921600 baud, then reads back
    ''' and compares every chunk. The flash address of each byte equals its buffer offset.
    ''' </summary>
    Private Sub EraseWriteAndVerifyFast(ByRef Port As SerialPort, ByRef DSPBuffer() As Byte, ByRef SectorIsUsed() As Boolean, ByVal bw As BackgroundWorker)
        Dim NumberOfUsedSectors As UInt16

        Dim k As Integer

        Dim NumberOfPages As UInt16
        Dim NumberOfPagesDone As UInt16
        Dim ProgressPercent As UInt16

        Dim j As Integer
        NumberOfUsedSectors = 0
        ProgressPercent = 0
        For j = 0 To 15
            'loop to find out amount of work
            If SectorIsUsed(j) Then
                NumberOfUsedSectors = NumberOfUsedSectors + 1
            End If
        Next

        ' Four progress steps per used sector: two 32 KiB writes and two 32 KiB verifies. For
        ' example, 3 used sectors give 12 steps.
        NumberOfPages = NumberOfUsedSectors * 4
        NumberOfPagesDone = 0

        Dim i As Integer
        'Change baud rate to the fastest rate
        Dim baud_rate_index As Byte = BAUD_RATE_6_INDEX
        ' If the device does not accept the faster rate, this is only logged, and the transfer
        ' continues at the current rate.
        If Not fun51(Port, bw, baud_rate_index, 50) Then
            Debug.Print("unable to change baud rate")
        End If
        ' Repeats the handshake at whatever rate is now active; it throws unless the device
        ' answers 15.
        CheckDSPCommmunications(Port, bw)

        'erase all the used sectors and then write all the used sectors 
        Dim BufferOffset As Integer
        BufferOffset = 0
        Dim count As Integer
        Dim SectorIndex As Integer

        ' The counter is signed because the Step -1 loop below finishes by stepping to -1,
        ' which an unsigned counter cannot hold.
        Dim Sector As Short
        Dim ReadBuffer() As Byte
        ReDim ReadBuffer(DSP_BUFFER_SIZE)

        i = 0
        'erase all the needed sectors
        For Sector = DSP_SECTOR_COUNT - 1 To 0 Step -1
            ' Erases from sector 15 down to 0, skipping unused sectors. Each erase is followed
            ' by a fixed 2-second pause, because fun33 does not check the reply value.
            If Not SectorIsUsed(Sector) Then Continue For
            fun33_erase_sector(Port, Sector, bw)
            System.Threading.Thread.Sleep(2000)
            i = i + 1
            ' Percentage of used sectors erased. For example, the 2nd of 4 gives 50.
            ProgressPercent = (100 * i) / NumberOfUsedSectors
            bw.ReportProgress(ProgressPercent, New WorkerNotificationType(WorkerNotificationType.ShowShortMessage, My.Resources.ErasingMainboard))

        Next

        'for each sector - send all the chunks in the sector

        For BufferOffset = 0 To DSPBuffer.Length - 1 Step DSP_BUFFER_SIZE
            'determine sector index 
            SectorIndex = BufferOffset \ DSP_SECTOR_SIZE
            ' SectorIndex is the buffer offset \ 65536; for example, offset 0x18000 is in
            ' sector 1.
            If Not SectorIsUsed(SectorIndex) Then Continue For
            ' The buffer is one element longer than the file, so Length - 1 is the file
            ' length. For example, a 100000-byte file gives a last chunk at 98304 of 100000 -
            ' 98304 = 1696 bytes.
            If DSPBuffer.Length - 1 - BufferOffset >= DSP_BUFFER_SIZE Then
                count = DSP_BUFFER_SIZE
            Else
                count = DSPBuffer.Length - 1 - BufferOffset
            End If
            'send the transfer
            If count > 0 Then
                ' The same value is passed as buffer offset and flash address. fun48 itself
                ' skips chunks that are entirely 0xFF.
                fun48_write_flash(Port, DSPBuffer, BufferOffset, BufferOffset, count, bw)
            End If

            ' Counted even when fun48 skipped an all-0xFF chunk, so progress still advances.
            NumberOfPagesDone = NumberOfPagesDone + 1
            ProgressPercent = (100 * NumberOfPagesDone) / NumberOfPages
            bw.ReportProgress(ProgressPercent, New WorkerNotificationType(WorkerNotificationType.ShowShortMessage, My.Resources.WritingMainboardFirmware))
        Next
        'verify the data
        BufferOffset = 0
        ' A Do loop rather than For, so a timed-out chunk can be retried without advancing
        ' BufferOffset.
        Do While BufferOffset < DSPBuffer.Length

            SectorIndex = BufferOffset \ DSP_SECTOR_SIZE
            If Not SectorIsUsed(SectorIndex) Then
                BufferOffset += DSP_BUFFER_SIZE
                Continue Do
            End If
            If DSPBuffer.Length - 1 - BufferOffset >= DSP_BUFFER_SIZE Then
                count = DSP_BUFFER_SIZE
            Else
                count = DSPBuffer.Length - 1 - BufferOffset
            End If
            If count > 0 Then
                Try
                    ' 3000 ms is the longest allowed silence between received bytes, not the
                    ' time for the whole chunk.
                    fun49_read_flash(Port, ReadBuffer, BufferOffset, count, bw, 3000)
                Catch ex As TimeoutException
                    ' Each timeout lowers the rate by one index and retries the same chunk.
                    ' Starting at index 6, that gives retries at 460800, 230400 and 115200; a
                    ' timeout at index 3 or below aborts.
                    If baud_rate_index <= BAUD_RATE_3_INDEX Then
                        Dim timeoutMessage As String = "Timeout reached while trying to verify data."
                        Throw New Exception(timeoutMessage)
                    End If
                    baud_rate_index -= 1
                    Debug.Print("Timeout while trying to read. Attempting to Lower baud rate to index " & baud_rate_index.ToString & ".")
                    If Not fun51(Port, bw, baud_rate_index, 50) Then
                        Debug.Print("unable to change baud rate")
                    End If
                    ' Short pause after the rate change before the chunk is requested again.
                    System.Threading.Thread.Sleep(100)
                    'retry the same chunk at the lower baud rate
                    Continue Do
                End Try
            End If
            Debug.Print("Verifying - StartAddress " & Hex(BufferOffset) & " length " & count)
            For k = 0 To count - 1
                ' The first differing byte aborts the reflash, and the message carries its
                ' flash address.
                If ReadBuffer(k) <> DSPBuffer(k + BufferOffset) Then
                    Dim eMessage As String
                    eMessage = "Mismatch at address " & Hex(k + BufferOffset) & " expected " & Hex(DSPBuffer(k + BufferOffset)) & " received " & Hex(ReadBuffer(k))
                    Debug.Print(eMessage)
                    Throw New Exception(eMessage)
                End If
            Next
            NumberOfPagesDone = NumberOfPagesDone + 1
            ProgressPercent = (100 * NumberOfPagesDone) / NumberOfPages
            bw.ReportProgress(ProgressPercent, New WorkerNotificationType(WorkerNotificationType.ShowShortMessage, My.Resources.VerifyingMainboardFirmware))
            BufferOffset += DSP_BUFFER_SIZE
        Loop
        Debug.Print("EraseWriteAndVerifyFast done")
        bw.ReportProgress(100, New WorkerNotificationType(WorkerNotificationType.ShowShortMessage, My.Resources.Completed))


    End Sub
    ''' <summary>
    ''' Page-by-page path: for each used sector, from 15 down to 0, it erases the sector, writes
    ''' its 256 pages with fun13, then reads back and compares every page.
    ''' </summary>
    Private Sub EraseWriteAndVerify(ByRef Port As SerialPort, ByRef DSPSectorIsUsed() As Boolean, ByRef DSPPageBuffer(,) As Byte, ByVal FastDSP As Boolean, ByVal bw As BackgroundWorker)

        Dim SectorBytes258(258) As Byte
        Dim NumberOfUsedSectors As UInt16
        Dim NumberOfPages As UInt16
        Dim NumberOfPagesDone As UInt16
        Dim ProgressPercent As UInt16
        Dim i As Integer
        ' Signed so that the Step -1 loop can end by stepping to -1.
        Dim j As Int16
        Dim k As UInt16

        NumberOfUsedSectors = 0
        ProgressPercent = 0

        For i = 0 To DSP_SECTOR_COUNT - 1
            'loop to find out amount of work
            If DSPSectorIsUsed(i) Then
                NumberOfUsedSectors = NumberOfUsedSectors + 1
            End If
        Next
        'erase, write and verify all sectors

        NumberOfPages = NumberOfUsedSectors * DSP_PAGES_PER_SECTOR * 2     'send data + verify 
        ' Two steps per page, one for the write and one for the verify. For example, 2 used
        ' sectors give 2 * 256 * 2 = 1024 steps.
        NumberOfPagesDone = 0
        For j = DSP_SECTOR_COUNT - 1 To 0 Step -1
            If DSPSectorIsUsed(j) Then
                ' The 2-second pause follows each erase, because fun33 does not check the
                ' reply value.
                fun33_erase_sector(Port, j, bw)
                System.Threading.Thread.Sleep(2000)

                Debug.Write("start sector " & j & vbCrLf)
                ' Reset per sector, so PagesSent ends holding the count for the last sector
                ' processed.
                PagesSent = 0
                For k = 0 To 255
                    ' Pages that are entirely 0xFF are skipped inside fun13, but they are
                    ' still read back and compared below.
                    fun13_write_flash_page(Port, j, k, bw)
                    NumberOfPagesDone = NumberOfPagesDone + 1
                    ProgressPercent = (100 * NumberOfPagesDone) / NumberOfPages
                    bw.ReportProgress(ProgressPercent, New WorkerNotificationType(WorkerNotificationType.ShowShortMessage, My.Resources.WritingMainboardFirmware))
                Next
                For k = 0 To 255
                    ' verify page by page: This will read every page of every non-empty sector
                    fun15_read_flash_page(Port, j, k, SectorBytes258, bw)
                    ComparePage(SectorBytes258, j, k)
                    NumberOfPagesDone = NumberOfPagesDone + 1
                    ProgressPercent = (100 * NumberOfPagesDone) / NumberOfPages
                    bw.ReportProgress(ProgressPercent, New WorkerNotificationType(WorkerNotificationType.ShowShortMessage, My.Resources.VerifyingMainboardFirmware))
                Next
            End If
        Next
        bw.ReportProgress(100, New WorkerNotificationType(WorkerNotificationType.ShowShortMessage, My.Resources.Completed))
    End Sub
    ''' <summary>
    ''' Builds the confirmation text from the device versions and this tool's target versions.
    ''' Only a device version newer than the target adds a warning.
    ''' </summary>
    Private Function AskForConfimation(ByVal MSPVersion As UInteger, ByVal DSPVersion As UInteger, ByVal ReflashType As ReflashTypes) As MsgBoxResult
        Dim WarningMessage As String = ""
        Dim WarningNewerMessage As String = ""

        ' GetWord places the first received byte in bits 0-7. The Version below is built low
        ' byte first, so that byte ranks as the major part. For example, bytes 3, 30, 2 give
        ' 0x021E03, which reads as 3.30.2.
        Dim NewFirmwareMSPMajor As UInteger = (MSPVersion And &HFF0000) >> 16
        Dim NewFirmwareMSPMinor As UInteger = (MSPVersion And &HFF00) >> 8
        Dim NewFirmwareMSPPoint As UInteger = (MSPVersion And &HFF)
        ' The DSP version is decimal-packed; for example, 10606 is major 106, minor 6.
        Dim DSPSerialMajor As UInteger = DSPVersion \ 100
        Dim DSPSerialMinor As UInteger = DSPVersion Mod 100
        Dim mspVersion_act As Version = New Version(NewFirmwareMSPPoint, NewFirmwareMSPMinor, NewFirmwareMSPMajor)
        Dim NewMspVersion As Version = New Version(NEW_MSP_FW_VERSION_MAJOR, NEW_MSP_FW_VERSION_MINOR, NEW_MSP_FW_VERSION_POINT)
        ' An equal or older display version produces no warning.
        If mspVersion_act > NewMspVersion Then WarningNewerMessage = My.Resources.WarningDisplayBoardNewer & vbCrLf

        Dim dspVersion_act As Version = New Version(DSPSerialMajor, DSPSerialMinor)
        Dim NewDspVersion As Version = New Version(NEW_DSP_VERSION_MAJOR, NEW_DSP_VERSION_MINOR)
        If dspVersion_act > NewDspVersion Then WarningMessage = My.Resources.WarningMainBoardNewer & vbCrLf

        Dim QuestionMsg As String
        Dim QuestionMsgCode As String
        Dim QuestionMsgFont As String

        QuestionMsg = String.Format(My.Resources.YouAreAboutToReplace)
        QuestionMsgFont = String.Format(My.Resources.DisplayBoardFWEtc, NewFirmwareMSPPoint, NewFirmwareMSPMinor, NewFirmwareMSPMajor, NEW_MSP_FW_VERSION_MAJOR, NEW_MSP_FW_VERSION_MINOR, NEW_MSP_FW_VERSION_POINT)
        QuestionMsgCode = String.Format(My.Resources.MainBoardFWEtc, DSPSerialMajor, DSPSerialMinor, NEW_DSP_VERSION_MAJOR, NEW_DSP_VERSION_MINOR)


        QuestionMsg = QuestionMsg & vbCrLf & vbCrLf
        If ReflashType And ReflashTypes.ReflashDSPFirmware Then
            QuestionMsg = QuestionMsg & QuestionMsgCode & vbCrLf
            QuestionMsg = QuestionMsg & vbCrLf & WarningMessage
        End If

        ' The display line appears when either the font flag or the code flag is set.
        If ReflashType And (ReflashTypes.ReflashDisplayFont Or ReflashTypes.ReflashDisplayFirmware) Then
            QuestionMsg = QuestionMsg & QuestionMsgFont & vbCrLf
            QuestionMsg = QuestionMsg & vbCrLf & WarningNewerMessage
        End If

        ' Reflash continues only on Ok; Cancel closes the connection.
        Return MsgBox(QuestionMsg, MsgBoxStyle.OkCancel)
    End Function


    ''' <summary>
    ''' Reads one 258-byte page back from DSP flash into SectorBytes258.
    ''' </summary>
    Private Sub fun15_read_flash_page(ByRef Port As SerialPort, ByVal DSPSector As UInt16, ByVal PageIndex As UInt16,
                                      ByRef SectorBytes258() As Byte, ByVal bw As BackgroundWorker)
        Dim k As Integer
        Dim RequestedAddress As UInt32

        ' For example, sector 1, page 2 gives 0x10000 + 0x200 = 0x10200; the address is sent
        ' as three echoed bytes.
        RequestedAddress = DSPSector * DSP_SECTOR_SIZE + PageIndex * DSP_PAGE_SIZE
        For k = 0 To 257
            SectorBytes258(k) = 0
        Next

        executeFunction(Port, 15, bw)
        SendWordWithEcho(Port, RequestedAddress, bw)

        ' No timeout and no cancellation check here: the loop ends only once 258 bytes are
        ' buffered, which makes the Read below complete in one call.
        Do While Port.BytesToRead < DSP_PAGE_BUFFER_SIZE
            System.Threading.Thread.Sleep(10)
        Loop
        Port.Read(SectorBytes258, 0, DSP_PAGE_BUFFER_SIZE)
    End Sub
    ''' <summary>
    ''' Returns 0 when no byte arrives within about 110 ms (11 polls of 10 ms). Otherwise the
    ''' result is non-zero only when the reply byte is 12.
    ''' </summary>
    Public Function fun50_is12freq(ByRef Port As SerialPort, ByVal bw As BackgroundWorker) As Byte
        Dim FromMSPByte As Byte
        Dim iter_count As UInteger
        executeFunction(Port, 50, bw)

        ' Polls on its own rather than through ReadNextByte, so cancellation is not checked
        ' here.
        While Port.BytesToRead < 1
            Threading.Thread.Sleep(10)
            iter_count += 1
            If iter_count > 10 Then Return 0
        End While
        FromMSPByte = Port.ReadByte()
        Return FromMSPByte = 12

    End Function
    ''' <summary>
    ''' Like SendWord, but each byte must echo back. A mismatch is only reported to the UI and
    ''' does not stop the caller.
    ''' </summary>
    Private Sub SendWordWithEcho(ByRef Port As SerialPort, ByVal word As UInt32, ByRef bw As BackgroundWorker)
        'sends 3-byte word over serial port. Little-endian format - first byte sent is LSB, last byte sent is MSB
        Dim arr(3) As Byte

        ' Bits above 23 are dropped. For example, 0x030100 goes out as 00 01 03.
        arr(0) = (word And &HFF)
        arr(1) = (word And &HFF00) >> 8
        arr(2) = (word And &HFF0000) >> 16
        sendByteWithEcho(Port, arr(0), bw)
        sendByteWithEcho(Port, arr(1), bw)
        sendByteWithEcho(Port, arr(2), bw)
    End Sub
    ''' <summary>
    ''' Compares a page read back from flash with the byte-reversed image row. The first
    ''' mismatch throws with its flash address.
    ''' </summary>
    Private Sub ComparePage(ByRef ReadBack258() As Byte, ByVal DSPSector As Short, ByVal PageIndex As UInt16)
        Dim ErrorMessage As String
        Dim k As Integer
        Dim RequestedAddress As UInt32

        For k = 0 To 257
            ' Indexes 255 and 256 hold the 0xFF padding after the instruction byte reversal,
            ' so they are not compared.
            If k <> 255 And k <> 256 Then
                If ReadBack258(k) <> DSPPageBuffer(DSPSector * DSP_PAGES_PER_SECTOR + PageIndex, k) Then
                    RequestedAddress = DSPSector * DSP_SECTOR_SIZE + PageIndex * DSP_PAGE_SIZE + k
                    ErrorMessage = "ReadBack258 failed: DSP Flash address " & Hex(RequestedAddress) & " expected " & Hex(DSPPageBuffer(DSPSector * DSP_PAGES_PER_SECTOR + PageIndex, k)) & " received " & Hex(ReadBack258(k))
                    If RequestedAddress <> &HFFFFF Then
                        Debug.Print(ErrorMessage)
                        Throw New Exception(ErrorMessage)
                    End If

                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Loads the image into the buffers for the chosen path, then erases, writes and verifies
    ''' the DSP flash.
    ''' </summary>
    Private Sub ReflashDSP(ByRef Port As SerialPort, ByVal FastDSP As Boolean, ByVal bw As BackgroundWorker)

        bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, My.Resources.ReflashingMainBoard))
        'set all the global variables describing the reflash buffers
        If FastDSP Then
            ' ReDim with the file length gives Length + 1 elements. EraseWriteAndVerifyFast
            ' relies on Length - 1 being the file length.
            ReDim FastDSPPageBuffer(fstream_DSPImage.Length)
            ReadPagesFromImageFast(FastDSPPageBuffer, DSPSectorIsUsed)
        Else
            ReadPagesFromImage(DSPPageBuffer, DSPSectorIsUsed)
        End If

        'erase, write and verify
        If FastDSP Then
            EraseWriteAndVerifyFast(Port, FastDSPPageBuffer, DSPSectorIsUsed, bw)
        Else
            EraseWriteAndVerify(Port, DSPSectorIsUsed, DSPPageBuffer, FastDSP, bw)
        End If

        LogStreamWriter.WriteLine("{0} Reflash DSP Done", Date.Now)
    End Sub
    ''' <summary>
    ''' Programs the PIC only when a hex image path is set, the hex file analyses cleanly, and
    ''' the PIC version differs from the image ID.
    ''' </summary>
    Private Function ReflashPIC(ByRef Port As SerialPort, ByVal bw As BackgroundWorker) As Boolean
        'returns True if the PIC already holds the image of the .hex file, or if the firmware reflash succeeded
        'returns False if there is no PIC image, if the DSP version has no PIC functions or if the .hex file is invalid
        'otherwise if relevant errors occurred during ReflashPIC, an EXCEPTION may be thrown.

        Dim PICProgramMemory() As Byte
        Dim PICConfigWords() As Byte
        Dim PICDeviceID() As Byte

        Dim ConfigWords() As UInt32
        Dim DeviceID() As UInt32
        Dim NewProgramMemory() As UInt32
        Dim FileLoadResult As HexFile.RecordFileError

        Dim i As Integer
        Const PIC_APP_START_ADDR As UInteger = 0
        Const PIC_APP_END_ADDR As UInteger = &H10011 '65553
        Const PIC_PGRM_START As UInteger = 0 ' PIC erase starts from address 0
        Const PIC_PGRM_LEN As UInteger = &H8000
        Const PIC_ID_START As UInteger = &H10000
        Const PIC_ID_LEN As UInteger = 8
        Const PIC_CONFIG_START As UInteger = &H1000E
        Const PIC_CONFIG_LEN As UInteger = 4
        Const LAST_DSP_VERSION_MAJOR_NO_PIC_FN As Integer = 103
        Const LAST_DSP_VERSION_MINOR_NO_PIC_FN As Integer = 5

        Dim DSPVersion As Version       ' to record the version of the DSP
        Dim space_occupied_length As UInteger
        Dim verification As UInteger

        If PICImagePath Is Nothing Then
            Return False
        End If

        ' The check uses this tool's target DSP version constants, not the version read from
        ' the device.
        DSPVersion = New Version(NEW_DSP_VERSION_MAJOR, NEW_DSP_VERSION_MINOR)
        If DSPVersion <= New Version(LAST_DSP_VERSION_MAJOR_NO_PIC_FN, LAST_DSP_VERSION_MINOR_NO_PIC_FN) Then
            Return False
        End If

        ' Accepts hex records from 0 to 0x10011, which covers program memory, the ID words and
        ' the config words.
        Dim oHexFile As New HexFile(PIC_APP_START_ADDR, PIC_APP_END_ADDR)
        oHexFile.loadFile(PICImagePath)

        Dim fileAnalysisErrors As Integer = 0

        FileLoadResult = oHexFile.analizeRecords(fileAnalysisErrors)
        If FileLoadResult <> HexFile.RecordFileError.RECORD_FILE_OK Then
            Return False
        End If


        'segment the PIC image into program memory, device ID and config words
        PICProgramMemory = oHexFile.getMemory(PIC_PGRM_START, PIC_PGRM_LEN)
        PICDeviceID = oHexFile.getMemory(PIC_ID_START, PIC_ID_LEN)
        PICConfigWords = oHexFile.getMemory(PIC_CONFIG_START, PIC_CONFIG_LEN)

        ' Bytes are paired low byte first into words. If getMemory returns the requested
        ' lengths, that gives 0x4000 program words, 4 ID words and 2 config words, the minimum
        ' fun60_program_pic accepts.
        NewProgramMemory = bytesToWord16LittleEndian(PICProgramMemory)
        DeviceID = bytesToWord16LittleEndian(PICDeviceID)
        ConfigWords = bytesToWord16LittleEndian(PICConfigWords)



        ' calculate space occupied in NewProgramMemory: everything up to the last word that is not empty
        space_occupied_length = NewProgramMemory.Length

        ' Trailing words whose low 14 bits are all set count as blank. For example, if the
        ' last non-blank word is at index 0x1233, 0x1234 words are programmed. An all-blank
        ' image keeps the full length.
        For i = NewProgramMemory.Length - 1 To 0 Step -1
            If (NewProgramMemory(i) And &H3FFF) <> &H3FFF Then
                space_occupied_length = i + 1
                Exit For
            End If
        Next

        'if the PIC already has the same image, return without reflashing
        If i2c_gen_read_write_exists(Port, bw) Then

            ' Reads PIC bytes 0 to 3 inclusive, giving the four parts of the installed
            ' version.
            Dim ReadID As Byte() = ReadPicManFast(Port, 0, 3, bw)
            Dim PICversion As New Version(ReadID(0), ReadID(1), ReadID(2), ReadID(3))
            Dim MultiPROGrammingIDAsMultiVersion(3) As Byte
            ' Each ID word is split into two 7-bit halves. For example, 0x0305 gives 6 and 5.
            MultiPROGrammingIDAsMultiVersion(0) = (DeviceID(0) >> 7) And &H7F
            MultiPROGrammingIDAsMultiVersion(1) = DeviceID(0) And &H7F
            MultiPROGrammingIDAsMultiVersion(2) = (DeviceID(1) >> 7) And &H7F
            MultiPROGrammingIDAsMultiVersion(3) = DeviceID(1) And &H7F
            Dim MultiPROGrammingID As New Version(MultiPROGrammingIDAsMultiVersion(0), MultiPROGrammingIDAsMultiVersion(1), MultiPROGrammingIDAsMultiVersion(2), MultiPROGrammingIDAsMultiVersion(3))
            ' An installed version equal to the image ID skips programming and counts as
            ' success.
            If PICversion = MultiPROGrammingID Then Return True
        End If

        bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowShortMessage, My.Resources.ReflashingMainBoard))

        Dim actualProgrammedLength As Integer = Integer.MinValue

        Dim picFunctionsAvailable As Boolean = False
        ' Programming below runs only when picFunctionsAvailable is True: at once if PIC functions
        ' are present, otherwise only if they are present after the manual restart and
        ' program-mode entry.
        If Not pic_functions_available(Port, bw) Then

            fun37_power_off(Port, bw)
            MsgBox(My.Resources.ManualReset)
            EnterRemoteProgramMode(Port, bw)
            ShowStringOnLCD(Port, "Updating" & vbLf & "Main" & vbLf & "Board" & vbLf & "Firmware", bw)
            picFunctionsAvailable = pic_functions_available(Port, bw)
        Else
            picFunctionsAvailable = True
        End If

        ' The RTC time is read before programming and written back advanced by the PC-measured
        ' duration. For example, 10:00:00 with 95 s of programming is written back as
        ' 10:01:35.
        If picFunctionsAvailable Then
            'Record current time and get RTC time
            Dim TimeOnRTCStart As DateTime = read_rtc_time(Port, bw)
            Dim PCTimeStart As DateTime = DateTime.Now

            'Do the programming/verification
            actualProgrammedLength = fun60_program_pic(Port, DeviceID, ConfigWords, NewProgramMemory, space_occupied_length, verification, bw)

            'Record the time spent programming
            Dim PCTimeStop As DateTime = DateTime.Now
            Dim elapsedTime As Int64 = PCTimeStop.Ticks - PCTimeStart.Ticks

            'Add the time spent programming to the RTC
            Dim finalRTCTime As New DateTime(TimeOnRTCStart.Ticks + elapsedTime)
            write_rtc_date(Port, finalRTCTime, bw)
        End If

        ' Drops any bytes left over from programming before the next command.
        Port.DiscardInBuffer()
        bw.ReportProgress(100, New WorkerNotificationType(WorkerNotificationType.ShowShortMessage, My.Resources.Completed))
        ' Only a fun60 result of 1 gives True. Its error codes, and the case where programming
        ' never ran (Integer.MinValue), give False.
        Return (actualProgrammedLength = 1)
    End Function
    ''' <summary>
    ''' Packs bytes into 16-bit words, low byte first. For example, bytes 34 12 78 56 give
    ''' 0x1234 and 0x5678.
    ''' </summary>
    Private Function bytesToWord16LittleEndian(ByVal bytes() As Byte) As UInteger()
        '-turns a list of bytes into a list of words (the first byte becomes the LSB of the first word from list, the 2nd byte becomes the MSB of the first word from list, etc.
        ' if the bytes() has an odd number of members, the leftover byte will be added to the list as 16-bit value
        Dim j As Integer
        Dim b1 As UInteger
        Dim b0 As UInteger
        Dim remainder As Integer
        Dim numberOfWords As Integer
        Dim PackedWords() As UInteger
        remainder = bytes.Length Mod 2
        numberOfWords = bytes.Length / 2
        ReDim PackedWords(numberOfWords - 1)
        For j = 0 To Math.Floor(bytes.Length / 2) - 1
            b1 = bytes(2 * j + 1)
            b0 = bytes(2 * j)
            ' Each word is widened to UInteger before the shift, so the high byte is not lost.
            PackedWords(j) = b0 Or (b1 << 8)
        Next j
        If remainder > 0 Then
            'we assume that the leftover byte is most significant one
            PackedWords(numberOfWords - 1) = bytes(bytes.Length - 1)
        End If

        Return PackedWords
    End Function
    ''' <summary>
    ''' Sends 100 ms apart: function 9 for the DSP firmware version, then function 34 for the
    ''' display hardware byte and the display firmware word. Each value is returned through its
    ''' own ByRef argument.
    ''' </summary>
    Public Sub DetermineFimwareVersions(ByRef Port As SerialPort, ByRef bw As BackgroundWorker, ByRef MSP_FW_Version As UInteger, ByRef MSP_HW_Version As UInteger, ByRef DSP_FW_Version As UInteger)
        'sends fun 9 to the DSP and receives 3 bytes of the DSP firmware version,
        'then sends fun34 and receives one byte of the display board hardware version followed by 3 bytes of the display board firmware version

        System.Threading.Thread.Sleep(100)

        Debug.Print("DetermineFimwareVersions: enter fun 9")

        executeFunction(Port, 9, bw)
        ' A decimal-packed value; for example, 10606 means 106.06.
        DSP_FW_Version = GetWord(Port, bw)

        Debug.Print("DetermineFimwareVersions: received DSP_FW_Version " & DSP_FW_Version & "  - enter fun 34")
        System.Threading.Thread.Sleep(100)
        executeFunction(Port, 34, bw)
        MSP_HW_Version = ReadNextByte(Port, bw)
        Debug.Print("DetermineFimwareVersions: received MSP_HW_Version " & MSP_HW_Version)

        MSP_FW_Version = GetWord(Port, bw)
        Debug.Print("DetermineFimwareVersions: received MSP_FW_Version " & MSP_FW_Version)

    End Sub

    ''' <summary>
    ''' Function 53 returns three 24-bit words: two that form the brand ID, and the prefix.
    ''' </summary>
    Public Sub GetBrandID(ByRef Port As SerialPort, ByRef bw As BackgroundWorker, ByRef BrandID As Int64, ByRef Prefix As Integer)

        executeFunction(Port, 53, bw)
        Dim part1 As ULong = GetWord(Port, bw)
        Dim part2 As ULong = GetWord(Port, bw)
        ' The second word supplies bits 24 and up. For example, 0x123456 and 0x78 give
        ' 0x78123456.
        BrandID = part1 + (part2 << 24)

        ' Prefix is returned to the caller; CheckBranding does not use it.
        Prefix = GetWord(Port, bw)
        Debug.Print("BrandId {0:x} Prefix {1}", BrandID, Prefix)


    End Sub

    ''' <summary>
    ''' State of the escape-sequence matcher in EnterRemoteProgramMode.
    ''' </summary>
    Public Enum InputState
        Waiting = 0
        WaitingGotEscape = 1
    End Enum

    ''' <summary>
    ''' Reopens the port at 115200 baud and waits until the device sends ESC followed by 0x76.
    ''' It then answers 0xF2 and allows 2.5 s in total before returning. With no timeout, only a
    ''' byte or cancellation ends the wait.
    ''' </summary>
    Public Sub EnterRemoteProgramMode(ByRef Port As SerialPort, ByRef bw As BackgroundWorker)
        Dim NextByte As Byte
        Dim SerialState As InputState

        SerialState = InputState.Waiting

        ' SerialPort.ReadBufferSize cannot be changed on an open port, so the port is closed
        ' before the settings are applied.
        If Port.IsOpen Then Port.Close()
        'Open the port at default speed of 115200
        Port.BaudRate = 115200
        Port.ReadTimeout = 10000    'note that the underlying platform may not provide 10-second timeouts
        Port.WriteTimeout = 500
        ' Holds a full 16 KiB-plus transfer without overflowing.
        Port.ReadBufferSize = 17000
        Port.Open()
        Port.DiscardInBuffer()
        Port.DiscardOutBuffer()

        'Wait for escape v sequence
        Do While True

            NextByte = ReadNextByte(Port, bw)
            Debug.Print("EnterRemoteProgramMode: received " & Hex(NextByte))

            Select Case SerialState
                Case InputState.Waiting
                    ' Bytes before the ESC are ignored, so start-up noise does not matter.
                    If NextByte = 27 Then
                        SerialState = InputState.WaitingGotEscape
                    End If
                Case InputState.WaitingGotEscape
                    If NextByte = &H76 Then
                        ' This reply byte is written without an echo check.
                        Handshake(0) = &HF2
                        Port.Write(Handshake, 0, 1)

                        'Wait for dsp to swap baud rate
                        System.Threading.Thread.Sleep(500)

                        'Clear out serial port
                        Port.DiscardInBuffer()
                        Exit Do
                    End If
                    ' Any byte other than 0x76 after ESC returns to Waiting, even another ESC.
                    ' As a result, ESC, ESC, 0x76 is not recognised.
                    SerialState = InputState.Waiting
            End Select
        Loop
        'wait until the PIC and the DSP cpu are both alive
        System.Threading.Thread.Sleep(2000)
    End Sub
    ''' <summary>
    ''' Runs function 10 by hand with 100 ms echo timeouts. Any timeout propagates as a
    ''' TimeoutException, and a reply other than 0x0F throws.
    ''' </summary>
    Public Sub CheckDSPCommmunications(ByRef Port As SerialPort, ByVal bw As BackgroundWorker)
        ' call function 10 and send it the handshaking byte
        ' the returned byte must equal 15
        Dim FromDSPByte As Byte
        'wait after the port close
        Threading.Thread.Sleep(2500)
        Debug.Print("CheckDSPCommmunications - calling fun10")
        ' The zero lead byte and the function number are the same two bytes executeFunction
        ' sends, but with a 100 ms limit instead of 10 s.
        sendByteWithEcho(Port, 0, 100, bw)
        Debug.Print("CheckDSPCommmunications - after 1st  sendByteWithEcho")
        sendByteWithEcho(Port, 10, 100, bw)


        Handshake(0) = 0
        Port.Write(Handshake, 0, 1)
        System.Threading.Thread.Sleep(100)
        Debug.Print("CheckDSPCommmunications - waiting for handshaking response")
        FromDSPByte = ReadNextByte(Port, 100, bw)
        Debug.Print("CheckDSPCommmunications - response received " & FromDSPByte)
        ' 0x0F is the only accepted handshake reply.
        If FromDSPByte <> &HF Then
            Throw New Exception("CheckDSPCommmunications: Unexpected response code received from the device: " + Hex(FromDSPByte))
        End If
    End Sub


    ''' <summary>
    ''' Order: program mode, handshake, charger check, versions, brand, display hardware check,
    ''' user confirmation, then display board, DSP, reset, and PIC last. Errors are shown and
    ''' logged, and the return value is always 0.
    ''' </summary>
    Public Function Reflash(ByRef Port As SerialPort, ByVal MinMSPHardwareVersion As UInt16, ByRef bw As BackgroundWorker, TypeOfReflash As ReflashTypes)
        'always returns 0; errors are reported to the user and written to the log

        Dim completedMessage As String

        Try
            Debug.Print("Before EnterRemoteProgramMode")
            EnterRemoteProgramMode(Port, bw)
            Debug.Print("Before CheckDSPCommmunications")
            CheckDSPCommmunications(Port, bw)
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, My.Resources.DeviceResponding))
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.UpdateNewSerial, 1))
            Dim ChargerPresence As Byte
            Debug.Print("Before query charger type")
            ' Only a reply of 1 lets the update continue. Any other value asks the user to
            ' connect to the PC and ends the session.
            ChargerPresence = fun40_query_charger_type(Port, bw)
            ' fun40 returns a full 24-bit word, so any bits besides a plain 1 also stop the
            ' update.
            If ChargerPresence <> 1 Then
                MsgBox(My.Resources.UpdateConnectToPC)
                Call closeConnection(Port, bw)
                Exit Try
            End If

            Dim ReportedMSPHardwareVersion As UInteger
            Dim ReportedMSPFirmwareVersion As UInteger
            Dim ReportedDSPFirmwareVersion As UInteger


            Debug.Print("Before DetermineFimwareVersions")
            DetermineFimwareVersions(Port, bw, ReportedMSPFirmwareVersion, ReportedMSPHardwareVersion, ReportedDSPFirmwareVersion)
            CheckBranding(Port, bw, ReportedDSPFirmwareVersion)
            'if TypeOfReflash specifies to reflash MSP, check that the minimum required version of MSP is found: Fun34 determined version
            If TypeOfReflash And (ReflashTypes.ReflashDisplayFont Or ReflashTypes.ReflashDisplayFirmware) Then
                ' The display hardware minimum is checked only when display code or font is
                ' selected.
                If ReportedMSPHardwareVersion < MinMSPHardwareVersion Then
                    msg = String.Format(My.Resources.MinimumDisplayHWVersionEtc, MinMSPHardwareVersion, ReportedMSPHardwareVersion)
                    Throw New Exception(msg)

                End If
            End If
            'allow user to confirm the reflash of one or more processors. This is the only visible user step after activating reflash cmd
            If AskForConfimation(ReportedMSPFirmwareVersion, ReportedDSPFirmwareVersion, TypeOfReflash) = MsgBoxResult.Ok Then
                ' The handshake is repeated after the dialog, since the user may have left the
                ' device idle.
                CheckDSPCommmunications(Port, bw)
                ' start by reflashing the code and the font into the Display Board 
                If TypeOfReflash And (ReflashTypes.ReflashDisplayFont Or ReflashTypes.ReflashDisplayFirmware) Then ReflashMSP(Port, TypeOfReflash, bw)
                'reflash the DSP board next
                If TypeOfReflash And ReflashTypes.ReflashDSPFirmware Then
                    ShowStringOnLCD(Port, "Updating" & vbLf & "Main" & vbLf & "Board" & vbLf & "Firmware", bw)
                    ReflashDSP(Port, UseFastDSPFunctions, bw)

                    ' Function 42 is sent after the DSP reflash and before the PIC step. Its
                    ' errors are shown but do not stop the PIC step.
                    ResetAfterFirmwareUpdate(Port, bw)
                End If
                'reflash the PIC in the DSP board - last
                If TypeOfReflash And ReflashTypes.ReflashPICFirmware Then
                    ' The Boolean result is not used here; a PIC that is skipped or fails does
                    ' not raise an error.
                    ReflashPIC(Port, bw)
                End If


                completedMessage = My.Resources.ReflashCompletePowerOff
                bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.OnScreenNotification, completedMessage))
                'the device is not turned off here
                ShowStringOnLCD(Port, "power" & vbLf & "off" & vbLf & "now", bw)
                LogStreamWriter.WriteLine("{0} {1}", Date.Now, completedMessage)
                LogStreamWriter.Flush()
            Else
                LogStreamWriter.WriteLine("{0} {1}", Date.Now, "AskForConfimation: User Canceled")
                Call closeConnection(Port, bw)
            End If

        Catch ecan As CancelledByUserException
            ' nothing to do, hence no exception
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, My.Resources.AnError)
            LogStreamWriter.WriteLine("{0} {1}", Date.Now, ex.Message)
            LogStreamWriter.Flush()
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, ex.Message))
        End Try
        ' Success is not closed here: on completion the port stays open and the device shows
        ' "power off now".
        Return (0)
    End Function
    ''' <summary>
    ''' Sends the lead byte 0 and then function 21, each awaiting a reply within 100 ms. Returns
    ''' True only when the device echoes 21.
    ''' </summary>
    Public Function closeConnection(ByRef Port As SerialPort, bw As BackgroundWorker) As Boolean
        Dim FromDSPByte As Integer = -1

        'Reset the PIC to running mode after finishing the loading procedure
        If Port.IsOpen Then
            Debug.Print("Calling fun21 to end matlab mode")
            Threading.Thread.Sleep(100)
            Try
                'resets PIC to run mode after completing
                sendByte(Port, 0)
                ' A timeout at either step leaves -1, so the result is False. The port is
                ' closed whenever it was open.
                FromDSPByte = ReadNextByte(Port, 100, bw)
                If FromDSPByte >= 0 Then
                    FromDSPByte = -1
                    ' -1 is restored first so that a timeout on this reply cannot leave the
                    ' earlier byte as the result.
                    sendByte(Port, 21)
                    FromDSPByte = ReadNextByte(Port, 100, bw)
                End If
            Catch exfun21 As TimeoutException
                Debug.Print("Failure to execute function 21: " + exfun21.ToString())
                FromDSPByte = -1
            End Try
            'close the comm port after sending the PIC to run
            Threading.Thread.Sleep(100)
            Port.Close()
        End If
        Return FromDSPByte = 21
    End Function
    ''' <summary>
    ''' Sends a 24-bit value low byte first, without echo. For example, 0x030000 goes out as 00
    ''' 00 03; bits above 23 are dropped.
    ''' </summary>
    Public Sub SendWord(ByRef Port As SerialPort, ByVal word As UInt32, ByRef bw As BackgroundWorker)
        'sends 3-byte word over serial port. Little-endian format - first byte sent is LSB, last byte sent is MSB
        Dim arr(3) As Byte

        arr(0) = (word And &HFF)
        arr(1) = (word And &HFF00) >> 8
        arr(2) = (word And &HFF0000) >> 16

        sendByte(Port, arr(0))
        sendByte(Port, arr(1))
        sendByte(Port, arr(2))
    End Sub
    ''' <summary>
    ''' Writes one byte with no echo and no reply.
    ''' </summary>
    Public Sub sendByte(ByRef Port As SerialPort, ByVal value As Integer)

        ' value must be 0 to 255; a larger value makes the conversion to Byte throw an
        ' OverflowException.
        Handshake(0) = value
        Port.Write(Handshake, 0, 1)
    End Sub
    ''' <summary>
    ''' Writes one 258-byte row of DSPPageBuffer at sector * 65536 + page * 256. A reply other
    ''' than 13 is only logged.
    ''' </summary>
    Public Sub fun13_write_flash_page(ByRef Port As SerialPort, ByVal DSPSector As Short, ByVal PageIndex As Short, bw As BackgroundWorker)
        'each page is 256 bytes in size and is sent as 258 bytes
        'note that caller must make sure that the DSPsector and PageIndex parameters are sane!
        ' the DSPPageBuffer array is hardcoded as [4097, 259] byte array
        'This short function checks and writes one page of the flash, using the global array that represents the flash image

        Dim write_sector_buffer As Byte()
        Dim WriteAddress As UInt32 = DSPSector * DSP_SECTOR_SIZE + PageIndex * DSP_PAGE_SIZE
        Dim i As Integer
        Dim FromDSPByte As Byte
        ReDim write_sector_buffer(258)

        'first check if there is any used data in this page
        Dim IsNotEmpty As Boolean
        IsNotEmpty = False
        For i = 0 To 257
            If DSPPageBuffer((DSPSector * DSP_PAGES_PER_SECTOR) + PageIndex, i) <> &HFF Then
                IsNotEmpty = True
                Exit For
            End If
        Next

        ' A page whose 258 bytes are all 0xFF is not sent; its flash stays in the erased
        ' state.
        If IsNotEmpty = False Then
            Debug.Print("fun13: skipping page address " & Hex(WriteAddress))
            Exit Sub
        End If
        PagesSent = PagesSent + 1

        If PageIndex Mod 50 = 0 Then Debug.Print("fun13: sending page address " & Hex(WriteAddress))
        executeFunction(Port, 13, bw)

        SendWord(Port, WriteAddress, bw)

        For i = 0 To 257
            write_sector_buffer(i) = DSPPageBuffer((DSPSector * DSP_PAGES_PER_SECTOR) + PageIndex, i)
        Next
        Port.Write(write_sector_buffer, 0, DSP_PAGE_BUFFER_SIZE)

        ' Waits with no timeout for the status byte.
        FromDSPByte = ReadNextByte(Port, bw)
        If FromDSPByte <> 13 Then
            Debug.Print("fun13: error response " + Hex(FromDSPByte))
        End If


    End Sub
    ''' <summary>
    ''' Reads a 24-bit value sent low byte first. For example, 06 29 00 gives 0x2906 = 10502.
    ''' </summary>
    Public Function GetWord(ByRef Port As SerialPort, ByRef bw As BackgroundWorker) As UInt32

        Dim byte0 As UInt32 = Me.ReadNextByte(Port, bw)
        ' DSP_PAGE_SIZE is used here as the factor 256, so changing that constant would change
        ' how every word is decoded.
        Dim byte1 As UInt32 = Me.ReadNextByte(Port, bw) * DSP_PAGE_SIZE
        Dim byte2 As UInt32 = Me.ReadNextByte(Port, bw) * DSP_PAGE_SIZE * DSP_PAGE_SIZE

        Dim response As UInt32 = byte0 + byte1 + byte2
        Return response
    End Function

    ''' <summary>
    ''' Waits with no timeout until a byte arrives or the worker is cancelled.
    ''' </summary>
    Public Function ReadNextByte(ByRef Port As SerialPort, ByRef bw As BackgroundWorker) As Byte
        'This function reads the next byte from the incoming serial port stream
        Return ReadNextByte(Port, -1, bw)
    End Function
    ''' <summary>
    ''' Polls every 10 ms. A negative timeout waits indefinitely; a timeout of 0 throws after
    ''' the first empty poll.
    ''' </summary>
    Public Function ReadNextByte(ByRef Port As SerialPort, timeoutMilliseconds As Integer, ByRef bw As BackgroundWorker) As Byte
        'This function reads the next byte from the incoming serial port stream
        'throws an exception Timeout if there is no data available for more than n milliseconds
        Dim elaDeLayMS As Integer
        elaDeLayMS = 0
        Do Until bw.CancellationPending

            If (Port.BytesToRead < 1) Then
                System.Threading.Thread.Sleep(10)
            Else
                Exit Do
            End If
            elaDeLayMS += 10
            ' The time counted is the sum of sleeps, so the real wait is somewhat longer than
            ' timeoutMilliseconds.
            If timeoutMilliseconds >= 0 And elaDeLayMS >= timeoutMilliseconds Then Throw New TimeoutException
        Loop

        ' Cancellation is checked after the loop, so a cancel request wins even when a byte is
        ' already waiting.
        If bw.CancellationPending Then Throw New CancelledByUserException()
        Dim FromMSPByte As Byte
        Try
            FromMSPByte = Port.ReadByte()
        Catch ex As Exception
            Dim eMessage As String = ex.Message
            Throw
        End Try
        Return FromMSPByte
    End Function
    ''' <summary>
    ''' The default allows 10 s for the echo.
    ''' </summary>
    Public Sub sendByteWithEcho(ByRef Port As SerialPort, ByVal value As Integer, ByRef bw As BackgroundWorker)
        sendByteWithEcho(Port, value, 10000, bw)
    End Sub
    ''' <summary>
    ''' A mismatched echo is reported to the UI but does not throw, so the caller continues.
    ''' Only a timeout or cancellation stops it.
    ''' </summary>
    Public Sub sendByteWithEcho(ByRef Port As SerialPort, ByVal value As Integer, timeoutMilliseconds As Integer, ByRef bw As BackgroundWorker)
        'sends a byte and reads back a byte. If the bytes do not match, a message is reported
        Dim FromDSPByte As Byte
        Handshake(0) = value
        Port.Write(Handshake, 0, 1)

        FromDSPByte = ReadNextByte(Port, timeoutMilliseconds, bw)

        ' The comparison is against the Integer value, so a byte that comes back changed is
        ' reported.
        If (FromDSPByte <> value) Then
            Dim msg As String = "Echo test failed - sent hex " & Hex(value) & " received hex:" & Hex(FromDSPByte)
            Debug.Print(msg)
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, msg))
        End If
    End Sub

    ''' <summary>
    ''' Finds the single connected FTDI device with one of the four descriptions and the serial
    ''' prefix. It returns the device's COM port name after cycling the port.
    ''' </summary>
    Public Function GetExpressComport() As String

        Dim numDevices As UInteger = 0
        Dim ret As FTD2XX_NET.FTDI.FT_STATUS = 0
        Dim DeviceList() As FTD2XX_NET.FTDI.FT_DEVICE_INFO_NODE
        Dim ExpressPort As String = ""
        Dim i As UInt16
        Dim myFtdiDevice As New FTD2XX_NET.FTDI

        ' Determine the number of FTDI devices connected to the machine
        ret = myFtdiDevice.GetNumberOfDevices(numDevices)
        ' Check status
        If ret = FTD2XX_NET.FTDI.FT_STATUS.FT_OK Then
            If numDevices = 0 Then
                Throw New Exception(My.Resources.UnableToDetectDevice)
            End If
        Else
            Throw New Exception(String.Format(My.Resources.FailedToObtainNumberOfDevices, ret.ToString()))
        End If

        ' Allocate storage for device info list
        ReDim DeviceList(numDevices)

        ' Populate our device list
        ret = myFtdiDevice.GetDeviceList(DeviceList)
        If ret <> FTD2XX_NET.FTDI.FT_STATUS.FT_OK Then
            Throw New Exception(String.Format(My.Resources.FailedToGetfDeviceList, ret.ToString()))
        End If

        'Find our device 
        For i = 0 To numDevices - 1

            ' Both the description and the serial prefix must match.
            If (DeviceList(i).Description = FTDI_DEVICE_DESCRIPTION1 Or DeviceList(i).Description = FTDI_DEVICE_DESCRIPTION2 Or DeviceList(i).Description = FTDI_DEVICE_DESCRIPTION3 Or DeviceList(i).Description = FTDI_DEVICE_DESCRIPTION4) _
                                                    And DeviceList(i).SerialNumber.StartsWith(FTDI_DEVICE_SERIAL_PREFIX) Then
                ' A second matching device throws before it is opened.
                If ExpressPort.Length > 0 Then Throw New Exception(My.Resources.MultipleDevicesDetected)
                ' Open the device by location
                ret = myFtdiDevice.OpenByLocation(DeviceList(i).LocId)
                If ret <> FTD2XX_NET.FTDI.FT_STATUS.FT_OK Then
                    Throw New Exception(String.Format(My.Resources.FailedToOpenDevice, ret.ToString()))
                End If
                ret = myFtdiDevice.GetCOMPort(ExpressPort)
                ' CyclePort makes the port disappear and return; WaitForCyclePort is the wait
                ' for it to reappear.
                ret = myFtdiDevice.CyclePort()
                If ret <> FTD2XX_NET.FTDI.FT_STATUS.FT_OK Then
                    Throw New Exception(String.Format(My.Resources.FailedToCloseDevice, ret.ToString()))
                End If
                If ExpressPort.Length = 0 Then
                    Throw New Exception(My.Resources.FailedToObtainPortName)
                End If
            End If
        Next i

        myFtdiDevice = Nothing

        If ExpressPort.Length = 0 Then Throw New Exception(My.Resources.UnableToDetectDevice)
        Return ExpressPort
    End Function
    ''' <summary>
    ''' Polls the serial port list once a second, up to 15 times, for ComPort to appear again.
    ''' </summary>
    Public Sub WaitForCyclePort(ByVal ComPort As String)
        'waits for the FTDI driver to complete the operation of cycling the com port
        Dim SecondsLeft As UInt16 = 15
        Dim FoundInList As Boolean = False
        Dim ActiveComPorts() As String
        Dim i As Integer

        ' Exits as soon as the name is listed or the 15 attempts are used up.
        Do While (SecondsLeft > 0 And FoundInList = False)
            ActiveComPorts = SerialPort.GetPortNames
            For i = 0 To UBound(ActiveComPorts)
                If ComPort = ActiveComPorts(i) Then
                    FoundInList = True
                    Exit For
                End If
            Next

            SecondsLeft -= 1
            Threading.Thread.Sleep(1000)
            Debug.Print("Waiting for CyclePort")
        Loop

        If Not FoundInList Then
            msg = String.Format(My.Resources.FailedToLocateFTDIDevice, 15)
            Throw New Exception(msg)
        End If
    End Sub

    ''' <summary>
    ''' Writes the prefix and number into the EEPROM, reads both back, and powers the device off
    ''' only if they match. Errors are shown and logged, the connection is always closed, and
    ''' the result is always 1.
    ''' </summary>
    Public Function SetSerialNumber(ByVal Port As SerialPort, Prefix As String, NumberPart As String, ByVal bw As BackgroundWorker)
        'This function sets serial number Prefix & NumberPart. Returns 1 when done; errors are reported to the user

        Try
            Dim DSPFirmwareCodeVersion As UInt32
            Dim DSPHardwareVersion As UInt32
            Dim DSPVersionMSP_FW_Version As UInt32

            Debug.Print("Before EnterRemoteProgramMode")
            EnterRemoteProgramMode(Port, bw)
            Debug.Print("Before CheckDSPCommmunications")
            CheckDSPCommmunications(Port, bw)
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, My.Resources.DeviceResponding))
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.UpdateNewSerial, ""))


            Debug.Print("Before DetermineFimwareVersions")
            'In this DetermineFimwareVersions call, the version numbers are not reported anywhere except debug printout
            DetermineFimwareVersions(Port, bw, DSPVersionMSP_FW_Version, DSPHardwareVersion, DSPFirmwareCodeVersion)

            Dim A As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding()
            Dim byteValArr() As Byte = A.GetBytes(Prefix)
            ' Packs 0x20 and the first two prefix characters. For example, "AB" becomes
            ' 0x204142. A prefix shorter than two characters throws and is reported as an
            ' error.
            Dim Val As UInteger = &H200000 + (CInt(byteValArr(0)) << 8) + CInt(byteValArr(1))
            ' Non-numeric text throws and is reported. Numbers above 16,777,215 lose their
            ' high bits in SendWord and then fail the read-back comparison.
            Dim NumVal As UInteger = CInt(NumberPart)

            ' at this point we are within command interface - we can work with EEPROM
            Dim verifiedPrefix, verifiedNumber As UInteger
            'Send the desired serial number
            executeFunction(Port, 29, bw)
            SendWord(Port, i2c_serial_prefix, bw)
            SendWord(Port, Val, bw)
            ' Each EEPROM write is its own function 29 call: an address word, then a data
            ' word.
            executeFunction(Port, 29, bw)
            SendWord(Port, i2c_serial_number, bw)
            SendWord(Port, NumVal, bw)
            'Read the serial number back to verify it was written correctly
            executeFunction(Port, 28, bw)
            ' Both values are read back through function 28 so the comparison sees what the
            ' EEPROM actually holds.
            SendWord(Port, i2c_serial_prefix, bw)
            verifiedPrefix = GetWord(Port, bw)

            executeFunction(Port, 28, bw)
            SendWord(Port, i2c_serial_number, bw)
            verifiedNumber = GetWord(Port, bw)

            ' Both the prefix and the number must match.
            If verifiedPrefix = Val And verifiedNumber = NumVal Then
                bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, "Serial number set to " & Prefix & NumberPart & " - turning device off."))
                ' The power-off happens before closeConnection in Finally.
                fun37_power_off(Port, bw)
            Else
                ' Rebuilds the three prefix characters from bits 23-16, 15-8 and 7-0 for the
                ' error text.
                Dim verifiedPfixStr As String = ChrW((verifiedPrefix And &HFF0000) >> 16) & ChrW((verifiedPrefix And &HFF00) >> 8) & ChrW(verifiedPrefix And &HFF)
                Dim verifiedNumberStr As String = CStr(verifiedNumber)
                msg = String.Format("Device serial number '{0}{1}' is different from  {2}{3}", verifiedPfixStr, verifiedNumberStr, Prefix, NumberPart)
                Throw New Exception(msg)
            End If

        Catch ecan As CancelledByUserException
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, "Canceled."))
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "Error")
            LogStreamWriter.WriteLine("{0} {1}", Date.Now, ex.Message)
            LogStreamWriter.Flush()
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, ex.Message))
        Finally
            closeConnection(Port, bw)
        End Try

        Return (1)
    End Function

    ''' <summary>
    ''' Writes the 9 characters as three groups of 3 at UNIO addresses 3, 4 and 5 with function
    ''' 31. It then reads them back with function 30 and compares. Returns 0 without touching
    ''' the port when the length is not 9.
    ''' </summary>
    Public Function SetProbeSerialNumber(ByVal Port As SerialPort, ByVal serial As String, ByVal bw As BackgroundWorker)
        'This function sets probe serial number. Returns 0 if the serial is not 9 characters long, otherwise 1

        If serial.Length <> 9 Then
            Return 0
        End If

        Try
            Dim probeVerification As String
            Dim DSPFirmwareCodeVersion As UInt32
            Dim DSPHardwareVersion As UInt32
            Dim DSPVersionMSP_FW_Version As UInt32

            Debug.Print("Before EnterRemoteProgramMode")
            EnterRemoteProgramMode(Port, bw)
            Debug.Print("Before CheckDSPCommmunications")
            CheckDSPCommmunications(Port, bw)
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, My.Resources.DeviceResponding))
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.UpdateNewSerial, ""))


            Debug.Print("Before DetermineFimwareVersions")
            'In this DetermineFimwareVersions call, the version numbers are not reported anywhere except debug printout
            DetermineFimwareVersions(Port, bw, DSPVersionMSP_FW_Version, DSPHardwareVersion, DSPFirmwareCodeVersion)

            Dim A As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding()
            ' Characters outside ASCII become '?', which then fails the read-back comparison.
            Dim serialArr() As Byte = A.GetBytes(serial)
            ' Group i covers characters 3i to 3i+2. For example, group 1 is characters 3 to 5
            ' at address 4.
            For i As Integer = 0 To 2
                'Write the serial string three bytes at a time
                executeFunction(Port, 31, bw)
                SendWord(Port, 3 + i, bw)
                sendByte(Port, serialArr(3 * i + 0))
                sendByte(Port, serialArr(3 * i + 1))
                sendByte(Port, serialArr(3 * i + 2))
            Next

            'Read it back to verify it was written
            Dim probeRead(8) As Char  'the array of read chars converted to a string for comparison
            ' Each read returns exactly three raw bytes, in the order they were written.
            For i As Integer = 0 To 2
                executeFunction(Port, 30, bw)
                SendWord(Port, 3 + i, bw)
                probeRead(3 * i + 0) = Chr(ReadNextByte(Port, bw))
                probeRead(3 * i + 1) = Chr(ReadNextByte(Port, bw))
                probeRead(3 * i + 2) = Chr(ReadNextByte(Port, bw))
            Next
            probeVerification = New String(probeRead)

            ' A case-sensitive comparison of the full 9 characters.
            If serial.Equals(probeVerification) Then
                bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, "Serial number set to " & serial & "."))
            Else
                msg = String.Format("Probe serial number '{0}' is different from  '{1}'", probeVerification, serial)
                Throw New Exception(msg)
            End If

        Catch ecan As CancelledByUserException
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, "Canceled."))
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "Error")
            LogStreamWriter.WriteLine("{0} {1}", Date.Now, ex.Message)
            LogStreamWriter.Flush()
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, ex.Message))
        Finally
            closeConnection(Port, bw)
        End Try

        Return (1)
    End Function
    ''' <summary>
    ''' Sends function 42. Errors are shown and logged but not rethrown, so the caller
    ''' continues; the result is always 1.
    ''' </summary>
    Public Function ResetAfterFirmwareUpdate(ByVal Port As SerialPort, ByVal bw As BackgroundWorker)
        Try
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.UpdateNewSerial, ""))
            ' No reply is read, only the echoes from executeFunction.
            executeFunction(Port, 42, bw)
            Threading.Thread.Sleep(100)
        Catch ecan As CancelledByUserException
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, My.Resources.AnError)
            LogStreamWriter.WriteLine("{0} {1}", Date.Now, ex.Message)
            LogStreamWriter.Flush()
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, ex.Message))
        End Try

        Return (1)
    End Function
    ''' <summary>
    ''' Runs function 41, then powers off with function 37. It does not call closeConnection,
    ''' and the result is always 1.
    ''' </summary>
    Public Function ResetToFactorySettings(ByVal Port As SerialPort, ByVal bw As BackgroundWorker)
        Try
            Debug.Print("Before EnterRemoteProgramMode")
            EnterRemoteProgramMode(Port, bw)
            Debug.Print("Before CheckDSPCommmunications")
            CheckDSPCommmunications(Port, bw)
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, My.Resources.DeviceResponding))
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.UpdateNewSerial, ""))

            ' No reply is read. The 100 ms pauses are the only wait before the power-off.
            executeFunction(Port, 41, bw)
            Threading.Thread.Sleep(100)
            fun37_power_off(Port, bw)
            Threading.Thread.Sleep(100)
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, "Factory Reset Complete"))
        Catch ecan As CancelledByUserException
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, My.Resources.Canceled))
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, My.Resources.AnError)
            LogStreamWriter.WriteLine("{0} {1}", Date.Now, ex.Message)
            LogStreamWriter.Flush()
            bw.ReportProgress(0, New WorkerNotificationType(WorkerNotificationType.ShowLongMessage, ex.Message))
        End Try

        Return (1)
    End Function


    'Used to save form location settings between uses
    Public Sub SaveFormSettings(ByVal AppName As String, ByVal frm As Object)
        ' frm is late-bound, so it must expose Name, Left, Top, Width, Height and WindowState.
        ' Values go to the per-user VB settings store under AppName.
        SaveSetting(AppName, frm.Name, "Left", frm.Left)
        SaveSetting(AppName, frm.Name, "Top", frm.Top)
        SaveSetting(AppName, frm.Name, "Width", frm.Width)
        SaveSetting(AppName, frm.Name, "Height", frm.Height)
        SaveSetting(AppName, frm.Name, "WindowState", frm.WindowState)
    End Sub
    ''' <summary>
    ''' Asks the device to switch to the baud rate for BaudRateIndex. The local port rate
    ''' changes only when the device answers 0, and that answer is also the only case that
    ''' returns True.
    ''' </summary>
    Public Function fun51(ByVal Port As SerialPort, ByVal bw As BackgroundWorker, ByVal BaudRateIndex As Byte, ByVal TimeoutMillisec As Integer) As Boolean

        Dim fun51_data(1) As Byte
        Dim byte_read As Byte = 1
        Dim BaudRate As UInteger = 0
        Dim OldReadTimeout As Integer

        Select Case BaudRateIndex
            Case BAUD_RATE_1_INDEX
                BaudRate = BAUD_RATE_1
            Case BAUD_RATE_2_INDEX
                BaudRate = BAUD_RATE_2
            Case BAUD_RATE_3_INDEX
                BaudRate = BAUD_RATE_3
            Case BAUD_RATE_4_INDEX
                BaudRate = BAUD_RATE_4
            Case BAUD_RATE_5_INDEX
                BaudRate = BAUD_RATE_5
            Case BAUD_RATE_6_INDEX
                BaudRate = BAUD_RATE_6
            Case Else
                BaudRate = 0
        End Select

        ' An unknown index returns False without sending anything.
        If BaudRate = 0 Then
            Return False
        End If
        executeFunction(Port, 51, bw)
        OldReadTimeout = Port.ReadTimeout
        fun51_data(0) = BaudRateIndex
        ' The index is sent as a raw byte without echo, and the reply is read at the old rate.
        ' That is why the port rate is changed only after the reply.
        Port.Write(fun51_data, 0, 1)
        Port.ReadTimeout = TimeoutMillisec
        Try
            byte_read = Port.ReadByte
            System.Threading.Thread.Sleep(10)
        Catch ex As Exception
            Debug.Print("fun51 exception: " + ex.Message)
        End Try

        Port.ReadTimeout = OldReadTimeout
        ' With no reply within TimeoutMillisec, byte_read keeps its initial value of 1 and the
        ' rate stays unchanged.
        If byte_read = 0 Then
            Port.BaudRate = BaudRate
        End If

        Return byte_read = 0

    End Function
    ''' <summary>
    ''' Writes count bytes from DSPBuffer at StartAddress with function 48. The address and
    ''' count are sent as 24-bit words, and the data in one piece, so a chunk must fit the
    ''' device's receive buffer.
    ''' </summary>
    Public Sub fun48_write_flash(ByVal Port As SerialPort, ByRef DSPBuffer() As Byte, _
                                 ByVal BufferOffset As Integer, ByVal StartAddress As Integer, _
                                 ByVal count As Integer, ByVal bw As BackgroundWorker, _
                                 Optional skipEmptySector As Boolean = True)
        'This function programs the flash in a sector
        '1. check if it is empty, and if so, skip it
        '2 send the fun48 packet of up to 32K data to be written into a sector
        '    the data packet must fit into one buffer length

        Dim isNotEmpty = False

        'A sector is empty if all bytes are set to 255.
        Dim i As Integer
        For i = BufferOffset To BufferOffset + count - 1
            If DSPBuffer(i) <> 255 Then
                isNotEmpty = True
                Exit For
            End If
        Next
        ' An all-0xFF chunk is skipped unless skipEmptySector is False, because erased flash
        ' already holds 0xFF.
        If Not isNotEmpty And skipEmptySector Then
            Debug.Print("fun48_write_flash: skipping address " & Hex(StartAddress))
            Exit Sub
        End If

        Dim FromMSPByte As Byte
        Debug.Print("fun48: sending buffer at " & Hex(StartAddress) & " sector " & (StartAddress >> 16))

        executeFunction(Port, 48, bw)
        'send the flash destination address
        SendWord(Port, StartAddress, bw)
        'Send byte count
        SendWord(Port, count, bw)

        ' The data goes without echo; only the final status byte is read.
        Port.Write(DSPBuffer, BufferOffset, count)

        FromMSPByte = ReadNextByte(Port, bw)
        ' A reply other than 48 is only logged; the caller's verify pass is what catches a bad
        ' write.
        If FromMSPByte <> 48 Then
            Debug.Print("fun48: error response " + Hex(FromMSPByte))
        End If

        Return

    End Sub
    ''' <summary>
    ''' Reads ByteCount bytes from DSP flash into ReadBackBuffer, which must hold at least
    ''' ByteCount bytes. timeoutMs limits each silent gap; a value of 0 or less waits
    ''' indefinitely.
    ''' </summary>
    Private Sub fun49_read_flash(ByVal Port As SerialPort, ByRef ReadBackBuffer() As Byte, ByVal StartAddress As Integer, ByVal ByteCount As Integer, ByVal bw As BackgroundWorker, Optional ByVal timeoutMs As Integer = -1)
        For i As Integer = 0 To ByteCount - 1
            ReadBackBuffer(i) = 0
        Next

        executeFunction(Port, 49, bw)

        SendWord(Port, StartAddress, bw)
        SendWord(Port, ByteCount, bw)

        Dim count As Integer
        Dim readCount As Integer = 0
        Dim offset As Integer = 0
        Dim elaDeLayMS As Integer = 0
        count = ByteCount

        While count > 0

            ' Cancellation and the timeout are checked only while no bytes are waiting.
            While Port.BytesToRead < 1
                If bw.CancellationPending Then Throw New CancelledByUserException()
                If timeoutMs > 0 And elaDeLayMS >= timeoutMs Then Throw New TimeoutException()
                Threading.Thread.Sleep(1)
                elaDeLayMS += 1
            End While
            ' The gap counter resets after each arrival, so a slow but steady transfer never
            ' times out.
            elaDeLayMS = 0

            ' Read may return fewer bytes than asked; the offset and remaining count carry the
            ' progress forward.
            readCount = Port.Read(ReadBackBuffer, offset, count)
            offset += readCount
            count -= readCount
        End While

    End Sub

End Class
