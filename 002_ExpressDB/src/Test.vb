' Defines the XPO persistent classes for test records: a base Test that belongs to one Patient and
' owns its per-frequency results, three test kinds stored in the base table, and two name-and-code
' lookup classes. Each scalar property reads and writes through XPO's
' GetPropertyValue/SetPropertyValue, keyed by a string that repeats the property name.
' SortByFrequency and SetValuesToDisplay work on the loaded Frequencies collection and do their
' work only once per instance. The Clone methods copy scalar fields from a source test, and each
' subclass version runs the base copy first.
Imports DevExpress.Xpo

''' <summary>
''' Persistent test record; TETest, DPTest and DPHFTest extend it and share its table.
''' </summary>
Public Class Test
    Inherits XPObject


    ''' <summary>
    ''' Backing field for Patient, kept as a plain field so the association setter can pass it by
    ''' reference.
    ''' </summary>
    Dim _patient As Patient
    ''' <summary>
    ''' Set by SortByFrequency, so the sort is applied only once per in-memory instance.
    ''' </summary>
    Dim _sorted As Boolean
    ''' <summary>
    ''' Set by SetValuesToDisplay; later changes to Flags or to the frequency values are not
    ''' recomputed on this instance.
    ''' </summary>
    Dim _DisplayValuesSet As Boolean

    ''' <summary>
    ''' Without a session argument, XPO places the object in its default session.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(session As Session)
        MyBase.New(session)
    End Sub

    ''' <summary>
    ''' XPO calls this only for newly created objects, not for ones loaded from the database, so
    ''' defaults for new tests belong here.
    ''' </summary>
    Public Overrides Sub AfterConstruction()
        MyBase.AfterConstruction()
    End Sub

    ''' <summary>
    ''' Unlimited size gives Notes a text column with no fixed length, unlike the sized string
    ''' columns below.
    ''' </summary>
    <Size(SizeAttribute.Unlimited)> _
    Public Property Notes() As String
        Get
            Return GetPropertyValue(Of String)("Notes")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("Notes", value)
        End Set
    End Property

    ''' <summary>
    ''' Indexed adds a database index; the same is done for the other fields likely to be filtered
    ''' on: type, outcome, date, number, upload state and stage.
    ''' </summary>
    <Indexed()> _
    Public Property Ear() As Char
        Get
            Return GetPropertyValue(Of Char)("Ear")
        End Get
        Set(ByVal value As Char)
            SetPropertyValue(Of Char)("Ear", value)
        End Set
    End Property

    <Indexed()> _
    Public Property TestType() As Integer
        Get
            Return GetPropertyValue(Of Integer)("TestType")
        End Get
        Set(ByVal value As Integer)
            SetPropertyValue(Of Integer)("TestType", value)
        End Set
    End Property

    Public Property PassSNR() As Short
        Get
            Return GetPropertyValue(Of Short)("PassSNR")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("PassSNR", value)
        End Set
    End Property

    Public Property SaveSetting() As Short
        Get
            Return GetPropertyValue(Of Short)("SaveSetting")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("SaveSetting", value)
        End Set
    End Property

    Public Property PassFreq() As Short
        Get
            Return GetPropertyValue(Of Short)("PassFreq")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("PassFreq", value)
        End Set
    End Property

    <Indexed()> _
    Public Property TestOutcome() As Short
        Get
            Return GetPropertyValue(Of Short)("TestOutcome")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("TestOutcome", value)
        End Set
    End Property

    Public Property FrequencySet() As Short
        Get
            Return GetPropertyValue(Of Short)("FrequencySet")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("FrequencySet", value)
        End Set
    End Property

    <Indexed()> _
    Public Property TestDate() As Date
        Get
            Return GetPropertyValue(Of Date)("TestDate")
        End Get
        Set(ByVal value As Date)
            SetPropertyValue(Of Date)("TestDate", value)
        End Set
    End Property

    ''' <summary>
    ''' Size sets the column length for the string; the other sized strings below get 3 for codes,
    ''' 30 for person names and 8 to 25 elsewhere.
    ''' </summary>
    <Size(10)> _
    Public Property ProtocolName() As String
        Get
            Return GetPropertyValue(Of String)("ProtocolName")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("ProtocolName", value)
        End Set
    End Property

    Public Property ParmChangeFlags() As Integer
        Get
            Return GetPropertyValue(Of Integer)("ParmChangeFlags")
        End Get
        Set(ByVal value As Integer)
            SetPropertyValue(Of Integer)("ParmChangeFlags", value)
        End Set
    End Property

    Public Property MinPassSetting() As Integer
        Get
            Return GetPropertyValue(Of Integer)("MinPassSetting")
        End Get
        Set(ByVal value As Integer)
            SetPropertyValue(Of Integer)("MinPassSetting", value)
        End Set
    End Property

    Public Property Flags() As Integer
        Get
            Return GetPropertyValue(Of Integer)("Flags")
        End Get
        Set(ByVal value As Integer)
            SetPropertyValue(Of Integer)("Flags", value)
        End Set
    End Property

    <Indexed()> _
    Public Property TestNumber() As Short
        Get
            Return GetPropertyValue(Of Short)("TestNumber")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("TestNumber", value)
        End Set
    End Property

    Public Property TAvg() As Short
        Get
            Return GetPropertyValue(Of Short)("TAvg")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("TAvg", value)
        End Set
    End Property

    <Size(30)> _
    Public Property Tester() As String
        Get
            Return GetPropertyValue(Of String)("Tester")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("Tester", value)
        End Set
    End Property

    <Size(3)> _
    Public Property TesterHTID() As String
        Get
            Return GetPropertyValue(Of String)("TesterHTID")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("TesterHTID", value)
        End Set
    End Property

    <Size(25)> _
    Public Property ScreeningSiteName() As String
        Get
            Return GetPropertyValue(Of String)("ScreeningSiteName")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("ScreeningSiteName", value)
        End Set
    End Property

    <Size(3)> _
    Public Property ScreeningSiteHTID() As String
        Get
            Return GetPropertyValue(Of String)("ScreeningSiteHTID")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("ScreeningSiteHTID", value)
        End Set
    End Property

    <Size(30)> _
    Public Property Doctor() As String
        Get
            Return GetPropertyValue(Of String)("Doctor")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("Doctor", value)
        End Set
    End Property

    Public Property Export() As Boolean
        Get
            Return GetPropertyValue(Of Boolean)("Export")
        End Get
        Set(ByVal value As Boolean)
            SetPropertyValue(Of Boolean)("Export", value)
        End Set
    End Property

    <Size(8)> _
    Public Property FWVersion() As String
        Get
            Return GetPropertyValue(Of String)("FWVersion")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("FWVersion", value)
        End Set
    End Property

    <Size(12)> _
    Public Property InstrumentSerial() As String
        Get
            Return GetPropertyValue(Of String)("InstrumentSerial")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("InstrumentSerial", value)
        End Set
    End Property

    <Size(12)> _
    Public Property ProbeSerial() As String
        Get
            Return GetPropertyValue(Of String)("ProbeSerial")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("ProbeSerial", value)
        End Set
    End Property

    Public Property NumberFrequencies() As Short
        Get
            Return GetPropertyValue(Of Short)("NumberFrequencies")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("NumberFrequencies", value)
        End Set
    End Property

    Public Property RecordVersion() As Short
        Get
            Return GetPropertyValue(Of Short)("RecordVersion")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("RecordVersion", value)
        End Set
    End Property

    <Indexed()> _
    Public Property IsRecentlyUploaded() As Boolean
        Get
            Return GetPropertyValue(Of Boolean)("IsRecentlyUploaded")
        End Get
        Set(ByVal value As Boolean)
            SetPropertyValue(Of Boolean)("IsRecentlyUploaded", value)
        End Set
    End Property

    <Indexed()> _
    Public Property Stage() As Char
        Get
            Return GetPropertyValue(Of Char)("Stage")
        End Get
        Set(ByVal value As Char)
            SetPropertyValue(Of Char)("Stage", value)
        End Set
    End Property

    ''' <summary>
    ''' XPO pairs this reference with the member of Patient that has the same association name, so
    ''' assigning a Patient also updates that side.
    ''' </summary>
    <Association("Patient-Tests")> _
    Public Property Patient() As Patient
        Get
            Return _patient
        End Get
        Set(ByVal value As Patient)
            ' The overload that takes the backing field stores the value and raises the change
            ' notification XPO needs to track the edit.
            SetPropertyValue(Of Patient)("Patient", _patient, value)
        End Set
    End Property

    ''' <summary>
    ''' Aggregated makes the Frequency rows part of this test, so XPO deletes them together with it.
    ''' </summary>
    <Association("Test-Frequencies"), Aggregated()> _
Public ReadOnly Property Frequencies() As XPCollection(Of Frequency)
        Get
            Return GetCollection(Of Frequency)("Frequencies")
        End Get
    End Property

    ''' <summary>
    ''' Sorts the Frequencies collection by FrequencyValue, ascending, on the client side; a second
    ''' call does nothing.
    ''' </summary>
    Public Sub SortByFrequency()
        If _sorted = True Then Return
        Dim srtcollection As SortingCollection = New SortingCollection()
        srtcollection.Add(New SortProperty("FrequencyValue", DevExpress.Xpo.DB.SortingDirection.Ascending))
        Frequencies.Sorting = srtcollection
        _sorted = True
    End Sub


    ''' <summary>
    ''' Fills the plot fields of each Frequency from its raw SNR and DPTEEmissions, picking the
    ''' scale from bit 0 of Flags.
    ''' </summary>
    Public Sub SetValuesToDisplay()

        ' Returning early keeps the 0.05 shift below from being applied a second time to values
        ' already prepared.
        If _DisplayValuesSet = True Then Return

        For Each freq As Frequency In Frequencies

            ' Frequencies with no accepted blocks get their plot values cleared and are skipped,
            ' so their ClippedSNRToPlot is left as it was.
            If freq.PercentBlockAccept <= 0 Then
                freq.SNRToPlot = Nothing
                freq.DPTEEmissionsToPlot = Nothing
                freq.NFToPlot = Nothing
                Continue For
            End If

            ' Raw values here are in 1/256 units: an SNR of 2560 plots as 10.0.
            If (Flags And 1) Then    'asio in units of dBu
                freq.SNRToPlot = freq.SNR / 256.0
                freq.DPTEEmissionsToPlot = freq.DPTEEmissions / 256.0
                'to make plots look a little bit fatter, if noise level is around whole number...
                'things arounf whole numbers may be displayed as whole numbers by the thousand seperator
                Dim wholeUnit As Single = 1.0
                ' Mod keeps the sign, so Math.Abs catches values just above or below a whole
                ' number: 1539/256 = 6.0117 gives remainder 0.0117 and is moved to 5.9617, and
                ' -3.02 gives -0.02 and becomes -3.07.
                Dim remainder As Single = freq.DPTEEmissionsToPlot Mod wholeUnit
                If Math.Abs(remainder) < 0.1 Then
                    freq.DPTEEmissionsToPlot = freq.DPTEEmissionsToPlot - 0.05
                End If

                ' Each value is rounded to one decimal before subtracting, so NF matches the
                ' displayed numbers: SNR 1280 and emissions 1664 give "5.0" and "6.5", so NF is
                ' 1.5; format and CSng both use the current culture, so the text round trip holds
                ' with comma decimals as well.
                freq.NFToPlot = CSng(String.Format("{0:f1}", freq.DPTEEmissionsToPlot)) - CSng(String.Format("{0:f1}", freq.SNRToPlot))   'difference between actual numbers

            Else 'asio units in dbspl
                ' In this branch the raw values are used unchanged and NF is their plain
                ' difference.
                freq.SNRToPlot = freq.SNR
                freq.DPTEEmissionsToPlot = freq.DPTEEmissions
                freq.NFToPlot = freq.DPTEEmissionsToPlot - freq.SNRToPlot

            End If
            ' Clamps the plotted SNR to the range 0 to 30: 35 becomes 30, -4 becomes 0, and 12.5
            ' stays 12.5.
            Dim clipatvalue As Single = 30.0
            If freq.SNRToPlot > clipatvalue Then
                freq.ClippedSNRToPlot = 30
            Else
                clipatvalue = 0.0
                If freq.SNRToPlot < clipatvalue Then
                    freq.ClippedSNRToPlot = 0
                Else
                    freq.ClippedSNRToPlot = freq.SNRToPlot
                End If
            End If

        Next

        ' Set only after the loop finishes, so an exception partway through leaves the flag clear.
        _DisplayValuesSet = True

    End Sub

    ''' <summary>
    ''' Copies every scalar property of the base test from src onto this object; Patient and the
    ''' Frequencies collection are not copied.
    ''' </summary>
    Protected Sub Clone(s As Session, src As Test)

        Me.Notes = src.Notes
        Me.Ear = src.Ear
        Me.TestType = src.TestType
        Me.PassSNR = src.PassSNR
        Me.SaveSetting = src.SaveSetting
        Me.PassFreq = src.PassFreq
        Me.TestOutcome = src.TestOutcome
        Me.FrequencySet = src.FrequencySet
        Me.TestDate = src.TestDate
        Me.ProtocolName = src.ProtocolName
        Me.ParmChangeFlags = src.ParmChangeFlags
        Me.MinPassSetting = src.MinPassSetting
        Me.Flags = src.Flags
        Me.TestNumber = src.TestNumber
        Me.TAvg = src.TAvg
        Me.Tester = src.Tester
        Me.TesterHTID = src.TesterHTID
        Me.ScreeningSiteName = src.ScreeningSiteName
        Me.ScreeningSiteHTID = src.ScreeningSiteHTID
        Me.Doctor = src.Doctor
        Me.Export = src.Export
        Me.FWVersion = src.FWVersion
        Me.InstrumentSerial = src.InstrumentSerial
        Me.ProbeSerial = src.ProbeSerial
        Me.NumberFrequencies = src.NumberFrequencies
        Me.RecordVersion = src.RecordVersion
        Me.IsRecentlyUploaded = src.IsRecentlyUploaded
        Me.Stage = src.Stage

    End Sub

End Class

''' <summary>
''' ParentTable mapping stores the TE fields as extra columns in the Test table instead of a
''' separate table.
''' </summary>
<MapInheritance(MapInheritanceType.ParentTable)> _
Public Class TETest
    Inherits Test

    Public Sub New(session As Session)
        MyBase.New(session)

    End Sub

    ''' <summary>
    ''' Overloads rather than Overrides, so the signature taking a TETest chooses this copy; the
    ''' base fields are copied first, then the four TE fields.
    ''' </summary>
    Public Overloads Sub Clone(s As Session, src As TETest)
        MyBase.Clone(s, src)
        Me.TargetP = src.TargetP 'P target for TE test, airpressure / 2
        Me.TETestTime = src.TETestTime
        Me.TEPeak = src.TEPeak
        Me.TEBlocks = src.TEBlocks

    End Sub


#Region "TETest Properties"

    Public Property TargetP() As Short
        Get
            Return GetPropertyValue(Of Short)("TargetP")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("TargetP", value)
        End Set
    End Property

    Public Property TETestTime() As Short
        Get
            Return GetPropertyValue(Of Short)("TETestTime")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("TETestTime", value)
        End Set
    End Property

    Public Property TEPeak() As Short
        Get
            Return GetPropertyValue(Of Short)("TEPeak")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("TEPeak", value)
        End Set
    End Property

    Public Property TEBlocks() As Short
        Get
            Return GetPropertyValue(Of Short)("TEBlocks")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("TEBlocks", value)
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Stored in the Test table like TETest, with its own DP columns.
''' </summary>
<MapInheritance(MapInheritanceType.ParentTable)> _
Public Class DPTest
    Inherits Test

    Public Sub New(session As Session)
        MyBase.New(session)
    End Sub

    ''' <summary>
    ''' Copies the base fields and then the two pressure targets and the block count from another
    ''' DPTest.
    ''' </summary>
    Public Overloads Sub Clone(s As Session, src As DPTest)
        MyBase.Clone(s, src)
        Me.TargetP1 = src.TargetP1
        Me.TargetP2 = src.TargetP2
        Me.DPBlocks = src.DPBlocks
    End Sub

