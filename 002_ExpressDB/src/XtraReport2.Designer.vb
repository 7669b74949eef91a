<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XtraReport2
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XtraReport2))
        Dim XyDiagram3 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim ConstantLine1 As DevExpress.XtraCharts.ConstantLine = New DevExpress.XtraCharts.ConstantLine()
        Dim ConstantLine2 As DevExpress.XtraCharts.ConstantLine = New DevExpress.XtraCharts.ConstantLine()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint1 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("1", New Object() {CType(10, Double), CType(9, Double)})
        Dim SeriesPoint2 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("3", New Object() {CType(9, Double), CType(8, Double)})
        Dim SeriesPoint3 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("16", New Object() {CType(9, Double), CType(8, Double)})
        Dim RangeAreaSeriesView1 As DevExpress.XtraCharts.RangeAreaSeriesView = New DevExpress.XtraCharts.RangeAreaSeriesView()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint4 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("1", New Object() {CType(9, Double), CType(7, Double)})
        Dim SeriesPoint5 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("3", New Object() {CType(8, Double), CType(7, Double)})
        Dim SeriesPoint6 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("16", New Object() {CType(8, Double), CType(7, Double)})
        Dim RangeAreaSeriesView2 As DevExpress.XtraCharts.RangeAreaSeriesView = New DevExpress.XtraCharts.RangeAreaSeriesView()
        Dim Series3 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint7 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("1", New Object() {CType(7, Double), CType(6, Double)})
        Dim SeriesPoint8 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("3", New Object() {CType(7, Double), CType(6, Double)})
        Dim SeriesPoint9 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("16", New Object() {CType(7, Double), CType(6, Double)})
        Dim RangeAreaSeriesView3 As DevExpress.XtraCharts.RangeAreaSeriesView = New DevExpress.XtraCharts.RangeAreaSeriesView()
        Dim Series4 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim LineSeriesView1 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim Series5 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim LineSeriesView2 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim LineSeriesView3 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim XyDiagram2 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim Series6 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SideBySideBarSeriesView1 As DevExpress.XtraCharts.SideBySideBarSeriesView = New DevExpress.XtraCharts.SideBySideBarSeriesView()
        Dim ChartTitle2 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Me.XrLFreq = New DevExpress.XtraReports.UI.XRRichText()
        Me.XrCrossBandLine1 = New DevExpress.XtraReports.UI.XRCrossBandLine()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.XrLTDate = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLEar = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLAvgTime = New DevExpress.XtraReports.UI.XRLabel()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.XrControlStyle1 = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.XrLLabelInstrument = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPBLogo = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLName = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLSerialInstrument = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLProtocol = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLTestNumber = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLFwVersion = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel1 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrChartDPTE = New DevExpress.XtraReports.UI.XRChart()
        Me.XrChartSNR = New DevExpress.XtraReports.UI.XRChart()
        Me.XpCollTests = New DevExpress.Xpo.XPCollection(Me.components)
        CType(Me.XrLFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrChartDPTE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeAreaSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeAreaSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeAreaSeriesView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrChartSNR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollTests, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'XrLFreq
        '
        Me.XrLFreq.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLFreq.CanGrow = False
        Me.XrLFreq.CanShrink = True
        resources.ApplyResources(Me.XrLFreq, "XrLFreq")
        Me.XrLFreq.Name = "XrLFreq"
        Me.XrLFreq.SerializableRtfString = resources.GetString("XrLFreq.SerializableRtfString")
        Me.XrLFreq.StylePriority.UseBorders = False
        Me.XrLFreq.StylePriority.UseFont = False
        '
        'XrCrossBandLine1
        '
        Me.XrCrossBandLine1.EndBand = Nothing
        resources.ApplyResources(Me.XrCrossBandLine1, "XrCrossBandLine1")
        Me.XrCrossBandLine1.Name = "XrCrossBandLine1"
        Me.XrCrossBandLine1.StartBand = Nothing
        Me.XrCrossBandLine1.WidthF = 5.561441!
        '
        'BottomMargin
        '
        resources.ApplyResources(Me.BottomMargin, "BottomMargin")
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        '
        'XrLTDate
        '
        resources.ApplyResources(Me.XrLTDate, "XrLTDate")
        Me.XrLTDate.Name = "XrLTDate"
        Me.XrLTDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLTDate.StylePriority.UseFont = False
        '
        'XrLEar
        '
        Me.XrLEar.CanGrow = False
        resources.ApplyResources(Me.XrLEar, "XrLEar")
        Me.XrLEar.Name = "XrLEar"
        Me.XrLEar.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLEar.StylePriority.UseFont = False
        Me.XrLEar.StylePriority.UseTextAlignment = False
        '
        'XrLAvgTime
        '
        resources.ApplyResources(Me.XrLAvgTime, "XrLAvgTime")
        Me.XrLAvgTime.Name = "XrLAvgTime"
        Me.XrLAvgTime.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLAvgTime.StylePriority.UseFont = False
        Me.XrLAvgTime.StylePriority.UseTextAlignment = False
        '
        'TopMargin
        '
        resources.ApplyResources(Me.TopMargin, "TopMargin")
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        '
        'XrControlStyle1
        '
        Me.XrControlStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.XrControlStyle1.Name = "XrControlStyle1"
        Me.XrControlStyle1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        '
        'XrLLabelInstrument
        '
        resources.ApplyResources(Me.XrLLabelInstrument, "XrLLabelInstrument")
        Me.XrLLabelInstrument.CanGrow = False
        Me.XrLLabelInstrument.Name = "XrLLabelInstrument"
        Me.XrLLabelInstrument.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLLabelInstrument.StylePriority.UseBackColor = False
        Me.XrLLabelInstrument.StylePriority.UseFont = False
        '
        'XrPBLogo
        '
        resources.ApplyResources(Me.XrPBLogo, "XrPBLogo")
        Me.XrPBLogo.Name = "XrPBLogo"
        Me.XrPBLogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLName, Me.XrLSerialInstrument, Me.XrLProtocol, Me.XrLTestNumber, Me.XrLFwVersion, Me.XrLAvgTime, Me.XrPanel1, Me.XrLLabelInstrument, Me.XrLTDate, Me.XrLEar, Me.XrPBLogo, Me.XrLFreq})
        resources.ApplyResources(Me.Detail, "Detail")
        Me.Detail.KeepTogether = True
        Me.Detail.KeepTogetherWithDetailReports = True
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.SortFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("TestDate", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.Detail.StylePriority.UseFont = False
        '
        'XrLName
        '
        Me.XrLName.CanGrow = False
        resources.ApplyResources(Me.XrLName, "XrLName")
        Me.XrLName.Name = "XrLName"
        Me.XrLName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLName.StylePriority.UseFont = False
        Me.XrLName.StylePriority.UseTextAlignment = False
        '
        'XrLSerialInstrument
        '
        resources.ApplyResources(Me.XrLSerialInstrument, "XrLSerialInstrument")
        Me.XrLSerialInstrument.Name = "XrLSerialInstrument"
        Me.XrLSerialInstrument.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLSerialInstrument.StylePriority.UseBackColor = False
        Me.XrLSerialInstrument.StylePriority.UseFont = False
        Me.XrLSerialInstrument.StylePriority.UseTextAlignment = False
        '
        'XrLProtocol
        '
        resources.ApplyResources(Me.XrLProtocol, "XrLProtocol")
        Me.XrLProtocol.Name = "XrLProtocol"
        Me.XrLProtocol.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLProtocol.StylePriority.UseFont = False
        '
        'XrLTestNumber
        '
        resources.ApplyResources(Me.XrLTestNumber, "XrLTestNumber")
        Me.XrLTestNumber.Name = "XrLTestNumber"
        Me.XrLTestNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLTestNumber.StylePriority.UseFont = False
        Me.XrLTestNumber.StylePriority.UseTextAlignment = False
        '
        'XrLFwVersion
        '
        resources.ApplyResources(Me.XrLFwVersion, "XrLFwVersion")
        Me.XrLFwVersion.Name = "XrLFwVersion"
        Me.XrLFwVersion.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLFwVersion.StylePriority.UseFont = False
        '
        'XrPanel1
        '
        Me.XrPanel1.CanGrow = False
        Me.XrPanel1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrChartDPTE, Me.XrChartSNR})
        resources.ApplyResources(Me.XrPanel1, "XrPanel1")
        Me.XrPanel1.Name = "XrPanel1"
        '
        'XrChartDPTE
        '
        resources.ApplyResources(Me.XrChartDPTE, "XrChartDPTE")
        Me.XrChartDPTE.Borders = DevExpress.XtraPrinting.BorderSide.None
        XyDiagram3.AxisX.Label.Font = CType(resources.GetObject("resource.Font"), System.Drawing.Font)
        XyDiagram3.AxisX.Label.TextPattern = "{A}"
        XyDiagram3.AxisX.Logarithmic = True
        XyDiagram3.AxisX.LogarithmicBase = 2.0R
        XyDiagram3.AxisX.Tickmarks.MinorVisible = False
        XyDiagram3.AxisX.Title.Font = CType(resources.GetObject("resource.Font1"), System.Drawing.Font)
        XyDiagram3.AxisX.Title.Text = resources.GetString("resource.Text")
        XyDiagram3.AxisX.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram3.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram3.AxisX.WholeRange.Auto = False
        XyDiagram3.AxisX.WholeRange.MaxValueSerializable = "16"
        XyDiagram3.AxisX.WholeRange.MinValueSerializable = "1"
        ConstantLine1.AxisValueSerializable = "-5"
        ConstantLine1.CheckableInLegend = False
        ConstantLine1.CheckedInLegend = False
        ConstantLine1.Color = System.Drawing.Color.Green
        ConstantLine1.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Solid
        ConstantLine1.Name = "Min"
        ConstantLine1.ShowInLegend = False
        ConstantLine1.Title.Visible = False
        ConstantLine2.AxisValueSerializable = "-10"
        ConstantLine2.CheckableInLegend = False
        ConstantLine2.CheckedInLegend = False
        ConstantLine2.Color = System.Drawing.Color.Green
        ConstantLine2.Name = "Min"
        ConstantLine2.ShowInLegend = False
        ConstantLine2.Title.Visible = False
        XyDiagram3.AxisY.ConstantLines.AddRange(New DevExpress.XtraCharts.ConstantLine() {ConstantLine1, ConstantLine2})
        XyDiagram3.AxisY.Label.Font = CType(resources.GetObject("resource.Font2"), System.Drawing.Font)
        XyDiagram3.AxisY.NumericScaleOptions.AutoGrid = False
        XyDiagram3.AxisY.NumericScaleOptions.GridSpacing = 10.0R
        XyDiagram3.AxisY.Tickmarks.MinorVisible = False
        XyDiagram3.AxisY.Title.Font = CType(resources.GetObject("resource.Font3"), System.Drawing.Font)
        XyDiagram3.AxisY.Title.Text = resources.GetString("resource.Text1")
        XyDiagram3.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram3.AxisY.VisualRange.Auto = False
        XyDiagram3.AxisY.VisualRange.AutoSideMargins = False
        XyDiagram3.AxisY.VisualRange.MaxValueSerializable = "30"
        XyDiagram3.AxisY.VisualRange.MinValueSerializable = "-30"
        XyDiagram3.AxisY.VisualRange.SideMarginsValue = 0.0R
        XyDiagram3.AxisY.WholeRange.AlwaysShowZeroLevel = False
        XyDiagram3.AxisY.WholeRange.Auto = False
        XyDiagram3.AxisY.WholeRange.AutoSideMargins = False
        XyDiagram3.AxisY.WholeRange.MaxValueSerializable = "30"
        XyDiagram3.AxisY.WholeRange.MinValueSerializable = "-30"
        XyDiagram3.AxisY.WholeRange.SideMarginsValue = 1.0R
        XyDiagram3.DefaultPane.EnableAxisXScrolling = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram3.DefaultPane.EnableAxisXZooming = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram3.DefaultPane.EnableAxisYScrolling = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram3.DefaultPane.EnableAxisYZooming = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram3.Margins.Bottom = 0
        XyDiagram3.Margins.Top = 0
        Me.XrChartDPTE.Diagram = XyDiagram3
        Me.XrChartDPTE.Legend.AlignmentHorizontal = CType(resources.GetObject("XrChartDPTE.Legend.AlignmentHorizontal"), DevExpress.XtraCharts.LegendAlignmentHorizontal)
        Me.XrChartDPTE.Legend.AlignmentVertical = CType(resources.GetObject("XrChartDPTE.Legend.AlignmentVertical"), DevExpress.XtraCharts.LegendAlignmentVertical)
        Me.XrChartDPTE.Legend.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        Me.XrChartDPTE.Legend.Border.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.XrChartDPTE.Legend.Direction = DevExpress.XtraCharts.LegendDirection.LeftToRight
        Me.XrChartDPTE.Legend.EquallySpacedItems = False
        Me.XrChartDPTE.Legend.Font = CType(resources.GetObject("XrChartDPTE.Legend.Font"), System.Drawing.Font)
        Me.XrChartDPTE.Legend.Margins.Top = 0
        Me.XrChartDPTE.Legend.Padding.Top = 0
        Me.XrChartDPTE.Name = "XrChartDPTE"
        Series1.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series1.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series1, "Series1")
        Series1.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint1, SeriesPoint2, SeriesPoint3})
        Series1.ShowInLegend = False
        RangeAreaSeriesView1.Border1.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView1.Border2.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView1.Color = System.Drawing.Color.LightGray
        RangeAreaSeriesView1.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        RangeAreaSeriesView1.Transparency = CType(0, Byte)
        Series1.View = RangeAreaSeriesView1
        Series2.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series2.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series2, "Series2")
        Series2.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint4, SeriesPoint5, SeriesPoint6})
        Series2.ShowInLegend = False
        RangeAreaSeriesView2.Border1.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView2.Border2.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView2.Color = System.Drawing.Color.Silver
        RangeAreaSeriesView2.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        RangeAreaSeriesView2.Transparency = CType(0, Byte)
        Series2.View = RangeAreaSeriesView2
        Series3.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series3.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series3, "Series3")
        Series3.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint7, SeriesPoint8, SeriesPoint9})
        Series3.ShowInLegend = False
        RangeAreaSeriesView3.Border1.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView3.Border2.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView3.Color = System.Drawing.Color.LightGray
        RangeAreaSeriesView3.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        RangeAreaSeriesView3.Transparency = CType(136, Byte)
        Series3.View = RangeAreaSeriesView3
        Series4.ArgumentDataMember = "Frequencies.FrequencyValue"
        Series4.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series4.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series4, "Series4")
        Series4.ValueDataMembersSerializable = "Frequencies.DPTEEmissionsToPlot"
        LineSeriesView1.LineMarkerOptions.BorderVisible = False
        LineSeriesView1.LineMarkerOptions.Kind = DevExpress.XtraCharts.MarkerKind.Cross
        LineSeriesView1.LineMarkerOptions.Size = 9
        LineSeriesView1.LineStyle.Thickness = 1
        LineSeriesView1.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Series4.View = LineSeriesView1
        Series5.ArgumentDataMember = "Frequencies.FrequencyValue"
        Series5.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series5.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series5, "Series5")
        Series5.ValueDataMembersSerializable = "Frequencies.NFToPlot"
        LineSeriesView2.Color = System.Drawing.Color.Black
        LineSeriesView2.LineMarkerOptions.BorderVisible = False
        LineSeriesView2.LineMarkerOptions.Kind = DevExpress.XtraCharts.MarkerKind.InvertedTriangle
        LineSeriesView2.LineMarkerOptions.Size = 9
        LineSeriesView2.LineStyle.Thickness = 1
        LineSeriesView2.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Series5.View = LineSeriesView2
        Me.XrChartDPTE.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1, Series2, Series3, Series4, Series5}
        LineSeriesView3.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Me.XrChartDPTE.SeriesTemplate.View = LineSeriesView3
        ChartTitle1.Dock = DevExpress.XtraCharts.ChartTitleDockStyle.Left
        resources.ApplyResources(ChartTitle1, "ChartTitle1")
        Me.XrChartDPTE.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle1})
        '
        'XrChartSNR
        '
        resources.ApplyResources(Me.XrChartSNR, "XrChartSNR")
        Me.XrChartSNR.Borders = DevExpress.XtraPrinting.BorderSide.None
        XyDiagram2.AxisX.Label.Font = CType(resources.GetObject("resource.Font4"), System.Drawing.Font)
        XyDiagram2.AxisX.Label.TextPattern = "{A}"
        XyDiagram2.AxisX.Logarithmic = True
        XyDiagram2.AxisX.LogarithmicBase = 2.0R
        XyDiagram2.AxisX.NumericScaleOptions.AutoGrid = False
        XyDiagram2.AxisX.Tickmarks.MinorVisible = False
        XyDiagram2.AxisX.Tickmarks.Visible = False
        XyDiagram2.AxisX.Title.Font = CType(resources.GetObject("resource.Font5"), System.Drawing.Font)
        XyDiagram2.AxisX.Title.Text = resources.GetString("resource.Text2")
        XyDiagram2.AxisX.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram2.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram2.AxisY.Label.Font = CType(resources.GetObject("resource.Font6"), System.Drawing.Font)
        XyDiagram2.AxisY.NumericScaleOptions.AutoGrid = False
        XyDiagram2.AxisY.NumericScaleOptions.GridSpacing = 5.0R
        XyDiagram2.AxisY.Tickmarks.MinorVisible = False
        XyDiagram2.AxisY.Title.Font = CType(resources.GetObject("resource.Font7"), System.Drawing.Font)
        XyDiagram2.AxisY.Title.Text = resources.GetString("resource.Text3")
        XyDiagram2.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram2.AxisY.WholeRange.Auto = False
        XyDiagram2.AxisY.WholeRange.AutoSideMargins = False
        XyDiagram2.AxisY.WholeRange.MaxValueSerializable = "30"
        XyDiagram2.AxisY.WholeRange.MinValueSerializable = "0"
        XyDiagram2.AxisY.WholeRange.SideMarginsValue = 0.0R
        XyDiagram2.DefaultPane.EnableAxisXScrolling = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram2.DefaultPane.EnableAxisXZooming = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram2.DefaultPane.EnableAxisYScrolling = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram2.DefaultPane.EnableAxisYZooming = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram2.Margins.Top = 0
        Me.XrChartSNR.Diagram = XyDiagram2
        Me.XrChartSNR.Legend.AlignmentHorizontal = CType(resources.GetObject("XrChartSNR.Legend.AlignmentHorizontal"), DevExpress.XtraCharts.LegendAlignmentHorizontal)
        Me.XrChartSNR.Legend.AlignmentVertical = CType(resources.GetObject("XrChartSNR.Legend.AlignmentVertical"), DevExpress.XtraCharts.LegendAlignmentVertical)
        Me.XrChartSNR.Legend.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        Me.XrChartSNR.Legend.Border.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.XrChartSNR.Legend.Direction = DevExpress.XtraCharts.LegendDirection.LeftToRight
        Me.XrChartSNR.Legend.EquallySpacedItems = False
        Me.XrChartSNR.Legend.Font = CType(resources.GetObject("XrChartSNR.Legend.Font"), System.Drawing.Font)
        Me.XrChartSNR.Legend.Margins.Top = 0
        Me.XrChartSNR.Legend.Padding.Top = 0
        Me.XrChartSNR.Name = "XrChartSNR"
        Series6.ArgumentDataMember = "Frequencies.FrequencyValue"
        Series6.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series6.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series6, "Series6")
        Series6.ShowInLegend = False
        Series6.ValueDataMembersSerializable = "Frequencies.ClippedSNRToPlot"
        SideBySideBarSeriesView1.BarWidth = 0.35R
        SideBySideBarSeriesView1.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        SideBySideBarSeriesView1.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series6.View = SideBySideBarSeriesView1
        Me.XrChartSNR.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series6}
        Me.XrChartSNR.SeriesTemplate.Visible = False
        ChartTitle2.Dock = DevExpress.XtraCharts.ChartTitleDockStyle.Left
        resources.ApplyResources(ChartTitle2, "ChartTitle2")
        Me.XrChartSNR.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle2})
        '
        'XpCollTests
        '
        Me.XpCollTests.ObjectType = GetType(Test)
        '
        'XtraReport2
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin})
        Me.CrossBandControls.AddRange(New DevExpress.XtraReports.UI.XRCrossBandControl() {Me.XrCrossBandLine1})
        resources.ApplyResources(Me, "$this")
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.ShowPrintStatusDialog = False
        Me.SnappingMode = DevExpress.XtraReports.UI.SnappingMode.SnapToGrid
        Me.SnappingMode = DevExpress.XtraReports.UI.SnappingMode.None
        Me.StyleSheet.AddRange(New DevExpress.XtraReports.UI.XRControlStyle() {Me.XrControlStyle1})
        Me.Version = "15.1"
        CType(Me.XrLFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XyDiagram3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeAreaSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeAreaSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeAreaSeriesView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrChartDPTE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XyDiagram2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrChartSNR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollTests, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents XrLFreq As DevExpress.XtraReports.UI.XRRichText
    Friend WithEvents XrCrossBandLine1 As DevExpress.XtraReports.UI.XRCrossBandLine
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrLTDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLEar As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLAvgTime As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents XrControlStyle1 As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents XrLLabelInstrument As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPBLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLFwVersion As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XpCollTests As DevExpress.Xpo.XPCollection
    Friend WithEvents XrLProtocol As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLSerialInstrument As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPanel1 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrChartSNR As DevExpress.XtraReports.UI.XRChart
    Friend WithEvents XrChartDPTE As DevExpress.XtraReports.UI.XRChart
    Friend WithEvents XrLName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLTestNumber As DevExpress.XtraReports.UI.XRLabel
End Class
