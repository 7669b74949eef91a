' Implements the host side of a byte-level serial protocol for the device's numbered functions:
' loading the display board flash, I2C and RTC/CMOS reads and writes, PIC programming and an
' audiometer pass-through. Every call begins with executeFunction, which echoes a zero byte and
' then the function number. Arguments then go out as 3-byte little-endian words through SendWord,
' and replies come back through ReadNextByte or GetWord. Display board traffic is framed by
' GeneralDisplayBoardPacketIO as a command byte, a subcommand byte and data. LoadDisplayBoard runs
' that in a fixed order: buffer-size query, erase, data packets, MD5 commit, and for code a reboot
' poll and hash check. The PIC functions 57 to 60 each open with a magic-word exchange before any
' payload.
Imports CommonResources
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.IO
Imports System.Security.Cryptography
Partial Public Class Utility


    ''' <summary>
    ''' Reads the font or code image from the already-open shared stream and reports progress
    ''' through bw. Throws on any unexpected reply count or return code. When the reboot poll after
    ''' a code load runs out of time, it does not throw; it ends with the TimedOut status instead.
    ''' </summary>
    Private Sub LoadDisplayBoard(ByRef Port As SerialPort, ByVal type As Char, ByRef bw As BackgroundWorker)
        'loads the font ("F") or the code ("C") from the binary file into the display board flash
        Dim remainingFileLength As UInteger
        Dim LoadedPercentage As Byte
        Dim ReportedDisplayBufferSize As UInteger
        Dim MSPBuffer As Byte()
        Dim SourceBytesCount As UInt64
        Dim BytesGotEarlier As UInt64
        Dim bytes_read As ULong
        Dim reply_byte_count As UInt16
        Dim reply_byte_array As Byte()
        Dim CodeStream As FileStream
        Dim StatusIndex As Integer = 0 ' set to 1 if we are transferring the font file, 2 if we are flashing the code space

        Dim FontFile As New IO.FileInfo(FontAndModelFileName)
        Dim CodeFile As New IO.FileInfo(MSP_CODE_FILE_NAME)
        Dim FontFileLength = FontFile.Length
        Dim CodeFileLength = CodeFile.Length

        Dim status_string As String = ""
        Dim FirmwareLoadMD5 As Byte() = New Byte(16 - 1) {}
        Dim CodeSpaceMD5 As Byte() = New Byte(16 - 1) {}
        Dim bytesTransferred As UInt16

        Dim ReportedBinaryImageLength As UInt32


        ' Holds the command and subcommand bytes plus up to MAX_OLED_BUFF_SIZE data bytes. With an
        ' upper bound of MAX_OLED_BUFF_SIZE + 2, the array has room for the largest chunk the
        ' board may ask for.
        ReDim MSPBuffer(MAX_OLED_BUFF_SIZE + 2)

        ' Five bytes is enough for every reply read in this method: three for the buffer size and
        ' one for data or commit. GeneralDisplayBoardPacketIO reads and drops anything longer.
        ReDim reply_byte_array(4)

        MSPBuffer(0) = RemoteCallCommandCode.CMD_GET_BUFFER_SIZE
        bytesTransferred = 1
        Debug.Print("LoadDisplayBoard calling fun47_packet_IO")
        GeneralDisplayBoardPacketIO(Port, bytesTransferred,
            MSPBuffer, reply_byte_count, reply_byte_array,
            UBound(reply_byte_array) + 1, bw)

        If reply_byte_count <> 3 Then Throw New Exception("Error: unexpected count when obtaining display buffer size: " & reply_byte_count)
        If reply_byte_array(0) <> 0 Then Throw New Exception("Error: unexpected return code when obtaining display buffer size: " & reply_byte_array(0))

        ' The reply is a return code followed by the size, low byte first; for example 00 00 10
        ' gives 0x10 * 256 + 0 = 4096 bytes per packet.
        ReportedDisplayBufferSize = reply_byte_array(2) * &H100 + reply_byte_array(1)
        If ReportedDisplayBufferSize < 256 Or ReportedDisplayBufferSize > MAX_OLED_BUFF_SIZE Then Throw New Exception("Error: unexpected ReportedDisplayBufferSize received:  " & ReportedDisplayBufferSize)

        MSPBuffer(0) = RemoteCallCommandCode.CMD_REFLASH_FAST

        If ChrW(AscW(type)) = "F" Then
            CodeStream = fstream_MSPFont
            CodeFile = New IO.FileInfo(FontAndModelFileName)
            SourceBytesCount = CodeFile.Length
            ' This subcommand byte stays in MSPBuffer(1) for every data packet below. It is
            ' replaced only for the final commit packet.
            MSPBuffer(1) = &H46
            StatusIndex = 1
            status_string = My.Resources.LoadingDisplayBoardFont
        ElseIf ChrW(AscW(type)) = "C" Then
            CodeStream = fstream_MSPCode
            CodeFile = New IO.FileInfo(MSP_CODE_FILE_NAME)
            SourceBytesCount = CodeFile.Length
            MSPBuffer(1) = &H57
            StatusIndex = 2
            status_string = My.Resources.LoadingDisplayBoardFirmware
        Else
            Throw New Exception("Error: LoadDisplayBoard - unexpected type code " & ChrW(AscW(type)))
        End If

        Dim imagelength(16) As Byte

        'retrieve the full length of the image binary - 32-bit value
        CodeStream.Seek(0, SeekOrigin.Begin)
        ' Both file kinds begin with a 4-byte little-endian image length, which sets how much
        ' display flash is erased.
        CodeStream.Read(imagelength, 0, 4)
        ReportedBinaryImageLength = UnPack32(imagelength, 0)

        ' Only images from 8192 bytes to 4 MiB are accepted; anything else is taken as a corrupt
        ' or wrong file.
        If (ReportedBinaryImageLength < 8192 Or ReportedBinaryImageLength > 4 * 1024 * 1024) Then
            Throw New Exception("Error: Invalid embedded data size: 0x" & Hex(ReportedBinaryImageLength))
        End If

        Dim sbMD5 As New Text.StringBuilder

        If ChrW(AscW(type)) = "C" Then
            'Microcontroller code is embedded inside a bundle - read a substructure
            'the following 4 bytes contain the length of the embedded code
            CodeStream.Read(imagelength, 0, 4)
            ' This embedded code length is later passed to GetOLEDMD5, so the board hashes exactly
            ' that many bytes of its flash.
            remainingFileLength = UnPack32(imagelength, 0)
            ' the embedded image has a 16-byte MD5 checksum array and then follow the rest of the image bytes, at the position 24
            CodeStream.Read(CodeSpaceMD5, 0, 16)


            For i As Integer = 0 To CodeSpaceMD5.Length - 1
                sbMD5.Append(CodeSpaceMD5(i).ToString("x2"))
            Next

            Debug.Print("MD5 hash from the file: " & sbMD5.ToString())

        End If
        'erase the display memory from the provided data length
        EraseDisplayFlash(Port, ReportedBinaryImageLength, bw)

        'send the rest of the file packet by packet
        BytesGotEarlier = CodeStream.Read(MSPBuffer, 2, (ReportedDisplayBufferSize))

        ' Each pass sends command, subcommand and one chunk read straight into MSPBuffer(2)
        ' onward. The stream is at offset 4 for font and 24 for code, so the headers are never
        ' sent as data. A read of zero ends the loop.
        Do While (BytesGotEarlier > 0)

            bytes_read += BytesGotEarlier
            ' At most MAX_OLED_BUFF_SIZE + 2 = 32770 bytes, so the count always fits the UInt16
            ' packet length.
            bytesTransferred = Convert.ToUInt16(BytesGotEarlier + 2)

            GeneralDisplayBoardPacketIO(Port, bytesTransferred,
                MSPBuffer, reply_byte_count, reply_byte_array,
                UBound(reply_byte_array) + 1, bw)

            ' Each data packet must be acknowledged with a single byte of value 1.
            If reply_byte_count <> 1 Then Throw New Exception("Error: unexpected count when sending a packet: " & reply_byte_count)
            If reply_byte_array(0) <> 1 Then Throw New Exception("Error: unexpected return code when sending a packet: " & reply_byte_array(0))

            ' The percentage divides by the whole file length, headers included. For example, an
            ' 8196-byte font file sent as two 4096-byte chunks reports 4096 / 8196 * 100 = 49.98,
            ' rounded to 50, then 100. Only values that are multiples of 5 are passed to bw.
            LoadedPercentage = Convert.ToByte(100 * bytes_read / SourceBytesCount)
            If LoadedPercentage Mod 5 = 0 Then bw.ReportProgress(LoadedPercentage, New WorkerNotificationType(StatusIndex, status_string))
            BytesGotEarlier = CodeStream.Read(MSPBuffer, 2, (ReportedDisplayBufferSize))

        Loop

        'set the commit type and the start of the hashed data
        If ChrW(AscW(type)) = "C" Then
            ' This switches to the commit subcommand and rewinds to the first data byte (24 for
            ' code, 4 for font). The MD5 below then covers exactly the bytes that were sent as
            ' packets.
            MSPBuffer(1) = &H43
            CodeStream.Position = 24
        Else
            MSPBuffer(1) = &H4D
            CodeStream.Position = 4
        End If

        Dim md5Hasher As New MD5CryptoServiceProvider()
        ' ComputeHash reads from the current position to the end of the stream, so the Position
        ' set above decides the hashed range.
        FirmwareLoadMD5 = md5Hasher.ComputeHash(CodeStream)
        Dim md5hash As String = System.Convert.ToBase64String(FirmwareLoadMD5)
        sbMD5 = New Text.StringBuilder
        For i As Integer = 0 To FirmwareLoadMD5.Length - 1
            sbMD5.Append(FirmwareLoadMD5(i).ToString("x2"))
            ' The 16 hash bytes follow the command and subcommand, which makes the commit packet
            ' 18 bytes long.
            MSPBuffer(i + 2) = FirmwareLoadMD5(i)


        Next i
        Debug.Print("Sending MD5 hash  " & sbMD5.ToString())

        bytesTransferred = 18

        GeneralDisplayBoardPacketIO(Port, bytesTransferred,
                MSPBuffer, reply_byte_count, reply_byte_array,
                UBound(reply_byte_array) + 1, bw)

        If reply_byte_count <> 1 Then Throw New Exception("Error: unexpected count when finalizing the load: " & reply_byte_count)
        Dim invalidResponse As Boolean = False
        Dim mspResponse As Byte = reply_byte_array(0)
        ' The two loads finish differently. A font commit must return RT_SUCCESS. A code commit
        ' must return RT_ENTER_BOOTLOADER, after which the board is polled until it answers again.
        If ChrW(AscW(type)) = "F" Then
            invalidResponse = (mspResponse <> RemoteCallReturnCode.RT_SUCCESS)   ' zero is success
        ElseIf ChrW(AscW(type)) = "C" Then
            invalidResponse = (mspResponse <> RemoteCallReturnCode.RT_ENTER_BOOTLOADER)  ' 38 is success
        End If

        If invalidResponse Then Throw New Exception("Error: unexpected return code when finalizing the load: " & mspResponse)
        Debug.Print("MSP load complete")

        'If we are reflashing the code, implement a wait after reboot
        Dim TimeOutReached As Boolean = False
        Dim waitTimeMs As UInteger = 0
        Dim totalWaitTimeMs As UInteger = 0
        ' Seeds Rnd so the retry delays below differ from run to run.
        Randomize()
        If ChrW(AscW(type)) = "C" Then
            bw.ReportProgress(0, New WorkerNotificationType(StatusIndex, My.Resources.WaitingForDisplayBoardReboot))

            'After waiting some time, send a command to see if we receive a reply
            'if we do not receive a reply, wait for a random time between 2 and 4 seconds and try again; after 4 minutes give up.

            Debug.Print("")
            System.Threading.Thread.Sleep(3000)

            MSPBuffer(0) = RemoteCallCommandCode.CMD_COMM_CHK
            bytesTransferred = 1

            ' Polls with CMD_COMM_CHK through function 52 rather than the default 47. A 3-byte
            ' reply means the board is running again.
            Do While True
                GeneralDisplayBoardPacketIO(Port, bytesTransferred,
                MSPBuffer, reply_byte_count, reply_byte_array,
                UBound(reply_byte_array) + 1, bw, 52)


                If reply_byte_count = 3 Then
                    Exit Do
                End If
                ' Rnd returns a value in [0, 1), so the wait ranges from 2000 to 4000 ms.
                waitTimeMs = 2000 + Math.Floor(2001 * Rnd())
                LogStreamWriter.WriteLine("{0} {1}", Date.Now, "Waiting " & waitTimeMs & " ms. ")
                LogStreamWriter.Flush()
                totalWaitTimeMs += waitTimeMs

                ' Only the random waits are added up; the initial 3-second sleep and the packet
                ' exchanges are not counted. Going over 240000 ms stops polling and skips the MD5
                ' check.
                If totalWaitTimeMs > 4 * 60 * 1000 Then       ' 4 minutes max wait time
                    TimeOutReached = True
                    Exit Do
                End If
                System.Threading.Thread.Sleep(waitTimeMs)
            Loop

            If Not TimeOutReached Then
                'Only check the MD5sum if we successfully restarted

                Dim MD5ReturnedFromDevice(15) As Byte

                'Get the MD5sum from the device
                GetOLEDMD5(Port, remainingFileLength, MD5ReturnedFromDevice, bw)
                'Check it against the one in the file


                For i As Integer = 0 To 15

                    ' Compares the hash the board computed over remainingFileLength bytes with the
                    ' one stored in the file header; any difference aborts with an exception.
                    If (MD5ReturnedFromDevice(i) <> CodeSpaceMD5(i)) Then
                        Throw New Exception("Error: final check of code MD5 hash failed ")
                    End If
                Next

            End If
        End If
        Debug.Print("Complete")
        status_string = My.Resources.Completed
        If TimeOutReached Then status_string = My.Resources.TimedOut
        bw.ReportProgress(100, New WorkerNotificationType(StatusIndex, status_string))
    End Sub
    ''' <summary>
    ''' Sends an erase request and follows the board's replies. Each reply holds a return code, the
    ''' next start address and the remaining byte count. RT_PARTIAL means the request is sent again
    ''' with those values; RT_SUCCESS ends the loop.
    ''' </summary>
    Private Sub EraseDisplayFlash(ByVal Port As SerialPort, ByVal ReportedFileLength As UInteger, ByVal bw As BackgroundWorker)
        'This sub will request erase of the specified number of bytes from Display board NOR flash
        Dim MSPPacket(10) As Byte
        Dim reply_byte_array As Byte()
        ReDim reply_byte_array(9)
        Dim reply_byte_count As UInt16
        Dim start_addr As UInt32
        Dim byte_count As UInt32
        Dim response_code As Byte
        Dim bytesToSend As Integer

        byte_count = ReportedFileLength
        start_addr = 0
        MSPPacket(0) = RemoteCallCommandCode.CMD_REFLASH_FAST
        MSPPacket(1) = &H65
        Do
            ' The request is ten bytes: command, subcommand, start address and byte count, each
            ' 4-byte value little-endian.
            Pack32(start_addr, MSPPacket, 2)
            Pack32(byte_count, MSPPacket, 6)
            bytesToSend = 10
            GeneralDisplayBoardPacketIO(Port, bytesToSend, MSPPacket, reply_byte_count, reply_byte_array, UBound(reply_byte_array) + 1, bw)
            If reply_byte_count < 1 Then Throw New Exception("Error: unexpected response size with CMD_REFLASH_FAST request")
            response_code = reply_byte_array(0)
            ' The return code is checked before the size. Any code other than RT_SUCCESS or
            ' RT_PARTIAL fails, even on a short reply.
            If response_code <> RemoteCallReturnCode.RT_SUCCESS And response_code <> RemoteCallReturnCode.RT_PARTIAL Then _
             Throw New Exception("Error: unexpected return code from CMD_REFLASH_FAST: " & response_code)
            If reply_byte_count <> 9 Then Throw New Exception("Error: unexpected response size with CMD_REFLASH_FAST request: " & reply_byte_count)
            ' The next pass resumes wherever the board says it stopped, so the host never computes
            ' erase progress itself.
            start_addr = UnPack32(reply_byte_array, 1)
            byte_count = UnPack32(reply_byte_array, 5)
        Loop While response_code <> RemoteCallReturnCode.RT_SUCCESS
    End Sub
    ''' <summary>
    ''' Writes Value into four bytes, low byte first; for example 0x00012345 becomes 45 23 01 00 at
    ''' offset onward.
    ''' </summary>
    Private Sub Pack32(ByVal Value As UInteger, ByVal to_MSP_buf() As Byte, ByVal offset As Integer)
        to_MSP_buf(offset) = Value And &HFF
        to_MSP_buf(offset + 1) = (Value >> 8) And &HFF
        to_MSP_buf(offset + 2) = (Value >> 16) And &HFF
        to_MSP_buf(offset + 3) = (Value >> 24) And &HFF
    End Sub
    ''' <summary>
    ''' The inverse of Pack32: it rebuilds a value from four little-endian bytes starting at offset.
    ''' </summary>
    Private Function UnPack32(ByVal buffer As Byte(), ByVal offset As Integer) As UInt32
        Dim result As UInt32

        result = buffer(offset + 0) + buffer(offset + 1) * &H100 + buffer(offset + 2) * &H10000 + buffer(offset + 3) _
            * &H1000000
        Return result
    End Function
    ''' <summary>
    ''' Sends a 6-byte request made of command, subcommand and the 4-byte code size, then copies the
    ''' 16 hash bytes that follow the return code.
    ''' </summary>
    Private Sub GetOLEDMD5(ByVal Port As SerialPort, ByVal CodeSize As UInteger, ByRef MD5Received() As Byte, ByVal bw As BackgroundWorker)
        'This function requests the MD5 hash of the code of the given size from the display board
        Dim reply_byte_array As Byte()
        Dim reply_byte_count As UInt16
        Dim request_bytes As Byte()
        Dim RequestLength As Integer
        Dim response_code As Byte
        Dim i As Integer

        ReDim request_bytes(6)
        ReDim reply_byte_array(17)    ' 1-byte return code followed by the 16-byte hash

        request_bytes(0) = RemoteCallCommandCode.CMD_REFLASH_FAST

        request_bytes(1) = &H67
        Pack32(CodeSize, request_bytes, 2)
        RequestLength = 6
        GeneralDisplayBoardPacketIO(Port, RequestLength, request_bytes, reply_byte_count, reply_byte_array, UBound(reply_byte_array) + 1, bw)
        ' Only a non-empty reply is required here. If fewer than 17 bytes arrive, the missing hash
        ' bytes keep their zero value from ReDim.
        If reply_byte_count < 1 Then Throw New Exception("Error: unexpected response size with CMD_REFLASH_FAST request: " & reply_byte_count)

        response_code = reply_byte_array(0)
        If response_code <> RemoteCallReturnCode.RT_SUCCESS Then Throw New Exception("Error: unexpected return code from CMD_REFLASH_FAST: " & response_code)
        For i = 0 To 16 - 1
            MD5Received(i) = reply_byte_array(i + 1)

        Next
        Return
    End Sub

    ''' <summary>
    ''' Reads each byte address from startByte to endByte inclusive with its own function 18
    ''' exchange. If startByte is greater than endByte, it returns Nothing.
    ''' </summary>
    Public Function ReadRtc(ByVal Port As SerialPort, ByVal startByte As UInt32, ByVal endByte As UInt32, ByVal bw As BackgroundWorker) As Byte()
        Dim q As New List(Of Byte)

        For addr As UInteger = startByte To endByte
            executeFunction(Port, 18, bw)
            sendByte(Port, addr)
            q.Add(ReadNextByte(Port, bw))
        Next
        If q.Count <= 0 Then Return Nothing
        Return q.ToArray

    End Function
    ''' <summary>
    ''' Reads the same inclusive range with a single function 54 I2C transfer using a one-byte
    ''' register address; for example bytes 0 to 6 fill a 7-byte array.
    ''' </summary>
    Public Function ReadRtcFast(ByVal Port As SerialPort, ByVal startByte As UInt32, ByVal endByte As UInt32, ByVal bw As BackgroundWorker) As Byte()
        Dim buffer(endByte - startByte) As Byte
        fun54_gen_read_i2c(Port, buffer, I2C_ADDR_PIC_RTC, 1, startByte, endByte - startByte + 1, bw, 30000)
        Return buffer
    End Function
    ''' <summary>
    ''' Reads words startWord through endWord inclusive, one function 28 exchange each; every reply
    ''' is a 3-byte word.
    ''' </summary>
    Public Function ReadI2CEEPROM(ByVal Port As SerialPort, ByVal startWord As Integer, ByVal endWord As Integer, ByVal bw As BackgroundWorker) As UInteger()
        Dim q As New List(Of UInteger)

        For addr As Integer = startWord To endWord
            executeFunction(Port, 28, bw)
            SendWord(Port, addr, bw)
            q.Add(GetWord(Port, bw))
        Next
        If q.Count <= 0 Then Return Nothing
        Return q.ToArray

    End Function
    ''' <summary>
    ''' Each EEPROM word takes four bytes, high byte first, with the fourth unused; its byte address
    ''' is word * 4. It returns words startWord to endWord - 1. For example, startWord 2 and endWord
    ''' 5 read 13 bytes from byte 8 and give 3 words.
    ''' </summary>
    Public Function ReadI2CEEPROMFast(ByVal Port As SerialPort, ByVal startWord As Integer, ByVal endWord As Integer, ByVal bw As BackgroundWorker) As UInteger()
        Dim buffer(((endWord - startWord) * 4)) As Byte
        fun54_gen_read_i2c(Port, buffer, I2C_ADDR_EEPROM, 2, startWord * 4, ((endWord - startWord) * 4) + 1, bw, 30000)
        Dim words((endWord - startWord) - 1) As UInteger
        For i As Integer = 0 To (endWord - startWord) - 1 Step 1
            words(i) = buffer(i * 4) * (CInt(&H10000))
            words(i) += (buffer(i * 4 + 1) * &H100)
            words(i) += buffer(i * 4 + 2)
        Next
        Return words
    End Function

    Public Function ReadPicManFast(ByVal Port As SerialPort, ByVal startByte As UInt32, ByVal endByte As UInt32, ByVal bw As BackgroundWorker) As Byte()
        Dim byteArray(endByte - startByte) As Byte
        fun54_gen_read_i2c(Port, byteArray, I2C_ADDR_PIC_MAN, 1, startByte, endByte - startByte + 1, bw, 30000)
        Return byteArray
    End Function

    ''' <summary>
    ''' Lengths above MAX_OLED_BUFF_SIZE are cut to PIC_PGRM_LEN (32768), and a zero length returns
    ''' Nothing without contacting the device.
    ''' </summary>
    Public Function ReadFlashFast(ByVal Port As SerialPort, ByVal address As UInteger, ByVal length As UInteger, ByVal bw As BackgroundWorker) As Byte()

        If length > MAX_OLED_BUFF_SIZE Then length = PIC_PGRM_LEN
        If length = 0 Then Return Nothing
        Dim buff(length - 1) As Byte
        'fun49_read_flash throws a TimeoutException which
        'gets rethrown if the quota of retries is exhausted.

        Dim tries As Integer = 0
        Dim success As Boolean = False
        Dim timeout As TimeoutException = Nothing

        ' Makes up to 10 attempts of 1500 ms each. Only a TimeoutException is retried; the last
        ' one is rethrown after the tenth failure.
        While tries < 10 And Not success
            Try
                fun49_read_flash(Port, buff, address, length, bw, 1500)
                success = True
            Catch ex As TimeoutException
                success = False
                tries += 1
                timeout = ex
            End Try
        End While
        'if after all the retries success is still false, the timeout exception is thrown:
        If Not success Then Throw timeout
        Return buff

    End Function
    Public Sub fun29_write_i2c_eeprom(ByVal port As SerialPort, ByVal addr As UInteger, ByVal data As UInteger, ByVal bw As BackgroundWorker)
        'single word only. consider using write bulk instead
        executeFunction(port, 29, bw)
        SendWord(port, addr, bw)
        SendWord(port, data, bw)
    End Sub
    ''' <summary>
    ''' Packs the 24-bit words and writes them in one function 55 transfer with a two-byte EEPROM
    ''' address. An empty array sends nothing.
    ''' </summary>
    Public Sub write_i2c_eeprom_bulk(ByVal port As SerialPort, ByVal startWordAddr As UInteger, ByVal data() As UInteger, ByVal bw As BackgroundWorker)
        'instruction uses the normal write buffer of up to 65536-3 bytes, hence up to 16384-1 words can be written at once
        Dim wordCount As Integer = data.Length 'number of words

        If wordCount <= 0 Then Exit Sub
        Dim buff((wordCount * 4) - 1) As Byte

        ' Lays each word out the way ReadI2CEEPROMFast expects it; for example 0x123456 becomes 12
        ' 34 56 FF.
        For i As Integer = 0 To wordCount - 1
            buff(i * 4) = (data(i) >> 16) And 255
            buff(i * 4 + 1) = (data(i) >> 8) And 255
            buff(i * 4 + 2) = data(i) And 255
            buff(i * 4 + 3) = 255
        Next
        fun55_gen_write_i2c(port, I2C_ADDR_EEPROM, 2, startWordAddr * 4, wordCount * 4, buff, bw)
    End Sub
    Public Sub fun19_write_rtc(ByVal port As SerialPort, ByVal address As Byte, ByVal data As Byte, ByVal bw As BackgroundWorker)
        executeFunction(port, 19, bw)
        sendByte(port, address)
        sendByte(port, data)
    End Sub
    Public Sub write_rtc_bulk(ByVal port As SerialPort, ByVal startAddr As Byte, ByVal data() As Byte, ByVal bw As BackgroundWorker)
        ' The whole array goes out in one transfer starting at startAddr, with a one-byte register
        ' address.
        fun55_gen_write_i2c(port, I2C_ADDR_PIC_RTC, 1, startAddr, data.Length, data, bw)
    End Sub
    Public Sub fun41_reset_i2c_eeprom(ByVal port As SerialPort, ByVal bw As BackgroundWorker)
        executeFunction(port, 41, bw)
    End Sub
    ''' <summary>
    ''' Probes function 54 with an address that is not valid. Any reply within 10 ms means the
    ''' function is not supported, and that reply is discarded. With no reply, the remaining header
    ''' fields are sent as zeros so the request is complete.
    ''' </summary>
    Public Function i2c_gen_read_write_exists(ByRef Port As SerialPort, ByVal bw As BackgroundWorker) As Boolean
        'returns True/False depending on availability of the capability
        executeFunction(Port, 54, bw)
        sendByte(Port, I2C_ADDR_INVALID)
        System.Threading.Thread.Sleep(10)
        If Port.BytesToRead > 0 Then
            i2c_gen_read_write_exists = False
            Port.DiscardInBuffer()
        Else
            i2c_gen_read_write_exists = True
            sendByte(Port, 0)
            SendWord(Port, 0, bw)
            SendWord(Port, 0, bw)
        End If
    End Function
    ''' <summary>
    ''' The header is the I2C address, the number of address bytes, a 3-byte chip address and a
    ''' 3-byte count, followed by byte-by-byte reads into readBuffer, which must hold numBytesToRead
    ''' bytes.
    ''' </summary>
    Private Sub fun54_gen_read_i2c(ByRef Port As SerialPort, ByVal readBuffer() As Byte, ByVal i2cAddress As Int32,
                                  ByVal numAddrBytes As Int32, ByVal chipAddr As UInt32, ByVal numBytesToRead As UInt32, ByVal bw As BackgroundWorker, Optional timeoutMs As Integer = -1)
        If numBytesToRead <= 0 And numAddrBytes <= 0 Then Exit Sub
        executeFunction(Port, 54, bw)
        sendByte(Port, i2cAddress)
        sendByte(Port, numAddrBytes)
        SendWord(Port, chipAddr, bw)
        SendWord(Port, numBytesToRead, bw)
        Dim elapsedDeLayMS As Integer = 0
        For i As Integer = 0 To numBytesToRead - 1
            While Port.BytesToRead < 1
                If bw.CancellationPending Then Throw New CancelledByUserException()
                ' The waiting time is added up over the whole transfer, not per byte, so timeoutMs
                ' limits the total stall. A value of 0 or less waits without limit.
                If timeoutMs > 0 And elapsedDeLayMS >= timeoutMs Then Throw New TimeoutException()
                Threading.Thread.Sleep(1)
                elapsedDeLayMS += 1
            End While
            Port.Read(readBuffer, i, 1)
        Next
    End Sub

    ''' <summary>
    ''' Uses the same header layout as fun54_gen_read_i2c, then sends numBytesToWrite bytes from
    ''' writeBuffer.
    ''' </summary>
    Private Sub fun55_gen_write_i2c(ByRef Port As SerialPort, ByVal i2cAddress As Int32,
                                  ByVal numAddrBytes As Int32, ByVal chipAddr As UInt32, ByVal numBytesToWrite As UInt32,
                                  ByVal writeBuffer() As Byte, ByVal bw As BackgroundWorker)
        If numBytesToWrite <= 0 And numAddrBytes <= 0 Then Exit Sub
        executeFunction(Port, 55, bw)
        sendByte(Port, i2cAddress)
        sendByte(Port, numAddrBytes)
        SendWord(Port, chipAddr, bw)
        SendWord(Port, numBytesToWrite, bw)

        Port.Write(writeBuffer, 0, numBytesToWrite)
        ' One reply byte is read to finish the exchange; its value is not checked.
        Dim FromDSPByte As Integer = ReadNextByte(Port, bw)
    End Sub

    ''' <summary>
    ''' The device must return the bitwise complement of magic in the low 24 bits; for example,
    ''' magic 0x000001 expects 0xFFFFFE.
    ''' </summary>
    Private Function sendAndReceiveMagic(ByRef Port As SerialPort, ByVal magic As UInteger, ByVal bw As BackgroundWorker) As Boolean
        SendWord(Port, magic, bw)
        Dim response As UInteger = Me.GetWord(Port, bw)
        Return ((Not response) And &HFFFFFF) = magic
    End Function
    ''' <summary>
    ''' Returns -1 if the magic exchange fails; otherwise returns the device ID.
    ''' </summary>
    Public Function fun57_read_pic_device_id(ByRef Port As SerialPort, ByVal userid() As UInteger, ByVal config() As UInteger, ByVal bw As BackgroundWorker) As Integer
        executeFunction(Port, 57, bw)
        If (Not sendAndReceiveMagic(Port, FUN57_MAGIC, bw)) Then Return -1

        Dim devid As UInteger = GetWord(Port, bw)

        Dim i As Integer
        Dim userid2(3) As UInteger
        ' All four user ID words and both config words are always read, so the stream stays in
        ' step. They are copied out only when the caller's arrays are large enough.
        For i = 0 To 3  'userid2 is always of length 4
            userid2(i) = GetWord(Port, bw)
        Next

        Dim config2(1) As UInteger
        For i = 0 To 1  'config2 is always of length 2
            config2(i) = GetWord(Port, bw)
        Next

        If userid.Length >= userid2.Length Then
            For i = 0 To 3
                userid(i) = userid2(i)
            Next
        End If

        If config.Length >= config2.Length Then
            For i = 0 To 1
                config(i) = config2(i)
            Next
        End If

        Return devid
    End Function


    ''' <summary>
    ''' Returns -1 if the magic check fails; otherwise returns the device's checksum over numWords
    ''' words.
    ''' </summary>
    Public Function fun58_read_pic_checksum(ByRef Port As SerialPort, ByVal numWords As UInteger, ByVal bw As BackgroundWorker) As Integer
        executeFunction(Port, 58, bw)
        If (Not sendAndReceiveMagic(Port, FUN58_MAGIC, bw)) Then Return -1
        SendWord(Port, numWords, bw)
        Dim checksum As UInteger = GetWord(Port, bw)
        Return checksum
    End Function

    ''' <summary>
    ''' Returns -1 if the magic check fails; otherwise returns the device's one-byte status.
    ''' </summary>
    Public Function fun59_verify_pic(ByRef Port As SerialPort, ByVal bw As BackgroundWorker) As Integer
        executeFunction(Port, 59, bw)
        If (Not sendAndReceiveMagic(Port, FUN59_MAGIC, bw)) Then Return -1

        'this command expects the word count of the PIC because this version of verify ONLY looks for user code
        SendWord(Port, &H2000, bw)

        'EOF_status is one byte. 
        Dim EOF_status As Byte = Me.ReadNextByte(Port, bw)
        '   return the PIC EOF status
        Return EOF_status
    End Function

    ''' <summary>
    ''' Returns 0 before any I/O if the arrays are too short. The other results are -1 (magic
    ''' failed), -2 (EOF status), -3 (programming status), -4 (verification) and 1 (success).
    ''' ReflashPIC counts only 1 as success.
    ''' </summary>
    Public Function fun60_program_pic(ByRef Port As SerialPort, ByVal id() As UInteger, ByVal cnfg() As UInteger, ByVal pgrm() As UInteger, ByVal pgrmLen As UInteger, ByRef verification As UInteger, ByVal bw As BackgroundWorker) As Integer
        If id.Length < 4 Or cnfg.Length < 2 Or pgrm.Length < pgrmLen Then Return 0 'invalid parameters
        executeFunction(Port, 60, bw)
        If (Not sendAndReceiveMagic(Port, FUN60_MAGIC, bw)) Then Return -1
        Dim i As Integer = 0
        'userid 
        For i = 0 To 3
            SendWord(Port, id(i), bw)
        Next

        'config 
        For i = 0 To 1
            SendWord(Port, cnfg(i), bw)
        Next

        SendWord(Port, pgrmLen, bw)

        Dim magic As UInteger = 0
        For i = 0 To pgrmLen - 1
            SendWord(Port, pgrm(i), bw)
            ' The trailing checksum is the sum of the low 14 bits of each word, cut to 16 bits;
            ' for example 0x3FFF and 0x0001 give 0x4000.
            magic += pgrm(i) And &H3FFF
        Next

        magic = magic And &HFFFF    ' turn magic into a 16-bit int
        SendWord(Port, magic, bw)


        'EOF_status is one byte. 
        Dim EOF_status As Byte = Me.ReadNextByte(Port, bw)
        If EOF_status > 0 Then Return -2

        Dim program_status As Byte = Me.ReadNextByte(Port, bw)
        If program_status > 0 Then Return -3


        verification = Me.GetWord(Port, bw)
        ' GetWord can return at most 0xFFFFFF, so only a reply of all ones counts as verified.
        If verification < &HFFFFFF Then
            Return -4
        End If

        Return 1
    End Function

    ''' <summary>
    ''' After function 62, a byte of value 125 and the packet length are sent. Then the packet goes
    ''' out byte by byte, and the reply is read with a 5-second limit per byte.
    ''' </summary>
    Public Sub fun62_audiometer_packet(ByRef Port As SerialPort, ByVal PacketLength As Byte, ByRef ToDSPBuff() As Byte, ByRef FromDSPBuff() As Byte, ByVal bw As BackgroundWorker)
        'transmits the audiometer buffer to the DSP.
        'free parameters: audiometer command and arguments
        'results: contents of FromDSPBuff.

        Dim i As Integer
        Dim FromDSPByteCount As Byte
        executeFunction(Port, 62, bw)
        sendByte(Port, 125)
        sendByte(Port, PacketLength)

        For i = 0 To PacketLength - 1
            sendByte(Port, ToDSPBuff(i))
        Next

        'number of bytes to expect from DSP is sent by the DSP first
        FromDSPByteCount = ReadNextByte(Port, 5000, bw)
        ' A reply count larger than FromDSPBuff is refused before any reply bytes are read.
        If FromDSPByteCount > UBound(FromDSPBuff) + 1 Then
            Throw New Exception("Invalid Audiometer Response")
        End If

        ' Clearing the first byte means an empty reply also fails the check for 6 below.
        FromDSPBuff(0) = 0
        For i = 0 To FromDSPByteCount - 1
            FromDSPBuff(i) = ReadNextByte(Port, 5000, bw)
        Next
        If FromDSPBuff(0) <> 6 Then
            Throw New Exception("Audiometer adapter not supported or connected.")
        End If

    End Sub
    ''' <summary>
    ''' Function 9 reports the version as major * 100 + minor. For example 10306 becomes 103.6,
    ''' which is above 103.5 and gives True; 10305 gives False.
    ''' </summary>
    Public Function pic_functions_available(ByRef Port As SerialPort, ByVal bw As BackgroundWorker) As Boolean
        Dim pic_presence As Boolean = False
        Dim DSPFirmwareCodeVersion As UInt32
        'new pic interface requires DSP firmware newer than 1.03.05
        Dim DSPVersionMajor As UInt32
        Dim DSPVersionMinor As UInt32
        Dim ReportedDSPVersion As Version

        executeFunction(Port, 9, bw)
        DSPFirmwareCodeVersion = GetWord(Port, bw)
        DSPVersionMajor = DSPFirmwareCodeVersion \ 100
        DSPVersionMinor = DSPFirmwareCodeVersion Mod 100
        ReportedDSPVersion = New Version(DSPVersionMajor, DSPVersionMinor)
        Dim LastVersionWithoutPICFunctions As New Version(LAST_DSP_VERSION_MAJOR_NO_PIC_FN, LAST_DSP_VERSION_MINOR_NO_PIC_FN)
        pic_presence = ReportedDSPVersion > LastVersionWithoutPICFunctions

        Return pic_presence
    End Function
    ''' <summary>
    ''' Returns the 3-byte reply of function 40; Reflash continues only when it is 1.
    ''' </summary>
    Public Function fun40_query_charger_type(ByRef Port As SerialPort, ByVal bw As BackgroundWorker) As UInteger
        executeFunction(Port, 40, bw)
        Return GetWord(Port, bw)
    End Function
    ''' <summary>
    ''' Frames the code as P_ADDR, word count, the words and P_ADDR again. Every word sent must be
    ''' echoed back unchanged; the first mismatch stops sending and returns False.
    ''' </summary>
    Private Function fun20_execute_code(ByRef Port As SerialPort, ByVal code As List(Of UInteger), ByVal bw As BackgroundWorker) As Boolean
        Dim packedcmd As New List(Of UInteger)
        packedcmd.Add(P_ADDR)
        packedcmd.Add(code.Count())
        Dim i As Integer
        For i = 0 To code.Count() - 1
            packedcmd.Add(code(i))
        Next
        packedcmd.Add(P_ADDR)

        'send down the instruction to place the values into DSP memory
        executeFunction(Port, 20, bw)
        Dim returnval As Boolean = True
        For i = 0 To packedcmd.Count() - 1
            SendWord(Port, packedcmd(i), bw)
            Dim reply As UInteger = GetWord(Port, bw)
            returnval = returnval And (reply = packedcmd(i))
            If Not returnval Then Exit For
        Next
        Return returnval

    End Function
    ''' <summary>
    ''' Only sends the function; no reply is read.
    ''' </summary>
    Public Sub fun37_power_off(ByRef Port As SerialPort, ByVal bw As BackgroundWorker)
        executeFunction(Port, 37, bw)
    End Sub

    Private Function fun18_read_cmos(ByRef Port As SerialPort, ByVal addr As Byte, ByVal bw As BackgroundWorker) As Byte
        'this reads CMOS from MSP: shares an address space with RTC but not data.
        executeFunction(Port, 18, bw)
        sendByte(Port, addr)
        Return ReadNextByte(Port, bw)

    End Function
    Private Sub fun19_write_cmos(ByRef Port As SerialPort, ByVal addr As Byte, ByVal value As Byte, ByVal bw As BackgroundWorker)
        'this writes CMOS in MSP: shares an address space with RTC but not data.
        executeFunction(Port, 19, bw)
        sendByte(Port, addr)
        sendByte(Port, value)

    End Sub
    ''' <summary>
    ''' The address goes out as a 3-byte word, and the content comes back as a 3-byte word.
    ''' </summary>
    Public Sub fun30_read_unio(ByRef Port As SerialPort, ByVal addr As Byte, ByRef Content As UInt32, ByVal bw As BackgroundWorker)
        'this reads UNIO from MSP
        executeFunction(Port, 30, bw)
        SendWord(Port, addr, bw)
        Content = GetWord(Port, bw)
    End Sub
    Public Sub fun31_write_unio(ByRef Port As SerialPort, ByVal addr As Byte, ByVal value As UInt32, ByVal bw As BackgroundWorker)
        'this writes UNIO in MSP
        executeFunction(Port, 31, bw)
        SendWord(Port, addr, bw)
        SendWord(Port, value, bw)

    End Sub
    ''' <summary>
    ''' Treats each of the eight nibbles as a decimal digit; for example 0x59 gives 5 * 10 + 9 = 59.
    ''' </summary>
    Private Function bcdToUInt(ByVal bcd As UInt32) As UInt32
        Dim iNibble As Integer
        bcdToUInt = 0
        Dim Multiplier As UInt32 = 1
        For iNibble = 0 To 7
            bcdToUInt += ((bcd >> (iNibble * 4)) And &HF) * Multiplier
            Multiplier *= 10
        Next iNibble
    End Function
    ''' <summary>
    ''' Builds the BCD form digit by digit from the ten-millions place down, so only the last eight
    ''' decimal digits are kept; for example 45 gives 0x45.
    ''' </summary>
    Private Function uintToBcd(ByVal value As UInt32) As UInt32
        Dim iNibble As Integer
        uintToBcd = 0
        Dim Divider As UInt32 = 10000000
        For iNibble = 7 To 0 Step -1
            uintToBcd += ((value \ Divider) Mod 10) << (iNibble * 4)
            Divider \= 10
        Next iNibble
        Return uintToBcd
    End Function
    ''' <summary>
    ''' CMOS addresses 0 to 6 hold seconds, minutes, hours, day of week, day, month and two-digit
    ''' year, all in BCD. The day of week is read but not used.
    ''' </summary>
    Public Function read_rtc_time(ByRef Port As SerialPort, ByVal bw As BackgroundWorker) As DateTime
        'This function reads the CMOS-cached time and date from the pic and returns as a datestamp
        Dim seconds As UInt32 = fun18_read_cmos(Port, 0, bw)
        Dim minutes As UInt32 = fun18_read_cmos(Port, 1, bw)
        Dim hours As UInt32 = fun18_read_cmos(Port, 2, bw)
        Dim dayNumberInWeek As UInt32 = fun18_read_cmos(Port, 3, bw)
        Dim dayNumberInMonth As UInt32 = fun18_read_cmos(Port, 4, bw)
        Dim month As UInt32 = fun18_read_cmos(Port, 5, bw)

        Dim year As UInt32 = fun18_read_cmos(Port, 6, bw)
        'convert year to a base 10 number
        Dim year_uint As UInt32
        year_uint = bcdToUInt(year)
        Dim thisYear As UInt32 = Date.Now.Year
        Dim thisCentury As UInt32 = thisYear - (thisYear Mod 100)
        ' A stored two-digit year goes into the current century when it is less than the current
        ' two-digit year plus 50; otherwise it goes into the previous century.
        If thisYear + 50 > (thisCentury + year_uint) Then
            year_uint += thisCentury
        Else
            year_uint += thisCentury - 100
        End If
        ' Values that do not form a valid date, such as month 0 or a BCD nibble above 9, make
        ' DateTime throw. In that case the PC clock is returned instead.
        Try
            read_rtc_time = New DateTime(year_uint, bcdToUInt(month), bcdToUInt(dayNumberInMonth),
                                         bcdToUInt(hours), bcdToUInt(minutes), bcdToUInt(seconds))
        Catch ex As Exception
            read_rtc_time = Date.Now
        End Try
    End Function
    ''' <summary>
    ''' Writes the same seven CMOS addresses in the same order that read_rtc_time reads them. Every
    ''' value is at most 0x99, so it fits the byte parameter.
    ''' </summary>
    Public Sub write_rtc_date(ByRef Port As SerialPort, ByVal rtc_date As DateTime, ByVal bw As BackgroundWorker)
        'This function sets the CMOS RTC using the passed datestamp as a source
        Dim rtc_sec As UInt32 = uintToBcd(rtc_date.Second)
        Dim rtc_min As UInt32 = uintToBcd(rtc_date.Minute)
        Dim rtc_hour As UInt32 = uintToBcd(rtc_date.Hour)
        Dim rtc_day_week As UInt32 = uintToBcd(rtc_date.DayOfWeek + 1) 'Add one so Sunday = 1, Saturday = 7
        Dim rtc_day_month As UInt32 = uintToBcd(rtc_date.Day)
        Dim rtc_month As UInt32 = uintToBcd(rtc_date.Month)
        Dim rtc_year As UInt32 = uintToBcd(rtc_date.Year Mod 100)

        fun19_write_cmos(Port, 0, rtc_sec, bw)
        fun19_write_cmos(Port, 1, rtc_min, bw)
        fun19_write_cmos(Port, 2, rtc_hour, bw)
        fun19_write_cmos(Port, 3, rtc_day_week, bw)
        fun19_write_cmos(Port, 4, rtc_day_month, bw)
        fun19_write_cmos(Port, 5, rtc_month, bw)
        fun19_write_cmos(Port, 6, rtc_year, bw)
    End Sub
    ''' <summary>
    ''' Every numbered function starts with an echoed 0 and then the echoed function number, each
    ''' with a 10-second limit. A wrong echo is only reported, while no reply throws
    ''' TimeoutException.
    ''' </summary>
    Private Sub executeFunction(ByRef Port As SerialPort, ByVal fnNumber As Byte, ByVal bw As BackgroundWorker)
        Dim timeoutMs As UInt32 = 10000

        'Send 0 as a handshake
        sendByteWithEcho(Port, 0, timeoutMs, bw)
        'Send the function number
        sendByteWithEcho(Port, fnNumber, timeoutMs, bw)

    End Sub

End Class
