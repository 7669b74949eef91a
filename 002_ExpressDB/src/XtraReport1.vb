Imports ExpressDB.MainForm
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraCharts
Imports System.ComponentModel

''' <summary>
''' Report over Test rows from XpCollTests, grouped by patient last name, first name and ID, with a
''' page break before each patient and tests sorted by TestDate. Band events share state through the
''' fields below, so they rely on Detail printing before its DetailReportFreq panels.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class XtraReport1
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit Dispose, not from a finalizer.
        ' It owns XpCollTests, which was constructed with Me.components, so disposing the
        ' container also disposes that collection before the base report tears down its bands.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim XyDiagram1 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim ConstantLine1 As DevExpress.XtraCharts.ConstantLine = New DevExpress.XtraCharts.ConstantLine()
        Dim ConstantLine2 As DevExpress.XtraCharts.ConstantLine = New DevExpress.XtraCharts.ConstantLine()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint1 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("1", New Object() {CType(10, Global.System.Double), CType(9, Global.System.Double)})
        Dim SeriesPoint2 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("3", New Object() {CType(9, Global.System.Double), CType(8, Global.System.Double)})
        Dim SeriesPoint3 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("16", New Object() {CType(9, Global.System.Double), CType(8, Global.System.Double)})
        Dim RangeAreaSeriesView1 As DevExpress.XtraCharts.RangeAreaSeriesView = New DevExpress.XtraCharts.RangeAreaSeriesView()
        Dim Series3 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint4 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("1", New Object() {CType(9, Global.System.Double), CType(7, Global.System.Double)})
        Dim SeriesPoint5 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("3", New Object() {CType(8, Global.System.Double), CType(7, Global.System.Double)})
        Dim SeriesPoint6 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("16", New Object() {CType(8, Global.System.Double), CType(7, Global.System.Double)})
        Dim RangeAreaSeriesView2 As DevExpress.XtraCharts.RangeAreaSeriesView = New DevExpress.XtraCharts.RangeAreaSeriesView()
        Dim Series4 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint7 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("1", New Object() {CType(7, Global.System.Double), CType(6, Global.System.Double)})
        Dim SeriesPoint8 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("3", New Object() {CType(7, Global.System.Double), CType(6, Global.System.Double)})
        Dim SeriesPoint9 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("16", New Object() {CType(7, Global.System.Double), CType(6, Global.System.Double)})
        Dim RangeAreaSeriesView3 As DevExpress.XtraCharts.RangeAreaSeriesView = New DevExpress.XtraCharts.RangeAreaSeriesView()
        Dim Series5 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim LineSeriesView1 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim Series6 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim LineSeriesView2 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim LineSeriesView3 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim XyDiagram2 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim Series7 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SideBySideBarSeriesView1 As DevExpress.XtraCharts.SideBySideBarSeriesView = New DevExpress.XtraCharts.SideBySideBarSeriesView()
        Dim ChartTitle2 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim ShapeRectangle1 As DevExpress.XtraPrinting.Shape.ShapeRectangle = New DevExpress.XtraPrinting.Shape.ShapeRectangle()
        Dim ShapeRectangle2 As DevExpress.XtraPrinting.Shape.ShapeRectangle = New DevExpress.XtraPrinting.Shape.ShapeRectangle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XtraReport1))
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLLTester = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLNotes = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLAvgTime = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLLTDate = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLLProtocol = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel1 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrChartDPTE = New DevExpress.XtraReports.UI.XRChart()
        Me.XrChartSNR = New DevExpress.XtraReports.UI.XRChart()
        Me.XrLNumFreq = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLInstrument = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLTDate = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLEar = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabelTestTitle = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLSex = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLLSex = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLID = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLDOB = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLLDOB = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLLID = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLLName = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLLastName = New DevExpress.XtraReports.UI.XRLabel()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrPBUserlogo = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.XrLRH4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLRH3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLRH2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLRH1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrShape1 = New DevExpress.XtraReports.UI.XRShape()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.XrPBIALogo = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrPBWALogo = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.XrShape2 = New DevExpress.XtraReports.UI.XRShape()
        Me.XrPBDratelioLogo = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.DetailReportFreq = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.DetailFreq = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrPanel2 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLFreq = New DevExpress.XtraReports.UI.XRRichText()
        Me.XrControlStyle1 = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.XrCrossBandLine1 = New DevExpress.XtraReports.UI.XRCrossBandLine()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLLPhysician = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLPhysician = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLHistory = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLFirstName = New DevExpress.XtraReports.UI.XRLabel()
        Me.XpCollTests = New DevExpress.Xpo.XPCollection(Me.components)
        CType(Me.XrChartDPTE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeAreaSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeAreaSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeAreaSeriesView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrChartSNR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrLFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollTests, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLLTester, Me.XrLNotes, Me.XrLAvgTime, Me.XrLLTDate, Me.XrLLProtocol, Me.XrPanel1, Me.XrLNumFreq, Me.XrLInstrument, Me.XrLTDate, Me.XrLEar, Me.XrLabelTestTitle})
        resources.ApplyResources(Me.Detail, "Detail")
        Me.Detail.KeepTogether = True
        Me.Detail.KeepTogetherWithDetailReports = True
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.Detail.SortFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("TestDate", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.Detail.StylePriority.UseFont = False
        '
        'XrLLTester
        '
        Me.XrLLTester.CanGrow = False
        resources.ApplyResources(Me.XrLLTester, "XrLLTester")
        Me.XrLLTester.Name = "XrLLTester"
        Me.XrLLTester.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLLTester.StylePriority.UseFont = False
        Me.XrLLTester.StylePriority.UsePadding = False
        '
        'XrLNotes
        '
        resources.ApplyResources(Me.XrLNotes, "XrLNotes")
        Me.XrLNotes.Multiline = True
        Me.XrLNotes.Name = "XrLNotes"
        Me.XrLNotes.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLNotes.StylePriority.UseFont = False
        '
        'XrLAvgTime
        '
        resources.ApplyResources(Me.XrLAvgTime, "XrLAvgTime")
        Me.XrLAvgTime.Name = "XrLAvgTime"
        Me.XrLAvgTime.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLAvgTime.StylePriority.UseFont = False
        '
        'XrLLTDate
        '
        resources.ApplyResources(Me.XrLLTDate, "XrLLTDate")
        Me.XrLLTDate.Name = "XrLLTDate"
        Me.XrLLTDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLLTDate.StylePriority.UseFont = False
        '
        'XrLLProtocol
        '
        resources.ApplyResources(Me.XrLLProtocol, "XrLLProtocol")
        Me.XrLLProtocol.Name = "XrLLProtocol"
        Me.XrLLProtocol.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLLProtocol.StylePriority.UseFont = False
        '
        'XrPanel1
        '
        Me.XrPanel1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrChartDPTE, Me.XrChartSNR})
        resources.ApplyResources(Me.XrPanel1, "XrPanel1")
        Me.XrPanel1.Name = "XrPanel1"
        '
        'XrChartDPTE
        '
        resources.ApplyResources(Me.XrChartDPTE, "XrChartDPTE")
        Me.XrChartDPTE.Borders = DevExpress.XtraPrinting.BorderSide.None
        XyDiagram1.AxisX.Label.Font = CType(resources.GetObject("resource.Font"), System.Drawing.Font)
        XyDiagram1.AxisX.Label.TextPattern = "{A}"
        XyDiagram1.AxisX.Logarithmic = True
        XyDiagram1.AxisX.LogarithmicBase = 2.0R
        XyDiagram1.AxisX.Tickmarks.MinorVisible = False
        XyDiagram1.AxisX.Title.Font = CType(resources.GetObject("resource.Font1"), System.Drawing.Font)
        XyDiagram1.AxisX.Title.Text = resources.GetString("resource.Text")
        XyDiagram1.AxisX.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisX.WholeRange.Auto = False
        XyDiagram1.AxisX.WholeRange.MaxValueSerializable = "16"
        XyDiagram1.AxisX.WholeRange.MinValueSerializable = "1"
        ConstantLine1.AxisValueSerializable = "-5"
        ConstantLine1.CheckableInLegend = False
        ConstantLine1.CheckedInLegend = False
        ConstantLine1.Color = System.Drawing.Color.Green
        resources.ApplyResources(ConstantLine1, "ConstantLine1")
        ConstantLine1.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Solid
        ConstantLine1.Name = "Constant Line 1"
        ConstantLine1.ShowInLegend = False
        ConstantLine1.Title.Text = resources.GetString("resource.Text1")
        ConstantLine1.Title.Visible = False
        ConstantLine2.AxisValueSerializable = "-10"
        ConstantLine2.CheckableInLegend = False
        ConstantLine2.CheckedInLegend = False
        ConstantLine2.Color = System.Drawing.Color.Green
        resources.ApplyResources(ConstantLine2, "ConstantLine2")
        ConstantLine2.Name = "Constant Line 2"
        ConstantLine2.ShowInLegend = False
        ConstantLine2.Title.Text = resources.GetString("resource.Text2")
        ConstantLine2.Title.Visible = False
        XyDiagram1.AxisY.ConstantLines.AddRange(New DevExpress.XtraCharts.ConstantLine() {ConstantLine1, ConstantLine2})
        XyDiagram1.AxisY.Label.Font = CType(resources.GetObject("resource.Font2"), System.Drawing.Font)
        XyDiagram1.AxisY.NumericScaleOptions.AutoGrid = False
        XyDiagram1.AxisY.NumericScaleOptions.GridSpacing = 10.0R
        XyDiagram1.AxisY.Tickmarks.MinorVisible = False
        XyDiagram1.AxisY.Title.Font = CType(resources.GetObject("resource.Font3"), System.Drawing.Font)
        XyDiagram1.AxisY.Title.Text = resources.GetString("resource.Text3")
        XyDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisY.VisualRange.Auto = False
        XyDiagram1.AxisY.VisualRange.AutoSideMargins = False
        XyDiagram1.AxisY.VisualRange.MaxValueSerializable = "30"
        XyDiagram1.AxisY.VisualRange.MinValueSerializable = "-30"
        XyDiagram1.AxisY.VisualRange.SideMarginsValue = 0.0R
        XyDiagram1.AxisY.WholeRange.AlwaysShowZeroLevel = False
        XyDiagram1.AxisY.WholeRange.Auto = False
        XyDiagram1.AxisY.WholeRange.AutoSideMargins = False
        XyDiagram1.AxisY.WholeRange.MaxValueSerializable = "30"
        XyDiagram1.AxisY.WholeRange.MinValueSerializable = "-30"
        XyDiagram1.AxisY.WholeRange.SideMarginsValue = 1.0R
        XyDiagram1.DefaultPane.EnableAxisXScrolling = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram1.DefaultPane.EnableAxisXZooming = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram1.DefaultPane.EnableAxisYScrolling = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram1.DefaultPane.EnableAxisYZooming = DevExpress.Utils.DefaultBoolean.[False]
        Me.XrChartDPTE.Diagram = XyDiagram1
        Me.XrChartDPTE.Legend.AlignmentHorizontal = CType(resources.GetObject("XrChartDPTE.Legend.AlignmentHorizontal"), DevExpress.XtraCharts.LegendAlignmentHorizontal)
        Me.XrChartDPTE.Legend.AlignmentVertical = CType(resources.GetObject("XrChartDPTE.Legend.AlignmentVertical"), DevExpress.XtraCharts.LegendAlignmentVertical)
        Me.XrChartDPTE.Legend.BackColor = System.Drawing.Color.Transparent
        Me.XrChartDPTE.Legend.Border.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.XrChartDPTE.Legend.Direction = DevExpress.XtraCharts.LegendDirection.LeftToRight
        Me.XrChartDPTE.Legend.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        Me.XrChartDPTE.Legend.EquallySpacedItems = False
        Me.XrChartDPTE.Legend.Font = CType(resources.GetObject("XrChartDPTE.Legend.Font"), System.Drawing.Font)
        Me.XrChartDPTE.Legend.Margins.Top = 0
        Me.XrChartDPTE.Legend.Name = "Default Legend"
        Me.XrChartDPTE.Name = "XrChartDPTE"
        Series2.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series2.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series2, "Series1")
        Series2.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint1, SeriesPoint2, SeriesPoint3})
        Series2.ShowInLegend = False
        RangeAreaSeriesView1.Border1.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView1.Border2.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView1.Color = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        RangeAreaSeriesView1.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series2.View = RangeAreaSeriesView1
        Series3.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series3.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series3, "Series2")
        Series3.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint4, SeriesPoint5, SeriesPoint6})
        Series3.ShowInLegend = False
        RangeAreaSeriesView2.Border1.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView2.Border2.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView2.Color = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        RangeAreaSeriesView2.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series3.View = RangeAreaSeriesView2
        Series4.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series4.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series4, "Series3")
        Series4.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint7, SeriesPoint8, SeriesPoint9})
        Series4.ShowInLegend = False
        RangeAreaSeriesView3.Border1.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView3.Border2.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView3.Color = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        RangeAreaSeriesView3.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series4.View = RangeAreaSeriesView3
        Series5.ArgumentDataMember = "Frequencies.FrequencyValue"
        Series5.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series5.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series5, "Series4")
        Series5.ValueDataMembersSerializable = "Frequencies.DPTEEmissionsToPlot"
        LineSeriesView1.LineMarkerOptions.BorderVisible = False
        LineSeriesView1.LineMarkerOptions.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        LineSeriesView1.LineMarkerOptions.Kind = DevExpress.XtraCharts.MarkerKind.Cross
        LineSeriesView1.LineMarkerOptions.Size = 9
        LineSeriesView1.LineStyle.Thickness = 1
        LineSeriesView1.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Series5.View = LineSeriesView1
        Series6.ArgumentDataMember = "Frequencies.FrequencyValue"
        Series6.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series6.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series6, "Series5")
        Series6.ValueDataMembersSerializable = "Frequencies.NFToPlot"
        LineSeriesView2.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        LineSeriesView2.LineMarkerOptions.BorderVisible = False
        LineSeriesView2.LineMarkerOptions.Kind = DevExpress.XtraCharts.MarkerKind.InvertedTriangle
        LineSeriesView2.LineMarkerOptions.Size = 9
        LineSeriesView2.LineStyle.Thickness = 1
        LineSeriesView2.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Series6.View = LineSeriesView2
        Me.XrChartDPTE.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series2, Series3, Series4, Series5, Series6}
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
        XyDiagram2.AxisX.Title.Text = resources.GetString("resource.Text4")
        XyDiagram2.AxisX.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram2.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram2.AxisY.Label.Font = CType(resources.GetObject("resource.Font6"), System.Drawing.Font)
        XyDiagram2.AxisY.NumericScaleOptions.AutoGrid = False
        XyDiagram2.AxisY.NumericScaleOptions.GridSpacing = 5.0R
        XyDiagram2.AxisY.Tickmarks.MinorVisible = False
        XyDiagram2.AxisY.Title.Font = CType(resources.GetObject("resource.Font7"), System.Drawing.Font)
        XyDiagram2.AxisY.Title.Text = resources.GetString("resource.Text5")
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
        Me.XrChartSNR.Diagram = XyDiagram2
        Me.XrChartSNR.Legend.AlignmentHorizontal = CType(resources.GetObject("XrChartSNR.Legend.AlignmentHorizontal"), DevExpress.XtraCharts.LegendAlignmentHorizontal)
        Me.XrChartSNR.Legend.AlignmentVertical = CType(resources.GetObject("XrChartSNR.Legend.AlignmentVertical"), DevExpress.XtraCharts.LegendAlignmentVertical)
        Me.XrChartSNR.Legend.Border.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.XrChartSNR.Legend.Direction = DevExpress.XtraCharts.LegendDirection.LeftToRight
        Me.XrChartSNR.Legend.EquallySpacedItems = False
        Me.XrChartSNR.Legend.Font = CType(resources.GetObject("XrChartSNR.Legend.Font"), System.Drawing.Font)
        Me.XrChartSNR.Legend.Margins.Top = 0
        Me.XrChartSNR.Legend.Name = "Default Legend"
        Me.XrChartSNR.Legend.Title.Font = CType(resources.GetObject("XrChartSNR.Legend.Title.Font"), System.Drawing.Font)
        Me.XrChartSNR.Name = "XrChartSNR"
        Series7.ArgumentDataMember = "Frequencies.FrequencyValue"
        Series7.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series7.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series7, "Series6")
        Series7.ShowInLegend = False
        Series7.ValueDataMembersSerializable = "Frequencies.ClippedSNRToPlot"
        SideBySideBarSeriesView1.BarWidth = 0.35R
        SideBySideBarSeriesView1.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        SideBySideBarSeriesView1.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series7.View = SideBySideBarSeriesView1
        Me.XrChartSNR.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series7}
        Me.XrChartSNR.SeriesTemplate.Visible = False
        ChartTitle2.Dock = DevExpress.XtraCharts.ChartTitleDockStyle.Left
        resources.ApplyResources(ChartTitle2, "ChartTitle2")
        Me.XrChartSNR.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle2})
        '
        'XrLNumFreq
        '
        resources.ApplyResources(Me.XrLNumFreq, "XrLNumFreq")
        Me.XrLNumFreq.Multiline = True
        Me.XrLNumFreq.Name = "XrLNumFreq"
        Me.XrLNumFreq.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLNumFreq.StylePriority.UseFont = False
        '
        'XrLInstrument
        '
        Me.XrLInstrument.CanGrow = False
        resources.ApplyResources(Me.XrLInstrument, "XrLInstrument")
        Me.XrLInstrument.Name = "XrLInstrument"
        Me.XrLInstrument.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLInstrument.StylePriority.UseFont = False
        '
        'XrLTDate
        '
        Me.XrLTDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TestDate", "{0}")})
        resources.ApplyResources(Me.XrLTDate, "XrLTDate")
        Me.XrLTDate.Name = "XrLTDate"
        Me.XrLTDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLTDate.StylePriority.UseFont = False
        '
        'XrLEar
        '
        resources.ApplyResources(Me.XrLEar, "XrLEar")
        Me.XrLEar.Name = "XrLEar"
        Me.XrLEar.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLEar.StylePriority.UseFont = False
        '
        'XrLabelTestTitle
        '
        resources.ApplyResources(Me.XrLabelTestTitle, "XrLabelTestTitle")
        Me.XrLabelTestTitle.Name = "XrLabelTestTitle"
        Me.XrLabelTestTitle.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 10, 0, 254.0!)
        Me.XrLabelTestTitle.StylePriority.UseFont = False
        Me.XrLabelTestTitle.StylePriority.UseForeColor = False
        Me.XrLabelTestTitle.StylePriority.UsePadding = False
        '
        'XrLSex
        '
        Me.XrLSex.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Patient.Sex")})
        resources.ApplyResources(Me.XrLSex, "XrLSex")
        Me.XrLSex.Name = "XrLSex"
        Me.XrLSex.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLSex.StylePriority.UseFont = False
        '
        'XrLLSex
        '
        resources.ApplyResources(Me.XrLLSex, "XrLLSex")
        Me.XrLLSex.Name = "XrLLSex"
        Me.XrLLSex.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLLSex.StylePriority.UseFont = False
        '
        'XrLID
        '
        Me.XrLID.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Patient.PatientID")})
        resources.ApplyResources(Me.XrLID, "XrLID")
        Me.XrLID.Name = "XrLID"
        Me.XrLID.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLID.StylePriority.UseFont = False
        '
        'XrLDOB
        '
        Me.XrLDOB.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Patient.DateOfBirth", "{0:d}")})
        resources.ApplyResources(Me.XrLDOB, "XrLDOB")
        Me.XrLDOB.Name = "XrLDOB"
        Me.XrLDOB.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLDOB.StylePriority.UseFont = False
        '
        'XrLLDOB
        '
        resources.ApplyResources(Me.XrLLDOB, "XrLLDOB")
        Me.XrLLDOB.Name = "XrLLDOB"
        Me.XrLLDOB.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLLDOB.StylePriority.UseFont = False
        '
        'XrLLID
        '
        resources.ApplyResources(Me.XrLLID, "XrLLID")
        Me.XrLLID.Name = "XrLLID"
        Me.XrLLID.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLLID.StylePriority.UseFont = False
        '
        'XrLLName
        '
        resources.ApplyResources(Me.XrLLName, "XrLLName")
        Me.XrLLName.Name = "XrLLName"
        Me.XrLLName.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLLName.StylePriority.UseFont = False
        '
        'XrLLastName
        '
        Me.XrLLastName.CanGrow = False
        resources.ApplyResources(Me.XrLLastName, "XrLLastName")
        Me.XrLLastName.Name = "XrLLastName"
        Me.XrLLastName.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLLastName.StylePriority.UseFont = False
        '
        'TopMargin
        '
        resources.ApplyResources(Me.TopMargin, "TopMargin")
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        '
        'BottomMargin
        '
        resources.ApplyResources(Me.BottomMargin, "BottomMargin")
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPBUserlogo, Me.XrLRH4, Me.XrLRH3, Me.XrLRH2, Me.XrLRH1, Me.XrShape1})
        resources.ApplyResources(Me.PageHeader, "PageHeader")
        Me.PageHeader.Name = "PageHeader"
        Me.PageHeader.StylePriority.UseFont = False
        '
        'XrPBUserlogo
        '
        Me.XrPBUserlogo.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Both
        resources.ApplyResources(Me.XrPBUserlogo, "XrPBUserlogo")
        Me.XrPBUserlogo.Name = "XrPBUserlogo"
        Me.XrPBUserlogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage
        '
        'XrLRH4
        '
        Me.XrLRH4.CanGrow = False
        resources.ApplyResources(Me.XrLRH4, "XrLRH4")
        Me.XrLRH4.Name = "XrLRH4"
        Me.XrLRH4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLRH4.StylePriority.UseFont = False
        Me.XrLRH4.StylePriority.UseForeColor = False
        Me.XrLRH4.StylePriority.UseTextAlignment = False
        '
        'XrLRH3
        '
        Me.XrLRH3.CanGrow = False
        resources.ApplyResources(Me.XrLRH3, "XrLRH3")
        Me.XrLRH3.Name = "XrLRH3"
        Me.XrLRH3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLRH3.StylePriority.UseFont = False
        Me.XrLRH3.StylePriority.UseForeColor = False
        Me.XrLRH3.StylePriority.UseTextAlignment = False
        '
        'XrLRH2
        '
        Me.XrLRH2.CanGrow = False
        resources.ApplyResources(Me.XrLRH2, "XrLRH2")
        Me.XrLRH2.Name = "XrLRH2"
        Me.XrLRH2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLRH2.StylePriority.UseFont = False
        Me.XrLRH2.StylePriority.UseForeColor = False
        Me.XrLRH2.StylePriority.UseTextAlignment = False
        '
        'XrLRH1
        '
        Me.XrLRH1.CanGrow = False
        resources.ApplyResources(Me.XrLRH1, "XrLRH1")
        Me.XrLRH1.Name = "XrLRH1"
        Me.XrLRH1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLRH1.StylePriority.UseFont = False
        Me.XrLRH1.StylePriority.UseForeColor = False
        Me.XrLRH1.StylePriority.UseTextAlignment = False
        '
        'XrShape1
        '
        resources.ApplyResources(Me.XrShape1, "XrShape1")
        Me.XrShape1.FillColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(97, Byte), Integer))
        Me.XrShape1.Name = "XrShape1"
        ShapeRectangle1.Fillet = 100
        Me.XrShape1.Shape = ShapeRectangle1
        Me.XrShape1.StylePriority.UseForeColor = False
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPBIALogo, Me.XrPageInfo1, Me.XrPBWALogo, Me.XrShape2, Me.XrPBDratelioLogo})
        resources.ApplyResources(Me.PageFooter, "PageFooter")
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.StylePriority.UseFont = False
        '
        'XrPBIALogo
        '
        resources.ApplyResources(Me.XrPBIALogo, "XrPBIALogo")
        Me.XrPBIALogo.Image = CType(resources.GetObject("XrPBIALogo.Image"), System.Drawing.Image)
        Me.XrPBIALogo.Name = "XrPBIALogo"
        Me.XrPBIALogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.Squeeze
        '
        'XrPageInfo1
        '
        resources.ApplyResources(Me.XrPageInfo1, "XrPageInfo1")
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo1.StylePriority.UseFont = False
        '
        'XrPBWALogo
        '
        resources.ApplyResources(Me.XrPBWALogo, "XrPBWALogo")
        Me.XrPBWALogo.Image = CType(resources.GetObject("XrPBWALogo.Image"), System.Drawing.Image)
        Me.XrPBWALogo.Name = "XrPBWALogo"
        Me.XrPBWALogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.Squeeze
        '
        'XrShape2
        '
        resources.ApplyResources(Me.XrShape2, "XrShape2")
        Me.XrShape2.FillColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(97, Byte), Integer))
        Me.XrShape2.Name = "XrShape2"
        ShapeRectangle2.Fillet = 100
        Me.XrShape2.Shape = ShapeRectangle2
        Me.XrShape2.StylePriority.UseForeColor = False
        '
        'XrPBDratelioLogo
        '
        resources.ApplyResources(Me.XrPBDratelioLogo, "XrPBDratelioLogo")
        Me.XrPBDratelioLogo.Image = CType(resources.GetObject("XrPBDratelioLogo.Image"), System.Drawing.Image)
        Me.XrPBDratelioLogo.Name = "XrPBDratelioLogo"
        Me.XrPBDratelioLogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.Squeeze
        '
        'DetailReportFreq
        '
        Me.DetailReportFreq.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.DetailFreq})
        resources.ApplyResources(Me.DetailReportFreq, "DetailReportFreq")
        Me.DetailReportFreq.Level = 0
        Me.DetailReportFreq.Name = "DetailReportFreq"
        Me.DetailReportFreq.ReportPrintOptions.DetailCount = 2
        Me.DetailReportFreq.ReportPrintOptions.DetailCountAtDesignTime = 2
        Me.DetailReportFreq.ReportPrintOptions.DetailCountOnEmptyDataSource = 2
        '
        'DetailFreq
        '
        Me.DetailFreq.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPanel2})
        resources.ApplyResources(Me.DetailFreq, "DetailFreq")
        Me.DetailFreq.MultiColumn.ColumnCount = 3
        Me.DetailFreq.MultiColumn.ColumnSpacing = 320.0!
        Me.DetailFreq.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.DetailFreq.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.DetailFreq.Name = "DetailFreq"
        '
        'XrPanel2
        '
        Me.XrPanel2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLFreq})
        resources.ApplyResources(Me.XrPanel2, "XrPanel2")
        Me.XrPanel2.Name = "XrPanel2"
        '
        'XrLFreq
        '
        Me.XrLFreq.CanGrow = False
        resources.ApplyResources(Me.XrLFreq, "XrLFreq")
        Me.XrLFreq.Name = "XrLFreq"
        Me.XrLFreq.SerializableRtfString = resources.GetString("XrLFreq.SerializableRtfString")
        Me.XrLFreq.StylePriority.UseFont = False
        '
        'XrControlStyle1
        '
        Me.XrControlStyle1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.XrControlStyle1.Name = "XrControlStyle1"
        Me.XrControlStyle1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        '
        'XrCrossBandLine1
        '
        resources.ApplyResources(Me.XrCrossBandLine1, "XrCrossBandLine1")
        Me.XrCrossBandLine1.EndBand = Nothing
        Me.XrCrossBandLine1.Name = "XrCrossBandLine1"
        Me.XrCrossBandLine1.StartBand = Nothing
        Me.XrCrossBandLine1.WidthF = 14.12606!
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLLPhysician, Me.XrLPhysician, Me.XrLHistory, Me.XrLFirstName, Me.XrLLastName, Me.XrLLID, Me.XrLSex, Me.XrLLSex, Me.XrLDOB, Me.XrLLDOB, Me.XrLID, Me.XrLLName})
        resources.ApplyResources(Me.GroupHeader1, "GroupHeader1")
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Patient.LastName", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("Patient.FirstName", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("Patient.PatientID", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBand
        Me.GroupHeader1.RepeatEveryPage = True
        Me.GroupHeader1.StylePriority.UseFont = False
        '
        'XrLLPhysician
        '
        resources.ApplyResources(Me.XrLLPhysician, "XrLLPhysician")
        Me.XrLLPhysician.Name = "XrLLPhysician"
        Me.XrLLPhysician.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLLPhysician.StylePriority.UseFont = False
        '
        'XrLPhysician
        '
        Me.XrLPhysician.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Patient.Doctor")})
        resources.ApplyResources(Me.XrLPhysician, "XrLPhysician")
        Me.XrLPhysician.Name = "XrLPhysician"
        Me.XrLPhysician.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLPhysician.StylePriority.UseFont = False
        '
        'XrLHistory
        '
        Me.XrLHistory.CanShrink = True
        Me.XrLHistory.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Patient.Notes")})
        resources.ApplyResources(Me.XrLHistory, "XrLHistory")
        Me.XrLHistory.Multiline = True
        Me.XrLHistory.Name = "XrLHistory"
        Me.XrLHistory.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLHistory.StylePriority.UseFont = False
        '
        'XrLFirstName
        '
        Me.XrLFirstName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Patient.FirstName")})
        resources.ApplyResources(Me.XrLFirstName, "XrLFirstName")
        Me.XrLFirstName.Name = "XrLFirstName"
        Me.XrLFirstName.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLFirstName.StylePriority.UseFont = False
        '
        'XpCollTests
        '
        Me.XpCollTests.BindingBehavior = DevExpress.Xpo.CollectionBindingBehavior.AllowNone
        Me.XpCollTests.LoadingEnabled = False
        Me.XpCollTests.ObjectType = GetType(ExpressDB.Test)
        Me.XpCollTests.Sorting.AddRange(New DevExpress.Xpo.SortProperty() {New DevExpress.Xpo.SortProperty("[Patient.LastName]", DevExpress.Xpo.DB.SortingDirection.Ascending), New DevExpress.Xpo.SortProperty("[Patient.FirstName]", DevExpress.Xpo.DB.SortingDirection.Ascending), New DevExpress.Xpo.SortProperty("[Patient.PatientID]", DevExpress.Xpo.DB.SortingDirection.Ascending), New DevExpress.Xpo.SortProperty("[TestDate]", DevExpress.Xpo.DB.SortingDirection.Ascending)})
        '
        'XtraReport1
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.PageHeader, Me.PageFooter, Me.DetailReportFreq, Me.GroupHeader1})
        Me.CrossBandControls.AddRange(New DevExpress.XtraReports.UI.XRCrossBandControl() {Me.XrCrossBandLine1})
        Me.DataSource = Me.XpCollTests
        resources.ApplyResources(Me, "$this")
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.ShowPrintStatusDialog = False
        Me.SnappingMode = DevExpress.XtraReports.UI.SnappingMode.None
        Me.StyleSheet.AddRange(New DevExpress.XtraReports.UI.XRControlStyle() {Me.XrControlStyle1})
        Me.Version = "17.1"
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeAreaSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeAreaSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeAreaSeriesView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrChartDPTE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XyDiagram2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrChartSNR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrLFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollTests, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below attach to Detail, DetailFreq, PageHeader,
    ''' XrChartSNR, XrLSex, XrLHistory and XrLLastName. Renaming any of these fields means updating
    ''' the matching handler.
    ''' </summary>
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    ''' <summary>
    ''' XpCollTests is the report's DataSource, typed to Test. It is sorted by patient last name,
    ''' first name, ID and TestDate, which matches the GroupHeader1 group fields and the Detail
    ''' sort. The designer leaves loading disabled and binding behaviour set to AllowNone.
    ''' </summary>
    Friend WithEvents XpCollTests As DevExpress.Xpo.XPCollection
    Friend WithEvents XrLLastName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLTDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLLName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLEar As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabelTestTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    ''' <summary>
    ''' DetailReportFreq has no bound list. Its DetailCount of two, also used on an empty source, is
    ''' what yields exactly two DetailFreq passes under each Detail row.
    ''' </summary>
    Friend WithEvents DetailReportFreq As DevExpress.XtraReports.UI.DetailReportBand
    ''' <summary>
    ''' DetailFreq lays its panel out in three columns, filled across then down, so the two passes
    ''' of one test sit side by side.
    ''' </summary>
    Friend WithEvents DetailFreq As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrPanel1 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrChartSNR As DevExpress.XtraReports.UI.XRChart
    Friend WithEvents XrLRH4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLRH3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLRH2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLRH1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrShape1 As DevExpress.XtraReports.UI.XRShape
    Friend WithEvents XrLID As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLDOB As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLLDOB As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLLID As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLLProtocol As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLLTDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLSex As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLLSex As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLAvgTime As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLNumFreq As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLInstrument As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrControlStyle1 As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents XrCrossBandLine1 As DevExpress.XtraReports.UI.XRCrossBandLine
    Friend WithEvents XrChartDPTE As DevExpress.XtraReports.UI.XRChart
    Friend WithEvents XrLNotes As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrShape2 As DevExpress.XtraReports.UI.XRShape
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrPanel2 As DevExpress.XtraReports.UI.XRPanel
    ''' <summary>
    ''' The designer RTF of this rich text control is replaced with plain text on every pass that
    ''' reaches the end of Detail2_BeforePrint without an exception.
    ''' </summary>
    Friend WithEvents XrLFreq As DevExpress.XtraReports.UI.XRRichText
    Friend WithEvents XrPBDratelioLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents XrPBWALogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents XrLHistory As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLLPhysician As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLPhysician As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLLTester As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPBUserlogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents XrLFirstName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPBIALogo As DevExpress.XtraReports.UI.XRPictureBox

    ''' <summary>
    ''' A saved scale factor above zero wins; zero or less falls back to fitting the report to one
    ''' page width.
    ''' </summary>
    Public Sub ApplyScale(ps As DevExpress.XtraPrinting.PrintingSystemBase)
        ' A saved factor such as 0.8 scales the document of the passed printing system. Zero or a
        ' negative value takes the fit-to-width branch. SavedScaleFactor is not declared in this
        ' class.
        If SavedScaleFactor > 0 Then
            ps.Document.ScaleFactor = SavedScaleFactor
        Else
            'To make the report fit in one page width
            PrintingSystem.Document.AutoFitToPagesWidth = 1
        End If
    End Sub

    ''' <summary>
    ''' firstPanel picks which half of the frequency table the next DetailFreq pass prints.
    ''' useThisTest is cleared when Detail skips a repeated test, so its panels are skipped too.
    ''' </summary>
    Private firstPanel As Boolean = True
    ''' <summary>
    ''' t holds the test of the current row. Detail_BeforePrint and XrLLastName_BeforePrint set it,
    ''' and the frequency passes read it. It is Nothing until the first row prints.
    ''' </summary>
    Private t As Test = Nothing
    ''' <summary>
    ''' lastTest keeps the previous test that Detail printed. Detail compares it with the current
    ''' row to drop an adjacent repeat.
    ''' </summary>
    Private lastTest As Test = Nothing
    ''' <summary>
    ''' useThisTest is written only by Detail_BeforePrint and read by Detail2_BeforePrint. It is the
    ''' link that lets one band's skip decision reach the other band.
    ''' </summary>
    Private useThisTest As Boolean = True
    ''' <summary>
    ''' Prints two passes per test. The first pass shows frequencies 0 to 5 and the second shows 6
    ''' to the end. For example, 9 frequencies print rows 0-5 and then 6-8, while 4 frequencies
    ''' print rows 0-3 and the second pass is cancelled.
    ''' </summary>
    Private Sub Detail2_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles DetailFreq.BeforePrint
        ' With no bound list, the pass count comes from ReportPrintOptions, which is set to two,
        ' rather than from a data source.
        DetailReportFreq.DataSource = Nothing
        ' Both properties are cleared on every pass, not just once, so nothing can rebind the
        ' detail report to a list between rows.
        DetailReportFreq.DataMember = Nothing
        ' This path returns before the Try block, so firstPanel is not toggled. Both cancelled
        ' passes of a repeated test leave the first-pass/second-pass pairing unchanged for the
        ' next test.
        If Not useThisTest Then
            e.Cancel = True
            Return
        End If
        ' With no current test or no frequencies, the pass is neither cancelled nor toggled.
        ' XrLFreq keeps whatever text it already holds.
        If t Is Nothing Then
            Return
        End If
        If t.Frequencies.Count = 0 Then
            Return
        End If
        ' With six or fewer frequencies the second pass has nothing to show. It is cancelled and
        ' firstPanel is reset here, because the Finally toggle below is never reached on this
        ' path.
        If Not firstPanel And t.Frequencies.Count <= 6 Then
            Me.XrLFreq.Text = " "
            firstPanel = True
            e.Cancel = True
            Return
        End If
        ' The start and end indexes depend on the sorted order, so the sort and SetValuesToDisplay
        ' must run before rows are read.
        Dim freqstart As Integer = IIf(firstPanel, 0, 6)
        ' For example, 12 frequencies give rows 0 to min(5,11)=5 on the first pass and 6 to 11 on
        ' the second. Seven frequencies give 0 to 5 and then the single row 6. IIf evaluates both
        ' branches and returns Object, which is converted to Integer on assignment.
        Dim freqend As Integer = IIf(firstPanel, Math.Min(5, t.Frequencies.Count - 1), t.Frequencies.Count - 1)
        Dim s As String = String.Empty
        Dim outcome As String = String.Empty
        ' Sorting and value preparation sit inside the Try block, so a failure there is logged.
        ' The panel then keeps its previous text.
        Try
            t.SortByFrequency()
            t.SetValuesToDisplay()
            ' TestType 0 or above uses the DP layout with L1/L2 columns, and a negative TestType
            ' uses the TE layout. The title in Detail_BeforePrint splits at 0 as well, so the two
            ' thresholds match.
            If t.TestType >= 0 Then
                ' The DP header columns are right-aligned at widths 6, 4, 4, 6, 6 and 6, followed
                ' by a blank line. Data rows use the same widths and append a 4-wide outcome
                ' column. Changing a width here means changing it in the row format too.
                s &= String.Format("{0,6}{1,4}{2,4}{3,6}{4,6}{5,6}" & System.Environment.NewLine & System.Environment.NewLine,
                                   "   F2", "  L1", "  L2", "   DP", "NF", "  SNR")
            Else
                ' The TE header uses widths 6, 4, 6, 6 and 6. TE rows append a 5-wide outcome
                ' column instead of 4.
                s &= String.Format("{0,6}{1,4}{2,6}{3,6}{4,6}" & System.Environment.NewLine & System.Environment.NewLine,
                                   "F", "L", "TE", "NF", "SNR")
            End If

            ' Flags bit 0 means levels are stored scaled by 256. For example, a P1 of 16640 prints
            ' as 65.
            Dim IsFloatMicroPascal As Boolean = (t.Flags And 1) <> 0

            For i As Integer = freqstart To freqend
                Dim f As Frequency = t.Frequencies(i)
                ' The outcome text is taken from the base Frequency before any cast, so it is
                ' available to both layouts.
                outcome = GetLocalizedOutcome(f)
                If t.TestType >= 0 Then
                    ' TryCast yields Nothing when a stored frequency is not DP-typed. That row
                    ' prints the InvalidFrequency resource with its frequency value and the loop
                    ' moves on, so one bad entry does not drop the rest of the table.
                    Dim dptf As DPTestFrequency = TryCast(t.Frequencies(i), DPTestFrequency)
                    f = dptf
                    Dim tetf As TETestFrequency = Nothing
                    If f Is Nothing Then
                        s &= String.Format(My.Resources.Resources.InvalidFrequency & System.Environment.NewLine, t.Frequencies(i).FrequencyValue)
                        Continue For
                    End If

                    Dim Fl1 As Single, Fl2 As Single
                    If IsFloatMicroPascal Then
                        ' When scaled, a P2 of 15360 gives 15360 / 256 = 60. When unscaled, the
                        ' stored value is used as is.
                        Fl1 = CSng(dptf.P1 / 256)
                        Fl2 = CSng(dptf.P2 / 256)
                    Else
                        Fl1 = dptf.P1
                        Fl2 = dptf.P2
                    End If
                    ' A frequency with no accepted blocks prints a dashed row instead of values.
                    ' The SNR chart hides the bar for the same condition.
                    If f.PercentBlockAccept <= 0 Then
                        ' The dashed row keeps the 6-wide, one-decimal frequency column, so it
                        ' lines up under the header.
                        s &= String.Format("{0,6:f1} ------------------------------" & System.Environment.NewLine, dptf.FrequencyValue)
                    Else
                        ' CInt rounds the levels to whole numbers using banker's rounding, so 64.6
                        ' prints as 65 and 64.5 prints as 64. A frequency value of 2 prints as "
                        ' 2.0".
                        s &= String.Format("{0,6:f1}{1,4}{2,4}{3,6:f1}{4,6:f1}{5,6:f1}{6,4}" & System.Environment.NewLine, _
                                           dptf.FrequencyValue, _
                                           CInt(Fl1), CInt(Fl2), dptf.DPTEEmissionsToPlot, dptf.NFToPlot, dptf.SNRToPlot, outcome)
                    End If

                Else
                    Dim tetf As TETestFrequency = TryCast(t.Frequencies(i), TETestFrequency)
                    f = tetf
                    Dim dptf As DPTestFrequency = Nothing
                    If f Is Nothing Then
                        s &= String.Format(My.Resources.Resources.InvalidFrequency & System.Environment.NewLine, t.Frequencies(i).FrequencyValue)
                        Continue For
                    End If

                    Dim l1 As String = ""
                    ' The TE peak level appears only on the first row, which always falls in the
                    ' first pass.
                    If i = 0 Then
                        ' The TE peak follows the same bit-0 scaling as the DP levels. IIf
                        ' evaluates both branches before CSng converts the chosen one.
                        Dim fpeak As Single = CSng(IIf(IsFloatMicroPascal, tetf.TEPeak / 256, tetf.TEPeak))
                        ' The f0 format rounds the peak to no decimals. Every other row passes an
                        ' empty l1, which fills the 4-wide column with spaces.
                        l1 = String.Format("{0:f0}", fpeak)
                    End If

                    If f.PercentBlockAccept <= 0 Then
                        s &= String.Format("{0,6:f1} -----------------------------" & System.Environment.NewLine, tetf.FrequencyValue)
                    Else
                        s &= String.Format("{0,6:f1}{1,4}{2,6:f1}{3,6:f1}{4,6:f1}{5,5}" & System.Environment.NewLine, _
                                           tetf.FrequencyValue, _
                                           l1, tetf.DPTEEmissionsToPlot, tetf.NFToPlot, tetf.SNRToPlot, outcome)
                    End If

                End If
            Next

            ' The table text is assigned only after every row has been built, so an exception
            ' part-way through leaves the earlier text in place.
            Me.XrLFreq.Text = s
        Catch ex As Exception
            ' Exceptions are logged here instead of propagating out of the print event, so
            ' printing carries on with the next band.
            LogException(ex, True)
        Finally
            ' This toggles even after an exception, so the two passes of each test stay paired.
            firstPanel = Not firstPanel
        End Try
    End Sub
    ''' <summary>
    ''' Series are looked up by name. The BT range-area series must keep these names or the lookup
    ''' fails.
    ''' </summary>
    Private Sub HideBTNorms()
        ' All three norm series are hidden together, so the chart never shows a partial set of
        ' bands.
        XrChartDPTE.Series("BTHigh").Visible = False
        XrChartDPTE.Series("BTMed").Visible = False
        XrChartDPTE.Series("BTLow").Visible = False
    End Sub
    ''' <summary>
    ''' Runs once per Test row before its two frequency passes. It sets t, lastTest and useThisTest,
    ''' which those passes depend on, then fills the test labels, styles the emission chart and sets
    ''' up its norm bands.
    ''' </summary>
    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Detail.BeforePrint
        ' The same clearing as in the frequency handler, done before the detail report for this
        ' row starts.
        DetailReportFreq.DataSource = Nothing
        DetailReportFreq.DataMember = Nothing

        ' t is also read by the frequency panels that print after this band.
        t = CType(Me.GetCurrentRow, Test)
        ' With no current row, the method returns before the duplicate check, so useThisTest keeps
        ' its value from the previous row.
        If t Is Nothing Then
            Return
        Else
            ' Sorting and preparing display values here puts the frequencies in order before the
            ' charts in this band and the later panels read them.
            t.SortByFrequency()
            t.SetValuesToDisplay()
        End If
        ' Rows are sorted by patient and date, so a repeated test is adjacent to its previous row.
        ' It is dropped here along with its frequency panels.
        If lastTest Is Nothing Then
            lastTest = t
        Else
            ' When the row is a repeat, Detail is cancelled and useThisTest is cleared, so both
            ' DetailFreq passes for this row cancel as well. lastTest is left unchanged, so a
            ' third repeat is dropped too.
            If lastTest.Equals(t) Then
                e.Cancel = True
                useThisTest = False
                Return
            Else
                lastTest = t
            End If
        End If
        ' Any row that is not a repeat re-enables its panels, undoing a skip set by the previous
        ' row.
        useThisTest = True

        ' The same 0 threshold as the table layout picks the title and the legend text. The
        ' emission series is found by its name "DPTE".
        If (t.TestType < 0) Then
            Me.XrLabelTestTitle.Text = (My.Resources.Resources.TEOAETransientDashEvokedOtoacousticEmissionTestReport)
            XrChartDPTE.Series("DPTE").LegendText = My.Resources.Resources.TE
        Else
            Me.XrLabelTestTitle.Text = (My.Resources.Resources.DPOAEDistortionDashProductOtoacousticEmissionTestReport)
            XrChartDPTE.Series("DPTE").LegendText = My.Resources.Resources.DP
        End If
        Dim s As String
        Dim Earstring As String = String.Empty
        Dim OutcomeString As String = String.Empty

        If t.Ear = "R"c Then
            Earstring = My.Resources.Resources.Right
            ' Chart styling persists from row to row, so each ear sets both colour and marker. An
            ' unrecognised ear leaves the previous row's styling in place.
            XrChartDPTE.Series("DPTE").View.Color = Color.Red
            ' The DPTE series view must derive from PointSeriesView or this cast throws.
            Dim pointv1 As PointSeriesView = CType(XrChartDPTE.Series("DPTE").View, PointSeriesView)
            ' Right ears draw red circles and left ears draw blue crosses, so the ear can be told
            ' apart on a monochrome print by marker shape.
            pointv1.PointMarkerOptions.Kind = MarkerKind.Circle
            With pointv1.PointMarkerOptions
                .Color = Color.Red
                .BorderColor = Color.Red
            End With
        ElseIf t.Ear = "L"c Then
            Earstring = My.Resources.Resources.Left
            XrChartDPTE.Series("DPTE").View.Color = Color.Blue
            Dim pointv1 As PointSeriesView = CType(XrChartDPTE.Series("DPTE").View, PointSeriesView)
            pointv1.PointMarkerOptions.Kind = MarkerKind.Cross
            With pointv1.PointMarkerOptions
                .Color = Color.Blue
                .BorderColor = Color.Blue
            End With
        Else
            ' An ear code other than R or L prints the AnError text in the ear line, and the chart
            ' keeps its earlier styling.
            Earstring = My.Resources.Resources.AnError
        End If

        Dim testDP As DPTest = Nothing
        ' Norm bands are shown only for DP tests loaded as DPTest. Every other case hides them.
        If MainForm.BoysTownNormsVisibility Then
            If t.TestType >= 0 Then
                ' A DP-type test that is not loaded as DPTest leaves testDP as Nothing, and the
                ' norm bands are then hidden below.
                testDP = TryCast(t, DPTest)
                If testDP Is Nothing Then
                    'something is wrong
                    Debug.Print("Old style DP test")
                End If
            End If
        End If

        If testDP Is Nothing Then
            HideBTNorms()
        Else
            ' A new list is built for every row and filled by ComputeBTValues from this test's
            ' frequencies, so each test's bands come only from its own frequencies.
            Dim DPFreqBoysTownList As New BindingList(Of DPTestFrequency)
            MainForm.ComputeBTValues(t.Frequencies, DPFreqBoysTownList)
            Dim ser As Series
            ' An empty norm list hides the bands rather than drawing empty series.
            If DPFreqBoysTownList.Count > 0 Then
                '
                'Show BT Norms in graph
                '
                ser = XrChartDPTE.Series("BTHigh")
                With ser
                    ' Each band series is bound to the same new list, with FrequencyValue as the
                    ' argument, so the bands line up with the emission points on the shared X
                    ' axis.
                    .DataSource = DPFreqBoysTownList
                    .Visible = True
                    .ArgumentDataMember = "FrequencyValue"
                    With .ValueDataMembers
                        ' Each range-area band needs two values, upper then lower: 95th-90th,
                        ' 90th-10th and 10th-5th percentile.
                        .AddRange(New String() {"BTNPercentile95", "BTNPercentile90"})
                    End With
                End With
                '
                'Show BT Norms in graph
                '
                ser = XrChartDPTE.Series("BTMed")
                With ser
                    .DataSource = DPFreqBoysTownList
                    .Visible = True
                    .ArgumentDataMember = "FrequencyValue"
                    With .ValueDataMembers
                        .AddRange(New String() {"BTNPercentile90", "BTNPercentile10"})
                    End With
                End With
                '
                'Show BT Norms in graph
                '
                ser = XrChartDPTE.Series("BTLow")
                With ser
                    .DataSource = DPFreqBoysTownList
                    .Visible = True
                    .ArgumentDataMember = "FrequencyValue"
                    With .ValueDataMembers
                        .AddRange(New String() {"BTNPercentile10", "BTNPercentile5"})
                    End With
                End With
            Else
                HideBTNorms()
            End If
        End If

        ' Both diagrams are created as XYDiagram in InitializeComponent, so these casts match. The
        ' pass lines are redrawn for each test.
        Dim Diag1 As XYDiagram = CType(XrChartDPTE.Diagram, XYDiagram)
        SetMinEmissionsPassLine(t, Diag1, True)
        SetPassSNRLine(t, CType(XrChartSNR.Diagram, XYDiagram), True)

        ' -1 deliberately shows no outcome text. Any code not listed is reported as unrecognised.
        Select Case t.TestOutcome
            Case 1
                OutcomeString = My.Resources.Resources.PASS
            Case 0
                OutcomeString = My.Resources.Resources.REFER
            Case -2
                OutcomeString = My.Resources.Resources.BadTest
            Case -1
                OutcomeString = String.Empty
            Case -3
                OutcomeString = My.Resources.Resources.SealError
            Case -4
                OutcomeString = My.Resources.Resources.CANNOTOBTAINPRESSURE
            Case Else
                OutcomeString = My.Resources.Resources.UnrecognizedTestOutcome
        End Select
        ' With outcome code -1, the ear line ends right after the colon and space.
        XrLEar.Text = String.Format("{0} {1}: {2}", Earstring, My.Resources.Resources.Ear, OutcomeString)

        s = t.ProtocolName
        XrLLProtocol.Text = (My.Resources.Resources.ProtocolNameColon & " " & s)
        ' CStr formats TAvg using the current culture.
        XrLAvgTime.Text = My.Resources.Resources.TAvg & ": " & CStr(t.TAvg)
        ' Empty fields are replaced by a space so every format slot still receives a value.
        XrLInstrument.Text = String.Format(My.Resources.Resources.InstrumentColon3Args, IIf(String.IsNullOrEmpty(t.FWVersion), " ", t.FWVersion), IIf(String.IsNullOrEmpty(t.InstrumentSerial), " ", t.InstrumentSerial), IIf(String.IsNullOrEmpty(t.ProbeSerial), " ", t.ProbeSerial))
        Dim PassFreqString As String = String.Empty
        Dim PassAmpString As String = String.Empty
        Dim PassSnrString As String = String.Empty
        ' A PassFreq of zero omits the frequency criterion line.
        If (t.PassFreq > 0) Then PassFreqString = String.Format(My.Resources.Resources.PassCriteriaFrequencies, t.PassFreq) & vbLf
        ' Flags bit 1 enables the amplitude criterion. TE tests show it only for settings of -5 or
        ' -10, which match the green lines on the emission chart. DP tests with a setting of 0
        ' show -5.
        If (t.Flags And 2) <> 0 Then
            ' Negative TestType is the TE path. Here only a setting of -5 or -10 adds the
            ' amplitude line, and other values add nothing.
            If t.TestType < 0 Then
                If t.MinPassSetting = -5 Or t.MinPassSetting = -10 Then
                    PassAmpString = String.Format(My.Resources.Resources.PassCriteriaAmplitude, t.MinPassSetting) & vbLf
                End If
            Else
                ' A DP test adds the amplitude line only when its setting is 0, and then prints
                ' -5. Any other DP setting omits the line.
                If t.MinPassSetting = 0 Then PassAmpString = String.Format(My.Resources.Resources.PassCriteriaAmplitude, -5) & vbLf

            End If
        End If

        ' The SNR line is always present and is the last line, with no trailing line feed. A DP
        ' test with PassFreq 3, flag bit 1 set and a setting of 0 shows three lines.
        PassSnrString = String.Format(My.Resources.Resources.PassCriteriaSNR, t.PassSNR)
        XrLNumFreq.Text = PassFreqString & PassAmpString & PassSnrString

        ' Notes are prefixed with a label only when present. Otherwise the label is cleared, so
        ' text from the previous test does not carry over.
        If Not String.IsNullOrEmpty(t.Notes) Then
            XrLNotes.Text = (My.Resources.Resources.Notes & ": " & t.Notes)
        Else
            XrLNotes.Text = String.Empty
        End If

        ' Direct printing leaves the tester line blank.
        If DirectToPrinter Then
            ' Under direct printing the tester line is cleared instead of being left out, so the
            ' band layout stays the same.
            XrLLTester.Text = String.Empty
        Else
            XrLLTester.Text = My.Resources.Resources.Tester & ": " & t.Tester
        End If

    End Sub

    ''' <summary>
    ''' The header labels are reloaded on every page from values that are not declared in this
    ''' class, so changes to those values show up on the next page printed.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint
        XrLRH1.Text = headerLine1
        XrLRH2.Text = headerLine2
        XrLRH3.Text = headerLine3
        XrLRH4.Text = headerLine4
    End Sub

    ''' <summary>
    ''' Colours each SNR bar from the frequency whose value equals the point's argument. A bar with
    ''' no accepted blocks is made transparent. When PassFreq is zero, all bars are light grey.
    ''' Otherwise a passing bar is dark green and any other is orange with a grey border.
    ''' </summary>
    Private Sub XrChartSNR_CustomDrawSeriesPoint(sender As Object, e As CustomDrawSeriesPointEventArgs) Handles XrChartSNR.CustomDrawSeriesPoint
        ' The SNR series uses a side-by-side bar view, so its draw options are bar options.
        Dim barSerieDraw As BarDrawOptions = CType(e.SeriesDrawOptions, BarDrawOptions)

        If barSerieDraw Is Nothing Then Return

        ' The point's argument is compared with each FrequencyValue to find the frequency behind
        ' this bar.
        Dim argumentValue As Double = e.SeriesPoint.NumericalArgument

        ' The chart prints inside the Detail band, so the current row is the test being charted.
        Dim t1 As Test = CType(Me.GetCurrentRow, Test)

        If t1 Is Nothing Then Exit Sub

        Dim boldit As Boolean = False
        If boldit Then
            Dim barview As DevExpress.XtraCharts.SideBySideBarSeriesView = TryCast(e.Series.View, DevExpress.XtraCharts.SideBySideBarSeriesView)
            If barview IsNot Nothing Then
                barview.Transparency = 255
                barview.Border.Visibility = DevExpress.Utils.DefaultBoolean.False
                barSerieDraw.Color = Color.Transparent
                barSerieDraw.Border.Color = Color.Transparent
            End If
        End If

        ' When no frequency matches the argument, the bar keeps its default drawing.
        For Each f As Frequency In t1.Frequencies
            ' Matching uses exact equality on double values. Only the first match is used.
            If f.FrequencyValue = argumentValue Then

                Dim tag As Module1.IA_SNRGraphTag = TryCast(e.SeriesPoint.Tag, Module1.IA_SNRGraphTag)
                If tag Is Nothing Then
                    tag = New Module1.IA_SNRGraphTag
                End If

                If f.PercentBlockAccept <= 0 Then
                    barSerieDraw.Color = Color.Transparent
                    barSerieDraw.Border.Color = Color.Transparent
                    tag = Nothing
                ElseIf t1.PassFreq = 0 Then
                    If boldit Then
                        tag.RectangleIsFilled = True
                        If t1.Ear = "L" Then
                            tag.Rectangle_Color = IA_SNRGraphTag.IA_BLUE
                        Else
                            tag.Rectangle_Color = IA_SNRGraphTag.IA_RED
                        End If
                        barSerieDraw.Color = Color.Transparent
                        e.SeriesPoint.Tag = tag
                    Else
                        barSerieDraw.Color = Color.LightGray
                    End If
                Else
                    If boldit Then
                        tag.RectangleIsFilled = False
                        tag.Checkmark_Color = Nothing
                        If f.Result = "P"c Then
                            tag.RectangleIsFilled = True
                            tag.Rectangle_Color = IA_SNRGraphTag.IA_GREEN
                            tag.Checkmark_Color = CType(IIf(t1.Ear = "L", IA_SNRGraphTag.IA_BLUE, IA_SNRGraphTag.IA_RED), Color)
                            tag.DrawCheckmark = True
                        ElseIf f.Result = " "c Then
                            If t1.Ear = "L" Then
                                tag.Rectangle_Color = IA_SNRGraphTag.IA_BLUE
                            Else
                                tag.Rectangle_Color = IA_SNRGraphTag.IA_RED
                            End If
                        ElseIf f.Result = "*"c Then
                            tag.Rectangle_Color = Color.Magenta
                        Else
                            tag.Rectangle_Color = Color.LightGray
                        End If
                        e.SeriesPoint.Tag = tag
                    Else
                        ' Result "P" marks a passing frequency. Any other result code, including a
                        ' blank one, takes the orange branch.
                        If (f.Result = "P"c) Then
                            barSerieDraw.Color = Color.DarkGreen
                        Else
                            barSerieDraw.Color = Color.Orange
                            barSerieDraw.Border.Color = Color.Gray
                        End If

                    End If
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only "M" and "F" are localised. Other values print as bound.
    ''' </summary>
    Private Sub XrLSex_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles XrLSex.BeforePrint
        ' The check reads the label's bound text, so it must run after binding has filled it,
        ' which BeforePrint does.
        If XrLSex.Text = "M" Then
            XrLSex.Text = My.Resources.Resources.MasculineShort
        ElseIf XrLSex.Text = "F" Then
            XrLSex.Text = My.Resources.Resources.FeminineShort
        End If
    End Sub

    ''' <summary>
    ''' The label prefix is added only when notes exist, so an empty label can still shrink away.
    ''' </summary>
    Private Sub XrLHistory_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles XrLHistory.BeforePrint
        ' Without notes the text stays empty, and CanShrink lets the history label collapse.
        If Not String.IsNullOrEmpty(XrLHistory.Text) Then
            XrLHistory.Text = (My.Resources.Resources.History & ": " & XrLHistory.Text)
        End If
    End Sub

    ''' <summary>
    ''' This label sits in GroupHeader1, which repeats on every page of a patient, so the handler
    ''' runs on each repeated header as well as on the first one.
    ''' </summary>
    Private Sub XrLLastName_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles XrLLastName.BeforePrint
        ' This band can print before Detail on a new patient, so t is refreshed here as well.
        t = CType(Me.GetCurrentRow, Test)
        If t Is Nothing Then
            Return
        End If
        If DirectToPrinter Then
            'do nothing
        Else
            ' A patient whose Oid equals g_NO_NAME_OID prints a blank last name. Under direct
            ' printing the label keeps its designer text.
            If t.Patient.Oid <> g_NO_NAME_OID Then
                ' When the patient is not the placeholder, the stored last name replaces the label
                ' text. This label has no data binding, so this assignment is its only source of
                ' the name.
                XrLLastName.Text = t.Patient.LastName
            Else
                XrLLastName.Text = String.Empty
            End If
        End If
    End Sub

End Class
