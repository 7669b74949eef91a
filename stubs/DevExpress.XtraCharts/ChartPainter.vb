' Part of the DevExpress XtraCharts stand-in: draws a ChartControl plainly with GDI+ (titles, a
' legend with check boxes, an XY diagram with grid, axis labels and titles, constant lines, range
' areas, bars, lines and markers, and a crosshair under the mouse), raising the chart's custom-draw
' events as the real chart does while drawing.
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions
Imports DevExpress.Utils

Namespace DevExpress.XtraCharts

    Friend NotInheritable Class ChartPainter

        Private Shared ReadOnly Palette As Color() = {Color.SteelBlue, Color.IndianRed, Color.SeaGreen,
            Color.DarkOrange, Color.MediumPurple, Color.Goldenrod}

        Private Sub New()
        End Sub

        Public Shared Sub Draw(chart As ChartControl, g As Graphics, bounds As Rectangle, hover As Point?)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using back As New SolidBrush(chart.BackColor)
                g.FillRectangle(back, bounds)
            End Using
            Dim area As Rectangle = bounds
            area.Inflate(-4, -4)
            DrawTitles(chart, g, area)

            Dim markerImages As New Dictionary(Of Series, CustomDrawSeriesEventArgs)
            For Each s As Series In chart.Series
                If Not s.Visible Then Continue For
                Dim e As New CustomDrawSeriesEventArgs(s)
                chart.RaiseCustomDrawSeries(e)
                markerImages(s) = e
            Next
            Try
                DrawLegend(chart, g, area, markerImages)
            Finally
                For Each e In markerImages.Values
                    If e.DisposeLegendMarkerImage AndAlso e.LegendMarkerImage IsNot Nothing Then e.LegendMarkerImage.Dispose()
                Next
            End Try

            Dim diagram = TryCast(chart.Diagram, XYDiagram2D)
            If diagram IsNot Nothing Then DrawDiagram(chart, diagram, g, area, hover)
            chart.RaiseCustomPaint(New CustomPaintEventArgs(g, bounds))
        End Sub

        ' ---- Titles and legend ----

        Private Shared Sub DrawTitles(chart As ChartControl, g As Graphics, ByRef area As Rectangle)
            For Each t As ChartTitle In chart.Titles
                If String.IsNullOrEmpty(t.Text) Then Continue For
                Dim font As Font = If(t.Font, New Font(chart.Font.FontFamily, 11, FontStyle.Bold))
                Dim size As SizeF = g.MeasureString(t.Text, font)
                Dim h As Integer = CInt(size.Height) + 2
                ' Only Left docking is honored; a title with any other dock, Bottom or Right
                ' included, is stacked at the top here, unlike the real chart.
                If t.Dock = ChartTitleDockStyle.Left Then
                    DrawUpwards(g, t.Text, font, area.Left, area.Top + area.Height / 2.0F)
                    area.X += h
                    area.Width -= h
                Else
                    g.DrawString(t.Text, font, Brushes.Black, area.Left + (area.Width - size.Width) / 2, area.Top)
                    area.Y += h
                    area.Height -= h
                End If
            Next
        End Sub

        ''' <summary>One or more rows of items at the top, aligned as the legend says.</summary>
        Private Shared Sub DrawLegend(chart As ChartControl, g As Graphics, ByRef area As Rectangle,
                                      markerImages As Dictionary(Of Series, CustomDrawSeriesEventArgs))
            chart.LegendHitAreas.Clear()
            Dim items As New List(Of Object)
            For Each s As Series In chart.Series
                If s.ShowInLegend AndAlso s.Visible Then items.Add(s)
            Next
            Dim diagram = TryCast(chart.Diagram, XYDiagram2D)
            If diagram IsNot Nothing Then
                For Each c As ConstantLine In diagram.AxisY.ConstantLines
                    If c.Visible AndAlso c.ShowInLegend Then items.Add(c)
                Next
            End If
            If items.Count = 0 Then Return

            Dim font As Font = If(chart.Legend.Font, chart.Font)
            Dim rowHeight As Integer = Math.Max(16, CInt(g.MeasureString("Ag", font).Height)) + 4
            Dim rows As New List(Of List(Of KeyValuePair(Of Object, Integer)))
            Dim row As New List(Of KeyValuePair(Of Object, Integer))
            Dim rowWidth As Integer = 0
            For Each item In items
                Dim w As Integer = 20 + CInt(g.MeasureString(LegendText(item), font).Width) + 12
                If row.Count > 0 AndAlso rowWidth + w > area.Width Then
                    rows.Add(row)
                    row = New List(Of KeyValuePair(Of Object, Integer))
                    rowWidth = 0
                End If
                row.Add(New KeyValuePair(Of Object, Integer)(item, w))
                rowWidth += w
            Next
            rows.Add(row)

            Dim y As Integer = area.Top
            For Each r In rows
                Dim total As Integer = r.Sum(Function(p) p.Value)
                ' Every alignment other than Center starts the row at the left edge, so a
                ' right-aligned or outside legend of the real chart is not reproduced.
                Dim x As Integer = If(chart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Center, area.Left + (area.Width - total) \ 2, area.Left)
                For Each p In r
                    Dim e As CustomDrawSeriesEventArgs = Nothing
                    Dim s = TryCast(p.Key, Series)
                    If s IsNot Nothing Then markerImages.TryGetValue(s, e)
                    Dim box As New Rectangle(x, y + (rowHeight - 14) \ 2, 14, 14)
                    If e IsNot Nothing AndAlso e.LegendMarkerImage IsNot Nothing Then
                        g.DrawImage(e.LegendMarkerImage, box.X, box.Y)
                    ElseIf s IsNot Nothing AndAlso s.CheckableInLegend Then
                        g.FillRectangle(Brushes.White, box)
                        g.DrawRectangle(Pens.Gray, box)
                        If s.CheckedInLegend Then
                            Using b As New SolidBrush(SeriesColor(chart, s))
                                g.FillRectangle(b, box.X + 3, box.Y + 3, 9, 9)
                            End Using
                        End If
                    Else
                        Using b As New SolidBrush(If(s IsNot Nothing, SeriesColor(chart, s), ConstantLineColor(CType(p.Key, ConstantLine))))
                            g.FillRectangle(b, box.X, box.Y + 5, 14, 4)
                        End Using
                    End If
                    g.DrawString(LegendText(p.Key), font, Brushes.Black, x + 18, y + 2)
                    chart.LegendHitAreas.Add(New KeyValuePair(Of Rectangle, Object)(New Rectangle(x, y, p.Value, rowHeight), p.Key))
                    x += p.Value
                Next
                y += rowHeight
            Next
            area.Y += rows.Count * rowHeight
            area.Height -= rows.Count * rowHeight
        End Sub

        Private Shared Function LegendText(item As Object) As String
            Dim s = TryCast(item, Series)
            If s IsNot Nothing Then Return s.DisplayName
            Dim c = CType(item, ConstantLine)
            Return If(String.IsNullOrEmpty(c.LegendText), c.Name, c.LegendText)
        End Function

        ' ---- Diagram ----

        Private Shared Sub DrawDiagram(chart As ChartControl, d As XYDiagram2D, g As Graphics, area As Rectangle, hover As Point?)
            Dim font As Font = chart.Font
            Dim xTitle As Boolean = d.AxisX.Title.Visibility = DefaultBoolean.True AndAlso d.AxisX.Title.Text <> ""
            Dim yTitle As Boolean = d.AxisY.Title.Visibility = DefaultBoolean.True AndAlso d.AxisY.Title.Text <> ""
            Dim left As Integer = 40 + If(yTitle, 18, 0)
            Dim bottom As Integer = 18 + If(xTitle, 18, 0)
            d.PlotBounds = New Rectangle(area.Left + left, area.Top + 6, area.Width - left - 10, area.Height - 6 - bottom)
            If d.PlotBounds.Width < 10 OrElse d.PlotBounds.Height < 10 Then Return

            Dim shown As List(Of Series) = chart.Series.Where(Function(s) s.IsShown).ToList()
            SetScales(d, shown)

            Using back As New SolidBrush(If(d.DefaultPane.BackColor.IsEmpty, Color.White, d.DefaultPane.BackColor))
                g.FillRectangle(back, d.PlotBounds)
            End Using
            DrawAxes(d, g, font, xTitle, yTitle)

            g.SetClip(d.PlotBounds)
            ' Only constant lines of the Y axis are drawn, and without their titles; the real
            ' chart also draws constant lines on the X axis and can show each line's title.
            For Each c As ConstantLine In d.AxisY.ConstantLines
                If c.ShowBehind Then DrawConstantLine(d, g, c)
            Next
            Dim bars = shown.Where(Function(s) TypeOf s.View Is SideBySideBarSeriesView).ToList()
            For Each s In shown
                If TypeOf s.View Is RangeAreaSeriesView Then DrawRangeArea(chart, d, g, s)
            Next
            For Each s In bars
                DrawBars(chart, d, g, s, bars.IndexOf(s), bars.Count)
            Next
            For Each s In shown
                If TypeOf s.View Is PointSeriesView Then DrawLineAndMarkers(chart, d, g, s)
            Next
            For Each c As ConstantLine In d.AxisY.ConstantLines
                If Not c.ShowBehind Then DrawConstantLine(d, g, c)
            Next
            g.ResetClip()
            g.DrawLine(Pens.Gray, d.PlotBounds.Left, d.PlotBounds.Top, d.PlotBounds.Left, d.PlotBounds.Bottom)
            g.DrawLine(Pens.Gray, d.PlotBounds.Left, d.PlotBounds.Bottom, d.PlotBounds.Right, d.PlotBounds.Bottom)

            If hover.HasValue AndAlso d.PlotBounds.Contains(hover.Value) Then DrawCrosshair(chart, d, g, shown, hover.Value, font)
        End Sub

        ''' <summary>The arguments in order of appearance; the Y range.</summary>
        Private Shared Sub SetScales(d As XYDiagram2D, shown As List(Of Series))
            d.Categories.Clear()
            Dim ys As New List(Of Double)
            For Each s In shown
                For Each p As SeriesPoint In s.Points
                    If Not d.Categories.Contains(p.Argument) Then d.Categories.Add(p.Argument)
                    ys.AddRange(p.Values.Where(Function(v) Not Double.IsNaN(v)))
                Next
            Next
            If Not TryRange(d.AxisY.VisualRange, d.YMin, d.YMax) AndAlso Not TryRange(d.AxisY.WholeRange, d.YMin, d.YMax) Then
                For Each c As ConstantLine In d.AxisY.ConstantLines
                    If c.Visible AndAlso c.AxisValue IsNot Nothing Then ys.Add(SeriesPoint.ToDouble(c.AxisValue))
                Next
                If ys.Count = 0 Then ys.AddRange({0.0, 1.0})
                d.YMin = ys.Min()
                d.YMax = ys.Max()
                Pad(d.YMin, d.YMax)
            End If
            If d.YMax <= d.YMin Then d.YMax = d.YMin + 1
        End Sub

        Private Shared Function TryRange(r As Range, ByRef min As Double, ByRef max As Double) As Boolean
            If r.Auto Then Return False
            Dim inv = Globalization.CultureInfo.InvariantCulture
            Return Double.TryParse(r.MinValueSerializable, Globalization.NumberStyles.Float, inv, min) AndAlso
                   Double.TryParse(r.MaxValueSerializable, Globalization.NumberStyles.Float, inv, max) AndAlso max > min
        End Function

        Private Shared Sub Pad(ByRef min As Double, ByRef max As Double)
            If max <= min Then
                min -= 1
                max += 1
            Else
                Dim m As Double = (max - min) * 0.05
                min -= m
                max += m
            End If
        End Sub

        Private Shared Sub DrawAxes(d As XYDiagram2D, g As Graphics, font As Font, xTitle As Boolean, yTitle As Boolean)
            Dim plot As Rectangle = d.PlotBounds
            Dim yFont As Font = If(d.AxisY.Label.Font, font)
            Dim xFont As Font = If(d.AxisX.Label.Font, font)
            Dim stepY As Double = d.AxisY.NumericScaleOptions.GridSpacing
            If d.AxisY.NumericScaleOptions.AutoGrid OrElse stepY <= 0 Then stepY = NiceStep((d.YMax - d.YMin) / 5)
            Dim v As Double = Math.Ceiling(d.YMin / stepY) * stepY
            Dim n As Integer = 0
            While v <= d.YMax + stepY / 1000 AndAlso n < 200
                Dim y As Single = d.MapY(v)
                g.DrawLine(Pens.Gainsboro, plot.Left, y, plot.Right, y)
                Dim text As String = Math.Round(v, 6).ToString()
                Dim size = g.MeasureString(text, yFont)
                g.DrawString(text, yFont, Brushes.Black, plot.Left - size.Width - 2, y - size.Height / 2)
                v += stepY
                n += 1
            End While

            For Each c In d.Categories
                Dim size = g.MeasureString(c, xFont)
                g.DrawString(c, xFont, Brushes.Black, d.MapX(c) - size.Width / 2, plot.Bottom + 2)
            Next

            If xTitle Then
                Dim f As Font = If(d.AxisX.Title.Font, font)
                Dim size = g.MeasureString(d.AxisX.Title.Text, f)
                g.DrawString(d.AxisX.Title.Text, f, Brushes.Black, plot.Left + (plot.Width - size.Width) / 2, plot.Bottom + 18)
            End If
            If yTitle Then DrawUpwards(g, d.AxisY.Title.Text, If(d.AxisY.Title.Font, font), plot.Left - 58, plot.Top + plot.Height / 2.0F)
        End Sub

        ''' <summary>Text turned to read upwards, its top edge at x and its middle at y.</summary>
        Private Shared Sub DrawUpwards(g As Graphics, text As String, font As Font, x As Single, y As Single)
            Dim size As SizeF = g.MeasureString(text, font)
            Dim state = g.Save()
            g.TranslateTransform(x, y)
            g.RotateTransform(-90)
            g.DrawString(text, font, Brushes.Black, -size.Width / 2, 0)
            g.Restore(state)
        End Sub

        Private Shared Function NiceStep(rough As Double) As Double
            If rough <= 0 OrElse Double.IsNaN(rough) Then Return 1
            Dim magnitude As Double = Math.Pow(10, Math.Floor(Math.Log10(rough)))
            For Each f In {1.0, 2.0, 5.0}
                If rough <= f * magnitude Then Return f * magnitude
            Next
            Return 10 * magnitude
        End Function

        ' ---- Series ----

        Friend Shared Function SeriesColor(chart As ChartControl, s As Series) As Color
            If s.View IsNot Nothing AndAlso Not s.View.Color.IsEmpty Then Return s.View.Color
            ' Colors come from this fixed six-color list by series index, not from the chart's
            ' palette as in the real control.
            Return Palette(Math.Max(0, chart.Series.IndexOf(s)) Mod Palette.Length)
        End Function

        Private Shared Function ConstantLineColor(c As ConstantLine) As Color
            Return If(c.Color.IsEmpty, Color.Black, c.Color)
        End Function

        Private Shared Function WithTransparency(c As Color, transparency As Byte) As Color
            Return Color.FromArgb(c.A * (255 - transparency) \ 255, c)
        End Function

        ''' <summary>The points that have a value, in the order they lie along X.</summary>
        Private Shared Function DrawablePoints(d As XYDiagram2D, s As Series) As List(Of SeriesPoint)
            Return s.Points.Where(Function(p) p.Values.Count > 0 AndAlso Not Double.IsNaN(p.Values(0))) _
                           .OrderBy(Function(p) PointX(d, p)).ToList()
        End Function

        Private Shared Function PointX(d As XYDiagram2D, p As SeriesPoint) As Single
            Return d.MapX(p.Argument)
        End Function

        Private Shared Sub DrawRangeArea(chart As ChartControl, d As XYDiagram2D, g As Graphics, s As Series)
            Dim view = CType(s.View, RangeAreaSeriesView)
            Dim color As Color = WithTransparency(SeriesColor(chart, s), view.Transparency)
            Dim pts = DrawablePoints(d, s).Where(Function(p) p.Values.Count > 1).ToList()
            For Each p In pts
                Dim o As New DrawOptions With {.Color = color}
                chart.RaiseCustomDrawSeriesPoint(New CustomDrawSeriesPointEventArgs(s, p, o))
                color = o.Color
            Next
            If pts.Count < 2 Then Return
            Dim outline As New List(Of PointF)
            For Each p In pts
                outline.Add(New PointF(PointX(d, p), d.MapY(p.Values(0))))
            Next
            For i As Integer = pts.Count - 1 To 0 Step -1
                outline.Add(New PointF(PointX(d, pts(i)), d.MapY(pts(i).Values(1))))
            Next
            Using b As New SolidBrush(color)
                g.FillPolygon(b, outline.ToArray())
            End Using
        End Sub

        Private Shared Sub DrawBars(chart As ChartControl, d As XYDiagram2D, g As Graphics, s As Series, index As Integer, count As Integer)
            Dim view = CType(s.View, SideBySideBarSeriesView)
            Dim slots As Integer = Math.Max(1, d.Categories.Count)
            Dim width As Single = CSng(view.BarWidth * d.PlotBounds.Width / slots / count)
            Dim zero As Single = d.MapY(Math.Min(Math.Max(0, d.YMin), d.YMax))
            For Each p In DrawablePoints(d, s)
                Dim o As New BarDrawOptions With {.Color = WithTransparency(SeriesColor(chart, s), view.Transparency)}
                o.Border.Color = view.Border.Color
                chart.RaiseCustomDrawSeriesPoint(New CustomDrawSeriesPointEventArgs(s, p, o))
                Dim x As Single = PointX(d, p) - width * count / 2 + index * width
                Dim y As Single = d.MapY(p.Values(0))
                Dim r As New RectangleF(x, Math.Min(y, zero), width, Math.Abs(zero - y))
                If o.Color.A > 0 Then
                    Using b As New SolidBrush(o.Color)
                        g.FillRectangle(b, r)
                    End Using
                End If
                If view.Border.Visibility <> DefaultBoolean.False AndAlso Not o.Border.Color.IsEmpty AndAlso o.Border.Color.A > 0 Then
                    Using pen As New Pen(o.Border.Color)
                        g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height)
                    End Using
                End If
            Next
        End Sub

        Private Shared Sub DrawLineAndMarkers(chart As ChartControl, d As XYDiagram2D, g As Graphics, s As Series)
            Dim view = CType(s.View, PointSeriesView)
            Dim color As Color = SeriesColor(chart, s)
            Dim pts = DrawablePoints(d, s)
            Dim line = TryCast(view, LineSeriesView)
            If line IsNot Nothing AndAlso pts.Count > 1 AndAlso color.A > 0 Then
                Using pen As New Pen(color, Math.Max(1, line.LineStyle.Thickness))
                    g.DrawLines(pen, pts.Select(Function(p) New PointF(PointX(d, p), d.MapY(p.Values(0)))).ToArray())
                End Using
            End If
            If line IsNot Nothing AndAlso line.MarkerVisibility <> DefaultBoolean.True Then Return
            Dim m As Marker = view.PointMarkerOptions
            For Each p In pts
                Dim o As New DrawOptions With {.Color = If(m.Color.IsEmpty, color, m.Color)}
                chart.RaiseCustomDrawSeriesPoint(New CustomDrawSeriesPointEventArgs(s, p, o))
                If o.Color.A = 0 Then Continue For
                DrawMarker(g, m, New PointF(PointX(d, p), d.MapY(p.Values(0))), o.Color)
            Next
        End Sub

        Private Shared Sub DrawMarker(g As Graphics, m As Marker, c As PointF, color As Color)
            Dim h As Single = Math.Max(2, m.Size) / 2.0F
            Using b As New SolidBrush(color), pen As New Pen(color, 2)
                ' Only Cross, Plus and InvertedTriangle get their own shapes here; every other
                ' kind, Square, Diamond and Triangle included, falls to a circle, while the real
                ' chart draws each kind in its shape.
                Select Case m.Kind
                    Case MarkerKind.Cross
                        g.DrawLine(pen, c.X - h, c.Y - h, c.X + h, c.Y + h)
                        g.DrawLine(pen, c.X - h, c.Y + h, c.X + h, c.Y - h)
                    Case MarkerKind.Plus
                        g.DrawLine(pen, c.X - h, c.Y, c.X + h, c.Y)
                        g.DrawLine(pen, c.X, c.Y - h, c.X, c.Y + h)
                    Case MarkerKind.InvertedTriangle
                        g.FillPolygon(b, {New PointF(c.X - h, c.Y - h), New PointF(c.X + h, c.Y - h), New PointF(c.X, c.Y + h)})
                    Case Else
                        g.FillEllipse(b, c.X - h, c.Y - h, 2 * h, 2 * h)
                End Select
                ' The border is always drawn as an ellipse, even around a triangle, whereas the
                ' real chart outlines the marker's own shape.
                If m.BorderVisible AndAlso Not m.BorderColor.IsEmpty AndAlso m.Kind <> MarkerKind.Cross AndAlso m.Kind <> MarkerKind.Plus Then
                    Using border As New Pen(m.BorderColor)
                        g.DrawEllipse(border, c.X - h, c.Y - h, 2 * h, 2 * h)
                    End Using
                End If
            End Using
        End Sub

        Private Shared Sub DrawConstantLine(d As XYDiagram2D, g As Graphics, c As ConstantLine)
            If Not c.Visible OrElse c.AxisValue Is Nothing Then Return
            Dim y As Single = d.MapY(SeriesPoint.ToDouble(c.AxisValue))
            Using pen As New Pen(ConstantLineColor(c), Math.Max(1, c.LineStyle.Thickness))
                g.DrawLine(pen, d.PlotBounds.Left, y, d.PlotBounds.Right, y)
            End Using
        End Sub

        ' ---- Crosshair ----

        ''' <summary>The argument nearest the mouse: a vertical line and a box with one label per series.</summary>
        Private Shared Sub DrawCrosshair(chart As ChartControl, d As XYDiagram2D, g As Graphics, shown As List(Of Series), hover As Point, font As Font)
            Dim enabled = shown.Where(Function(s) s.CrosshairEnabled <> DefaultBoolean.False).ToList()
            Dim nearest As SeriesPoint = Nothing
            For Each s In enabled
                For Each p In DrawablePoints(d, s)
                    If nearest Is Nothing OrElse Math.Abs(PointX(d, p) - hover.X) < Math.Abs(PointX(d, nearest) - hover.X) Then nearest = p
                Next
            Next
            If nearest Is Nothing Then Return

            Dim group As New CrosshairElementGroup With {.HeaderText = FormatPattern(chart.CrosshairOptions.GroupHeaderPattern, nearest.Argument, Double.NaN, "")}
            For Each s In enabled
                Dim p = s.Points.FirstOrDefault(Function(q) q.Argument = nearest.Argument AndAlso q.Values.Count > 0)
                If p Is Nothing Then Continue For
                Dim pattern As String = If(String.IsNullOrEmpty(s.CrosshairLabelPattern), "{S}: {V}", s.CrosshairLabelPattern)
                group.CrosshairElements.Add(New CrosshairElement(s, p, FormatPattern(pattern, p.Argument, p.Values(0), s.DisplayName)))
            Next
            chart.RaiseCustomDrawCrosshair(New CustomDrawCrosshairEventArgs(New List(Of CrosshairElementGroup) From {group}))

            Dim x As Single = PointX(d, nearest)
            g.DrawLine(Pens.DimGray, x, d.PlotBounds.Top, x, d.PlotBounds.Bottom)
            Dim lines As New List(Of String) From {group.HeaderText}
            For Each el In group.CrosshairElements
                If el.Visible AndAlso el.LabelElement.Visible AndAlso Not String.IsNullOrEmpty(el.LabelElement.Text) Then lines.Add(el.LabelElement.Text)
            Next
            Dim text As String = String.Join(Environment.NewLine, lines)
            Dim size As SizeF = g.MeasureString(text, font)
            Dim box As New RectangleF(hover.X + 12, hover.Y + 12, size.Width + 6, size.Height + 4)
            If box.Right > d.PlotBounds.Right Then box.X = hover.X - 12 - box.Width
            If box.Bottom > d.PlotBounds.Bottom Then box.Y = hover.Y - 12 - box.Height
            g.FillRectangle(Brushes.LightYellow, box)
            g.DrawRectangle(Pens.Gray, box.X, box.Y, box.Width, box.Height)
            g.DrawString(text, font, Brushes.Black, box.X + 3, box.Y + 2)
        End Sub

        ''' <summary>Fills {A}, {V} and {S} (argument, value, series name), with a format such as {V:n1}.</summary>
        Friend Shared Function FormatPattern(pattern As String, argument As String, value As Double, seriesName As String) As String
            ' Only {A}, {V} and {S} are filled; other placeholders the real chart understands,
            ' such as {V1}, {V2} or {VP}, do not match the pattern and stay in the text as
            ' written.
            Return Regex.Replace(If(pattern, ""), "\{([AVS])(?::([^}]*))?\}",
                Function(m)
                    Dim fmt As String = m.Groups(2).Value
                    Select Case m.Groups(1).Value
                        Case "V"
                            Return If(fmt = "", value.ToString(), value.ToString(fmt))
                        Case "A"
                            Dim a As Double
                            If fmt <> "" AndAlso Double.TryParse(argument, a) Then Return a.ToString(fmt)
                            Return argument
                        Case Else
                            Return seriesName
                    End Select
                End Function)
        End Function

    End Class

End Namespace
