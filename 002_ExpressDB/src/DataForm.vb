''' <summary>
''' Holds the codes of the instrument's settings that the label report (XtraReport2) reads.
''' </summary>
Public NotInheritable Class DataForm

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The instrument's print/save mode (word 4 of its reply to function &amp;H20, kept in
    ''' PrintSaveMode). Mode 1 sends every result in the ring; any other mode sends the saved test
    ''' slots of the single test just done.
    ''' </summary>
    Public Enum PrintModeEnum
        [Single] = 0
        All = 1
    End Enum

    ''' <summary>
    ''' The instrument's graph type setting (I2C index 17, kept in Module1.InstrumentGraphTypeSetting).
    ''' Instruments too old to report it count as 0, the emissions graph.
    ''' </summary>
    Public Enum InstrumentGraphTypeEnum
        Emissions = 0
        SNR = 1
    End Enum

End Class
