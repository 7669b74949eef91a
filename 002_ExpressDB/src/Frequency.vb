Imports DevExpress.Xpo

''' <summary>
''' One measured frequency of a test. SNR, NF and DPTEEmissions are stored as the instrument
''' sends them, scaled by 256 when bit 0 of the test's Flags is set. The *ToPlot values are not
''' stored; Test.SetValuesToDisplay derives them.
''' </summary>
Public Class Frequency
    Inherits XPObject

    Dim _SNRToPlot As Single
    Dim _NFToPlot As Single
    Dim _DPTEEmissionsToPlot As Single
    Dim _ClippedSNRToPlot As Single

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(session As Session)
        MyBase.New(session)
    End Sub

    ''' <summary>
    ''' In kHz, parsed from FrequencyLabel.
    ''' </summary>
    Public Property FrequencyValue() As Double
        Get
            Return GetPropertyValue(Of Double)("FrequencyValue")
        End Get
        Set(ByVal value As Double)
            SetPropertyValue(Of Double)("FrequencyValue", value)
        End Set
    End Property

    <Size(10)> _
    Public Property FrequencyLabel() As String
        Get
            Return GetPropertyValue(Of String)("FrequencyLabel")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("FrequencyLabel", value)
        End Set
    End Property

    Public Property SNR() As Short
        Get
            Return GetPropertyValue(Of Short)("SNR")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("SNR", value)
        End Set
    End Property

    ''' <summary>
    ''' Noise floor, stored as DPTEEmissions minus SNR.
    ''' </summary>
    Public Property NF() As Short
        Get
            Return GetPropertyValue(Of Short)("NF")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("NF", value)
        End Set
    End Property

    Public Property DPTEEmissions() As Short
        Get
            Return GetPropertyValue(Of Short)("DPTEEmissions")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("DPTEEmissions", value)
        End Set
    End Property

    ''' <summary>
    ''' Zero or less means the frequency was not measured.
    ''' </summary>
    Public Property PercentBlockAccept() As Short
        Get
            Return GetPropertyValue(Of Short)("PercentBlockAccept")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("PercentBlockAccept", value)
        End Set
    End Property

    ''' <summary>
    ''' The verdict for this frequency, "P" for pass.
    ''' </summary>
    Public Property Result() As Char
        Get
            Return GetPropertyValue(Of Char)("Result")
        End Get
        Set(ByVal value As Char)
            SetPropertyValue(Of Char)("Result", value)
        End Set
    End Property

    <Association("Test-Frequencies")> _
    Public Property TestBase() As Test
        Get
            Return GetPropertyValue(Of Test)("TestBase")
        End Get
        Set(ByVal value As Test)
            SetPropertyValue(Of Test)("TestBase", value)
        End Set
    End Property

    <NonPersistent()> _
    Public Property SNRToPlot() As Single
        Get
            Return _SNRToPlot
        End Get
        Set(ByVal value As Single)
            _SNRToPlot = value
        End Set
    End Property

    <NonPersistent()> _
    Public Property NFToPlot() As Single
        Get
            Return _NFToPlot
        End Get
        Set(ByVal value As Single)
            _NFToPlot = value
        End Set
    End Property

    <NonPersistent()> _
    Public Property DPTEEmissionsToPlot() As Single
        Get
            Return _DPTEEmissionsToPlot
        End Get
        Set(ByVal value As Single)
            _DPTEEmissionsToPlot = value
        End Set
    End Property

    ''' <summary>
    ''' SNRToPlot held within 0 to 30 for the SNR chart.
    ''' </summary>
    <NonPersistent()> _
    Public Property ClippedSNRToPlot() As Single
        Get
            Return _ClippedSNRToPlot
        End Get
        Set(ByVal value As Single)
            _ClippedSNRToPlot = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the stored values only; TestBase is left for the caller to set.
    ''' </summary>
    Protected Sub CloneFrequency(src As Frequency)
        Me.FrequencyValue = src.FrequencyValue
        Me.FrequencyLabel = src.FrequencyLabel
        Me.SNR = src.SNR
        Me.NF = src.NF
        Me.DPTEEmissions = src.DPTEEmissions
        Me.PercentBlockAccept = src.PercentBlockAccept
        Me.Result = src.Result
    End Sub

End Class

''' <summary>
''' A frequency of a DP test: the two stimulus levels, and the Boys Town norms computed for display.
''' </summary>
<MapInheritance(MapInheritanceType.ParentTable)> _
Public Class DPTestFrequency
    Inherits Frequency

    Dim _BTNPercentile95 As Single
    Dim _BTNPercentile90 As Single
    Dim _BTNPercentile10 As Single
    Dim _BTNPercentile5 As Single

    Public Sub New(session As Session)
        MyBase.New(session)
    End Sub

    Public Sub Clone(src As DPTestFrequency)
        CloneFrequency(src)
        Me.P1 = src.P1
        Me.P2 = src.P2
    End Sub

    Public Property P1() As Short
        Get
            Return GetPropertyValue(Of Short)("P1")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("P1", value)
        End Set
    End Property

    Public Property P2() As Short
        Get
            Return GetPropertyValue(Of Short)("P2")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("P2", value)
        End Set
    End Property

    <NonPersistent()> _
    Public Property BTNPercentile95() As Single
        Get
            Return _BTNPercentile95
        End Get
        Set(ByVal value As Single)
            _BTNPercentile95 = value
        End Set
    End Property

    <NonPersistent()> _
    Public Property BTNPercentile90() As Single
        Get
            Return _BTNPercentile90
        End Get
        Set(ByVal value As Single)
            _BTNPercentile90 = value
        End Set
    End Property

    <NonPersistent()> _
    Public Property BTNPercentile10() As Single
        Get
            Return _BTNPercentile10
        End Get
        Set(ByVal value As Single)
            _BTNPercentile10 = value
        End Set
    End Property

    <NonPersistent()> _
    Public Property BTNPercentile5() As Single
        Get
            Return _BTNPercentile5
        End Get
        Set(ByVal value As Single)
            _BTNPercentile5 = value
        End Set
    End Property

End Class

''' <summary>
''' A frequency of a TE test. TEPeak is the stimulus peak; the instrument sends it on the first
''' frequency only.
''' </summary>
<MapInheritance(MapInheritanceType.ParentTable)> _
Public Class TETestFrequency
    Inherits Frequency

    Public Sub New(session As Session)
        MyBase.New(session)
    End Sub

    Public Sub Clone(src As TETestFrequency)
        CloneFrequency(src)
        Me.TEPeak = src.TEPeak
    End Sub

    Public Property TEPeak() As Short
        Get
            Return GetPropertyValue(Of Short)("TEPeak")
        End Get
        Set(ByVal value As Short)
            SetPropertyValue(Of Short)("TEPeak", value)
        End Set
    End Property

End Class
