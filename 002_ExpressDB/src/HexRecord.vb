' Parses, builds, checksums and formats a single hex record laid out as a colon, byte count,
' 16-bit address, type, data bytes and checksum. A record is filled either from a text line or
' from explicit fields, and both paths recompute the checksum from the stored fields with
' calculateChecksum. ToString writes the same layout back, so a valid parsed record round-trips.
Imports System.Globalization
Public Class HexRecord
    Private myAddress As UShort
    Private myData As Byte()
    Private myDataLen As Integer
    Private myType As Integer
    Private myChecksum As Byte
    ''' <summary>
    ''' Stays False for a default-constructed record and for any line that fails a parse check.
    ''' </summary>
    Private valid As Boolean

    Public Sub New()
        myAddress = 0
        myData = Nothing
        myDataLen = 0
        myType = 0
        myChecksum = calculateChecksum(Me)
    End Sub

    Public Sub New(type As Integer, address As UShort, data As Byte())
        Me.loadRecord(type, address, data)
    End Sub

    Public Function loadRecord(record As String) As Boolean
        valid = True
        record = record.Trim().ToUpper()

        Dim bytesArray As Byte()
        Dim isHex As Boolean = True

        ' Scanning starts at index 1 to skip the leading colon.
        For index = 1 To record.Length - 1 Step 1
            Dim digit = record(index)
            If ((digit >= "0"c) And (digit <= "9"c)) = False And ((digit >= "A"c) And (digit <= "F"c)) = False Then
                isHex = False
                Exit For
            End If
        Next

        ' Eleven characters is the shortest record: a colon plus count, two address bytes, type
        ' and checksum. An odd length guarantees whole byte pairs after the colon.
        If isHex = False Or record.Length < 11 OrElse record(0) <> ":"c Or record.Length Mod 2 = 0 Then
            valid = False
            Return False
        End If

        Dim bytesLen = CInt((record.Length - 1) / 2)
        ReDim bytesArray(0 To bytesLen - 1)

        For index = 0 To bytesLen - 1 Step 1
            bytesArray(index) = Byte.Parse(record.Substring(index * 2 + 1, 2), NumberStyles.HexNumber)
        Next

        ' Example: ':02001000AABB89' gives 7 bytes, count 2, address &H0010, type 0, data AA BB
        ' and checksum &H89.
        myDataLen = bytesArray(0)
        Dim tmpH As UInteger = bytesArray(1)
        Dim tmpL As UInteger = bytesArray(2)
        myAddress = CType((tmpH << 8) Or tmpL, UShort)
        myType = bytesArray(3)

        If bytesLen > 5 Then
            ReDim myData(0 To bytesLen - 5 - 1)
        Else
            myData = Nothing
        End If

        For index = 0 To bytesLen - 5 - 1 Step 1
            myData(index) = bytesArray(index + 4)
        Next

        ' When a check fails, the record keeps the fields parsed so far and reports itself
        ' invalid.
        If (bytesLen - 5) <> myDataLen Then
            valid = False
            Return False
        End If

        myChecksum = calculateChecksum(Me)

        If (((bytesLen - 5) = myDataLen) = False) Or (bytesArray(bytesLen - 1) <> myChecksum) Then
            valid = False
        End If

        Return valid
    End Function

    ''' <summary>
    ''' Copies the caller's array and always marks the record valid, with no range check on type.
    ''' </summary>
    Public Function loadRecord(type As Integer, address As UShort, data As Byte()) As Boolean
        myType = type
        myAddress = address

        If data Is Nothing Then
            myData = Nothing
        Else
            ReDim myData(0 To data.Length - 1)
            For index = 0 To data.Length - 1 Step 1
                myData(index) = data(index)
            Next
        End If

        myDataLen = If(data Is Nothing, 0, data.Length)
        myChecksum = calculateChecksum(Me)
        valid = True
        Return True
    End Function

    ''' <summary>
    ''' Sums the count, type, both address bytes and the data modulo 256, then takes the two's
    ''' complement. For the example above, 02+00+10+00+AA+BB is &amp;H177, whose low byte &amp;H77
    ''' gives &amp;H89.
    ''' </summary>
    Public Shared Function calculateChecksum([record] As HexRecord) As Byte
        Dim [sum] As UInteger = CType([record].myDataLen, UInteger)
        [sum] = [sum] + [record].myType And &HFFUI
        [sum] = [sum] + [record].myAddress And &HFFUI
        [sum] = [sum] + (([record].myAddress And &HFF00UI) >> 8) And &HFFUI

        For index = 0 To [record].myDataLen - 1 Step 1
            [sum] = [sum] + [record].myData(index)
            [sum] = [sum] And &HFFUI
        Next

        [sum] = (Not [sum]) + 1 And &HFFUI
        Return CType([sum] And &HFFUI, Byte)
    End Function

    Public Overrides Function ToString() As String
        Dim result As String = ":" + myDataLen.ToString("X2") + myAddress.ToString("X4") + myType.ToString("X2")
        For index = 0 To myDataLen - 1 Step 1
            result = result + myData(index).ToString("X2")
        Next

        result = result + myChecksum.ToString("X2")
        Return result
    End Function

    Public ReadOnly Property Address() As UShort
        Get
            Return myAddress
        End Get
    End Property

    ''' <summary>
    ''' Default property, so a record r can be indexed as r(i).
    ''' </summary>
    Default Public ReadOnly Property Data(index As Integer) As Byte
        Get
            Return myData(index)
        End Get
    End Property

    Public ReadOnly Property DataLen() As Integer
        Get
            Return myDataLen
        End Get
    End Property

    Public ReadOnly Property Type() As Integer
        Get
            Return myType
        End Get
    End Property

    Public ReadOnly Property Checksum() As Byte
        Get
            Return myChecksum
        End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
        Get
            Return valid
        End Get
    End Property
End Class
