Imports System.Diagnostics
Imports System.Threading
Imports System.Collections.Concurrent
Imports Mono.Unix
Imports Mono.Unix.Native

' The simulated instrument. It stands in for the screening instrument on its USB serial line:
'   mono Instrument.exe TESTS_FILE [/dev/ttyUSB<n>]
' With socat it makes a pseudo-terminal whose end for the program is linked as /dev/ttyUSB<n>
' (the first free n), so that SerialPort.GetPortNames lists it (writing /dev needs root), and it
' registers itself in /tmp/ftdi-sim/ttyUSB<n>.txt, where the FTD2XX_NET stand-in finds it. When
' the program opens the port, it greets with ESC 'v' until the program answers &HF2, then answers
' the functions the program calls (BinaryTransfer.vb, Utility.3.vb, Utility.4.vb), each lead byte 0
' and function number echoed. It serves the tests of TESTS_FILE (read again at each connection)
' as 12-frequency records, keeps the name sectors stored with function &H26 and serves them back
' with function &HF. Type "quit", press Ctrl+C or kill it to stop it.
Module Program

    Const DSP_FIRMWARE_VERSION As Integer = 10606
    Const DISPLAY_HARDWARE_VERSION As Byte = 16
    Const DISPLAY_FIRMWARE_VERSION As Integer = 3303
    Const TEST_START As Integer = &HA0000, TEST_SLOT_BYTES As Integer = 512, TEST_SLOTS As Integer = 384
    Const NAME_START As Integer = &H70000, NAME_SECTOR_BYTES As Integer = 256, NAME_SECTORS As Integer = 25
    Const NAME_BYTES_IN_SECTOR As Integer = 252

    Private testsFile As String
    Private portName As String
    Private registration As String
    Private socat As Process
    Private ReadOnly socatLock As New Object
    Private stopping As Boolean
    Private nameSectors(NAME_SECTORS - 1)() As Byte
    Private records As New List(Of Byte())
    Private eeprom As New Dictionary(Of Integer, Integer)
    Private received As BlockingCollection(Of Integer)
    Private toProgram As Stream

    Function Main(args As String()) As Integer
        If args.Length < 1 OrElse args.Length > 2 Then
            Console.Error.WriteLine("usage: mono Instrument.exe TESTS_FILE [/dev/ttyUSB<n>]")
            Return 2
        End If
        testsFile = Path.GetFullPath(args(0))
        Try
            Console.WriteLine("{0} tests in {1}", TestRecord.Load(testsFile).Count, testsFile)
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
        portName = If(args.Length = 2, args(1), Nothing)
        Dim n As Integer = 0
        Do While portName Is Nothing
            If Not File.Exists("/dev/ttyUSB" & n) Then portName = "/dev/ttyUSB" & n
            n += 1
        Loop
        Dim serial As String = ExpressDB.Utility.FTDI_DEVICE_SERIAL_PREFIX & Path.GetFileName(portName).Replace("ttyUSB", "").PadLeft(5, "0"c)
        Directory.CreateDirectory(FTD2XX_NET.FTDI.REGISTRY_FOLDER)
        registration = Path.Combine(FTD2XX_NET.FTDI.REGISTRY_FOLDER, Path.GetFileName(portName) & ".txt")
        File.WriteAllLines(registration, {
            "port=" & portName,
            "description=" & ExpressDB.Utility.FTDI_DEVICE_DESCRIPTION1,
            "serial=" & serial,
            "pid=" & Process.GetCurrentProcess().Id})
        Dim signals As New Thread(Sub()
                                      UnixSignal.WaitAny({New UnixSignal(Signum.SIGINT), New UnixSignal(Signum.SIGTERM), New UnixSignal(Signum.SIGHUP)})
                                      Cleanup()
                                      Environment.Exit(0)
                                  End Sub) With {.IsBackground = True}
        signals.Start()
        Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
        Do Until File.Exists(portName)
            Thread.Sleep(50)
        Loop
        Console.WriteLine("port {0}, FTDI serial {1}; type quit to stop", portName, serial)

        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then
                Thread.Sleep(Timeout.Infinite)   ' no console: run until stopped
            ElseIf line.Trim().ToLowerInvariant() = "quit" Then
                Exit Do
            End If
        Loop
        Cleanup()
        Return 0
    End Function

    ''' <summary>Ends socat (and with it the port) and the registration, once.</summary>
    Private Sub Cleanup()
        SyncLock socatLock
            If stopping Then Return
            stopping = True
            Try
                File.Delete(registration)
                If socat IsNot Nothing Then EndSocat()
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    ''' <summary>Ends socat if it still runs, and removes the link it leaves when killed.</summary>
    Private Sub EndSocat()
        Try
            socat.Kill()
        Catch ex As Exception   ' it had ended
        End Try
        socat.WaitForExit()
        File.Delete(portName)
    End Sub

    ''' <summary>One socat per connection: it waits for the program to open the port and ends when the program closes it.</summary>
    Private Sub Serve()
        Do
            Dim psi As New ProcessStartInfo("socat", "-d -d -t 0.1 PTY,link=" & portName & ",rawer,wait-slave,perm=0666 STDIO") With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Dim opened As New ManualResetEvent(False)
            Dim started As Boolean = False, lastMessage As String = ""
            SyncLock socatLock
                If stopping Then Return
                socat = Process.Start(psi)
            End SyncLock
            AddHandler socat.ErrorDataReceived, Sub(s, e)
                                                    If e.Data IsNot Nothing Then lastMessage = e.Data
                                                    started = started OrElse (e.Data IsNot Nothing AndAlso e.Data.Contains("starting data transfer loop"))
                                                    If e.Data Is Nothing OrElse started Then opened.Set()
                                                End Sub
            socat.BeginErrorReadLine()
            opened.WaitOne()
            If stopping Then Return
            If Not started Then
                Console.Error.WriteLine("socat: " & lastMessage)
                Cleanup()
                Environment.Exit(1)
            End If
            received = New BlockingCollection(Of Integer)
            Dim fromProgram As Stream = socat.StandardOutput.BaseStream
            toProgram = socat.StandardInput.BaseStream
            Dim reader As New Thread(Sub()
                                         Dim buffer(4095) As Byte
                                         Dim count As Integer
                                         Do
                                             Try
                                                 count = fromProgram.Read(buffer, 0, buffer.Length)
                                             Catch ex As IOException
                                                 count = 0
                                             End Try
                                             For i As Integer = 0 To count - 1
                                                 received.Add(buffer(i))
                                             Next
                                         Loop While count > 0
                                         received.Add(-1)
                                     End Sub) With {.IsBackground = True}
            reader.Start()
            Try
                Session()
            Catch ex As Exception
                Console.WriteLine("connection ended: " & ex.Message)
            End Try
            EndSocat()
            Thread.Sleep(100)
        Loop
    End Sub

    Private Class Disconnected
        Inherits Exception
        Public Sub New()
            MyBase.New("port closed")
        End Sub
    End Class

    Private Function ReadByte(Optional timeoutMs As Integer = Timeout.Infinite) As Integer
        Dim b As Integer
        If Not received.TryTake(b, timeoutMs) Then Return -2
        If b = -1 Then Throw New Disconnected()
        Return b
    End Function

    Private Function ReadBytes(count As Integer) As Byte()
        Dim bytes(count - 1) As Byte
        For i As Integer = 0 To count - 1
            bytes(i) = CByte(ReadByte())
        Next
        Return bytes
    End Function

    Private Sub Send(ParamArray bytes As Byte())
        toProgram.Write(bytes, 0, bytes.Length)
        toProgram.Flush()
    End Sub

    Private Sub SendWord(value As Long)
        Send(CByte(value And &HFF), CByte((value >> 8) And &HFF), CByte((value >> 16) And &HFF))
    End Sub

    ''' <summary>Reads a 24-bit word sent low byte first, echoing each byte when asked.</summary>
    Private Function ReadWord(echo As Boolean) As Integer
        Dim value As Integer = 0
        For i As Integer = 0 To 2
            Dim b As Integer = ReadByte()
            If echo Then Send(CByte(b))
            value = value Or (b << (8 * i))
        Next
        Return value
    End Function

    Private Sub Session()
        Console.WriteLine("connected")
        Do
            Send(&H1B, &H76)
        Loop Until ReadByte(1000) = &HF2
        Dim tests As List(Of TestRecord) = TestRecord.Load(testsFile)
        records = tests.Select(Function(t, i) t.Encode(i)).ToList()
        Console.WriteLine("in remote mode, {0} tests", records.Count)
        Do
            Dim b As Integer = ReadByte()
            Send(CByte(b))
            If b <> 0 Then Continue Do
            Dim f As Integer = ReadByte()
            Send(CByte(f))
            Select Case f
                Case &H9    ' DSP firmware version
                    SendWord(DSP_FIRMWARE_VERSION)
                Case &H22   ' display board hardware and firmware versions
                    Send(DISPLAY_HARDWARE_VERSION)
                    SendWord(DISPLAY_FIRMWARE_VERSION)
                Case &H35   ' brand ID (two words) and prefix
                    SendWord(CLng(ExpressDB.Utility.BRAND_ID And &HFFFFFFUL))
                    SendWord(CLng(ExpressDB.Utility.BRAND_ID >> 24))
                    SendWord(0)
                Case &H32   ' 12 frequencies
                    Send(12)
                Case &H20   ' last and first ring slots, two saved slots, print/save mode 1, names flag (0 = on)
                    SendWord(records.Count)
                    SendWord(0)
                    SendWord(4095)
                    SendWord(4095)
                    SendWord(1)
                    SendWord(If(nameSectors(0) IsNot Nothing, 0, 1))
                Case &H1C   ' read an EEPROM word
                    Dim address As Integer = ReadWord(False)
                    SendWord(If(eeprom.ContainsKey(address), eeprom(address), 0))
                Case &H1D   ' write an EEPROM word
                    Dim address As Integer = ReadWord(False)
                    eeprom(address) = ReadWord(False)
                Case &HF    ' read 258 bytes of flash
                    Send(ReadFlash(ReadWord(True), 258))
                Case &H2D   ' read 510 bytes of flash
                    Send(ReadFlash(ReadWord(True), 510))
                Case &H26   ' store name sectors
                    StoreNames()
                Case &H27   ' erase the names
                    ReDim nameSectors(NAME_SECTORS - 1)
                    Console.WriteLine("names cleared")
                Case &H15, &H25
                    Console.WriteLine(If(f = &H15, "remote mode ended", "power off"))
            End Select
        Loop
    End Sub

    ''' <summary>Flash as the program reads it: the test ring, the name sectors, and &amp;HFF (erased) elsewhere.</summary>
    Private Function ReadFlash(address As Integer, count As Integer) As Byte()
        Dim bytes(count - 1) As Byte
        For i As Integer = 0 To count - 1
            Dim a As Integer = address + i
            bytes(i) = &HFF
            If a >= TEST_START AndAlso a < TEST_START + TEST_SLOTS * TEST_SLOT_BYTES Then
                Dim slot As Integer = (a - TEST_START) \ TEST_SLOT_BYTES, offset As Integer = (a - TEST_START) Mod TEST_SLOT_BYTES
                If slot < records.Count AndAlso offset < TestRecord.RECORD_BYTES Then bytes(i) = records(slot)(offset)
            ElseIf a >= NAME_START AndAlso a < NAME_START + NAME_SECTORS * NAME_SECTOR_BYTES Then
                Dim sector As Integer = (a - NAME_START) \ NAME_SECTOR_BYTES, offset As Integer = (a - NAME_START) Mod NAME_SECTOR_BYTES
                If nameSectors(sector) IsNot Nothing AndAlso offset < NAME_BYTES_IN_SECTOR Then bytes(i) = nameSectors(sector)(offset)
            End If
        Next
        Return bytes
    End Function

    ''' <summary>
    ''' Function &amp;H26: the sector count, answered with 0; each 252-byte sector, echoed; then &amp;HF
    ''' to keep them (replacing the names held before) or 0 to drop them.
    ''' </summary>
    Private Sub StoreNames()
        Dim count As Integer = ReadByte()
        Send(0)
        Dim sectors As New List(Of Byte())
        For s As Integer = 0 To count - 1
            Dim sector As Byte() = ReadBytes(NAME_BYTES_IN_SECTOR)
            Send(sector)
            sectors.Add(sector)
        Next
        If ReadByte() <> &HF Then
            Console.WriteLine("names not stored")
            Return
        End If
        ReDim nameSectors(NAME_SECTORS - 1)
        For s As Integer = 0 To Math.Min(count, NAME_SECTORS) - 1
            nameSectors(s) = sectors(s)
        Next
        Console.WriteLine("names stored:")
        For Each slotName As String In ListNames()
            Console.WriteLine("  " & slotName)
        Next
    End Sub

    ''' <summary>
    ''' The stored names by slot, as the program reads them: two 120-byte records a sector, each
    ''' three bytes reversed; identifier 1 in characters 0 to 14 and identifier 2 in 15 to 29,
    ''' UTF-16 high byte first.
    ''' </summary>
    Public Function ListNames() As List(Of String)
        Dim names As New List(Of String)
        For s As Integer = 0 To NAME_SECTORS - 1
            If nameSectors(s) Is Nothing Then Exit For
            Dim plain(NAME_BYTES_IN_SECTOR - 1) As Byte
            For i As Integer = 0 To NAME_BYTES_IN_SECTOR - 1 Step 3
                plain(i) = nameSectors(s)(i + 2) : plain(i + 1) = nameSectors(s)(i + 1) : plain(i + 2) = nameSectors(s)(i)
            Next
            For r As Integer = 0 To 1
                If plain(r * 120) = 0 AndAlso plain(r * 120 + 1) = 0 AndAlso plain(r * 120 + 2) = 0 Then Return names
                Dim record As String = System.Text.Encoding.BigEndianUnicode.GetString(plain, r * 120, 60)
                names.Add(String.Format("name {0}: {1} {2}", names.Count, record.Substring(0, 15).Split(ChrW(0))(0), record.Substring(15, 15).Split(ChrW(0))(0)))
            Next
        Next
        Return names
    End Function

End Module
