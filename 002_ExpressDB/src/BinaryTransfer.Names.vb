Imports System.IO.Ports

Partial Module BinaryTransfer

    ''' <summary>
    ''' Stores the names that StoreNames.CreateSectorImage put in mbytSectorArray on the instrument,
    ''' or clears them when gClearNames is set. Waits for the ESC 'v' greeting and answers &amp;HF2, as
    ''' TransferResults does, checks the brand, sends the sectors with fun38 (or clears them with
    ''' fun39) and leaves remote mode. Returns 1 on success; errors are thrown to the caller.
    ''' </summary>
    Function TransferNames(ByRef bw As System.ComponentModel.BackgroundWorker, ByVal thePort As SerialPort) As Integer
        Dim PresentState As InputState = InputState.Waiting
        Dim bytReceived As Byte

        thePort.BaudRate = 115200
        If Not thePort.IsOpen Then
            thePort.Open()
        End If
        thePort.ReadTimeout = 10000
        thePort.WriteTimeout = 500
        thePort.DiscardInBuffer()

        Do
            bytReceived = u.ReadNextByte(thePort, bw)
            If PresentState = InputState.WaitingGotEscape And bytReceived = &H76 Then Exit Do
            PresentState = CType(IIf(bytReceived = &H1B, InputState.WaitingGotEscape, InputState.Waiting), InputState)
        Loop
        bw.ReportProgress(1, My.Resources.Resources.TransferStarted)
        HandShake(0) = &HF2
        thePort.Write(HandShake, 0, 1)
        Threading.Thread.Sleep(2000)

        u.DetermineFimwareVersions(thePort, bw, MSP_FW_Version, MSP_HW_Version, DSPFirmwareVersion)
        u.CheckBranding(thePort, bw, DSPFirmwareVersion)

        If gClearNames Then
            fun39(bw, thePort)
        Else
            fun38(mbytSectorArray, bw, thePort)
        End If
        ExitRemoteMode(bw, thePort)
        Return 1
    End Function

    ''' <summary>
    ''' Decodes the name record at word offset 0 or 40 of a sector read back with fun15. The record
    ''' is the 120 bytes that StoreNames.CreateSectorImage writes: identifier 1 (the last name) in
    ''' characters 0 to 14, identifier 2 (the first name) in characters 15 to 29, each UTF-16 high
    ''' byte first and ended by a zero character, the database GUID in bytes 100 to 115 and the
    ''' patient Oid in bytes 116 to 119. The record holds no date of birth, so it is returned empty.
    ''' </summary>
    Private Sub ExtractIdentificationData(ByVal SectorBuffer() As UInt32, ByVal offset As UInt16, ByRef FirstName As String, ByRef LastName As String, ByRef DateOfBirth As String, ByRef PatientOid As Int32, ByRef DatabaseGuid As Guid)
        Dim RawNameInfo(59) As Char
        Dim RawByteInfo(119) As Byte
        UnpackDSPData(SectorBuffer, offset, RawNameInfo, RawByteInfo)

        LastName = New String(RawNameInfo, 0, 15).Split(ChrW(0))(0)
        FirstName = New String(RawNameInfo, 15, 15).Split(ChrW(0))(0)
        DateOfBirth = ""
        Dim GuidBytes(15) As Byte
        Array.Copy(RawByteInfo, 100, GuidBytes, 0, 16)
        DatabaseGuid = New Guid(GuidBytes)
        PatientOid = BitConverter.ToInt32(RawByteInfo, 116)
    End Sub

End Module
