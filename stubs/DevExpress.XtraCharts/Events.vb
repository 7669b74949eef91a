' Stand-in for the custom-draw and legend event arguments of DevExpress XtraCharts
' (DevExpress.XtraCharts): what the chart hands its handlers while it draws.
Namespace DevExpress.XtraCharts

    ''' <summary>How a point is drawn; a handler may change the colour.</summary>
    Public Class DrawOptions
        Public Property Color As Color
    End Class

    Public Class BarDrawOptions
        Inherits DrawOptions

        Public Property Border As New RectangularBorder
    End Class

    Public Class CustomDrawSeriesEventArgs
        Inherits EventArgs

        Friend Sub New(series As Series)
            Me.Series = series
        End Sub

        Public ReadOnly Property Series As Series
        ''' <summary>Drawn in the legend instead of the series' marker.</summary>
        Public Property LegendMarkerImage As Image
        Public Property DisposeLegendMarkerImage As Boolean
    End Class

    Public Class CustomDrawSeriesPointEventArgs
        Inherits EventArgs

        Friend Sub New(series As Series, point As SeriesPoint, options As DrawOptions)
            Me.Series = series
            SeriesPoint = point
            SeriesDrawOptions = options
        End Sub

        Public ReadOnly Property Series As Series
        Public ReadOnly Property SeriesPoint As SeriesPoint
        Public ReadOnly Property SeriesDrawOptions As DrawOptions
    End Class

    Public Class LegendItemCheckedEventArgs
        Inherits EventArgs

        Friend Sub New(element As Object, newState As Boolean)
            CheckedElement = element
            NewCheckState = newState
        End Sub

        Public ReadOnly Property CheckedElement As Object
        Public ReadOnly Property NewCheckState As Boolean
    End Class

    Public Class CustomPaintEventArgs
        Inherits EventArgs

        Friend Sub New(graphics As Graphics, bounds As Rectangle)
            Me.Graphics = graphics
            Me.Bounds = bounds
        End Sub

        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Bounds As Rectangle
    End Class

    ' ---- Crosshair ----

    Public Class CustomDrawCrosshairEventArgs
        Inherits EventArgs

        Friend Sub New(groups As List(Of CrosshairElementGroup))
            CrosshairElementGroups = groups
        End Sub

        Public ReadOnly Property CrosshairElementGroups As List(Of CrosshairElementGroup)
    End Class

    ''' <summary>The points under the crosshair that share one argument.</summary>
    Public Class CrosshairElementGroup
        Friend HeaderText As String

        Public ReadOnly Property CrosshairElements As New List(Of CrosshairElement)
    End Class

    Public Class CrosshairElement
        Friend Sub New(series As Series, point As SeriesPoint, text As String)
            Me.Series = series
            SeriesPoint = point
            LabelElement = New CrosshairLabelElement With {.Text = text, .Visible = series.CrosshairLabelVisibility <> Utils.DefaultBoolean.False}
        End Sub

        Public ReadOnly Property Series As Series
        Public ReadOnly Property SeriesPoint As SeriesPoint
        Public ReadOnly Property LabelElement As CrosshairLabelElement
        Public Property Visible As Boolean = True
    End Class

    Public Class BaseCrosshairLabelElement
        Public Property Text As String
        Public Property Visible As Boolean = True
    End Class

    Public Class CrosshairLabelElement
        Inherits BaseCrosshairLabelElement

        Public Property MarkerVisible As Boolean = True
        Public Property MarkerSize As Size = New Size(10, 10)
    End Class

End Namespace
