' Stand-in for DevExpress.XtraCharts.ChartControl and its titles, legend and options: a Windows Forms
' control that holds series on an XY diagram and draws them plainly (see ChartPainter.vb), raising
' the custom-draw events while it draws and LegendItemChecked when a legend check box is clicked.
Imports System.ComponentModel
Imports DevExpress.Utils

Namespace DevExpress.XtraCharts

    Public Class ChartControl
        Inherits Control
        Implements ISupportInitialize

        Private dataSourceValue As Object
        Private diagramValue As Diagram = New XYDiagram
        Private hoverPoint As Point?
        Friend LegendHitAreas As New List(Of KeyValuePair(Of Rectangle, Object))

        Public Sub New()
            Series = New SeriesCollection(Me)
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Public Event CustomDrawSeries As EventHandler(Of CustomDrawSeriesEventArgs)
        Public Event CustomDrawSeriesPoint As EventHandler(Of CustomDrawSeriesPointEventArgs)
        Public Event CustomDrawCrosshair As EventHandler(Of CustomDrawCrosshairEventArgs)
        Public Event CustomPaint As EventHandler(Of CustomPaintEventArgs)
        Public Event LegendItemChecked As EventHandler(Of LegendItemCheckedEventArgs)

        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Titles As New List(Of ChartTitle)
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property SeriesTemplate As New Series
        Public ReadOnly Property CrosshairOptions As New CrosshairOptions
        Public ReadOnly Property ToolTipOptions As New ToolTipOptions
        Public ReadOnly Property SmallChartText As New SmallChartText
        ''' <summary>
        ''' The painter shows no tooltips, whatever this and ToolTipOptions say, whereas the real
        ''' chart can show tooltips for points.
        ''' </summary>
        Public Property ToolTipEnabled As DefaultBoolean = DefaultBoolean.Default

        ''' <summary>The designer clears it; the chart binds through DataSource instead.</summary>
        Public Shadows Property DataBindings As Object

        Public WriteOnly Property SeriesSerializable As Series()
            Set(value As Series())
                For Each s In value
                    Series.Add(s)
                Next
            End Set
        End Property

        Public Property Diagram As Diagram
            Get
                Return diagramValue
            End Get
            Set(value As Diagram)
                diagramValue = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The rows that series without their own DataSource take their points from.</summary>
        Public Property DataSource As Object
            Get
                Return dataSourceValue
            End Get
            Set(value As Object)
                dataSourceValue = value
                For Each s In Series
                    s.NeedsBinding = True
                Next
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Empty in this stub, so anything set between BeginInit and EndInit takes effect at once;
        ''' the real ChartControl holds back its updates until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            ChartPainter.Draw(Me, e.Graphics, ClientRectangle, hoverPoint)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            hoverPoint = e.Location
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            hoverPoint = Nothing
            Invalidate()
        End Sub

        ''' <summary>A click on a checkable series' legend item checks or unchecks it.</summary>
        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            For Each hit In LegendHitAreas
                Dim s = TryCast(hit.Value, Global.DevExpress.XtraCharts.Series)
                If s IsNot Nothing AndAlso s.CheckableInLegend AndAlso hit.Key.Contains(e.Location) Then
                    s.CheckedInLegend = Not s.CheckedInLegend
                    RaiseEvent LegendItemChecked(Me, New LegendItemCheckedEventArgs(s, s.CheckedInLegend))
                    Invalidate()
                    Return
                End If
            Next
        End Sub

        Friend Sub RaiseCustomDrawSeries(e As CustomDrawSeriesEventArgs)
            RaiseEvent CustomDrawSeries(Me, e)
        End Sub

        Friend Sub RaiseCustomDrawSeriesPoint(e As CustomDrawSeriesPointEventArgs)
            RaiseEvent CustomDrawSeriesPoint(Me, e)
        End Sub

        Friend Sub RaiseCustomDrawCrosshair(e As CustomDrawCrosshairEventArgs)
            RaiseEvent CustomDrawCrosshair(Me, e)
        End Sub

        Friend Sub RaiseCustomPaint(e As CustomPaintEventArgs)
            RaiseEvent CustomPaint(Me, e)
        End Sub
    End Class

    Public Class ChartTitle
        Inherits ChartElement

        Public Property Text As String = ""
        Public Property Font As Font
        Public Property Dock As ChartTitleDockStyle = ChartTitleDockStyle.Top
    End Class

    Public Class SmallChartText
        Public Property Text As String = ""
    End Class

    Public Class CrosshairOptions
        ''' <summary>The crosshair box's first line; {A} is the argument.</summary>
        Public Property GroupHeaderPattern As String = "{A}"
    End Class

    Public Class ToolTipOptions
        Public Property ShowForPoints As Boolean = True
    End Class

    ''' <summary>
    ''' The painter reads only Font and whether AlignmentHorizontal is Center, and always lays the
    ''' items out in rows above the diagram; AlignmentVertical, Direction, EquallySpacedItems,
    ''' MarkerMode, Border, Margins, Padding, Title and the rest are ignored here, though the real
    ''' legend honors them.
    ''' </summary>
    Public Class Legend
        Public Property Name As String = ""
        Public Property AlignmentHorizontal As LegendAlignmentHorizontal
        Public Property AlignmentVertical As LegendAlignmentVertical
        Public Property Direction As LegendDirection = LegendDirection.TopToBottom
        Public Property EquallySpacedItems As Boolean = True
        Public Property MarkerMode As LegendMarkerMode = LegendMarkerMode.Marker
        Public Property EnableAntialiasing As DefaultBoolean = DefaultBoolean.Default
        Public Property BackColor As Color = Color.Empty
        Public Property Font As Font
        Public ReadOnly Property Border As New RectangularBorder
        Public ReadOnly Property Margins As New RectangleIndents
        Public ReadOnly Property Padding As New RectangleIndents
        Public ReadOnly Property Title As New LegendTitle
    End Class

    Public Class LegendTitle
        Public Property Font As Font
    End Class

    Public Class RectangleIndents
        Public Property Top As Integer = 5
        Public Property Bottom As Integer = 5
    End Class

End Namespace