#Region "DPTest Properties"

    Public Property TargetP1() As Short
        Get
            Return GetPropertyValue(Of Short)("TargetP1")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("TargetP1", value)
        End Set
    End Property


    Public Property TargetP2() As Short
        Get
            Return GetPropertyValue(Of Short)("TargetP2")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("TargetP2", value)
        End Set
    End Property


    Public Property DPBlocks() As Short
        Get
            Return GetPropertyValue(Of Short)("DPBlocks")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("DPBlocks", value)
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Stored in the Test table; it declares its own TargetP1 and TargetP2 rather than inheriting them
''' from DPTest.
''' </summary>
<MapInheritance(MapInheritanceType.ParentTable)> _
Public Class DPHFTest
    Inherits Test

    Public Sub New(session As Session)
        MyBase.New(session)
    End Sub

    ''' <summary>
    ''' The source is typed as DPTest, so a DPHFTest is filled from a DPTest's base fields and
    ''' pressure targets.
    ''' </summary>
    Public Overloads Sub Clone(s As Session, src As DPTest)
        MyBase.Clone(s, src)
        Me.TargetP1 = src.TargetP1
        Me.TargetP2 = src.TargetP2

        For Each fq As DPTestFrequency In Frequencies
            Dim ndp As New DPTestFrequency(s)
            ndp.Clone(fq)
        Next

    End Sub

