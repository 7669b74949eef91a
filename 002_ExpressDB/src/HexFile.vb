' Loads a text file of colon-prefixed hex records (Intel HEX layout) into HexRecord objects,
' checks them, and reads a memory image from them. loadFile must run first, because it fills the
' records list that analizeRecords and getMemory both walk in file order. Both walkers keep a
' running upper address taken from type-4 records, and both stop at the type-1 end record.
' analizeRecords reports the first problem along with its record number, while getMemory quietly
' stops at the first invalid record.
Imports System.Collections.Generic
Imports System.IO
Public Class HexFile
    ''' <summary>
    ''' Inclusive address range that type-0 data records must fit inside for analizeRecords to
    ''' accept them; the parameterless constructor accepts every 32-bit address.
    ''' </summary>
    Private appBaseAddr As UInteger
    Private appEndAddr As UInteger
    Private records As List(Of HexRecord) = New List(Of HexRecord)

    Public Sub New(appBaseAddr As UInteger, appEndAddr As UInteger)
        Me.appBaseAddr = appBaseAddr
        Me.appEndAddr = appEndAddr
    End Sub

    Public Sub New()
        Me.appBaseAddr = 0
        Me.appEndAddr = UInteger.MaxValue
    End Sub


    ''' <summary>
    ''' Returns False only when the file cannot be opened; lines that fail to parse are still stored
    ''' as invalid records and are reported later by analizeRecords.
    ''' </summary>
    Public Function loadFile(filePath As String) As Boolean
        Dim lineCount As Integer = 0

        records.Clear()

        Dim reader As StreamReader

        Try
            reader = New StreamReader(filePath)
        Catch e As Exception
            Return False
        End Try

        Try
        While reader.EndOfStream = False
            Dim line = reader.ReadLine().Trim().ToUpper()

            ' A blank final line is dropped, but a blank line anywhere else becomes an invalid
            ' record because it is shorter than any record.
            If line.Length <= 0 AndAlso reader.EndOfStream Then Exit While

            Dim Record = New HexRecord()
            Record.loadRecord(line)
            records.Add(Record)
            lineCount += 1
        End While

        Finally
            reader.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' errLine ends as the 1-based number of the failing record, or as the record count on success.
    ''' </summary>
    Public Function analizeRecords(Optional ByRef errLine As Integer = 0) As RecordFileError
        Dim hiAddress As UInteger = 0
        Dim endOfFile As Boolean = False
        errLine = 0

        If records.Count <= 0 Then Return RecordFileError.EMPTY_FILE

        For index = 0 To records.Count - 1 Step 1
            ' Any record after the end record fails here, one iteration after the end record set
            ' the flag.
            If endOfFile Then Return RecordFileError.UNEXPECTED_END_OF_FILE

            errLine = index + 1

            Dim Record = records(index)

            If Record.IsValid = False Then Return RecordFileError.INVALID_RECORD

            ' Example: with hiAddress &H10000, address &H0100 and 16 data bytes, the record spans
            ' &H10100 to &H1010F inclusive.
            Dim recLowAddress = hiAddress + Record.Address
            Dim recHighAddress = recLowAddress + Record.DataLen - 1

            Select Case Record.Type

                Case 0
                    If recLowAddress < appBaseAddr Or recHighAddress > appEndAddr Then
                        Return RecordFileError.ADDRESS_OUT_OF_BOUNDS
                    End If

                Case 1
                    endOfFile = True

                ' Type 2 is ignored, so later records keep the previous upper address.
                Case 2
                    '' Unsopported extended address record, skip

                Case 4

                    hiAddress = 0

                    For sIdx = 0 To Record.DataLen - 1 Step 1
                        ' Data bytes are read big-endian; bytes 00 01 give 1, which the shift
                        ' below turns into &H10000.
                        hiAddress = (hiAddress << 8) + Record.Data(sIdx)
                    Next

                    If Record.Type = 2 Then
                        hiAddress = hiAddress << 4
                    Else
                        hiAddress = hiAddress << 16
                    End If

            End Select
        Next

        If endOfFile = False Then
            Return RecordFileError.NO_END_OF_FILE
        End If

        Return RecordFileError.RECORD_FILE_OK
    End Function

    Public Function getMemory(address As UInteger, length As UInteger) As Byte()
        Return getMemory(address, length, &HFF)
    End Function

    ''' <summary>
    ''' Bytes that no record covers keep defaultValue; where records overlap, the later record wins
    ''' because it is written last. Returns Nothing for a zero length.
    ''' </summary>
    Public Function getMemory(address As UInteger, length As UInteger, defaultValue As Byte) As Byte()
        If length = 0 Then Return Nothing

        Dim mem = New Byte(0 To length - 1) {}

        For index = 0 To length - 1 Step 1
            mem(index) = defaultValue
        Next

        Dim eofReached = False
        Dim hiAddress As UInteger = 0

        For recordIdx = 0 To records.Count - 1 Step 1
            Dim r = records(recordIdx)

            If Not r.IsValid Or eofReached Then Exit For

            Dim recordLow = hiAddress + r.Address

            Select Case r.Type
                Case 0
                    ' Proceeds only when the record and the requested window overlap, and then
                    ' checks each byte against the window. Example: address &H1000, length 4 and a
                    ' 4-byte record at &H0FFE put its last two bytes into mem(0) and mem(1).
                    If (((recordLow >= address) And (recordLow <= (address + length - 1))) Or ((address >= recordLow) And (address <= recordLow + r.DataLen - 1))) Then
                        For index = 0 To r.DataLen - 1 Step 1
                            If (((recordLow + index) >= address) And ((recordLow + index) <= (address + length - 1))) Then
                                mem.SetValue(r.Data(index), CInt((recordLow + index) - address))
                            End If
                        Next
                    End If

                Case 1
                    eofReached = True
                    Exit For

                Case 2
                    '' Unsupported record
                Case 4

                    hiAddress = 0

                    For index = 0 To r.DataLen - 1 Step 1
                        hiAddress = (hiAddress << 8) + r.Data(index)
                    Next

                    If r.Type = 2 Then
                        hiAddress = hiAddress << 4
                    Else
                        hiAddress = hiAddress << 16
                    End If
            End Select
        Next

        Return mem
    End Function

    ''' <summary>
    ''' Returns the live list, so changes made through it affect later analysis and memory reads.
    ''' </summary>
    Public ReadOnly Property FileRecords() As List(Of HexRecord)
        Get
            Return records
        End Get
    End Property

    Public Enum RecordFileError
        RECORD_FILE_OK
        ADDRESS_OUT_OF_BOUNDS
        INVALID_RECORD
        UNEXPECTED_END_OF_FILE
        NO_END_OF_FILE
        EMPTY_FILE
    End Enum
End Class
