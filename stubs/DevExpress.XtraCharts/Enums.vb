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

    ' LeftOutside and TopOutside (0) are also what a designer line that reads a missing resource sets.
    Public Enum LegendAlignmentHorizontal
        LeftOutside
        Center
        RightOutside
    End Enum

    Public Enum LegendAlignmentVertical
        TopOutside
        Top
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
