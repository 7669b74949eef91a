Partial Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As Global.System.ComponentModel.ComponentResourceManager = New Global.System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim MySettings As My.MySettings = New My.MySettings()
        Dim XyDiagram1 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SideBySideBarSeriesLabel1 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Dim SeriesPoint1 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("1", New Object() {CType(10.0R, Object)})
        Dim SeriesPoint2 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("2", New Object() {CType(0.0R, Object)})
        Dim SeriesPoint3 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("3", New Object() {CType(-1.0R, Object)})
        Dim SeriesPoint4 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("4", New Object() {CType(-10.0R, Object)})
        Dim SideBySideBarSeriesView1 As DevExpress.XtraCharts.SideBySideBarSeriesView = New DevExpress.XtraCharts.SideBySideBarSeriesView()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SideBySideBarSeriesLabel2 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Dim SeriesPoint5 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("1", New Object() {CType(10.0R, Object)})
        Dim SeriesPoint6 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("2", New Object() {CType(0.0R, Object)})
        Dim SeriesPoint7 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("3", New Object() {CType(-1.0R, Object)})
        Dim SeriesPoint8 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("4", New Object() {CType(-10.0R, Object)})
        Dim SideBySideBarSeriesView2 As DevExpress.XtraCharts.SideBySideBarSeriesView = New DevExpress.XtraCharts.SideBySideBarSeriesView()
        Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim XyDiagram2 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim ConstantLine1 As DevExpress.XtraCharts.ConstantLine = New DevExpress.XtraCharts.ConstantLine()
        Dim ConstantLine2 As DevExpress.XtraCharts.ConstantLine = New DevExpress.XtraCharts.ConstantLine()
        Dim Series3 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim RangeAreaSeriesLabel1 As DevExpress.XtraCharts.RangeAreaSeriesLabel = New DevExpress.XtraCharts.RangeAreaSeriesLabel()
        Dim SeriesPoint9 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("1", New Object() {CType(15.0R, Object), CType(20.0R, Object)})
        Dim SeriesPoint10 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("3", New Object() {CType(15.0R, Object), CType(20.0R, Object)})
        Dim RangeAreaSeriesView2 As DevExpress.XtraCharts.RangeAreaSeriesView = New DevExpress.XtraCharts.RangeAreaSeriesView()
        Dim Series4 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim RangeAreaSeriesLabel2 As DevExpress.XtraCharts.RangeAreaSeriesLabel = New DevExpress.XtraCharts.RangeAreaSeriesLabel()
        Dim RangeAreaSeriesView3 As DevExpress.XtraCharts.RangeAreaSeriesView = New DevExpress.XtraCharts.RangeAreaSeriesView()
        Dim Series5 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim RangeAreaSeriesLabel3 As DevExpress.XtraCharts.RangeAreaSeriesLabel = New DevExpress.XtraCharts.RangeAreaSeriesLabel()
        Dim RangeAreaSeriesView4 As DevExpress.XtraCharts.RangeAreaSeriesView = New DevExpress.XtraCharts.RangeAreaSeriesView()
        Dim Series6 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint11 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("1", New Object() {CType(10.0R, Object)})
        Dim SeriesPoint12 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("2", New Object() {CType(10.0R, Object)})
        Dim SeriesPoint13 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("3", New Object() {CType(10.0R, Object)})
        Dim LineSeriesView3 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim Series7 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim PointSeriesLabel1 As DevExpress.XtraCharts.PointSeriesLabel = New DevExpress.XtraCharts.PointSeriesLabel()
        Dim SeriesPoint14 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("1", New Object() {CType(5.0R, Object)})
        Dim SeriesPoint15 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("2", New Object() {CType(5.0R, Object)})
        Dim SeriesPoint16 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("3", New Object() {CType(5.0R, Object)})
        Dim LineSeriesView4 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim Series8 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim PointSeriesLabel2 As DevExpress.XtraCharts.PointSeriesLabel = New DevExpress.XtraCharts.PointSeriesLabel()
        Dim SeriesPoint17 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("1", New Object() {CType(-5.0R, Object)})
        Dim SeriesPoint18 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("2", New Object() {CType(-5.0R, Object)})
        Dim SeriesPoint19 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("3", New Object() {CType(-5.0R, Object)})
        Dim LineSeriesView5 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim LineSeriesView6 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim ChartTitle2 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim GridLevelNode3 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim GridLevelNode2 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim GridLevelNode4 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.SplashScreenManager1 = New DevExpress.XtraSplashScreen.SplashScreenManager(Me, GetType(AutodetectWaitForm), True, True)
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemComboBox2 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.XpCollPatients = New DevExpress.Xpo.XPCollection(Me.components)
        Me.RibbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.sharedImageCollection1 = New DevExpress.Utils.SharedImageCollection(Me.components)
        Me.iOpen = New DevExpress.XtraBars.BarButtonItem()
        Me.iNew = New DevExpress.XtraBars.BarButtonItem()
        Me.iSave = New DevExpress.XtraBars.BarButtonItem()
        Me.iPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.iAssignToPatient = New DevExpress.XtraBars.BarButtonItem()
        Me.iResults = New DevExpress.XtraBars.BarButtonItem()
        Me.iNames = New DevExpress.XtraBars.BarButtonItem()
        Me.iPhysicians = New DevExpress.XtraBars.BarButtonItem()
        Me.iReportHeaders = New DevExpress.XtraBars.BarButtonItem()
        Me.iCommPort = New DevExpress.XtraBars.BarEditItem()
        Me.iExportNewHT = New DevExpress.XtraBars.BarButtonItem()
        Me.iExportAllHT = New DevExpress.XtraBars.BarButtonItem()
        Me.iExportNewOZ = New DevExpress.XtraBars.BarButtonItem()
        Me.iExportAllOZ = New DevExpress.XtraBars.BarButtonItem()
        Me.iHelpAbout = New DevExpress.XtraBars.BarButtonItem()
        Me.iAddTests = New DevExpress.XtraBars.BarStaticItem()
        Me.iSetLanguage = New DevExpress.XtraBars.BarEditItem()
        Me.RibbonGalleryBarItem1 = New DevExpress.XtraBars.RibbonGalleryBarItem()
        Me.iNewPatient = New DevExpress.XtraBars.BarButtonItem()
        Me.iEditPatient = New DevExpress.XtraBars.BarButtonItem()
        Me.BarCheckItem1 = New DevExpress.XtraBars.BarCheckItem()
        Me.iAuditEar = New DevExpress.XtraBars.BarButtonItem()
        Me.iAuditTest = New DevExpress.XtraBars.BarButtonItem()
        Me.iExportNone = New DevExpress.XtraBars.BarButtonItem()
        Me.iExportHT = New DevExpress.XtraBars.BarButtonItem()
        Me.iExportOZ = New DevExpress.XtraBars.BarButtonItem()
        Me.iHTFolder = New DevExpress.XtraBars.BarButtonItem()
        Me.iDeleteRecords = New DevExpress.XtraBars.BarButtonItem()
        Me.iDetectPort = New DevExpress.XtraBars.BarButtonItem()
        Me.iEditComPort = New DevExpress.XtraBars.BarEditItem()
        Me.riTextComPort = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.iHTExportFolder = New DevExpress.XtraBars.BarButtonItem()
        Me.iIdentifiers = New DevExpress.XtraBars.BarButtonItem()
        Me.iExportTestsToSpreadsheet = New DevExpress.XtraBars.BarButtonItem()
        Me.iSetLanguage2 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemImageComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.iOZExportFolder = New DevExpress.XtraBars.BarButtonItem()
        Me.iShowBoysTownNorms = New DevExpress.XtraBars.BarButtonItem()
        Me.iUseDefaultPrinter = New DevExpress.XtraBars.BarButtonItem()
        Me.iExportReportsToPDF = New DevExpress.XtraBars.BarButtonItem()
        Me.iQuickPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.iUseDefaultPDFFileName = New DevExpress.XtraBars.BarButtonItem()
        Me.iUseLabelPrinter = New DevExpress.XtraBars.BarButtonItem()
        Me.iViewPDF = New DevExpress.XtraBars.BarButtonItem()
        Me.iPrintOnePerPage = New DevExpress.XtraBars.BarButtonItem()
        Me.iImportPatientInfo = New DevExpress.XtraBars.BarButtonItem()
        Me.iPromptForName = New DevExpress.XtraBars.BarButtonItem()
        Me.iPDFExportFolder = New DevExpress.XtraBars.BarButtonItem()
        Me.iReportHeadersDTP = New DevExpress.XtraBars.BarButtonItem()
        Me.iMergeData = New DevExpress.XtraBars.BarButtonItem()
        Me.ribPageHome = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.ribGrpTransfer = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ribGrpEdit = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ribGrpPrint = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ribGrpView = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup8 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ribPageExport = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.ribGrpExportSettings = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ribGrpExportOZ = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ribGrpExportHT = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ribGrpAudit = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.riLanguage2 = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.ribbonStatusBar = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.appMenu = New DevExpress.XtraBars.Ribbon.ApplicationMenu(Me.components)
        Me.imgIXTADOR = New DevExpress.Utils.ImageCollection(Me.components)
        Me.tmrTransferInitiator = New System.Windows.Forms.Timer(Me.components)
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.GridControlFr = New DevExpress.XtraGrid.GridControl()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.F2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.L1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.L2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Emissions = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.NF = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.SNR = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Result = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ChartSNR = New DevExpress.XtraCharts.ChartControl()
        Me.MemoFrequencies = New DevExpress.XtraEditors.MemoEdit()
        Me.GridRecentResults = New DevExpress.XtraGrid.GridControl()
        Me.XpCollRecentPatients = New DevExpress.Xpo.XPCollection(Me.components)
        Me.GridViewRecentPatients = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colLastName1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFirstName1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDateOfBirth1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAlternatePatientID1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colBirthWeight1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDoctor2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMotherFirstName1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMotherLastName1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMotherMaidenName1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colNurseryType1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riNurseryRecentPatient = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colPatientID1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colScreeningStatus1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riScreeningStateRecentEdit = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colSex1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riSexRecentPatient = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colStage1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riStageRecent = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colMotherDateOfBirth1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ChartDPTE = New DevExpress.XtraCharts.ChartControl()
        Me.GridControlTests = New DevExpress.XtraGrid.GridControl()
        Me.XpCollTests = New DevExpress.Xpo.XPCollection(Me.components)
        Me.GridViewTests = New DevExpress.XtraGrid.Views.BandedGrid.AdvBandedGridView()
        Me.GridBand1 = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.colEar = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.riEar = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colTestType = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.riTestTypeImage = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colTestDate = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.riTETestDateTime = New DevExpress.XtraEditors.Repository.RepositoryItemTimeEdit()
        Me.colTestOutcome = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.riOutcome = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.imgTestOutcome = New DevExpress.Utils.ImageCollection(Me.components)
        Me.colProtocolName = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colTAvg = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colTester = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.riTester = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.colNotes = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.riNotesEx = New DevExpress.XtraEditors.Repository.RepositoryItemMemoExEdit()
        Me.colTestNumber = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridBand2 = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.colInstrumentSerial = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colProbeSerial = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colFWVersion = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colStage2 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.riStageTest = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colScreeningSiteHTID1 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.riTestFacility = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colExport = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridViewPatients = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colLastName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFirstName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDateOfBirth = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSex = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riSexPatient = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colPatientID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colScreeningStatus = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riScreeningStateEdit = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colStage = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riStageEdit = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colAlternatePatientID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colBirthWeight = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDoctor1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colHospitalCode = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riBirthFacility = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colMotherFirstName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMotherLastName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMotherMaidenName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colNurseryType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riNurseryPatient = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colUserOutcome = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riUserOutcome = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.colScreeningSiteHTID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colUserOutcomeDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMotherDateOfBirth = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.SplitterItem1 = New DevExpress.XtraLayout.SplitterItem()
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.TabbedControlGroup1 = New DevExpress.XtraLayout.TabbedControlGroup()
        Me.LayoutControlGroup5 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItemDPTE = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup4 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItemSNR = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SplitterItem2 = New DevExpress.XtraLayout.SplitterItem()
        Me.SplitterItem3 = New DevExpress.XtraLayout.SplitterItem()
        Me.LayoutContrFreqMemo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutContrFreqGrid = New DevExpress.XtraLayout.LayoutControlItem()
        Me.TabbedControlGroupPatients = New DevExpress.XtraLayout.TabbedControlGroup()
        Me.LPatients = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lPatient = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayGrRecentResults = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lRecentResults = New DevExpress.XtraLayout.LayoutControlItem()
        Me.XpCollFreq = New DevExpress.Xpo.XPCollection(Me.components)
        Me.XpCollNoNameResults = New DevExpress.Xpo.XPCollection(Me.components)
        Me.XpCollTesters = New DevExpress.Xpo.XPCollection(Me.components)
        Me.DxErrorProvider1 = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(Me.components)
        Me.XpCollection1 = New DevExpress.Xpo.XPCollection(Me.components)
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollPatients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sharedImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sharedImageCollection1.ImageSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riTextComPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riLanguage2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.appMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgIXTADOR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.GridControlFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartSNR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MemoFrequencies.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridRecentResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollRecentPatients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewRecentPatients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riNurseryRecentPatient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riScreeningStateRecentEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riSexRecentPatient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riStageRecent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartDPTE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeAreaSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeAreaSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeAreaSeriesLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeAreaSeriesView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeAreaSeriesLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeAreaSeriesView4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PointSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PointSeriesLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlTests, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollTests, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewTests, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riEar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riTestTypeImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riTETestDateTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riOutcome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgTestOutcome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riTester, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riNotesEx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riStageTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riTestFacility, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewPatients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riSexPatient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riScreeningStateEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riStageEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riBirthFacility, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riNurseryPatient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riUserOutcome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabbedControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemDPTE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemSNR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutContrFreqMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutContrFreqGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabbedControlGroupPatients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LPatients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lPatient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayGrRecentResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lRecentResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollNoNameResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollTesters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DxErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RepositoryItemComboBox1
        '
        resources.ApplyResources(Me.RepositoryItemComboBox1, "RepositoryItemComboBox1")
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemComboBox1.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        '
        'RepositoryItemComboBox2
        '
        resources.ApplyResources(Me.RepositoryItemComboBox2, "RepositoryItemComboBox2")
        Me.RepositoryItemComboBox2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemComboBox2.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemComboBox2.Name = "RepositoryItemComboBox2"
        '
        'XpCollPatients
        '
        Me.XpCollPatients.DisplayableProperties = resources.GetString("XpCollPatients.DisplayableProperties")
        Me.XpCollPatients.ObjectType = GetType(ExpressDB.Patient)
        '
        'MySettings
        '
        MySettings.ActiveLabelPrinterSettings = Nothing
        MySettings.AssignTestToPatientLocation = New Global.System.Drawing.Point(0, 0)
        MySettings.AssignTestToPatientSize = New Global.System.Drawing.Size(774, 444)
        MySettings.IXTADORPreviewLocation = New Global.System.Drawing.Point(0, 0)
        MySettings.IXTADORPreviewSize = New Global.System.Drawing.Size(300, 800)
        MySettings.HeaderLogoFile = ""
        MySettings.HiTrackCompatibility = Global.System.Boolean.Parse("False")
        MySettings.Location = New Global.System.Drawing.Point(0, 0)
        MySettings.NamesFormLocation = New Global.System.Drawing.Point(0, 0)
        MySettings.NamesFormSize = New Global.System.Drawing.Size(0, 0)
        MySettings.SettingsKey = ""
        MySettings.ShowPageHeadersMode = DevExpress.XtraBars.Ribbon.ShowPageHeadersMode.[Default]
        MySettings.Size = New Global.System.Drawing.Size(1100, 700)
        MySettings.StoreNamesLocation = New Global.System.Drawing.Point(0, 0)
        MySettings.TransferFormLocation = New Global.System.Drawing.Point(0, 0)
        MySettings.TransferFormSize = New Global.System.Drawing.Size(344, 478)
        '
        'RibbonControl
        '
        Me.RibbonControl.DataBindings.Add(New System.Windows.Forms.Binding("ShowPageHeadersMode", MySettings, "ShowPageHeadersMode", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Images = Me.sharedImageCollection1
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl.ExpandCollapseItem, Me.iOpen, Me.iNew, Me.iSave, Me.iPrint, Me.iAssignToPatient, Me.iResults, Me.iNames, Me.iPhysicians, Me.iReportHeaders, Me.iCommPort, Me.iExportNewHT, Me.iExportAllHT, Me.iExportNewOZ, Me.iExportAllOZ, Me.iHelpAbout, Me.iAddTests, Me.iSetLanguage, Me.RibbonGalleryBarItem1, Me.iNewPatient, Me.iEditPatient, Me.BarCheckItem1, Me.iAuditEar, Me.iAuditTest, Me.iExportNone, Me.iExportHT, Me.iExportOZ, Me.iHTFolder, Me.iDeleteRecords, Me.iDetectPort, Me.iEditComPort, Me.iHTExportFolder, Me.iIdentifiers, Me.iExportTestsToSpreadsheet, Me.iSetLanguage2, Me.iOZExportFolder, Me.iShowBoysTownNorms, Me.iUseDefaultPrinter, Me.iExportReportsToPDF, Me.iQuickPrint, Me.iUseDefaultPDFFileName, Me.iUseLabelPrinter, Me.iViewPDF, Me.iPrintOnePerPage, Me.iImportPatientInfo, Me.iPromptForName, Me.iPDFExportFolder, Me.iReportHeadersDTP, Me.iMergeData})
        Me.RibbonControl.LargeImages = Me.sharedImageCollection1
        resources.ApplyResources(Me.RibbonControl, "RibbonControl")
        Me.RibbonControl.MaxItemId = 33
        Me.RibbonControl.Name = "RibbonControl"
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.ribPageHome, Me.ribPageExport})
        Me.RibbonControl.QuickToolbarItemLinks.Add(Me.iNames)
        Me.RibbonControl.QuickToolbarItemLinks.Add(Me.iResults)
        Me.RibbonControl.QuickToolbarItemLinks.Add(Me.iPrint)
        Me.RibbonControl.QuickToolbarItemLinks.Add(Me.iQuickPrint)
        Me.RibbonControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.riTextComPort, Me.riLanguage2, Me.RepositoryItemImageComboBox1})
        Me.RibbonControl.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl.ShowDisplayOptionsMenuButton = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.ShowExpandCollapseButton = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.ShowPageHeadersMode = MySettings.ShowPageHeadersMode
        Me.RibbonControl.StatusBar = Me.ribbonStatusBar
        '
        'sharedImageCollection1
        '
        Me.sharedImageCollection1.ImageSource.ImageSize = CType(resources.GetObject("sharedImageCollection1.ImageSource.ImageSize"), System.Drawing.Size)
        Me.sharedImageCollection1.ImageSource.ImageStream = CType(resources.GetObject("sharedImageCollection1.ImageSource.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(0, "copy-16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(1, "copy-32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(2, "cut_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(3, "cut_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(4, "Info_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(5, "Info_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(6, "new-16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(7, "New_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(8, "open-16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(9, "Open_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(10, "Options16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(11, "Options_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(12, "Paste_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(13, "Paste_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(14, "Preview_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(15, "Preview_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(16, "print-16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(17, "print-32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(18, "Refresh_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(19, "Refresh_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(20, "save-as-16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(21, "save-as-32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(22, "Select_good-16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(23, "SelectAllMarked_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(24, "SelectAllMarked_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(25, "Test_upload-16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(26, "Test_upload-32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(27, "ActiveCustomersList_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(28, "ActiveCustomersList_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(29, "Add_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(30, "Add_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(31, "Edit_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(32, "Edit_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(33, "InsertPageBreak_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(34, "InsertPageBreak_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(35, "Tester_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(36, "Tester_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(37, "Find_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(38, "Find_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(39, "Cancel_16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(40, "Cancel_32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(41, "View_16x16 (3).png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(42, "View_32x32 (3).png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(43, "Movie_16x16 (2).png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(44, "Movie_32x32 (2).png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(45, "Find_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(46, "Find_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(47, "delete_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(48, "Delete_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(49, "ExportToXLS_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(50, "ExportToXLS_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(51, "ExportToPDF_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(52, "ExportToPDF_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(53, "Demo_ListEditors_Chart_Line_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(54, "Demo_ListEditors_Chart_Line_32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(55, "label-printer-16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(56, "label-printer-32x32.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(57, "OnePerPage_16x16 .png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(58, "OnePerPage_32x32 .png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(59, "AddFolder_16x16.png")
        Me.sharedImageCollection1.ImageSource.Images.SetKeyName(60, "AddFolder_32x32.png")
        Me.sharedImageCollection1.ParentControl = Me
        '
        'iOpen
        '
        resources.ApplyResources(Me.iOpen, "iOpen")
        Me.iOpen.Id = 1
        Me.iOpen.ImageOptions.ImageIndex = 8
        Me.iOpen.ImageOptions.LargeImageIndex = 9
        Me.iOpen.Name = "iOpen"
        '
        'iNew
        '
        resources.ApplyResources(Me.iNew, "iNew")
        Me.iNew.Id = 2
        Me.iNew.ImageOptions.ImageIndex = 6
        Me.iNew.ImageOptions.LargeImageIndex = 7
        Me.iNew.Name = "iNew"
        Me.iNew.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'iSave
        '
        resources.ApplyResources(Me.iSave, "iSave")
        Me.iSave.Id = 3
        Me.iSave.ImageOptions.ImageIndex = 20
        Me.iSave.ImageOptions.LargeImageIndex = 21
        Me.iSave.Name = "iSave"
        '
        'iPrint
        '
        resources.ApplyResources(Me.iPrint, "iPrint")
        Me.iPrint.Id = 4
        Me.iPrint.ImageOptions.ImageIndex = 16
        Me.iPrint.ImageOptions.LargeImageIndex = 17
        Me.iPrint.Name = "iPrint"
        '
        'iAssignToPatient
        '
        resources.ApplyResources(Me.iAssignToPatient, "iAssignToPatient")
        Me.iAssignToPatient.Id = 7
        Me.iAssignToPatient.ImageOptions.ImageIndex = 27
        Me.iAssignToPatient.ImageOptions.LargeImageIndex = 28
        Me.iAssignToPatient.Name = "iAssignToPatient"
        '
        'iResults
        '
        resources.ApplyResources(Me.iResults, "iResults")
        Me.iResults.Id = 8
        Me.iResults.ImageOptions.ImageIndex = 25
        Me.iResults.ImageOptions.LargeImageIndex = 26
        Me.iResults.Name = "iResults"
        '
        'iNames
        '
        resources.ApplyResources(Me.iNames, "iNames")
        Me.iNames.Id = 9
        Me.iNames.ImageOptions.ImageIndex = 18
        Me.iNames.ImageOptions.LargeImageIndex = 19
        Me.iNames.Name = "iNames"
        '
        'iPhysicians
        '
        resources.ApplyResources(Me.iPhysicians, "iPhysicians")
        Me.iPhysicians.Id = 12
        Me.iPhysicians.ImageOptions.ImageIndex = 35
        Me.iPhysicians.ImageOptions.LargeImageIndex = 36
        Me.iPhysicians.Name = "iPhysicians"
        '
        'iReportHeaders
        '
        resources.ApplyResources(Me.iReportHeaders, "iReportHeaders")
        Me.iReportHeaders.Id = 13
        Me.iReportHeaders.ImageOptions.ImageIndex = 33
        Me.iReportHeaders.ImageOptions.LargeImageIndex = 34
        Me.iReportHeaders.Name = "iReportHeaders"
        '
        'iCommPort
        '
        resources.ApplyResources(Me.iCommPort, "iCommPort")
        Me.iCommPort.Edit = Me.RepositoryItemComboBox1
        Me.iCommPort.Id = 14
        Me.iCommPort.ImageOptions.ImageIndex = 10
        Me.iCommPort.ImageOptions.LargeImageIndex = 11
        Me.iCommPort.Name = "iCommPort"
        '
        'iExportNewHT
        '
        resources.ApplyResources(Me.iExportNewHT, "iExportNewHT")
        Me.iExportNewHT.Id = 16
        Me.iExportNewHT.ImageOptions.ImageIndex = 22
        Me.iExportNewHT.Name = "iExportNewHT"
        '
        'iExportAllHT
        '
        resources.ApplyResources(Me.iExportAllHT, "iExportAllHT")
        Me.iExportAllHT.Id = 17
        Me.iExportAllHT.ImageOptions.ImageIndex = 23
        Me.iExportAllHT.ImageOptions.LargeImageIndex = 24
        Me.iExportAllHT.Name = "iExportAllHT"
        '
        'iExportNewOZ
        '
        resources.ApplyResources(Me.iExportNewOZ, "iExportNewOZ")
        Me.iExportNewOZ.Id = 18
        Me.iExportNewOZ.ImageOptions.ImageIndex = 22
        Me.iExportNewOZ.Name = "iExportNewOZ"
        '
        'iExportAllOZ
        '
        resources.ApplyResources(Me.iExportAllOZ, "iExportAllOZ")
        Me.iExportAllOZ.Id = 19
        Me.iExportAllOZ.ImageOptions.ImageIndex = 23
        Me.iExportAllOZ.ImageOptions.LargeImageIndex = 24
        Me.iExportAllOZ.Name = "iExportAllOZ"
        '
        'iHelpAbout
        '
        resources.ApplyResources(Me.iHelpAbout, "iHelpAbout")
        Me.iHelpAbout.Id = 20
        Me.iHelpAbout.ImageOptions.ImageIndex = 4
        Me.iHelpAbout.ImageOptions.LargeImageIndex = 5
        Me.iHelpAbout.Name = "iHelpAbout"
        '
        'iAddTests
        '
        resources.ApplyResources(Me.iAddTests, "iAddTests")
        Me.iAddTests.Id = 28
        Me.iAddTests.ImageOptions.ImageIndex = 29
        Me.iAddTests.ImageOptions.LargeImageIndex = 30
        Me.iAddTests.Name = "iAddTests"
        '
        'iSetLanguage
        '
        resources.ApplyResources(Me.iSetLanguage, "iSetLanguage")
        Me.iSetLanguage.Edit = Me.RepositoryItemComboBox2
        Me.iSetLanguage.Id = 30
        Me.iSetLanguage.Name = "iSetLanguage"
        '
        'RibbonGalleryBarItem1
        '
        resources.ApplyResources(Me.RibbonGalleryBarItem1, "RibbonGalleryBarItem1")
        Me.RibbonGalleryBarItem1.Id = 31
        Me.RibbonGalleryBarItem1.Name = "RibbonGalleryBarItem1"
        '
        'iNewPatient
        '
        resources.ApplyResources(Me.iNewPatient, "iNewPatient")
        Me.iNewPatient.Id = 32
        Me.iNewPatient.ImageOptions.ImageIndex = 29
        Me.iNewPatient.ImageOptions.LargeImageIndex = 30
        Me.iNewPatient.Name = "iNewPatient"
        '
        'iEditPatient
        '
        resources.ApplyResources(Me.iEditPatient, "iEditPatient")
        Me.iEditPatient.Id = 33
        Me.iEditPatient.ImageOptions.ImageIndex = 31
        Me.iEditPatient.ImageOptions.LargeImageIndex = 32
        Me.iEditPatient.Name = "iEditPatient"
        '
        'BarCheckItem1
        '
        Me.BarCheckItem1.Id = 34
        Me.BarCheckItem1.Name = "BarCheckItem1"
        '
        'iAuditEar
        '
        resources.ApplyResources(Me.iAuditEar, "iAuditEar")
        Me.iAuditEar.Id = 35
        Me.iAuditEar.Name = "iAuditEar"
        '
        'iAuditTest
        '
        resources.ApplyResources(Me.iAuditTest, "iAuditTest")
        Me.iAuditTest.Id = 36
        Me.iAuditTest.Name = "iAuditTest"
        '
        'iExportNone
        '
        Me.iExportNone.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.iExportNone, "iExportNone")
        Me.iExportNone.GroupIndex = 1
        Me.iExportNone.Id = 40
        Me.iExportNone.Name = "iExportNone"
        '
        'iExportHT
        '
        Me.iExportHT.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.iExportHT, "iExportHT")
        Me.iExportHT.GroupIndex = 1
        Me.iExportHT.Id = 41
        Me.iExportHT.Name = "iExportHT"
        '
        'iExportOZ
        '
        Me.iExportOZ.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.iExportOZ, "iExportOZ")
        Me.iExportOZ.GroupIndex = 1
        Me.iExportOZ.Id = 42
        Me.iExportOZ.Name = "iExportOZ"
        '
        'iHTFolder
        '
        resources.ApplyResources(Me.iHTFolder, "iHTFolder")
        Me.iHTFolder.Id = 43
        Me.iHTFolder.ImageOptions.ImageIndex = 8
        Me.iHTFolder.ImageOptions.LargeImageIndex = 9
        Me.iHTFolder.Name = "iHTFolder"
        '
        'iDeleteRecords
        '
        resources.ApplyResources(Me.iDeleteRecords, "iDeleteRecords")
        Me.iDeleteRecords.Id = 44
        Me.iDeleteRecords.ImageOptions.ImageIndex = 47
        Me.iDeleteRecords.ImageOptions.LargeImageIndex = 48
        Me.iDeleteRecords.Name = "iDeleteRecords"
        '
        'iDetectPort
        '
        resources.ApplyResources(Me.iDetectPort, "iDetectPort")
        Me.iDetectPort.Id = 45
        Me.iDetectPort.ImageOptions.ImageIndex = 37
        Me.iDetectPort.ImageOptions.LargeImageIndex = 38
        Me.iDetectPort.Name = "iDetectPort"
        '
        'iEditComPort
        '
        resources.ApplyResources(Me.iEditComPort, "iEditComPort")
        Me.iEditComPort.Edit = Me.riTextComPort
        Me.iEditComPort.Id = 46
        Me.iEditComPort.ImageOptions.ImageIndex = 10
        Me.iEditComPort.ImageOptions.LargeImageIndex = 11
        Me.iEditComPort.Name = "iEditComPort"
        '
        'riTextComPort
        '
        resources.ApplyResources(Me.riTextComPort, "riTextComPort")
        Me.riTextComPort.Name = "riTextComPort"
        '
        'iHTExportFolder
        '
        resources.ApplyResources(Me.iHTExportFolder, "iHTExportFolder")
        Me.iHTExportFolder.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iHTExportFolder.Id = 47
        Me.iHTExportFolder.ImageOptions.ImageIndex = 8
        Me.iHTExportFolder.ImageOptions.LargeImageIndex = 9
        Me.iHTExportFolder.Name = "iHTExportFolder"
        '
        'iIdentifiers
        '
        resources.ApplyResources(Me.iIdentifiers, "iIdentifiers")
        Me.iIdentifiers.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iIdentifiers.Id = 48
        Me.iIdentifiers.Name = "iIdentifiers"
        '
        'iExportTestsToSpreadsheet
        '
        resources.ApplyResources(Me.iExportTestsToSpreadsheet, "iExportTestsToSpreadsheet")
        Me.iExportTestsToSpreadsheet.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iExportTestsToSpreadsheet.Id = 50
        Me.iExportTestsToSpreadsheet.ImageOptions.ImageIndex = 49
        Me.iExportTestsToSpreadsheet.ImageOptions.LargeImageIndex = 50
        Me.iExportTestsToSpreadsheet.Name = "iExportTestsToSpreadsheet"
        '
        'iSetLanguage2
        '
        resources.ApplyResources(Me.iSetLanguage2, "iSetLanguage2")
        Me.iSetLanguage2.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iSetLanguage2.Edit = Me.RepositoryItemImageComboBox1
        Me.iSetLanguage2.Id = 51
        Me.iSetLanguage2.Name = "iSetLanguage2"
        '
        'RepositoryItemImageComboBox1
        '
        resources.ApplyResources(Me.RepositoryItemImageComboBox1, "RepositoryItemImageComboBox1")
        Me.RepositoryItemImageComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemImageComboBox1.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemImageComboBox1.DropDownRows = 10
        Me.RepositoryItemImageComboBox1.Name = "RepositoryItemImageComboBox1"
        '
        'iOZExportFolder
        '
        resources.ApplyResources(Me.iOZExportFolder, "iOZExportFolder")
        Me.iOZExportFolder.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iOZExportFolder.Id = 52
        Me.iOZExportFolder.ImageOptions.ImageIndex = 8
        Me.iOZExportFolder.ImageOptions.LargeImageIndex = 9
        Me.iOZExportFolder.Name = "iOZExportFolder"
        '
        'iShowBoysTownNorms
        '
        Me.iShowBoysTownNorms.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.iShowBoysTownNorms, "iShowBoysTownNorms")
        Me.iShowBoysTownNorms.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iShowBoysTownNorms.Id = 55
        Me.iShowBoysTownNorms.ImageOptions.ImageIndex = 53
        Me.iShowBoysTownNorms.ImageOptions.LargeImageIndex = 54
        Me.iShowBoysTownNorms.Name = "iShowBoysTownNorms"
        Me.iShowBoysTownNorms.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'iUseDefaultPrinter
        '
        Me.iUseDefaultPrinter.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.iUseDefaultPrinter, "iUseDefaultPrinter")
        Me.iUseDefaultPrinter.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iUseDefaultPrinter.GroupIndex = 2
        Me.iUseDefaultPrinter.Id = 57
        Me.iUseDefaultPrinter.ImageOptions.ImageIndex = 16
        Me.iUseDefaultPrinter.ImageOptions.LargeImageIndex = 17
        Me.iUseDefaultPrinter.Name = "iUseDefaultPrinter"
        Me.iUseDefaultPrinter.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'iExportReportsToPDF
        '
        Me.iExportReportsToPDF.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.iExportReportsToPDF, "iExportReportsToPDF")
        Me.iExportReportsToPDF.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iExportReportsToPDF.GroupIndex = 2
        Me.iExportReportsToPDF.Id = 58
        Me.iExportReportsToPDF.ImageOptions.ImageIndex = 51
        Me.iExportReportsToPDF.ImageOptions.LargeImageIndex = 52
        Me.iExportReportsToPDF.Name = "iExportReportsToPDF"
        Me.iExportReportsToPDF.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'iQuickPrint
        '
        resources.ApplyResources(Me.iQuickPrint, "iQuickPrint")
        Me.iQuickPrint.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iQuickPrint.Id = 59
        Me.iQuickPrint.ImageOptions.ImageIndex = 55
        Me.iQuickPrint.ImageOptions.LargeImageIndex = 56
        Me.iQuickPrint.Name = "iQuickPrint"
        '
        'iUseDefaultPDFFileName
        '
        Me.iUseDefaultPDFFileName.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.iUseDefaultPDFFileName, "iUseDefaultPDFFileName")
        Me.iUseDefaultPDFFileName.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iUseDefaultPDFFileName.Id = 2
        Me.iUseDefaultPDFFileName.ImageOptions.ImageIndex = 51
        Me.iUseDefaultPDFFileName.ImageOptions.LargeImageIndex = 52
        Me.iUseDefaultPDFFileName.Name = "iUseDefaultPDFFileName"
        Me.iUseDefaultPDFFileName.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'iUseLabelPrinter
        '
        Me.iUseLabelPrinter.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.iUseLabelPrinter, "iUseLabelPrinter")
        Me.iUseLabelPrinter.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iUseLabelPrinter.GroupIndex = 2
        Me.iUseLabelPrinter.Id = 3
        Me.iUseLabelPrinter.ImageOptions.ImageIndex = 55
        Me.iUseLabelPrinter.ImageOptions.LargeImageIndex = 56
        Me.iUseLabelPrinter.Name = "iUseLabelPrinter"
        Me.iUseLabelPrinter.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'iViewPDF
        '
        resources.ApplyResources(Me.iViewPDF, "iViewPDF")
        Me.iViewPDF.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iViewPDF.Id = 4
        Me.iViewPDF.ImageOptions.ImageIndex = 41
        Me.iViewPDF.ImageOptions.LargeImageIndex = 42
        Me.iViewPDF.Name = "iViewPDF"
        Me.iViewPDF.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'iPrintOnePerPage
        '
        Me.iPrintOnePerPage.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.iPrintOnePerPage, "iPrintOnePerPage")
        Me.iPrintOnePerPage.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iPrintOnePerPage.Id = 12
        Me.iPrintOnePerPage.ImageOptions.ImageIndex = 57
        Me.iPrintOnePerPage.ImageOptions.LargeImageIndex = 58
        Me.iPrintOnePerPage.Name = "iPrintOnePerPage"
        Me.iPrintOnePerPage.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'iImportPatientInfo
        '
        resources.ApplyResources(Me.iImportPatientInfo, "iImportPatientInfo")
        Me.iImportPatientInfo.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iImportPatientInfo.Id = 13
        Me.iImportPatientInfo.ImageOptions.ImageIndex = 59
        Me.iImportPatientInfo.ImageOptions.LargeImageIndex = 60
        Me.iImportPatientInfo.Name = "iImportPatientInfo"
        '
        'iPromptForName
        '
        Me.iPromptForName.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.iPromptForName, "iPromptForName")
        Me.iPromptForName.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iPromptForName.Id = 17
        Me.iPromptForName.ImageOptions.ImageIndex = 27
        Me.iPromptForName.ImageOptions.LargeImageIndex = 28
        Me.iPromptForName.Name = "iPromptForName"
        Me.iPromptForName.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'iPDFExportFolder
        '
        resources.ApplyResources(Me.iPDFExportFolder, "iPDFExportFolder")
        Me.iPDFExportFolder.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iPDFExportFolder.Id = 18
        Me.iPDFExportFolder.ImageOptions.ImageIndex = 8
        Me.iPDFExportFolder.ImageOptions.LargeImageIndex = 9
        Me.iPDFExportFolder.Name = "iPDFExportFolder"
        Me.iPDFExportFolder.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'iReportHeadersDTP
        '
        resources.ApplyResources(Me.iReportHeadersDTP, "iReportHeadersDTP")
        Me.iReportHeadersDTP.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iReportHeadersDTP.Id = 23
        Me.iReportHeadersDTP.ImageOptions.ImageIndex = 33
        Me.iReportHeadersDTP.ImageOptions.LargeImageIndex = 34
        Me.iReportHeadersDTP.Name = "iReportHeadersDTP"
        Me.iReportHeadersDTP.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'iMergeData
        '
        resources.ApplyResources(Me.iMergeData, "iMergeData")
        Me.iMergeData.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iMergeData.Id = 26
        Me.iMergeData.Name = "iMergeData"
        Me.iMergeData.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'ribPageHome
        '
        Me.ribPageHome.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.ribGrpTransfer, Me.ribGrpEdit, Me.RibbonPageGroup1, Me.ribGrpPrint, Me.ribGrpView, Me.RibbonPageGroup8})
        Me.ribPageHome.Name = "ribPageHome"
        resources.ApplyResources(Me.ribPageHome, "ribPageHome")
        '
        'ribGrpTransfer
        '
        Me.ribGrpTransfer.ItemLinks.Add(Me.iResults)
        Me.ribGrpTransfer.ItemLinks.Add(Me.iNames)
        Me.ribGrpTransfer.ItemLinks.Add(Me.iDetectPort)
        Me.ribGrpTransfer.ItemLinks.Add(Me.iEditComPort)
        Me.ribGrpTransfer.Name = "ribGrpTransfer"
        Me.ribGrpTransfer.ShowCaptionButton = False
        resources.ApplyResources(Me.ribGrpTransfer, "ribGrpTransfer")
        '
        'ribGrpEdit
        '
        Me.ribGrpEdit.ItemLinks.Add(Me.iAssignToPatient)
        Me.ribGrpEdit.ItemLinks.Add(Me.iNewPatient)
        Me.ribGrpEdit.ItemLinks.Add(Me.iEditPatient)
        Me.ribGrpEdit.ItemLinks.Add(Me.iImportPatientInfo)
        Me.ribGrpEdit.ItemLinks.Add(Me.iDeleteRecords)
        Me.ribGrpEdit.ItemLinks.Add(Me.iPhysicians)
        Me.ribGrpEdit.Name = "ribGrpEdit"
        Me.ribGrpEdit.ShowCaptionButton = False
        resources.ApplyResources(Me.ribGrpEdit, "ribGrpEdit")
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.iNew)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.iOpen, True)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.iSave)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.ShowCaptionButton = False
        resources.ApplyResources(Me.RibbonPageGroup1, "RibbonPageGroup1")
        '
        'ribGrpPrint
        '
        Me.ribGrpPrint.ItemLinks.Add(Me.iExportReportsToPDF)
        Me.ribGrpPrint.ItemLinks.Add(Me.iUseDefaultPrinter)
        Me.ribGrpPrint.ItemLinks.Add(Me.iUseLabelPrinter)
        Me.ribGrpPrint.ItemLinks.Add(Me.iPrint)
        Me.ribGrpPrint.ItemLinks.Add(Me.iQuickPrint)
        Me.ribGrpPrint.ItemLinks.Add(Me.iReportHeaders)
        Me.ribGrpPrint.ItemLinks.Add(Me.iExportTestsToSpreadsheet)
        Me.ribGrpPrint.Name = "ribGrpPrint"
        Me.ribGrpPrint.ShowCaptionButton = False
        resources.ApplyResources(Me.ribGrpPrint, "ribGrpPrint")
        '
        'ribGrpView
        '
        Me.ribGrpView.ItemLinks.Add(Me.iViewPDF)
        Me.ribGrpView.Name = "ribGrpView"
        Me.ribGrpView.ShowCaptionButton = False
        resources.ApplyResources(Me.ribGrpView, "ribGrpView")
        Me.ribGrpView.Visible = False
        '
        'RibbonPageGroup8
        '
        Me.RibbonPageGroup8.ItemLinks.Add(Me.iHelpAbout)
        Me.RibbonPageGroup8.Name = "RibbonPageGroup8"
        Me.RibbonPageGroup8.ShowCaptionButton = False
        resources.ApplyResources(Me.RibbonPageGroup8, "RibbonPageGroup8")
        '
        'ribPageExport
        '
        Me.ribPageExport.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.ribGrpExportSettings, Me.ribGrpExportOZ, Me.ribGrpExportHT, Me.ribGrpAudit})
        Me.ribPageExport.Name = "ribPageExport"
        resources.ApplyResources(Me.ribPageExport, "ribPageExport")
        '
        'ribGrpExportSettings
        '
        Me.ribGrpExportSettings.ItemLinks.Add(Me.iExportNone)
        Me.ribGrpExportSettings.ItemLinks.Add(Me.iExportHT)
        Me.ribGrpExportSettings.ItemLinks.Add(Me.iExportOZ)
        Me.ribGrpExportSettings.ItemLinks.Add(Me.iIdentifiers)
        Me.ribGrpExportSettings.ItemLinks.Add(Me.iShowBoysTownNorms)
        Me.ribGrpExportSettings.ItemLinks.Add(Me.iPrintOnePerPage)
        Me.ribGrpExportSettings.ItemLinks.Add(Me.iReportHeadersDTP)
        Me.ribGrpExportSettings.ItemLinks.Add(Me.iPromptForName)
        Me.ribGrpExportSettings.ItemLinks.Add(Me.iUseDefaultPDFFileName)
        Me.ribGrpExportSettings.ItemLinks.Add(Me.iPDFExportFolder)
        Me.ribGrpExportSettings.ItemLinks.Add(Me.iSetLanguage2)
        Me.ribGrpExportSettings.ItemLinks.Add(Me.iMergeData)
        Me.ribGrpExportSettings.Name = "ribGrpExportSettings"
        Me.ribGrpExportSettings.ShowCaptionButton = False
        resources.ApplyResources(Me.ribGrpExportSettings, "ribGrpExportSettings")
        '
        'ribGrpExportOZ
        '
        Me.ribGrpExportOZ.ItemLinks.Add(Me.iExportAllOZ)
        Me.ribGrpExportOZ.ItemLinks.Add(Me.iExportNewOZ)
        Me.ribGrpExportOZ.ItemLinks.Add(Me.iOZExportFolder)
        Me.ribGrpExportOZ.Name = "ribGrpExportOZ"
        Me.ribGrpExportOZ.ShowCaptionButton = False
        resources.ApplyResources(Me.ribGrpExportOZ, "ribGrpExportOZ")
        '
        'ribGrpExportHT
        '
        Me.ribGrpExportHT.ItemLinks.Add(Me.iExportNewHT)
        Me.ribGrpExportHT.ItemLinks.Add(Me.iExportAllHT)
        Me.ribGrpExportHT.ItemLinks.Add(Me.iHTExportFolder)
        Me.ribGrpExportHT.ItemLinks.Add(Me.iHTFolder)
        Me.ribGrpExportHT.Name = "ribGrpExportHT"
        Me.ribGrpExportHT.ShowCaptionButton = False
        resources.ApplyResources(Me.ribGrpExportHT, "ribGrpExportHT")
        '
        'ribGrpAudit
        '
        Me.ribGrpAudit.ItemLinks.Add(Me.iAuditEar)
        Me.ribGrpAudit.ItemLinks.Add(Me.iAuditTest)
        Me.ribGrpAudit.Name = "ribGrpAudit"
        Me.ribGrpAudit.ShowCaptionButton = False
        resources.ApplyResources(Me.ribGrpAudit, "ribGrpAudit")
        '
        'RepositoryItemTextEdit1
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit1, "RepositoryItemTextEdit1")
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'riLanguage2
        '
        resources.ApplyResources(Me.riLanguage2, "riLanguage2")
        Me.riLanguage2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riLanguage2.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riLanguage2.Name = "riLanguage2"
        '
        'ribbonStatusBar
        '
        resources.ApplyResources(Me.ribbonStatusBar, "ribbonStatusBar")
        Me.ribbonStatusBar.Name = "ribbonStatusBar"
        Me.ribbonStatusBar.Ribbon = Me.RibbonControl
        '
        'appMenu
        '
        Me.appMenu.Name = "appMenu"
        Me.appMenu.ShowRightPane = True
        '
        'imgIXTADOR
        '
        resources.ApplyResources(Me.imgIXTADOR, "imgIXTADOR")
        Me.imgIXTADOR.ImageStream = CType(resources.GetObject("imgIXTADOR.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgIXTADOR.Images.SetKeyName(0, "Ribbon_New_32x32.png")
        Me.imgIXTADOR.Images.SetKeyName(1, "Ribbon_Open_32x32.png")
        Me.imgIXTADOR.Images.SetKeyName(2, "Ribbon_Close_32x32.png")
        Me.imgIXTADOR.Images.SetKeyName(3, "Ribbon_Find_32x32.png")
        Me.imgIXTADOR.Images.SetKeyName(4, "About_16.png")
        Me.imgIXTADOR.Images.SetKeyName(5, "About_32.png")
        Me.imgIXTADOR.Images.SetKeyName(6, "Ribbon_New_16x16.png")
        Me.imgIXTADOR.Images.SetKeyName(7, "Ribbon_New_32x32.png")
        Me.imgIXTADOR.Images.SetKeyName(8, "Folder_16.png")
        Me.imgIXTADOR.Images.SetKeyName(9, "Folder_32.png")
        Me.imgIXTADOR.Images.SetKeyName(10, "Options_16.png")
        Me.imgIXTADOR.Images.SetKeyName(11, "Options_32.png")
        Me.imgIXTADOR.Images.SetKeyName(12, "Ribbon_Save_32x32.png")
        Me.imgIXTADOR.Images.SetKeyName(13, "Ribbon_SaveAs_32x32.png")
        Me.imgIXTADOR.Images.SetKeyName(14, "Ribbon_Exit_32x32.png")
        Me.imgIXTADOR.Images.SetKeyName(15, "Ribbon_Content_32x32.png")
        Me.imgIXTADOR.Images.SetKeyName(16, "print-16x16.png")
        Me.imgIXTADOR.Images.SetKeyName(17, "print-32x32.png")
        Me.imgIXTADOR.Images.SetKeyName(18, "Names_16.png")
        Me.imgIXTADOR.Images.SetKeyName(19, "Names_32.png")
        Me.imgIXTADOR.Images.SetKeyName(20, "Save_16.png")
        Me.imgIXTADOR.Images.SetKeyName(21, "Save_32.png")
        Me.imgIXTADOR.Images.SetKeyName(22, "SingleCheck_32.png")
        Me.imgIXTADOR.Images.SetKeyName(23, "AllChecked_16.png")
        Me.imgIXTADOR.Images.SetKeyName(24, "AllChecked_32.png")
        Me.imgIXTADOR.Images.SetKeyName(25, "Results_16.png")
        Me.imgIXTADOR.Images.SetKeyName(26, "Results_32.png")
        Me.imgIXTADOR.Images.SetKeyName(27, "AssignToPatient_16.png")
        Me.imgIXTADOR.Images.SetKeyName(28, "AssignToPatient_32.png")
        Me.imgIXTADOR.Images.SetKeyName(29, "NewPatient_16.png")
        Me.imgIXTADOR.Images.SetKeyName(30, "NewPatient_32.png")
        Me.imgIXTADOR.Images.SetKeyName(31, "EditPatient_16.png")
        Me.imgIXTADOR.Images.SetKeyName(32, "EditPatient_32.png")
        Me.imgIXTADOR.Images.SetKeyName(33, "InsertPageBreak_16x16.png")
        Me.imgIXTADOR.Images.SetKeyName(34, "InsertPageBreak_32x32.png")
        Me.imgIXTADOR.Images.SetKeyName(35, "PhysiciansTesters_16.png")
        Me.imgIXTADOR.Images.SetKeyName(36, "PhysiciansTesters_32.png")
        Me.imgIXTADOR.Images.SetKeyName(37, "DetectComPort_16.png")
        Me.imgIXTADOR.Images.SetKeyName(38, "DetectComPort_32.png")
        Me.imgIXTADOR.Images.SetKeyName(39, "AssignToPatient_32.png")
        Me.imgIXTADOR.Images.SetKeyName(40, "ChoosePrinter_16.png")
        Me.imgIXTADOR.Images.SetKeyName(41, "ViewPDFFiles_16.png")
        Me.imgIXTADOR.Images.SetKeyName(42, "ViewPDFFiles_32.png")
        Me.imgIXTADOR.Images.SetKeyName(43, "IMG_16.png")
        Me.imgIXTADOR.Images.SetKeyName(44, "IMG_32.png")
        Me.imgIXTADOR.Images.SetKeyName(45, "SingleCheck_16.png")
        Me.imgIXTADOR.Images.SetKeyName(46, "SingleCheck_16.png")
        Me.imgIXTADOR.Images.SetKeyName(47, "DeleteTest_16.png")
        Me.imgIXTADOR.Images.SetKeyName(48, "DeleteTest_32.png")
        Me.imgIXTADOR.Images.SetKeyName(49, "XLS_16.png")
        Me.imgIXTADOR.Images.SetKeyName(50, "XLS_32.png")
        Me.imgIXTADOR.Images.SetKeyName(51, "PDF_16.png")
        Me.imgIXTADOR.Images.SetKeyName(52, "PDF_32.png")
        Me.imgIXTADOR.Images.SetKeyName(53, "BoysTownNorms_16.png")
        Me.imgIXTADOR.Images.SetKeyName(54, "BoysTownNorms_32.png")
        Me.imgIXTADOR.Images.SetKeyName(55, "Print_16.png")
        Me.imgIXTADOR.Images.SetKeyName(56, "Print_32.png")
        Me.imgIXTADOR.Images.SetKeyName(57, "PrintOneTestPerPage_16.png")
        Me.imgIXTADOR.Images.SetKeyName(58, "PrintOneTestPerPage_32.png")
        Me.imgIXTADOR.Images.SetKeyName(59, "ImportPatientInformation_16.png")
        Me.imgIXTADOR.Images.SetKeyName(60, "ImportPatientInformation_32.png")
        Me.imgIXTADOR.Images.SetKeyName(61, "RTF_32.png")
        Me.imgIXTADOR.Images.SetKeyName(62, "DetectComPort_32.png")
        Me.imgIXTADOR.Images.SetKeyName(63, "RTF_16.png")
        Me.imgIXTADOR.Images.SetKeyName(64, "RTF_32.png")
        Me.imgIXTADOR.Images.SetKeyName(65, "XLS_16.png")
        Me.imgIXTADOR.Images.SetKeyName(66, "XLS_32.png")
        Me.imgIXTADOR.Images.SetKeyName(67, "XLSX_16.png")
        Me.imgIXTADOR.Images.SetKeyName(68, "XLSX_32.png")
        Me.imgIXTADOR.Images.SetKeyName(69, "AllChecked_32.png")
        Me.imgIXTADOR.Images.SetKeyName(70, "ChoosePrinter_32.png")
        Me.imgIXTADOR.Images.SetKeyName(71, "EditPatient_32.png")
        Me.imgIXTADOR.Images.SetKeyName(72, "IMG_32.png")
        Me.imgIXTADOR.Images.SetKeyName(73, "NewPatient_32.png")
        Me.imgIXTADOR.Images.SetKeyName(74, "Options_32.png")
        Me.imgIXTADOR.Images.SetKeyName(75, "PDF_32.png")
        Me.imgIXTADOR.Images.SetKeyName(76, "PhysiciansTesters_32.png")
        Me.imgIXTADOR.Images.SetKeyName(77, "Save_32.png")
        Me.imgIXTADOR.Images.SetKeyName(78, "SingleCheck_32.png")
        Me.imgIXTADOR.Images.SetKeyName(79, "XLS_32.png")
        Me.imgIXTADOR.Images.SetKeyName(80, "XLSX_32.png")
        Me.imgIXTADOR.Images.SetKeyName(81, "About_16.png")
        Me.imgIXTADOR.Images.SetKeyName(82, "AllChecked_16.png")
        Me.imgIXTADOR.Images.SetKeyName(83, "AssignToPatient_16.png")
        Me.imgIXTADOR.Images.SetKeyName(84, "DetectComPort_16.png")
        Me.imgIXTADOR.Images.SetKeyName(85, "EditPatient_16.png")
        Me.imgIXTADOR.Images.SetKeyName(86, "Folder_16.png")
        Me.imgIXTADOR.Images.SetKeyName(87, "IMG_16.png")
        Me.imgIXTADOR.Images.SetKeyName(88, "Names_16.png")
        Me.imgIXTADOR.Images.SetKeyName(89, "NewPatient_16.png")
        Me.imgIXTADOR.Images.SetKeyName(90, "Options_16.png")
        Me.imgIXTADOR.Images.SetKeyName(91, "PDF_16.png")
        Me.imgIXTADOR.Images.SetKeyName(92, "PhysiciansTesters_16.png")
        Me.imgIXTADOR.Images.SetKeyName(93, "Results_16.png")
        Me.imgIXTADOR.Images.SetKeyName(94, "RTF_16.png")
        Me.imgIXTADOR.Images.SetKeyName(95, "Save_16.png")
        Me.imgIXTADOR.Images.SetKeyName(96, "ChoosePrinter_16.png")
        '
        'tmrTransferInitiator
        '
        Me.tmrTransferInitiator.Interval = 3000
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.Controls.Add(Me.GridControlFr)
        Me.LayoutControl1.Controls.Add(Me.ChartSNR)
        Me.LayoutControl1.Controls.Add(Me.MemoFrequencies)
        Me.LayoutControl1.Controls.Add(Me.GridRecentResults)
        Me.LayoutControl1.Controls.Add(Me.ChartDPTE)
        Me.LayoutControl1.Controls.Add(Me.GridControlTests)
        Me.LayoutControl1.Controls.Add(Me.GridControl1)
        resources.ApplyResources(Me.LayoutControl1, "LayoutControl1")
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New Global.System.Drawing.Rectangle(2021, 173, 722, 630)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        '
        'GridControlFr
        '
        resources.ApplyResources(Me.GridControlFr, "GridControlFr")
        Me.GridControlFr.MainView = Me.GridView2
        Me.GridControlFr.MenuManager = Me.RibbonControl
        Me.GridControlFr.Name = "GridControlFr"
        Me.GridControlFr.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView2})
        '
        'GridView2
        '
        Me.GridView2.Appearance.HeaderPanel.Options.UseTextOptions = True
        Me.GridView2.Appearance.HeaderPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridView2.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.F2, Me.L1, Me.L2, Me.Emissions, Me.NF, Me.SNR, Me.Result})
        Me.GridView2.GridControl = Me.GridControlFr
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsBehavior.Editable = False
        Me.GridView2.OptionsCustomization.AllowColumnMoving = False
        Me.GridView2.OptionsCustomization.AllowFilter = False
        Me.GridView2.OptionsCustomization.AllowGroup = False
        Me.GridView2.OptionsCustomization.AllowSort = False
        Me.GridView2.OptionsMenu.EnableColumnMenu = False
        Me.GridView2.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'F2
        '
        Me.F2.AppearanceHeader.Options.UseTextOptions = True
        Me.F2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        resources.ApplyResources(Me.F2, "F2")
        Me.F2.FieldName = "F2"
        Me.F2.Name = "F2"
        '
        'L1
        '
        Me.L1.AppearanceHeader.Options.UseTextOptions = True
        Me.L1.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        resources.ApplyResources(Me.L1, "L1")
        Me.L1.FieldName = "L1"
        Me.L1.Name = "L1"
        '
        'L2
        '
        Me.L2.AppearanceHeader.Options.UseTextOptions = True
        Me.L2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        resources.ApplyResources(Me.L2, "L2")
        Me.L2.FieldName = "L2"
        Me.L2.Name = "L2"
        '
        'Emissions
        '
        Me.Emissions.AppearanceHeader.Options.UseTextOptions = True
        Me.Emissions.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        resources.ApplyResources(Me.Emissions, "Emissions")
        Me.Emissions.FieldName = "Emissions"
        Me.Emissions.Name = "Emissions"
        '
        'NF
        '
        Me.NF.AppearanceHeader.Options.UseTextOptions = True
        Me.NF.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        resources.ApplyResources(Me.NF, "NF")
        Me.NF.FieldName = "NF"
        Me.NF.Name = "NF"
        '
        'SNR
        '
        Me.SNR.AppearanceHeader.Options.UseTextOptions = True
        Me.SNR.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        resources.ApplyResources(Me.SNR, "SNR")
        Me.SNR.FieldName = "SNR"
        Me.SNR.Name = "SNR"
        '
        'Result
        '
        Me.Result.AppearanceHeader.Options.UseTextOptions = True
        Me.Result.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        resources.ApplyResources(Me.Result, "Result")
        Me.Result.FieldName = "Result"
        Me.Result.Name = "Result"
        '
        'ChartSNR
        '
        Me.ChartSNR.CrosshairOptions.GroupHeaderPattern = "Frequency: {A} kHz"
        Me.ChartSNR.DataBindings = Nothing
        XyDiagram1.AxisX.Label.Font = CType(resources.GetObject("resource.Font"), System.Drawing.Font)
        XyDiagram1.AxisX.Tickmarks.MinorVisible = False
        XyDiagram1.AxisX.Tickmarks.Visible = False
        XyDiagram1.AxisX.Title.Font = CType(resources.GetObject("resource.Font1"), System.Drawing.Font)
        XyDiagram1.AxisX.Title.Text = resources.GetString("resource.Text")
        XyDiagram1.AxisX.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisY.DateTimeScaleOptions.AutoGrid = False
        XyDiagram1.AxisY.DateTimeScaleOptions.GridSpacing = 5.0R
        XyDiagram1.AxisY.Label.Font = CType(resources.GetObject("resource.Font2"), System.Drawing.Font)
        XyDiagram1.AxisY.NumericScaleOptions.AutoGrid = False
        XyDiagram1.AxisY.NumericScaleOptions.GridSpacing = 5.0R
        XyDiagram1.AxisY.Tickmarks.MinorVisible = False
        XyDiagram1.AxisY.Title.Font = CType(resources.GetObject("resource.Font3"), System.Drawing.Font)
        XyDiagram1.AxisY.Title.Text = resources.GetString("resource.Text1")
        XyDiagram1.AxisY.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisY.VisualRange.Auto = False
        XyDiagram1.AxisY.VisualRange.AutoSideMargins = False
        XyDiagram1.AxisY.VisualRange.MaxValueSerializable = "30"
        XyDiagram1.AxisY.VisualRange.MinValueSerializable = "0"
        XyDiagram1.AxisY.VisualRange.SideMarginsValue = 0.0R
        XyDiagram1.AxisY.WholeRange.Auto = False
        XyDiagram1.AxisY.WholeRange.AutoSideMargins = False
        XyDiagram1.AxisY.WholeRange.MaxValueSerializable = "30"
        XyDiagram1.AxisY.WholeRange.MinValueSerializable = "-30"
        XyDiagram1.AxisY.WholeRange.SideMarginsValue = 0.0R
        XyDiagram1.ScrollingOptions.UseMouse = False
        XyDiagram1.ScrollingOptions.UseScrollBars = False
        XyDiagram1.ScrollingOptions.UseTouchDevice = False
        Me.ChartSNR.Diagram = XyDiagram1
        Me.ChartSNR.Legend.AlignmentHorizontal = CType(resources.GetObject("ChartSNR.Legend.AlignmentHorizontal"), DevExpress.XtraCharts.LegendAlignmentHorizontal)
        Me.ChartSNR.Legend.AlignmentVertical = CType(resources.GetObject("ChartSNR.Legend.AlignmentVertical"), DevExpress.XtraCharts.LegendAlignmentVertical)
        Me.ChartSNR.Legend.Name = "Default Legend"
        resources.ApplyResources(Me.ChartSNR, "ChartSNR")
        Me.ChartSNR.Name = "ChartSNR"
        Series1.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series1.CrosshairLabelPattern = "SNR: {V} dB"
        SideBySideBarSeriesLabel1.TextPattern = "{A} kHz: {V} dB"
        Series1.Label = SideBySideBarSeriesLabel1
        resources.ApplyResources(Series1, "Series1")
        Series1.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint1, SeriesPoint2, SeriesPoint3, SeriesPoint4})
        Series1.ShowInLegend = False
        SideBySideBarSeriesView1.BarWidth = 0.2R
        SideBySideBarSeriesView1.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series1.View = SideBySideBarSeriesView1
        Series1.Visible = False
        Series2.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series2.CrosshairLabelPattern = "SNR: {V:n1} dB"
        SideBySideBarSeriesLabel2.TextPattern = "{A} kHz: {V} dB"
        Series2.Label = SideBySideBarSeriesLabel2
        resources.ApplyResources(Series2, "Series2")
        Series2.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint5, SeriesPoint6, SeriesPoint7, SeriesPoint8})
        Series2.ShowInLegend = False
        SideBySideBarSeriesView2.BarWidth = 0.2R
        SideBySideBarSeriesView2.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series2.View = SideBySideBarSeriesView2
        Me.ChartSNR.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1, Series2}
        resources.ApplyResources(ChartTitle1, "ChartTitle1")
        Me.ChartSNR.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle1})
        '
        'MemoFrequencies
        '
        resources.ApplyResources(Me.MemoFrequencies, "MemoFrequencies")
        Me.MemoFrequencies.MenuManager = Me.RibbonControl
        Me.MemoFrequencies.Name = "MemoFrequencies"
        Me.MemoFrequencies.Properties.Appearance.BackColor = CType(resources.GetObject("MemoFrequencies.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.MemoFrequencies.Properties.Appearance.Font = CType(resources.GetObject("MemoFrequencies.Properties.Appearance.Font"), System.Drawing.Font)
        Me.MemoFrequencies.Properties.Appearance.ForeColor = CType(resources.GetObject("MemoFrequencies.Properties.Appearance.ForeColor"), System.Drawing.Color)
        Me.MemoFrequencies.Properties.Appearance.Options.UseBackColor = True
        Me.MemoFrequencies.Properties.Appearance.Options.UseFont = True
        Me.MemoFrequencies.Properties.Appearance.Options.UseForeColor = True
        Me.MemoFrequencies.Properties.ReadOnly = True
        Me.MemoFrequencies.StyleController = Me.LayoutControl1
        '
        'GridRecentResults
        '
        Me.GridRecentResults.DataSource = Me.XpCollRecentPatients
        resources.ApplyResources(Me.GridRecentResults, "GridRecentResults")
        Me.GridRecentResults.MainView = Me.GridViewRecentPatients
        Me.GridRecentResults.MenuManager = Me.RibbonControl
        Me.GridRecentResults.Name = "GridRecentResults"
        Me.GridRecentResults.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riStageRecent, Me.riScreeningStateRecentEdit, Me.riSexRecentPatient, Me.riNurseryRecentPatient})
        Me.GridRecentResults.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewRecentPatients})
        '
        'XpCollRecentPatients
        '
        Me.XpCollRecentPatients.CriteriaString = "[Tests][[IsRecentlyUploaded] = True]"
        Me.XpCollRecentPatients.DisplayableProperties = "LastName;FirstName;DateOfBirth;AlternatePatientID;BirthWeight;Doctor;MotherFirstN" &
    "ame;MotherLastName;MotherMaidenName;NurseryType;PatientID;ScreeningStatus;Sex;Sta" &
    "ge;MotherDateOfBirth"
        Me.XpCollRecentPatients.ObjectType = GetType(ExpressDB.Patient)
        '
        'GridViewRecentPatients
        '
        Me.GridViewRecentPatients.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colLastName1, Me.colFirstName1, Me.colDateOfBirth1, Me.colAlternatePatientID1, Me.colBirthWeight1, Me.colDoctor2, Me.colMotherFirstName1, Me.colMotherLastName1, Me.colMotherMaidenName1, Me.colNurseryType1, Me.colPatientID1, Me.colScreeningStatus1, Me.colSex1, Me.colStage1, Me.colMotherDateOfBirth1})
        Me.GridViewRecentPatients.GridControl = Me.GridRecentResults
        Me.GridViewRecentPatients.Name = "GridViewRecentPatients"
        Me.GridViewRecentPatients.OptionsBehavior.Editable = False
        Me.GridViewRecentPatients.OptionsCustomization.AllowFilter = False
        Me.GridViewRecentPatients.OptionsCustomization.AllowQuickHideColumns = False
        Me.GridViewRecentPatients.OptionsFilter.AllowAutoFilterConditionChange = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridViewRecentPatients.OptionsSelection.MultiSelect = True
        Me.GridViewRecentPatients.OptionsView.EnableAppearanceEvenRow = True
        Me.GridViewRecentPatients.OptionsView.ShowAutoFilterRow = True
        '
        'colLastName1
        '
        Me.colLastName1.FieldName = "LastName"
        Me.colLastName1.Name = "colLastName1"
        Me.colLastName1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colLastName1, "colLastName1")
        '
        'colFirstName1
        '
        Me.colFirstName1.FieldName = "FirstName"
        Me.colFirstName1.Name = "colFirstName1"
        Me.colFirstName1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colFirstName1, "colFirstName1")
        '
        'colDateOfBirth1
        '
        Me.colDateOfBirth1.FieldName = "DateOfBirth"
        Me.colDateOfBirth1.Name = "colDateOfBirth1"
        Me.colDateOfBirth1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colDateOfBirth1, "colDateOfBirth1")
        '
        'colAlternatePatientID1
        '
        Me.colAlternatePatientID1.FieldName = "AlternatePatientID"
        Me.colAlternatePatientID1.Name = "colAlternatePatientID1"
        Me.colAlternatePatientID1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colAlternatePatientID1, "colAlternatePatientID1")
        '
        'colBirthWeight1
        '
        Me.colBirthWeight1.FieldName = "BirthWeight"
        Me.colBirthWeight1.Name = "colBirthWeight1"
        Me.colBirthWeight1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colBirthWeight1, "colBirthWeight1")
        '
        'colDoctor2
        '
        Me.colDoctor2.FieldName = "Doctor"
        Me.colDoctor2.Name = "colDoctor2"
        Me.colDoctor2.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colDoctor2, "colDoctor2")
        '
        'colMotherFirstName1
        '
        Me.colMotherFirstName1.FieldName = "MotherFirstName"
        Me.colMotherFirstName1.Name = "colMotherFirstName1"
        Me.colMotherFirstName1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colMotherFirstName1, "colMotherFirstName1")
        '
        'colMotherLastName1
        '
        Me.colMotherLastName1.FieldName = "MotherLastName"
        Me.colMotherLastName1.Name = "colMotherLastName1"
        Me.colMotherLastName1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colMotherLastName1, "colMotherLastName1")
        '
        'colMotherMaidenName1
        '
        Me.colMotherMaidenName1.FieldName = "MotherMaidenName"
        Me.colMotherMaidenName1.Name = "colMotherMaidenName1"
        Me.colMotherMaidenName1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colMotherMaidenName1, "colMotherMaidenName1")
        '
        'colNurseryType1
        '
        Me.colNurseryType1.ColumnEdit = Me.riNurseryRecentPatient
        Me.colNurseryType1.FieldName = "NurseryType"
        Me.colNurseryType1.Name = "colNurseryType1"
        Me.colNurseryType1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colNurseryType1, "colNurseryType1")
        '
        'riNurseryRecentPatient
        '
        resources.ApplyResources(Me.riNurseryRecentPatient, "riNurseryRecentPatient")
        Me.riNurseryRecentPatient.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riNurseryRecentPatient.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riNurseryRecentPatient.Name = "riNurseryRecentPatient"
        '
        'colPatientID1
        '
        Me.colPatientID1.FieldName = "PatientID"
        Me.colPatientID1.Name = "colPatientID1"
        Me.colPatientID1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colPatientID1, "colPatientID1")
        '
        'colScreeningStatus1
        '
        Me.colScreeningStatus1.ColumnEdit = Me.riScreeningStateRecentEdit
        Me.colScreeningStatus1.FieldName = "ScreeningStatus"
        Me.colScreeningStatus1.Name = "colScreeningStatus1"
        Me.colScreeningStatus1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colScreeningStatus1, "colScreeningStatus1")
        '
        'riScreeningStateRecentEdit
        '
        resources.ApplyResources(Me.riScreeningStateRecentEdit, "riScreeningStateRecentEdit")
        Me.riScreeningStateRecentEdit.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riScreeningStateRecentEdit.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riScreeningStateRecentEdit.Name = "riScreeningStateRecentEdit"
        '
        'colSex1
        '
        Me.colSex1.ColumnEdit = Me.riSexRecentPatient
        Me.colSex1.FieldName = "Sex"
        Me.colSex1.Name = "colSex1"
        Me.colSex1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colSex1, "colSex1")
        '
        'riSexRecentPatient
        '
        resources.ApplyResources(Me.riSexRecentPatient, "riSexRecentPatient")
        Me.riSexRecentPatient.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riSexRecentPatient.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riSexRecentPatient.Name = "riSexRecentPatient"
        '
        'colStage1
        '
        Me.colStage1.ColumnEdit = Me.riStageRecent
        Me.colStage1.FieldName = "Stage"
        Me.colStage1.Name = "colStage1"
        Me.colStage1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colStage1, "colStage1")
        '
        'riStageRecent
        '
        resources.ApplyResources(Me.riStageRecent, "riStageRecent")
        Me.riStageRecent.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riStageRecent.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riStageRecent.Name = "riStageRecent"
        '
        'colMotherDateOfBirth1
        '
        Me.colMotherDateOfBirth1.FieldName = "MotherDateOfBirth"
        Me.colMotherDateOfBirth1.Name = "colMotherDateOfBirth1"
        Me.colMotherDateOfBirth1.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colMotherDateOfBirth1, "colMotherDateOfBirth1")
        '
        'ChartDPTE
        '
        Me.ChartDPTE.CrosshairOptions.GroupHeaderPattern = "Frequency: {A} kHz"
        Me.ChartDPTE.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChartDPTE.DataBindings = Nothing
        XyDiagram2.AxisX.DateTimeScaleOptions.AutoGrid = False
        XyDiagram2.AxisX.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram2.AxisX.Label.Font = CType(resources.GetObject("resource.Font4"), System.Drawing.Font)
        XyDiagram2.AxisX.Label.TextPattern = "{A}"
        XyDiagram2.AxisX.NumericScaleOptions.AutoGrid = False
        XyDiagram2.AxisX.Tickmarks.MinorVisible = False
        XyDiagram2.AxisX.Tickmarks.Visible = False
        XyDiagram2.AxisX.Title.Font = CType(resources.GetObject("resource.Font5"), System.Drawing.Font)
        XyDiagram2.AxisX.Title.Text = resources.GetString("resource.Text2")
        XyDiagram2.AxisX.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram2.AxisX.VisibleInPanesSerializable = "-1"
        ConstantLine1.AxisValueSerializable = "-5"
        ConstantLine1.CheckableInLegend = False
        ConstantLine1.Color = System.Drawing.Color.Green
        resources.ApplyResources(ConstantLine1, "ConstantLine1")
        ConstantLine1.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Solid
        ConstantLine1.LineStyle.Thickness = 2
        ConstantLine1.Name = "ConstLineMinus5"
        ConstantLine1.Title.Visible = False
        ConstantLine2.AxisValueSerializable = "-10"
        ConstantLine2.CheckableInLegend = False
        ConstantLine2.Color = System.Drawing.Color.Green
        resources.ApplyResources(ConstantLine2, "ConstantLine2")
        ConstantLine2.Name = "ConstLineMinus10"
        ConstantLine2.ShowInLegend = False
        ConstantLine2.Title.Visible = False
        XyDiagram2.AxisY.ConstantLines.AddRange(New DevExpress.XtraCharts.ConstantLine() {ConstantLine1, ConstantLine2})
        XyDiagram2.AxisY.DateTimeScaleOptions.AutoGrid = False
        XyDiagram2.AxisY.DateTimeScaleOptions.GridSpacing = 10.0R
        XyDiagram2.AxisY.Interlaced = True
        XyDiagram2.AxisY.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram2.AxisY.Label.Font = CType(resources.GetObject("resource.Font6"), System.Drawing.Font)
        XyDiagram2.AxisY.NumericScaleOptions.AutoGrid = False
        XyDiagram2.AxisY.NumericScaleOptions.GridSpacing = 10.0R
        XyDiagram2.AxisY.Tickmarks.MinorVisible = False
        XyDiagram2.AxisY.Title.Font = CType(resources.GetObject("resource.Font7"), System.Drawing.Font)
        XyDiagram2.AxisY.Title.Text = resources.GetString("resource.Text3")
        XyDiagram2.AxisY.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram2.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram2.AxisY.WholeRange.Auto = False
        XyDiagram2.AxisY.WholeRange.AutoSideMargins = False
        XyDiagram2.AxisY.WholeRange.MaxValueSerializable = "30"
        XyDiagram2.AxisY.WholeRange.MinValueSerializable = "-30"
        XyDiagram2.AxisY.WholeRange.SideMarginsValue = 8.0R
        Me.ChartDPTE.Diagram = XyDiagram2
        Me.ChartDPTE.Legend.AlignmentHorizontal = CType(resources.GetObject("ChartDPTE.Legend.AlignmentHorizontal"), DevExpress.XtraCharts.LegendAlignmentHorizontal)
        Me.ChartDPTE.Legend.AlignmentVertical = CType(resources.GetObject("ChartDPTE.Legend.AlignmentVertical"), DevExpress.XtraCharts.LegendAlignmentVertical)
        Me.ChartDPTE.Legend.Direction = DevExpress.XtraCharts.LegendDirection.LeftToRight
        Me.ChartDPTE.Legend.EquallySpacedItems = False
        Me.ChartDPTE.Legend.MarkerMode = DevExpress.XtraCharts.LegendMarkerMode.Marker
        Me.ChartDPTE.Legend.Name = "Default Legend"
        resources.ApplyResources(Me.ChartDPTE, "ChartDPTE")
        Me.ChartDPTE.Name = "ChartDPTE"
        Series3.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series3.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[True]
        Series3.CrosshairHighlightPoints = DevExpress.Utils.DefaultBoolean.[False]
        Series3.CrosshairLabelVisibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesLabel1.TextPattern = "{A}"
        Series3.Label = RangeAreaSeriesLabel1
        Series3.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series3, "Series3")
        Series3.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint9, SeriesPoint10})
        RangeAreaSeriesView2.Border1.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView2.Border2.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView2.Color = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        RangeAreaSeriesView2.Transparency = CType(0, Byte)
        Series3.View = RangeAreaSeriesView2
        Series4.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series4.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[False]
        Series4.CrosshairLabelVisibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesLabel2.TextPattern = "{A}"
        Series4.Label = RangeAreaSeriesLabel2
        Series4.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series4, "Series4")
        Series4.ShowInLegend = False
        RangeAreaSeriesView3.Border1.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView3.Border2.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView3.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        RangeAreaSeriesView3.Transparency = CType(20, Byte)
        Series4.View = RangeAreaSeriesView3
        Series5.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series5.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[False]
        Series5.CrosshairLabelVisibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesLabel3.TextPattern = "{A}"
        Series5.Label = RangeAreaSeriesLabel3
        Series5.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series5, "Series5")
        Series5.ShowInLegend = False
        RangeAreaSeriesView4.Border1.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView4.Border2.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        RangeAreaSeriesView4.Color = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        RangeAreaSeriesView4.Transparency = CType(20, Byte)
        Series5.View = RangeAreaSeriesView4
        Series6.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series6.CheckableInLegend = False
        Series6.CheckedInLegend = False
        Series6.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[True]
        Series6.CrosshairHighlightPoints = DevExpress.Utils.DefaultBoolean.[False]
        Series6.CrosshairLabelPattern = "SNR: {V:N1} dB"
        Series6.CrosshairLabelVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Series6.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series6, "Series6")
        Series6.LegendTextPattern = "{V:N1} dB"
        Series6.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint11, SeriesPoint12, SeriesPoint13})
        LineSeriesView3.Color = System.Drawing.Color.Transparent
        LineSeriesView3.LineStyle.Thickness = 1
        Series6.View = LineSeriesView3
        Series7.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series7.CheckableInLegend = False
        Series7.CheckedInLegend = False
        Series7.CrosshairLabelPattern = "Emission: {V:n1} dB SPL"
        PointSeriesLabel1.TextPattern = "{V:N1}"
        Series7.Label = PointSeriesLabel1
        Series7.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series7, "Series7")
        Series7.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint14, SeriesPoint15, SeriesPoint16})
        Series7.ToolTipSeriesPattern = ""
        LineSeriesView4.LineMarkerOptions.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        LineSeriesView4.LineMarkerOptions.BorderVisible = False
        LineSeriesView4.LineMarkerOptions.Kind = DevExpress.XtraCharts.MarkerKind.Plus
        LineSeriesView4.LineStyle.Thickness = 1
        LineSeriesView4.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Series7.View = LineSeriesView4
        Series8.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative
        Series8.CheckableInLegend = False
        Series8.CheckedInLegend = False
        Series8.CrosshairLabelPattern = "Noise Floor: {V:N1} dB SPL"
        PointSeriesLabel2.TextPattern = "{V:f1} dB SPL"
        Series8.Label = PointSeriesLabel2
        Series8.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Series8, "Series8")
        Series8.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint17, SeriesPoint18, SeriesPoint19})
        LineSeriesView5.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        LineSeriesView5.LineMarkerOptions.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        LineSeriesView5.LineMarkerOptions.BorderVisible = False
        LineSeriesView5.LineMarkerOptions.Color = System.Drawing.Color.Black
        LineSeriesView5.LineMarkerOptions.Kind = DevExpress.XtraCharts.MarkerKind.InvertedTriangle
        LineSeriesView5.LineStyle.Thickness = 1
        LineSeriesView5.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Series8.View = LineSeriesView5
        Me.ChartDPTE.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series3, Series4, Series5, Series6, Series7, Series8}
        Me.ChartDPTE.SeriesTemplate.View = LineSeriesView6
        ChartTitle2.Dock = DevExpress.XtraCharts.ChartTitleDockStyle.Left
        resources.ApplyResources(ChartTitle2, "ChartTitle2")
        Me.ChartDPTE.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle2})
        Me.ChartDPTE.ToolTipEnabled = DevExpress.Utils.DefaultBoolean.[False]
        Me.ChartDPTE.ToolTipOptions.ShowForPoints = False
        '
        'GridControlTests
        '
        Me.GridControlTests.AllowDrop = True
        Me.GridControlTests.DataSource = Me.XpCollTests
        GridLevelNode1.RelationName = "Frequencies"
        GridLevelNode2.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        GridLevelNode2.RelationName = "Tests"
        GridLevelNode3.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode2})
        GridLevelNode3.RelationName = "Patient"
        GridLevelNode4.RelationName = "Frequencies"
        Me.GridControlTests.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode3, GridLevelNode4})
        resources.ApplyResources(Me.GridControlTests, "GridControlTests")
        Me.GridControlTests.MainView = Me.GridViewTests
        Me.GridControlTests.MenuManager = Me.RibbonControl
        Me.GridControlTests.Name = "GridControlTests"
        Me.GridControlTests.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riEar, Me.riOutcome, Me.riNotesEx, Me.riTester, Me.riTETestDateTime, Me.riStageTest, Me.riTestFacility, Me.riTestTypeImage})
        Me.GridControlTests.ShowOnlyPredefinedDetails = True
        Me.GridControlTests.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewTests})
        '
        'XpCollTests
        '
        Me.XpCollTests.LoadingEnabled = False
        Me.XpCollTests.ObjectType = GetType(ExpressDB.Test)
        '
        'GridViewTests
        '
        Me.GridViewTests.Appearance.BandPanel.Font = CType(resources.GetObject("GridViewTests.Appearance.BandPanel.Font"), System.Drawing.Font)
        Me.GridViewTests.Appearance.BandPanel.Options.UseFont = True
        Me.GridViewTests.Appearance.BandPanel.Options.UseTextOptions = True
        Me.GridViewTests.Appearance.BandPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridViewTests.Bands.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.GridBand() {Me.GridBand1, Me.GridBand2})
        Me.GridViewTests.Columns.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn() {Me.colEar, Me.colTestDate, Me.colProtocolName, Me.colTestOutcome, Me.colInstrumentSerial, Me.colProbeSerial, Me.colNotes, Me.colTestType, Me.colTestNumber, Me.colTester, Me.colFWVersion, Me.colTAvg, Me.colStage2, Me.colScreeningSiteHTID1, Me.colExport})
        Me.GridViewTests.GridControl = Me.GridControlTests
        Me.GridViewTests.Name = "GridViewTests"
        Me.GridViewTests.OptionsCustomization.AllowFilter = False
        Me.GridViewTests.OptionsCustomization.AllowQuickHideColumns = False
        Me.GridViewTests.OptionsDetail.EnableMasterViewMode = False
        Me.GridViewTests.OptionsFilter.AllowAutoFilterConditionChange = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridViewTests.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridViewTests.OptionsSelection.MultiSelect = True
        Me.GridViewTests.OptionsView.EnableAppearanceEvenRow = True
        Me.GridViewTests.OptionsView.ShowAutoFilterRow = True
        Me.GridViewTests.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowOnlyInEditor
        Me.GridViewTests.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.ShowAlways
        Me.GridViewTests.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.colEar, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'GridBand1
        '
        resources.ApplyResources(Me.GridBand1, "GridBand1")
        Me.GridBand1.Columns.Add(Me.colEar)
        Me.GridBand1.Columns.Add(Me.colTestType)
        Me.GridBand1.Columns.Add(Me.colTestDate)
        Me.GridBand1.Columns.Add(Me.colTestOutcome)
        Me.GridBand1.Columns.Add(Me.colProtocolName)
        Me.GridBand1.Columns.Add(Me.colTAvg)
        Me.GridBand1.Columns.Add(Me.colTester)
        Me.GridBand1.Columns.Add(Me.colNotes)
        Me.GridBand1.Columns.Add(Me.colTestNumber)
        Me.GridBand1.Columns.Add(Me.colStage2)
        Me.GridBand1.VisibleIndex = 0
        '
        'colEar
        '
        Me.colEar.AutoFillDown = True
        Me.colEar.ColumnEdit = Me.riEar
        Me.colEar.FieldName = "Ear"
        Me.colEar.Name = "colEar"
        resources.ApplyResources(Me.colEar, "colEar")
        '
        'riEar
        '
        Me.riEar.AllowFocused = False
        resources.ApplyResources(Me.riEar, "riEar")
        Me.riEar.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riEar.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riEar.Name = "riEar"
        '
        'colTestType
        '
        Me.colTestType.ColumnEdit = Me.riTestTypeImage
        Me.colTestType.FieldName = "TestType"
        Me.colTestType.Name = "colTestType"
        Me.colTestType.OptionsColumn.AllowEdit = False
        Me.colTestType.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colTestType, "colTestType")
        '
        'riTestTypeImage
        '
        resources.ApplyResources(Me.riTestTypeImage, "riTestTypeImage")
        Me.riTestTypeImage.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riTestTypeImage.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riTestTypeImage.Name = "riTestTypeImage"
        '
        'colTestDate
        '
        Me.colTestDate.ColumnEdit = Me.riTETestDateTime
        Me.colTestDate.FieldName = "TestDate"
        Me.colTestDate.Name = "colTestDate"
        Me.colTestDate.OptionsColumn.AllowEdit = False
        Me.colTestDate.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colTestDate, "colTestDate")
        '
        'riTETestDateTime
        '
        resources.ApplyResources(Me.riTETestDateTime, "riTETestDateTime")
        Me.riTETestDateTime.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riTETestDateTime.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riTETestDateTime.Mask.EditMask = resources.GetString("riTETestDateTime.Mask.EditMask")
        Me.riTETestDateTime.Name = "riTETestDateTime"
        '
        'colTestOutcome
        '
        resources.ApplyResources(Me.colTestOutcome, "colTestOutcome")
        Me.colTestOutcome.ColumnEdit = Me.riOutcome
        Me.colTestOutcome.FieldName = "TestOutcome"
        Me.colTestOutcome.Name = "colTestOutcome"
        Me.colTestOutcome.OptionsColumn.AllowEdit = False
        Me.colTestOutcome.OptionsColumn.ReadOnly = True
        '
        'riOutcome
        '
        resources.ApplyResources(Me.riOutcome, "riOutcome")
        Me.riOutcome.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riOutcome.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riOutcome.LargeImages = Me.imgTestOutcome
        Me.riOutcome.Name = "riOutcome"
        '
        'imgTestOutcome
        '
        Me.imgTestOutcome.ImageStream = CType(resources.GetObject("imgTestOutcome.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgTestOutcome.Images.SetKeyName(0, "Refer.png")
        Me.imgTestOutcome.Images.SetKeyName(1, "error.png")
        Me.imgTestOutcome.Images.SetKeyName(2, "GreenCheckmark_32x32.png")
        '
        'colProtocolName
        '
        Me.colProtocolName.FieldName = "ProtocolName"
        Me.colProtocolName.Name = "colProtocolName"
        Me.colProtocolName.OptionsColumn.AllowEdit = False
        Me.colProtocolName.OptionsColumn.ReadOnly = True
        Me.colProtocolName.RowIndex = 1
        resources.ApplyResources(Me.colProtocolName, "colProtocolName")
        '
        'colTAvg
        '
        resources.ApplyResources(Me.colTAvg, "colTAvg")
        Me.colTAvg.FieldName = "TAvg"
        Me.colTAvg.Name = "colTAvg"
        Me.colTAvg.OptionsColumn.AllowEdit = False
        Me.colTAvg.OptionsColumn.ReadOnly = True
        Me.colTAvg.RowIndex = 1
        '
        'colTester
        '
        Me.colTester.AutoFillDown = True
        Me.colTester.ColumnEdit = Me.riTester
        Me.colTester.FieldName = "Tester"
        Me.colTester.Name = "colTester"
        Me.colTester.RowIndex = 1
        Me.colTester.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowForFocusedRow
        resources.ApplyResources(Me.colTester, "colTester")
        '
        'riTester
        '
        Me.riTester.AllowFocused = False
        resources.ApplyResources(Me.riTester, "riTester")
        Me.riTester.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.riTester.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riTester.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riTester.Name = "riTester"
        Me.riTester.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'colNotes
        '
        Me.colNotes.ColumnEdit = Me.riNotesEx
        Me.colNotes.FieldName = "Notes"
        Me.colNotes.Name = "colNotes"
        Me.colNotes.RowIndex = 1
        resources.ApplyResources(Me.colNotes, "colNotes")
        '
        'riNotesEx
        '
        resources.ApplyResources(Me.riNotesEx, "riNotesEx")
        Me.riNotesEx.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riNotesEx.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riNotesEx.MaxLength = 1000
        Me.riNotesEx.Name = "riNotesEx"
        Me.riNotesEx.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'colTestNumber
        '
        Me.colTestNumber.FieldName = "TestNumber"
        Me.colTestNumber.Name = "colTestNumber"
        Me.colTestNumber.OptionsColumn.AllowEdit = False
        Me.colTestNumber.OptionsColumn.ReadOnly = True
        Me.colTestNumber.RowIndex = 2
        '
        'GridBand2
        '
        resources.ApplyResources(Me.GridBand2, "GridBand2")
        Me.GridBand2.Columns.Add(Me.colInstrumentSerial)
        Me.GridBand2.Columns.Add(Me.colProbeSerial)
        Me.GridBand2.Columns.Add(Me.colFWVersion)
        Me.GridBand2.VisibleIndex = 1
        '
        'colInstrumentSerial
        '
        Me.colInstrumentSerial.FieldName = "InstrumentSerial"
        Me.colInstrumentSerial.Name = "colInstrumentSerial"
        Me.colInstrumentSerial.OptionsColumn.AllowEdit = False
        Me.colInstrumentSerial.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colInstrumentSerial, "colInstrumentSerial")
        '
        'colProbeSerial
        '
        Me.colProbeSerial.FieldName = "ProbeSerial"
        Me.colProbeSerial.Name = "colProbeSerial"
        Me.colProbeSerial.OptionsColumn.AllowEdit = False
        Me.colProbeSerial.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colProbeSerial, "colProbeSerial")
        '
        'colFWVersion
        '
        Me.colFWVersion.FieldName = "FWVersion"
        Me.colFWVersion.Name = "colFWVersion"
        Me.colFWVersion.OptionsColumn.AllowEdit = False
        Me.colFWVersion.OptionsColumn.ReadOnly = True
        Me.colFWVersion.RowIndex = 1
        resources.ApplyResources(Me.colFWVersion, "colFWVersion")
        '
        'colStage2
        '
        resources.ApplyResources(Me.colStage2, "colStage2")
        Me.colStage2.ColumnEdit = Me.riStageTest
        Me.colStage2.FieldName = "Stage"
        Me.colStage2.Name = "colStage2"
        '
        'riStageTest
        '
        resources.ApplyResources(Me.riStageTest, "riStageTest")
        Me.riStageTest.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riStageTest.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riStageTest.Name = "riStageTest"
        '
        'colScreeningSiteHTID1
        '
        resources.ApplyResources(Me.colScreeningSiteHTID1, "colScreeningSiteHTID1")
        Me.colScreeningSiteHTID1.ColumnEdit = Me.riTestFacility
        Me.colScreeningSiteHTID1.FieldName = "ScreeningSiteHTID"
        Me.colScreeningSiteHTID1.Name = "colScreeningSiteHTID1"
        Me.colScreeningSiteHTID1.OptionsColumn.AllowEdit = False
        '
        'riTestFacility
        '
        resources.ApplyResources(Me.riTestFacility, "riTestFacility")
        Me.riTestFacility.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riTestFacility.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riTestFacility.Name = "riTestFacility"
        '
        'colExport
        '
        resources.ApplyResources(Me.colExport, "colExport")
        Me.colExport.FieldName = "Export"
        Me.colExport.Name = "colExport"
        Me.colExport.OptionsColumn.AllowEdit = False
        Me.colExport.OptionsColumn.ReadOnly = True
        '
        'GridControl1
        '
        Me.GridControl1.AllowDrop = True
        Me.GridControl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.GridControl1.DataSource = Me.XpCollPatients
        resources.ApplyResources(Me.GridControl1, "GridControl1")
        Me.GridControl1.MainView = Me.GridViewPatients
        Me.GridControl1.MenuManager = Me.RibbonControl
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riStageEdit, Me.riScreeningStateEdit, Me.riSexPatient, Me.riNurseryPatient, Me.riUserOutcome, Me.riBirthFacility})
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewPatients})
        '
        'GridViewPatients
        '
        Me.GridViewPatients.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colLastName, Me.colFirstName, Me.colDateOfBirth, Me.colSex, Me.colPatientID, Me.colScreeningStatus, Me.colStage, Me.colAlternatePatientID, Me.colBirthWeight, Me.colDoctor1, Me.colHospitalCode, Me.colMotherFirstName, Me.colMotherLastName, Me.colMotherMaidenName, Me.colNurseryType, Me.colUserOutcome, Me.colScreeningSiteHTID, Me.colUserOutcomeDate, Me.colMotherDateOfBirth})
        Me.GridViewPatients.GridControl = Me.GridControl1
        Me.GridViewPatients.Name = "GridViewPatients"
        Me.GridViewPatients.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridViewPatients.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridViewPatients.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridViewPatients.OptionsCustomization.AllowFilter = False
        Me.GridViewPatients.OptionsCustomization.AllowGroup = False
        Me.GridViewPatients.OptionsCustomization.AllowQuickHideColumns = False
        Me.GridViewPatients.OptionsDetail.EnableMasterViewMode = False
        Me.GridViewPatients.OptionsFilter.AllowAutoFilterConditionChange = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridViewPatients.OptionsMenu.EnableGroupPanelMenu = False
        Me.GridViewPatients.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridViewPatients.OptionsSelection.MultiSelect = True
        Me.GridViewPatients.OptionsView.EnableAppearanceEvenRow = True
        Me.GridViewPatients.OptionsView.ShowAutoFilterRow = True
        Me.GridViewPatients.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowOnlyInEditor
        Me.GridViewPatients.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.ShowAlways
        Me.GridViewPatients.OptionsView.ShowGroupPanel = False
        Me.GridViewPatients.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.colUserOutcomeDate, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'colLastName
        '
        Me.colLastName.FieldName = "LastName"
        Me.colLastName.Name = "colLastName"
        Me.colLastName.OptionsColumn.AllowEdit = False
        Me.colLastName.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colLastName, "colLastName")
        '
        'colFirstName
        '
        Me.colFirstName.FieldName = "FirstName"
        Me.colFirstName.Name = "colFirstName"
        Me.colFirstName.OptionsColumn.AllowEdit = False
        Me.colFirstName.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colFirstName, "colFirstName")
        '
        'colDateOfBirth
        '
        Me.colDateOfBirth.FieldName = "DateOfBirth"
        Me.colDateOfBirth.Name = "colDateOfBirth"
        Me.colDateOfBirth.OptionsColumn.AllowEdit = False
        Me.colDateOfBirth.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colDateOfBirth, "colDateOfBirth")
        '
        'colSex
        '
        Me.colSex.ColumnEdit = Me.riSexPatient
        Me.colSex.FieldName = "Sex"
        Me.colSex.Name = "colSex"
        Me.colSex.OptionsColumn.AllowEdit = False
        Me.colSex.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colSex, "colSex")
        '
        'riSexPatient
        '
        resources.ApplyResources(Me.riSexPatient, "riSexPatient")
        Me.riSexPatient.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riSexPatient.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riSexPatient.Name = "riSexPatient"
        '
        'colPatientID
        '
        Me.colPatientID.FieldName = "PatientID"
        Me.colPatientID.Name = "colPatientID"
        Me.colPatientID.OptionsColumn.AllowEdit = False
        Me.colPatientID.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colPatientID, "colPatientID")
        '
        'colScreeningStatus
        '
        Me.colScreeningStatus.ColumnEdit = Me.riScreeningStateEdit
        Me.colScreeningStatus.FieldName = "ScreeningStatus"
        Me.colScreeningStatus.Name = "colScreeningStatus"
        Me.colScreeningStatus.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colScreeningStatus, "colScreeningStatus")
        '
        'riScreeningStateEdit
        '
        Me.riScreeningStateEdit.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        resources.ApplyResources(Me.riScreeningStateEdit, "riScreeningStateEdit")
        Me.riScreeningStateEdit.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riScreeningStateEdit.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riScreeningStateEdit.Name = "riScreeningStateEdit"
        '
        'colStage
        '
        Me.colStage.ColumnEdit = Me.riStageEdit
        Me.colStage.FieldName = "Stage"
        Me.colStage.Name = "colStage"
        Me.colStage.OptionsColumn.AllowEdit = False
        Me.colStage.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colStage, "colStage")
        '
        'riStageEdit
        '
        resources.ApplyResources(Me.riStageEdit, "riStageEdit")
        Me.riStageEdit.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riStageEdit.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riStageEdit.Name = "riStageEdit"
        '
        'colAlternatePatientID
        '
        Me.colAlternatePatientID.FieldName = "AlternatePatientID"
        Me.colAlternatePatientID.Name = "colAlternatePatientID"
        Me.colAlternatePatientID.OptionsColumn.AllowEdit = False
        Me.colAlternatePatientID.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colAlternatePatientID, "colAlternatePatientID")
        '
        'colBirthWeight
        '
        Me.colBirthWeight.FieldName = "BirthWeight"
        Me.colBirthWeight.Name = "colBirthWeight"
        Me.colBirthWeight.OptionsColumn.AllowEdit = False
        Me.colBirthWeight.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colBirthWeight, "colBirthWeight")
        '
        'colDoctor1
        '
        Me.colDoctor1.FieldName = "Doctor"
        Me.colDoctor1.Name = "colDoctor1"
        Me.colDoctor1.OptionsColumn.AllowEdit = False
        Me.colDoctor1.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colDoctor1, "colDoctor1")
        '
        'colHospitalCode
        '
        resources.ApplyResources(Me.colHospitalCode, "colHospitalCode")
        Me.colHospitalCode.ColumnEdit = Me.riBirthFacility
        Me.colHospitalCode.FieldName = "HospitalCode"
        Me.colHospitalCode.Name = "colHospitalCode"
        Me.colHospitalCode.OptionsColumn.AllowEdit = False
        Me.colHospitalCode.OptionsColumn.ReadOnly = True
        '
        'riBirthFacility
        '
        resources.ApplyResources(Me.riBirthFacility, "riBirthFacility")
        Me.riBirthFacility.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riBirthFacility.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riBirthFacility.Name = "riBirthFacility"
        '
        'colMotherFirstName
        '
        Me.colMotherFirstName.FieldName = "MotherFirstName"
        Me.colMotherFirstName.Name = "colMotherFirstName"
        Me.colMotherFirstName.OptionsColumn.AllowEdit = False
        Me.colMotherFirstName.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colMotherFirstName, "colMotherFirstName")
        '
        'colMotherLastName
        '
        Me.colMotherLastName.FieldName = "MotherLastName"
        Me.colMotherLastName.Name = "colMotherLastName"
        Me.colMotherLastName.OptionsColumn.AllowEdit = False
        Me.colMotherLastName.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colMotherLastName, "colMotherLastName")
        '
        'colMotherMaidenName
        '
        Me.colMotherMaidenName.FieldName = "MotherMaidenName"
        Me.colMotherMaidenName.Name = "colMotherMaidenName"
        Me.colMotherMaidenName.OptionsColumn.AllowEdit = False
        Me.colMotherMaidenName.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colMotherMaidenName, "colMotherMaidenName")
        '
        'colNurseryType
        '
        Me.colNurseryType.ColumnEdit = Me.riNurseryPatient
        Me.colNurseryType.FieldName = "NurseryType"
        Me.colNurseryType.Name = "colNurseryType"
        Me.colNurseryType.OptionsColumn.AllowEdit = False
        Me.colNurseryType.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colNurseryType, "colNurseryType")
        '
        'riNurseryPatient
        '
        resources.ApplyResources(Me.riNurseryPatient, "riNurseryPatient")
        Me.riNurseryPatient.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riNurseryPatient.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riNurseryPatient.Name = "riNurseryPatient"
        '
        'colUserOutcome
        '
        resources.ApplyResources(Me.colUserOutcome, "colUserOutcome")
        Me.colUserOutcome.ColumnEdit = Me.riUserOutcome
        Me.colUserOutcome.FieldName = "UserOutcome"
        Me.colUserOutcome.Name = "colUserOutcome"
        Me.colUserOutcome.OptionsColumn.AllowEdit = False
        Me.colUserOutcome.OptionsColumn.ReadOnly = True
        '
        'riUserOutcome
        '
        resources.ApplyResources(Me.riUserOutcome, "riUserOutcome")
        Me.riUserOutcome.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riUserOutcome.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riUserOutcome.Name = "riUserOutcome"
        '
        'colScreeningSiteHTID
        '
        resources.ApplyResources(Me.colScreeningSiteHTID, "colScreeningSiteHTID")
        Me.colScreeningSiteHTID.ColumnEdit = Me.riBirthFacility
        Me.colScreeningSiteHTID.FieldName = "ScreeningSiteHTID"
        Me.colScreeningSiteHTID.Name = "colScreeningSiteHTID"
        Me.colScreeningSiteHTID.OptionsColumn.AllowEdit = False
        Me.colScreeningSiteHTID.OptionsColumn.ReadOnly = True
        '
        'colUserOutcomeDate
        '
        resources.ApplyResources(Me.colUserOutcomeDate, "colUserOutcomeDate")
        Me.colUserOutcomeDate.FieldName = "UserOutcomeDate"
        Me.colUserOutcomeDate.Name = "colUserOutcomeDate"
        Me.colUserOutcomeDate.OptionsColumn.AllowEdit = False
        Me.colUserOutcomeDate.OptionsColumn.ReadOnly = True
        '
        'colMotherDateOfBirth
        '
        Me.colMotherDateOfBirth.FieldName = "MotherDateOfBirth"
        Me.colMotherDateOfBirth.Name = "colMotherDateOfBirth"
        Me.colMotherDateOfBirth.OptionsColumn.AllowEdit = False
        Me.colMotherDateOfBirth.OptionsColumn.ReadOnly = True
        resources.ApplyResources(Me.colMotherDateOfBirth, "colMotherDateOfBirth")
        '
        'LayoutControlGroup1
        '
        resources.ApplyResources(Me.LayoutControlGroup1, "LayoutControlGroup1")
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.SplitterItem1, Me.LayoutControlGroup3, Me.TabbedControlGroupPatients})
        Me.LayoutControlGroup1.Location = New Global.System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New Global.System.Drawing.Size(1270, 575)
        '
        'SplitterItem1
        '
        Me.SplitterItem1.AllowHotTrack = True
        resources.ApplyResources(Me.SplitterItem1, "SplitterItem1")
        Me.SplitterItem1.Location = New Global.System.Drawing.Point(421, 0)
        Me.SplitterItem1.Name = "SplitterItem1"
        Me.SplitterItem1.Size = New Global.System.Drawing.Size(5, 555)
        '
        'LayoutControlGroup3
        '
        resources.ApplyResources(Me.LayoutControlGroup3, "LayoutControlGroup3")
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3, Me.TabbedControlGroup1, Me.SplitterItem2, Me.SplitterItem3, Me.LayoutContrFreqMemo, Me.LayoutContrFreqGrid})
        Me.LayoutControlGroup3.Location = New Global.System.Drawing.Point(426, 0)
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Size = New Global.System.Drawing.Size(824, 555)
        Me.LayoutControlGroup3.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.GridControlTests
        resources.ApplyResources(Me.LayoutControlItem3, "LayoutControlItem3")
        Me.LayoutControlItem3.Location = New Global.System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New Global.System.Drawing.Size(800, 184)
        Me.LayoutControlItem3.TextSize = New Global.System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'TabbedControlGroup1
        '
        resources.ApplyResources(Me.TabbedControlGroup1, "TabbedControlGroup1")
        Me.TabbedControlGroup1.Location = New Global.System.Drawing.Point(0, 189)
        Me.TabbedControlGroup1.Name = "TabbedControlGroup1"
        Me.TabbedControlGroup1.SelectedTabPage = Me.LayoutControlGroup5
        Me.TabbedControlGroup1.SelectedTabPageIndex = 1
        Me.TabbedControlGroup1.Size = New Global.System.Drawing.Size(253, 342)
        Me.TabbedControlGroup1.TabPages.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup4, Me.LayoutControlGroup5})
        '
        'LayoutControlGroup5
        '
        resources.ApplyResources(Me.LayoutControlGroup5, "LayoutControlGroup5")
        Me.LayoutControlGroup5.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItemDPTE})
        Me.LayoutControlGroup5.Location = New Global.System.Drawing.Point(0, 0)
        Me.LayoutControlGroup5.Name = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Size = New Global.System.Drawing.Size(229, 296)
        '
        'LayoutControlItemDPTE
        '
        Me.LayoutControlItemDPTE.Control = Me.ChartDPTE
        resources.ApplyResources(Me.LayoutControlItemDPTE, "LayoutControlItemDPTE")
        Me.LayoutControlItemDPTE.Location = New Global.System.Drawing.Point(0, 0)
        Me.LayoutControlItemDPTE.Name = "LayoutControlItemDPTE"
        Me.LayoutControlItemDPTE.Size = New Global.System.Drawing.Size(229, 296)
        Me.LayoutControlItemDPTE.TextSize = New Global.System.Drawing.Size(0, 0)
        Me.LayoutControlItemDPTE.TextVisible = False
        '
        'LayoutControlGroup4
        '
        resources.ApplyResources(Me.LayoutControlGroup4, "LayoutControlGroup4")
        Me.LayoutControlGroup4.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItemSNR})
        Me.LayoutControlGroup4.Location = New Global.System.Drawing.Point(0, 0)
        Me.LayoutControlGroup4.Name = "LayoutControlGroup4"
        Me.LayoutControlGroup4.Size = New Global.System.Drawing.Size(229, 296)
        '
        'LayoutControlItemSNR
        '
        Me.LayoutControlItemSNR.Control = Me.ChartSNR
        resources.ApplyResources(Me.LayoutControlItemSNR, "LayoutControlItemSNR")
        Me.LayoutControlItemSNR.Location = New Global.System.Drawing.Point(0, 0)
        Me.LayoutControlItemSNR.Name = "LayoutControlItemSNR"
        Me.LayoutControlItemSNR.Size = New Global.System.Drawing.Size(229, 296)
        Me.LayoutControlItemSNR.TextSize = New Global.System.Drawing.Size(0, 0)
        Me.LayoutControlItemSNR.TextVisible = False
        '
        'SplitterItem2
        '
        Me.SplitterItem2.AllowHotTrack = True
        resources.ApplyResources(Me.SplitterItem2, "SplitterItem2")
        Me.SplitterItem2.Location = New Global.System.Drawing.Point(0, 184)
        Me.SplitterItem2.Name = "SplitterItem2"
        Me.SplitterItem2.Size = New Global.System.Drawing.Size(800, 5)
        '
        'SplitterItem3
        '
        Me.SplitterItem3.AllowHotTrack = True
        resources.ApplyResources(Me.SplitterItem3, "SplitterItem3")
        Me.SplitterItem3.Location = New Global.System.Drawing.Point(253, 189)
        Me.SplitterItem3.Name = "SplitterItem3"
        Me.SplitterItem3.Size = New Global.System.Drawing.Size(5, 342)
        '
        'LayoutContrFreqMemo
        '
        Me.LayoutContrFreqMemo.Control = Me.MemoFrequencies
        resources.ApplyResources(Me.LayoutContrFreqMemo, "LayoutContrFreqMemo")
        Me.LayoutContrFreqMemo.Location = New Global.System.Drawing.Point(536, 189)
        Me.LayoutContrFreqMemo.Name = "LayoutContrFreqMemo"
        Me.LayoutContrFreqMemo.Size = New Global.System.Drawing.Size(264, 342)
        Me.LayoutContrFreqMemo.TextSize = New Global.System.Drawing.Size(0, 0)
        Me.LayoutContrFreqMemo.TextVisible = False
        '
        'LayoutContrFreqGrid
        '
        Me.LayoutContrFreqGrid.Control = Me.GridControlFr
        Me.LayoutContrFreqGrid.Location = New Global.System.Drawing.Point(258, 189)
        Me.LayoutContrFreqGrid.Name = "LayoutContrFreqGrid"
        Me.LayoutContrFreqGrid.Size = New Global.System.Drawing.Size(278, 342)
        resources.ApplyResources(Me.LayoutContrFreqGrid, "LayoutContrFreqGrid")
        Me.LayoutContrFreqGrid.TextSize = New Global.System.Drawing.Size(0, 0)
        Me.LayoutContrFreqGrid.TextVisible = False
        '
        'TabbedControlGroupPatients
        '
        resources.ApplyResources(Me.TabbedControlGroupPatients, "TabbedControlGroupPatients")
        Me.TabbedControlGroupPatients.Location = New Global.System.Drawing.Point(0, 0)
        Me.TabbedControlGroupPatients.Name = "TabbedControlGroupPatients"
        Me.TabbedControlGroupPatients.SelectedTabPage = Me.LPatients
        Me.TabbedControlGroupPatients.SelectedTabPageIndex = 0
        Me.TabbedControlGroupPatients.Size = New Global.System.Drawing.Size(421, 555)
        Me.TabbedControlGroupPatients.TabPages.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LPatients, Me.LayGrRecentResults})
        '
        'LPatients
        '
        resources.ApplyResources(Me.LPatients, "LPatients")
        Me.LPatients.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lPatient})
        Me.LPatients.Location = New Global.System.Drawing.Point(0, 0)
        Me.LPatients.Name = "LPatients"
        Me.LPatients.Size = New Global.System.Drawing.Size(397, 509)
        '
        'lPatient
        '
        Me.lPatient.Control = Me.GridControl1
        resources.ApplyResources(Me.lPatient, "lPatient")
        Me.lPatient.Location = New Global.System.Drawing.Point(0, 0)
        Me.lPatient.Name = "lPatient"
        Me.lPatient.Size = New Global.System.Drawing.Size(397, 509)
        Me.lPatient.TextSize = New Global.System.Drawing.Size(0, 0)
        Me.lPatient.TextVisible = False
        '
        'LayGrRecentResults
        '
        resources.ApplyResources(Me.LayGrRecentResults, "LayGrRecentResults")
        Me.LayGrRecentResults.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lRecentResults})
        Me.LayGrRecentResults.Location = New Global.System.Drawing.Point(0, 0)
        Me.LayGrRecentResults.Name = "LayGrRecentResults"
        Me.LayGrRecentResults.Size = New Global.System.Drawing.Size(397, 509)
        '
        'lRecentResults
        '
        Me.lRecentResults.Control = Me.GridRecentResults
        resources.ApplyResources(Me.lRecentResults, "lRecentResults")
        Me.lRecentResults.Location = New Global.System.Drawing.Point(0, 0)
        Me.lRecentResults.Name = "lRecentResults"
        Me.lRecentResults.Size = New Global.System.Drawing.Size(397, 509)
        Me.lRecentResults.TextSize = New Global.System.Drawing.Size(0, 0)
        Me.lRecentResults.TextVisible = False
        '
        'XpCollFreq
        '
        Me.XpCollFreq.BindingBehavior = DevExpress.Xpo.CollectionBindingBehavior.AllowNone
        Me.XpCollFreq.DisplayableProperties = resources.GetString("XpCollFreq.DisplayableProperties")
        Me.XpCollFreq.ObjectType = GetType(ExpressDB.Frequency)
        '
        'XpCollNoNameResults
        '
        Me.XpCollNoNameResults.CriteriaString = "[Patient] Is Null"
        Me.XpCollNoNameResults.DisplayableProperties = "Ear;TestType;TestOutcome;TestDate;ProtocolName;Result;Tester;InstrumentSerial;Pro" &
            "beSerial"
        Me.XpCollNoNameResults.ObjectType = GetType(ExpressDB.Test)
        '
        'XpCollTesters
        '
        Me.XpCollTesters.ObjectType = GetType(ExpressDB.NameCodeEntity)
        '
        'DxErrorProvider1
        '
        Me.DxErrorProvider1.ContainerControl = Me
        '
        'MainForm
        '
        Me.AllowFormGlass = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Controls.Add(Me.ribbonStatusBar)
        Me.Controls.Add(Me.RibbonControl)
        Me.Name = "MainForm"
        Me.Ribbon = Me.RibbonControl
        Me.StatusBar = Me.ribbonStatusBar
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollPatients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sharedImageCollection1.ImageSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sharedImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riTextComPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riLanguage2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.appMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgIXTADOR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.GridControlFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartSNR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MemoFrequencies.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridRecentResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollRecentPatients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewRecentPatients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riNurseryRecentPatient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riScreeningStateRecentEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riSexRecentPatient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riStageRecent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XyDiagram2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeAreaSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeAreaSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeAreaSeriesLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeAreaSeriesView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeAreaSeriesLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeAreaSeriesView4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PointSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PointSeriesLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartDPTE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlTests, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollTests, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewTests, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riEar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riTestTypeImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riTETestDateTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riOutcome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgTestOutcome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riTester, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riNotesEx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riStageTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riTestFacility, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewPatients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riSexPatient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riScreeningStateEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riStageEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riBirthFacility, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riNurseryPatient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riUserOutcome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabbedControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemDPTE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemSNR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutContrFreqMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutContrFreqGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabbedControlGroupPatients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LPatients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lPatient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayGrRecentResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lRecentResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollNoNameResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollTesters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DxErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
