' Stand-in for the diagram side of DevExpress XtraCharts (DevExpress.XtraCharts): the XY diagram,
' its axes, ranges, constant lines and panes, and DiagramToPoint over the last drawn layout.
Imports DevExpress.Utils

Namespace DevExpress.XtraCharts

    Public MustInherit Class Diagram
        Inherits ChartElement
    End Class

    Public Class ControlCoordinates
        Friend Sub New(point As Point)
            Me.Point = point
        End Sub

        Public ReadOnly Property Point As Point
    End Class

    Public Class XYDiagram2D
        Inherits Diagram

        Public ReadOnly Property AxisX As New AxisX
        Public ReadOnly Property AxisY As New AxisY
        Public ReadOnly Property DefaultPane As New XYDiagramPane

        ' The layout of the last drawing: the plot area, the arguments along X and the Y range.
        Friend PlotBounds As Rectangle
        Friend Categories As New List(Of String)
        Friend YMin As Double, YMax As Double = 1

        ''' <summary>Where an argument and a value were drawn, in the chart control's pixels.</summary>
        Public Function DiagramToPoint(argument As Object, value As Double) As ControlCoordinates
            Return New ControlCoordinates(New Point(CInt(MapX(argument)), CInt(MapY(value))))
        End Function

        ''' <summary>Every series of the program has qualitative arguments: each argument has an equal slot, in order.</summary>
        Friend Function MapX(argument As Object) As Single
            ' An argument not among the drawn categories gives -1 here, so X lands half a slot
            ' left of the plot. The library marks such a point through
            ' ControlCoordinates.Visibility, which this stub's ControlCoordinates does not have.
            Dim i As Integer = Categories.IndexOf(Convert.ToString(argument))
            If Categories.Count = 0 Then Return PlotBounds.Left
            Return CSng(PlotBounds.Left + (i + 0.5) * PlotBounds.Width / Categories.Count)
        End Function

        Friend Function MapY(value As Double) As Single
            Return CSng(PlotBounds.Bottom - (value - YMin) / (YMax - YMin) * PlotBounds.Height)
        End Function
    End Class

    Public Class XYDiagram
        Inherits XYDiagram2D

        Public Property ScrollingOptions As New ScrollingOptions
        Public ReadOnly Property Margins As New RectangleIndents
    End Class

    Public Class ScrollingOptions
        Public Property UseMouse As Boolean = True
        Public Property UseScrollBars As Boolean = True
        Public Property UseTouchDevice As Boolean = True
    End Class

    Public Class XYDiagramPane
        Public Property BackColor As Color = Color.Empty
        Public Property EnableAxisXScrolling As DefaultBoolean = DefaultBoolean.Default
        Public Property EnableAxisXZooming As DefaultBoolean = DefaultBoolean.Default
        Public Property EnableAxisYScrolling As DefaultBoolean = DefaultBoolean.Default
        Public Property EnableAxisYZooming As DefaultBoolean = DefaultBoolean.Default
    End Class

    ' ---- Axes ----

    Public MustInherit Class Axis
        Public Property Label As New AxisLabel
        Public Property Title As New AxisTitle
        Public Property Tickmarks As New Tickmarks
        Public Property NumericScaleOptions As New ScaleGridOptions
        Public Property DateTimeScaleOptions As New ScaleGridOptions
        Public Property WholeRange As New Range
        Public Property VisualRange As New Range
        Public Property Interlaced As Boolean
        Public Property Logarithmic As Boolean
        Public Property LogarithmicBase As Double = 10
        Public Property VisibleInPanesSerializable As String = ""
    End Class

    Public Class AxisX
        Inherits Axis
    End Class

    Public Class AxisY
        Inherits Axis

        Public ReadOnly Property ConstantLines As New ConstantLineCollection
    End Class

    Public Class AxisLabel
        Public Property Font As Font
        Public Property TextPattern As String = ""
        Public Property EnableAntialiasing As DefaultBoolean = DefaultBoolean.Default
    End Class

    Public Class AxisTitle
        Public Property Font As Font
        Public Property Text As String = ""
        Public Property Visibility As DefaultBoolean = DefaultBoolean.Default
    End Class

    Public Class Tickmarks
        Public Property Visible As Boolean = True
        Public Property MinorVisible As Boolean = True
    End Class

    Public Class ScaleGridOptions
        Public Property AutoGrid As Boolean = True
        Public Property GridSpacing As Double = 1
    End Class

    ''' <summary>An axis range; Auto means it follows the data.</summary>
    Public Class Range
        Public Property Auto As Boolean = True
        Public Property AutoSideMargins As Boolean = True
        Public Property SideMarginsValue As Double
        Public Property AlwaysShowZeroLevel As Boolean = True
        Public Property MinValueSerializable As String = ""
        Public Property MaxValueSerializable As String = ""
    End Class

    ' ---- Constant lines ----

    Public Class ConstantLine
        Inherits ChartElement

        Public Property Name As String = ""
        Public Property LegendText As String = ""
        Public Property AxisValue As Object
        Public Property Visible As Boolean = True
        Public Property ShowInLegend As Boolean = True
        Public Property CheckableInLegend As Boolean = True
        Public Property CheckedInLegend As Boolean = True
        Public Property ShowBehind As Boolean
        Public Property Color As Color = Color.Empty
        Public Property LineStyle As New LineStyle With {.Thickness = 1}
        Public Property Title As New ConstantLineTitle

        Public WriteOnly Property AxisValueSerializable As String
            Set(value As String)
                ' Only an invariant-culture number is read, so any other text throws
                ' FormatException and AxisValue is always a Double here. The library's constant
                ' line also takes date-time and qualitative axis values.
                AxisValue = Double.Parse(value, Globalization.CultureInfo.InvariantCulture)
            End Set
        End Property
    End Class

    Public Class ConstantLineTitle
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
    End Class

    Public Class ConstantLineCollection
        Inherits List(Of ConstantLine)
    End Class

End Namespace
