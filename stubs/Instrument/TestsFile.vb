Imports System.Globalization
Imports System.Text.RegularExpressions

' The tests the simulated instrument holds, read from the plain text file its user writes, and
' each one encoded as the 12-frequency record (record version 210) that the program's
' BinaryTransfer.ParseSector12Freq reads. The format is told in the README and in
' tests.example.txt beside this file.
Public Class Frequency
    Public Label As String
    Public L1 As Double
    Public L2 As Double
    Public Emission As Double
    Public NoiseFloor As Double
    Public AcceptedPercent As Integer
    Public Result As Char
End Class

Public Class TestRecord
    Public Ear As Char
    Public IsDP As Boolean = True
    Public TestDate As DateTime
    Public Protocol As String = ""
    Public Outcome As Integer = -1
    Public Probe As String = ""
    Public InstrumentLetters As String = ""
    Public InstrumentNumber As Integer
    Public NameSlot As Integer = &HFF
    Public Peak As Double
    Public Frequencies As New List(Of Frequency)

    Public Const RECORD_BYTES As Integer = 510
    Const RECORD_VERSION As Integer = 210

    Private Shared ReadOnly Outcomes As New Dictionary(Of String, Integer) From {
        {"pass", 1}, {"refer", 0}, {"none", -1}, {"bad", -2}, {"seal", -3}, {"pressure", -4}}

    ''' <summary>Reads the tests file; a line it cannot read throws with its line number.</summary>
    Public Shared Function Load(path As String) As List(Of TestRecord)
        Dim tests As New List(Of TestRecord)
        Dim t As TestRecord = Nothing
        Dim lineNumber As Integer = 0
        For Each rawLine As String In File.ReadAllLines(path)
            lineNumber += 1
            Dim line As String = rawLine.Split("#"c)(0).Trim()
            If line.Length = 0 Then Continue For
            Try
                If line.ToLowerInvariant() = "test" Then
                    If t IsNot Nothing Then t.Check()
                    t = New TestRecord()
                    tests.Add(t)
                    Continue For
                End If
                Dim eq As Integer = line.IndexOf("="c)
                If eq < 1 OrElse t Is Nothing Then Throw New FormatException("expected ""test"" or ""key = value""")
                t.SetValue(line.Substring(0, eq).Trim().ToLowerInvariant(), line.Substring(eq + 1).Trim())
            Catch ex As Exception
                Throw New FormatException(String.Format("{0}, line {1}: {2}", path, lineNumber, ex.Message))
            End Try
        Next
        If t IsNot Nothing Then
            Try
                t.Check()
            Catch ex As Exception
                Throw New FormatException(String.Format("{0}, last test: {1}", path, ex.Message))
            End Try
        End If
        Return tests
    End Function

    Private Sub SetValue(key As String, value As String)
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        Select Case key
            Case "ear"
                If value.ToUpperInvariant() <> "L" AndAlso value.ToUpperInvariant() <> "R" Then Throw New FormatException("ear is L or R")
                Ear = value.ToUpperInvariant()(0)
            Case "type"
                If value.ToUpperInvariant() <> "DP" AndAlso value.ToUpperInvariant() <> "TE" Then Throw New FormatException("type is DP or TE")
                IsDP = value.ToUpperInvariant() = "DP"
            Case "date"
                TestDate = DateTime.ParseExact(value, "yyyy-MM-dd HH:mm:ss", inv)
                If TestDate.Year < 2000 OrElse TestDate.Year > 2099 Then Throw New FormatException("the year is 2000 to 2099")
            Case "protocol"
                If value.Length > 10 Then Throw New FormatException("a protocol has up to 10 characters")
                Protocol = value
            Case "outcome"
                If Not Outcomes.TryGetValue(value.ToLowerInvariant(), Outcome) Then Throw New FormatException("outcome is one of " & String.Join(", ", Outcomes.Keys))
            Case "probe"
                If value.Length > 9 Then Throw New FormatException("a probe serial has up to 9 characters")
                Probe = value
            Case "instrument"
                Dim m As Match = Regex.Match(value, "^([A-Za-z]{0,3})\s*([0-9]{1,7})$")
                If Not m.Success Then Throw New FormatException("an instrument serial is up to 3 letters and a number of up to 7 digits")
                InstrumentLetters = m.Groups(1).Value
                InstrumentNumber = Integer.Parse(m.Groups(2).Value, inv)
            Case "name"
                If value.ToLowerInvariant() = "none" Then
                    NameSlot = &HFF
                ElseIf Not Integer.TryParse(value, NumberStyles.None, inv, NameSlot) OrElse NameSlot > 49 Then
                    Throw New FormatException("name is a slot from 0 to 49, or none")
                End If
            Case "peak"
                Peak = Double.Parse(value, inv)
            Case "freq"
                Dim parts As String() = value.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                Dim f As New Frequency()
                If parts.Length <> If(IsDP, 7, 5) Then Throw New FormatException(If(IsDP, "a DP frequency is: label L1 L2 DP NF accepted% result (give type before freq)", "a TE frequency is: label TE NF accepted% result"))
                If parts(0).Length > 3 Then Throw New FormatException("a frequency label has up to 3 characters")
                If Frequencies.Count = 12 Then Throw New FormatException("a test has up to 12 frequencies")
                f.Label = parts(0)
                Dim i As Integer = 1
                If IsDP Then
                    f.L1 = Double.Parse(parts(1), inv)
                    f.L2 = Double.Parse(parts(2), inv)
                    i = 3
                End If
                f.Emission = Double.Parse(parts(i), inv)
                f.NoiseFloor = Double.Parse(parts(i + 1), inv)
                f.AcceptedPercent = Integer.Parse(parts(i + 2), inv)
                If parts(i + 3).Length <> 1 Then Throw New FormatException("a frequency's result is P, F or -")
                f.Result = If(parts(i + 3) = "-", " "c, parts(i + 3).ToUpperInvariant()(0))
                Frequencies.Add(f)
            Case Else
                Throw New FormatException("unknown key " & key)
        End Select
    End Sub

    Private Sub Check()
        If Ear = Nothing Then Throw New FormatException("a test needs its ear")
        If TestDate = Nothing Then Throw New FormatException("a test needs its date")
        If IsDP AndAlso Frequencies.Count = 0 Then Throw New FormatException("a DP test needs a frequency")
        If Not IsDP AndAlso Peak = 0 Then Throw New FormatException("a TE test needs its peak")
    End Sub

    ''' <summary>A level in dB as a 24-bit word in 1/32768 dB, as the parser's convert1 and the /256 of its callers read it.</summary>
    Private Shared Function Level(dB As Double) As UInteger
        Return CUInt(CLng(Math.Round(dB * 32768)) And &HFFFFFF)
    End Function

    ''' <summary>A target level in dB as the fraction of 2^23 that the parser turns back with 20·log10(x/2^23) + 92.</summary>
    Private Shared Function Target(dB As Double) As UInteger
        Return CUInt(Math.Round(8388608 * Math.Pow(10, (dB - 92) / 20)))
    End Function

    Private Shared Function Bcd(value As Integer) As UInteger
        Return CUInt(((value \ 10) << 8) Or (value Mod 10))
    End Function

    ''' <summary>Three characters in one word, the first in the high byte.</summary>
    Private Shared Function Chars(s As String) As UInteger
        Return CUInt(((AscW(s(0)) And &HFF) << 16) Or ((AscW(s(1)) And &HFF) << 8) Or (AscW(s(2)) And &HFF))
    End Function

    ''' <summary>The record as the instrument keeps it: 170 words of three bytes, low byte first.</summary>
    Public Function Encode(number As Integer) As Byte()
        Dim w(169) As UInteger
        For i As Integer = 0 To Frequencies.Count - 1
            Dim f As Frequency = Frequencies(i)
            Dim b As Integer = 7 * i
            w(b) = Level(f.NoiseFloor)
            If IsDP Then
                w(b + 1) = Level(f.L1)
                w(b + 2) = Level(f.L2)
            ElseIf i = 0 Then
                w(b + 2) = Level(Peak)
            End If
            w(b + 3) = Level(f.Emission)
            w(b + 4) = CUInt(f.AcceptedPercent * 32768)
            w(b + 5) = Level(f.Emission - f.NoiseFloor)
            w(b + 6) = CUInt(AscW(f.Result) And &HFF)
        Next
        ' Time: BCD, 12-hour clock with "A" or "P" in the high byte of word 91.
        Dim hour12 As Integer = TestDate.Hour Mod 12
        If hour12 = 0 Then hour12 = 12
        w(84) = Bcd(TestDate.Second)
        w(85) = Bcd(TestDate.Minute)
        w(86) = Bcd(hour12)
        w(88) = CUInt(((TestDate.Day \ 10) << 16) Or ((TestDate.Day Mod 10) << 8))
        w(90) = Bcd(TestDate.Year - 2000)
        w(91) = CUInt(AscW(If(TestDate.Hour >= 12, "P"c, "A"c)) << 8)
        Dim name As String = Protocol.PadRight(12, "@"c)
        For i As Integer = 0 To 3
            w(118 + i) = Chars(name.Substring(3 * i, 3))
        Next
        For i As Integer = 0 To Frequencies.Count - 1
            w(122 + i) = Chars(Frequencies(i).Label.PadRight(3))
        Next
        w(134) = CUInt(number)
        w(135) = CUInt(AscW(Ear) << 8)
        w(136) = If(IsDP, 1UI, &HFFFFFFUI)
        If IsDP Then
            w(137) = Target(Frequencies(0).L1)
            w(138) = Target(Frequencies(0).L2)
        Else
            w(137) = Target(Peak)
        End If
        w(142) = CUInt(Frequencies.Count)
        w(144) = CUInt(Outcome And &HFFFFFF)
        w(147) = CUInt(NameSlot)
        w(148) = CUInt(TestDate.Month)
        If Probe.Length > 0 Then
            Dim p As String = Probe.PadRight(9)
            For i As Integer = 0 To 2
                w(149 + i) = CUInt((AscW(p(3 * i)) And &HFF) Or ((AscW(p(3 * i + 1)) And &HFF) << 8) Or ((AscW(p(3 * i + 2)) And &HFF) << 16))
            Next
        End If
        Dim letters As String = InstrumentLetters.PadRight(3, ChrW(0))
        w(152) = Chars(letters)
        w(153) = CUInt(InstrumentNumber)
        w(154) = RECORD_VERSION

        Dim bytes(RECORD_BYTES - 1) As Byte
        For i As Integer = 0 To 169
            bytes(3 * i) = CByte(w(i) And &HFF)
            bytes(3 * i + 1) = CByte((w(i) >> 8) And &HFF)
            bytes(3 * i + 2) = CByte((w(i) >> 16) And &HFF)
        Next
        Return bytes
    End Function

End Class
