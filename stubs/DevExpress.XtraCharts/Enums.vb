' Stand-in for the enumerations of DevExpress XtraCharts (DevExpress.XtraCharts) that the
' program's designers and code name.
Namespace DevExpress.XtraCharts

    Public Enum ScaleType
        Qualitative
        Auto
    End Enum

    Public Enum FillMode
        Empty
        Solid
    End Enum

    Public Enum DashStyle
        Solid
    End Enum

    Public Enum MarkerKind
        InvertedTriangle
        Circle
        Plus
        Cross
    End Enum

    ' Every chart sets both: the reports' charts to Center and TopOutside, the main window's to
    ' LeftOutside and TopOutside (0), as a designer line that reads a missing resource does.
    Public Enum LegendAlignmentHorizontal
        LeftOutside
        Center
    End Enum

    Public Enum LegendAlignmentVertical
        TopOutside
    End Enum

    Public Enum LegendDirection
        TopToBottom
        LeftToRight
    End Enum

    Public Enum LegendMarkerMode
        Marker
    End Enum

    Public Enum ChartTitleDockStyle
        Top
        Left
    End Enum

End Namespace