#Region "DPTest Properties"

    Public Property TargetP1() As Short
        Get
            Return GetPropertyValue(Of Short)("TargetP1")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("TargetP1", value)
        End Set
    End Property


    Public Property TargetP2() As Short
        Get
            Return GetPropertyValue(Of Short)("TargetP2")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("TargetP2", value)
        End Set
    End Property


#End Region

End Class

' ****************************************
' Simple name-code pair that is used for 
' both instrument locations and testers
' ****************************************
''' <summary>
''' One table holds both tester and location entries, with no field telling them apart.
''' </summary>
Public Class NameCodeEntity
    Inherits XPObject

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal session As Session)
        MyBase.New(session)
    End Sub

    Public Overrides Sub AfterConstruction()
        MyBase.AfterConstruction()
    End Sub

    ''' <summary>
    ''' Returning Name makes lists and combo boxes bound to these entities show the name and not the
    ''' type name.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return Name

    End Function

    ''' <summary>
    ''' Name is limited to 30 characters and HTCode to 3, the same limits as the matching name and
    ''' code fields of Test.
    ''' </summary>
    <Size(30)> _
    Public Property Name() As String
        Get
            Return GetPropertyValue(Of String)("Name")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("Name", value)
        End Set
    End Property


    <Size(3)> _
    Public Property HTCode() As String
        Get
            Return GetPropertyValue(Of String)("HTCode")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("HTCode", value)
        End Set
    End Property


End Class

''' <summary>
''' Persistent tester with a display name and a three-character code, the same shape as
''' NameCodeEntity but kept in its own table.
''' </summary>
Public Class Tester
    Inherits XPObject


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(session As Session)
        MyBase.New(session)
    End Sub

    Public Overrides Sub AfterConstruction()
        MyBase.AfterConstruction()
    End Sub

    ''' <summary>
    ''' Bound lists show TesterName; a tester with no name shows an empty entry.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return TesterName

    End Function


    <Size(30)> _
    Public Property TesterName() As String
        Get
            Return GetPropertyValue(Of String)("TesterName")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("TesterName", value)
        End Set
    End Property


    <Size(3)> _
    Public Property HTCode() As String
        Get
            Return GetPropertyValue(Of String)("HTCode")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("HTCode", value)
        End Set
    End Property


End Class
