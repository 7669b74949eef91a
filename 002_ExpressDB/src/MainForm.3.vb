' Sets up the main window: the constructor opens the Access database through XPO, starts file
' tracing, offers a one-time index conversion, reads the build version from the manifest and fills
' the Boys Town norms table. Load then runs against that state: it takes the exclusive I/O lock
' (direct-to-printer mode only) and the database lock, builds culture-specific layout file names
' from the base names set in New, and restores saved layouts. It then copies registry settings
' into fields and ribbon hints and wires the chart handlers. The chart handlers draw a
' checkbox-style legend marker for BTHigh and tie the BTMed and BTLow series to legend checks. In
' direct-to-printer mode, Load also hands the serial port to the DirectToPrint helper and starts
' the transfer timer.
Imports ExpressDB.LocalizedMessageBox
Imports ExpressDB.mdlFrequencyAnalysis
Imports InTheHand.Net
Imports InTheHand.Net.Sockets
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.IO
Imports System.IO.Ports
Imports System.Resources
Imports System.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml
Imports ccr = ExpressDB.My.Resources.Resources
Imports cpp = CustomizedSkins.PreloadedSkins
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraTab
Imports DevExpress.XtraBars.Helpers
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout
Imports FTD2XX_NET
Imports DevExpress.Xpo
Imports DevExpress.XtraReports.Parameters
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraSpreadsheet.Commands


Partial Public Class MainForm : Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Load runs after New, so the layout names here start as the base names set there. In
    ''' direct-to-printer mode "DTP" is prepended first and the culture prefix after, giving
    ''' CurrentUICulturePrefixDirectory &amp; "DTPLayoutControl1.xml". Doing it the other way round
    ''' would put "DTP" in front of the directory.
    ''' </summary>
    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        iAddTests.Caption = "Add " & NEW_PATIENTS & " new patients"
        PopulateLanguageList2
        Dim ErrorMessage As String = Nothing
        If DirectToPrinter Then
            ribbonLayoutFileName = "DTP" & ribbonLayoutFileName
            RibbonToolbarLayoutFileName = "DTP" & RibbonToolbarLayoutFileName
            formLayoutFileName = "DTP" & formLayoutFileName
            ' A failed I/O lock makes the form invisible and throws out of Load, so nothing below
            ' runs; DTPCouldNotAcquireIO records the failure before the throw.
            If (Not AcquireExclusiveIO(ErrorMessage)) Then
                DTPCouldNotAcquireIO = True
                Me.Opacity = 0
                Debug.Print(ErrorMessage)
                Throw New Exception(String.Format(ccr.WaitAnotherProgram, ErrorMessage))
            End If
        End If
        ' The database lock is needed in both modes and fails the same way: the form is hidden and
        ' the lock's own message is thrown.
        If (Not AcquireExclusiveDB(ErrorMessage)) Then
            Me.Opacity = 0
            Debug.Print(ErrorMessage)
            Throw New Exception(ErrorMessage)
        End If
        ribbonLayoutFileName = CurrentUICulturePrefixDirectory & ribbonLayoutFileName
        RibbonToolbarLayoutFileName = CurrentUICulturePrefixDirectory & RibbonToolbarLayoutFileName
        formLayoutFileName = CurrentUICulturePrefixDirectory & formLayoutFileName
        ' The page settings file gets only the culture prefix, never the "DTP" one.
        UserPageLayoutSettingsFile = CurrentUICulturePrefixDirectory & UserPageLayoutSettingsFile

        ' Each restore is skipped when its file does not exist, so the designer layout stays in
        ' effect.
        If IO.File.Exists(formLayoutFileName) Then
            LayoutControl1.RestoreLayoutFromXml(formLayoutFileName)
            Dim fi As FileInfo = New FileInfo(formLayoutFileName)
            Debug.Print("Restoring from " & fi.FullName)
        End If

        ''Restore the saved settings when form is loaded.
        If IO.File.Exists(ribbonLayoutFileName) Then
            RibbonControl.RestoreLayoutFromXml(ribbonLayoutFileName)
        End If
        If IO.File.Exists(RibbonToolbarLayoutFileName) Then
            RibbonControl.Toolbar.RestoreLayoutFromXml(RibbonToolbarLayoutFileName)
        End If


        Me.Icon = GetBrandedIcon()
        ' The three export buttons and both export groups are always hidden; the Down states set
        ' further on still apply to the hidden buttons.
        iExportNone.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        iExportHT.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        iExportOZ.Visibility = DevExpress.XtraBars.BarItemVisibility.Never

        ribPageExport.Text = ccr.SettingsAndAudit
        ribGrpExportOZ.Visible = False
        ribGrpExportHT.Visible = False
        Me.Text = BrandedProductName
        ' A failure in logging, refreshing the assign item or creating the culture directory is
        ' logged and does not stop Load.
        Try
            LogMessage(" Build " & ProgramBuildVersion, TraceEventType.Information)
            RefreshAssignToPatientItem()
            CreateCultureDirectory()
        Catch ex As Exception
            LogException(ex, True)
        End Try
        ' The value is Nothing when the registry key is absent, which leaves the port name unset
        ' below.
        gCommPortname = My.Computer.Registry.GetValue(ProductRegistryKey, "CommPort", Nothing)
        AddHandler MSComm1.ErrorReceived, BinaryTransfer.SerialErrorReceivedEventHandler1
        MSComm1.Parity = Parity.None
        MSComm1.DataBits = 8
        ' DiscardNull keeps its default, False: Mono's SerialPort cannot set it.
        ' The port name is set only when one was saved; otherwise MSComm1 keeps its designer
        ' default.
        If Not String.IsNullOrEmpty(gCommPortname) Then
            MSComm1.PortName = gCommPortname
            iCommPort.EditValue = gCommPortname
        End If

        ' Unlike iCommPort, this editor gets the value even when it is empty or Nothing.
        iEditComPort.EditValue = gCommPortname
        exportType = ExportSupported.None
        LocalizeViews()
        ' {V:n1} shows the value with one decimal, so 12.345 appears as 12.3 after the legend text
        ' and before the dB SPL text.
        ChartDPTE.Series("DPTE").CrosshairLabelPattern = ChartDPTE.Series("DPTE").LegendText & ": {V:n1} " & ccr.dbSPL
        ChartDPTE.Series("NF").CrosshairLabelPattern = ChartDPTE.Series("NF").LegendText & ": {V:n1} " & ccr.dbSPL

        ' The hint shows the folder only when it exists on disk; otherwise it shows the "path not
        ' specified" text.
        Dim HTFolder As String = ccr.PathNotSpecified
        If Directory.Exists(HTProgramInfoFolder) Then
            HTFolder = HTProgramInfoFolder
        End If
        iHTFolder.Hint = HTFolder

        ' Any value outside 0 to 2 becomes None before the page groups are set up and one export
        ' button is pressed down.
        If exportType > 2 Or exportType < 0 Then
            exportType = ExportSupported.None
        End If
        SetupExportPageGroups()
        If exportType = ExportSupported.None Then
            iExportNone.Down = True
        End If
        If exportType = ExportSupported.HT Then
            iExportHT.Down = True
        End If
        If exportType = ExportSupported.OZ Then
            iExportOZ.Down = True
        End If

        headerLine1 = My.Computer.Registry.GetValue(ProductRegistryKey, "HeaderLine1", "")
        headerLine2 = My.Computer.Registry.GetValue(ProductRegistryKey, "HeaderLine2", "")
        headerLine3 = My.Computer.Registry.GetValue(ProductRegistryKey, "HeaderLine3", "")
        headerLine4 = My.Computer.Registry.GetValue(ProductRegistryKey, "HeaderLine4", "")
        large_customer_logo_path = My.Computer.Registry.GetValue(ProductRegistryKey, "large_customer_logo_path", "")
        small_customer_logo_path = My.Computer.Registry.GetValue(ProductRegistryKey, "small_customer_logo_path", "")
        ' Values up to 3 are kept and anything above 3 becomes 0.
        header_option = My.Computer.Registry.GetValue(ProductRegistryKey, "header_option", 0)
        If header_option > 3 Then
            header_option = 0
        End If

        ' Each of the three export folders falls back to the user data path when its registry
        ' value is missing or empty, and its ribbon hint shows the folder that results.
        HTExportFolder = My.Computer.Registry.GetValue(ProductRegistryKey, "ExportFolder", "")
        If String.IsNullOrEmpty(HTExportFolder) Then
            HTExportFolder = GetUserDataPath()
        End If
        iHTExportFolder.Hint = HTExportFolder
        PDFExportFolder = My.Computer.Registry.GetValue(ProductRegistryKey, "PDFExportFolder", "")
        If String.IsNullOrEmpty(PDFExportFolder) Then
            PDFExportFolder = GetUserDataPath()
        End If
        iPDFExportFolder.Hint = String.Format(ccr.PDFExportFolderLocation, PDFExportFolder)
        OZExportFolder = My.Computer.Registry.GetValue(ProductRegistryKey, "OZExportFolder", "")
        If String.IsNullOrEmpty(OZExportFolder) Then
            OZExportFolder = GetUserDataPath()
        End If
        iOZExportFolder.Hint = OZExportFolder
        ' isLoaded turns True here, before the patient identifiers, the scale factor and the chart
        ' handlers below are set.
        isLoaded = True
        ' PatientId1 is reset to LastName when it is -1 or not a defined PatientIdentifierType;
        ' PatientId2 is reset to FirstName only when it is undefined.
        PatientId1 = My.Computer.Registry.GetValue(ProductRegistryKey, "PatientId1", PatientIdentifierType.LastName)
        PatientId2 = My.Computer.Registry.GetValue(ProductRegistryKey, "PatientId2", PatientIdentifierType.FirstName)
        If PatientId1 = -1 Or [Enum].IsDefined(GetType(PatientIdentifierType), PatientId1) = False Then
            PatientId1 = PatientIdentifierType.LastName
        End If
        If [Enum].IsDefined(GetType(PatientIdentifierType), PatientId2) = False Then
            PatientId2 = PatientIdentifierType.FirstName
        End If
        ' The registry stores a percentage, so 125 gives 1.25; a missing value gives 0.
        SavedScaleFactor = My.Computer.Registry.GetValue(ProductRegistryKey, "ScaleFactor", 0.0) / 100
        LocalizeSupertipContent()
        ' If a read throws, the field keeps the value New gave it, which is False for all three.
        ObtainBooleanSetting(BoysTownNormsVisibility, ProductRegistryKey, "BoysTownNormsVisibility", True)
        ObtainBooleanSetting(PrintOnePerPage, ProductRegistryKey, "PrintOnePerPage", False)
        ObtainBooleanSetting(PromptForName, ProductRegistryKey, "PromptForName", False)
        ' The BTHigh legend check shows the saved setting; when the user toggles a legend item,
        ' OnLegendItemChecked makes BTMed and BTLow follow it.
        ChartDPTE.Series("BTHigh").CheckedInLegend = BoysTownNormsVisibility
        LayoutContrFreqGrid.Visibility = LayoutVisibility.Never

        AddHandler ChartDPTE.CustomDrawSeries, AddressOf OnCustomDrawSeries
        AddHandler ChartDPTE.LegendItemChecked, AddressOf OnLegendItemChecked
        AddHandler ChartSNR.CustomPaint, AddressOf OnCustomPaintIA
        ' The doubled braces escape to a literal {A}, so the chart gets the pattern "Frequency:
        ' {A} kHz" and replaces {A} with the point argument.
        ChartSNR.CrosshairOptions.GroupHeaderPattern = String.Format("{0}: {{A}} kHz", ccr.Frequency)
        ChartDPTE.CrosshairOptions.GroupHeaderPattern = String.Format("{0}: {{A}} kHz", ccr.Frequency)
        ' The graphs are first drawn from a Test that holds one default Frequency, before any real
        ' test is shown.
        Dim tst As New Test
        tst.Frequencies.Add(New Frequency)
        ShowFrequencyGraphs(tst)
        iSetLanguage2.Caption = ccr.Language
        ' The DirectToPrint helper is created after all settings are loaded; only in
        ' direct-to-printer mode does it get MSComm1 and is the transfer timer started.
        dtp = New DirectToPrint(Me, Me.SplashScreenManager1)
        RefreshViews()
        If DirectToPrinter Then
            SetUIForDTP()
            dtp.theUSBPort = MSComm1
            tmrTransferInitiator.Start()
        End If

    End Sub

    ''' <summary>
    ''' Fields get their defaults before InitializeComponent; the layout names are base names that
    ''' Load later prefixes.
    ''' </summary>
    Public Sub New()
        rnd = New Random()
        HTExportFolder = ""
        OZExportFolder = ""
        PDFExportFolder = ""
        BoysTownNormsVisibility = False
        PrintOnePerPage = False
        PromptForName = False
        formLayoutFileName = "LayoutControl1.xml"
        ribbonLayoutFileName = "RibbonLayout.xml"
        RibbonToolbarLayoutFileName = "RibbonToolbarLayout.xml"
        bandedGridLayoutFileName = "bandedGridLayout.xml"
        gridRecentresultsLayoutFileName = "gridRecentresultsLayout.xml"
        grid1LayoutFileName = "grid1Layout.xml"
        UserPageLayoutSettingsFile = "PageSettings.xml"
        skinSettingsFile = "skin.dat"
        isLoaded = False
        downHitInfoPatientToInstrument = Nothing
        downHitInfoAssignTestToAnotherPatient = Nothing
        ps = Nothing
        CurrentDatabaseFileName = ""
        NewHoverRowHandle = -1
        OldHoverRowHandle = -1

        InitSkins()
        InitializeComponent()
        TrcSource = New TraceSource(BrandedProductName)
        ' In direct-to-printer mode the saved database name is not read, so the default database
        ' path is used.
        If Not DirectToPrinter Then
            CurrentDatabaseFileName = My.Computer.Registry.GetValue(ProductRegistryKey, "CurrentDatabaseFileName", "")
        End If
        Dim listener As New Microsoft.VisualBasic.Logging.FileLogTraceListener()
        Try
            ' Registry.GetValue returns Nothing when the key itself does not exist, so the name is
            ' normalized before the length test.
            If CurrentDatabaseFileName Is Nothing Then
                CurrentDatabaseFileName = ""
            End If
            If CurrentDatabaseFileName.Length = 0 Then
                CurrentDatabaseFileName = GetDefaultDatabasePath()
            End If
            Dim connectionString As String = DevExpress.Xpo.DB.AccessConnectionProvider.GetConnectionString(CurrentDatabaseFileName)
            Dim dataLayer As SimpleDataLayer = Nothing
            ' If opening the chosen database throws, the connection string is rebuilt for the
            ' default path and the data layer is created again below. A failure there goes to the
            ' outer Catch, which logs it and skips the conversion, the version read and
            ' SetupDatabase.
            Try
                dataLayer = CType(XpoDefault.GetDataLayer(connectionString, Nothing, DevExpress.Xpo.DB.AutoCreateOption.DatabaseAndSchema, toDispose), SimpleDataLayer)
            Catch ex As Exception
                connectionString = DevExpress.Xpo.DB.AccessConnectionProvider.GetConnectionString(GetDefaultDatabasePath())
            End Try
            If dataLayer Is Nothing Then
                dataLayer = CType(XpoDefault.GetDataLayer(connectionString, Nothing, DevExpress.Xpo.DB.AutoCreateOption.DatabaseAndSchema, toDispose), SimpleDataLayer)
            End If
            ' UnitOfWork objects created without an explicit layer, like the one in the conversion
            ' below, use this default.
            XpoDefault.DataLayer = dataLayer
            Try
                ' The weekly trace file is written to the temp directory and flushed on every
                ' event; a setup failure shows a message box but does not stop construction.
                TrcSource.Switch.Level = SourceLevels.All
                TrcSource.Listeners.Remove("Default")
                listener.AutoFlush = True
                listener.Location = Microsoft.VisualBasic.Logging.LogFileLocation.TempDirectory
                listener.LogFileCreationSchedule = Microsoft.VisualBasic.Logging.LogFileCreationScheduleOption.Weekly
                TrcSource.Listeners.Add(listener)
                TrcSource.TraceEvent(TraceEventType.Information, 1, "{0} Trace Started, thread id {1} culture/UIculture {2} {3} Database '{4}' User {5}",
                                     Now.ToString("MM/dd/yyyy HH:mm:ss.fff"),
                                     Thread.CurrentThread.ManagedThreadId,
                                     Thread.CurrentThread.CurrentCulture,
                                     Thread.CurrentThread.CurrentUICulture,
                                     GetCurrentDatabaseFileName(),
                                     My.User.Name)
            Catch ex As Exception
                MsgBox("Unable to start trace: " & ex.Message, MsgBoxStyle.OkOnly, BrandedProductName)
            End Try
            ' The presence of index iPatientID_Patient triggers the conversion. It backs up the
            ' database, overwriting any existing .bak, replaces that index with a non-unique
            ' PatientID index and copies each tester name into a NameCodeEntity. Choosing Cancel
            ' leaves the index in place, so the prompt appears again on the next start.
            If IndexExists(dataLayer, "iPatientID_Patient", "Patient") Then
                Try
                    Dim message As String = String.Format(ccr.StructureOfDatabaseNeedsConversion & vbCrLf & vbCrLf &
                                                          ccr.ABackupOfDatabaseWillBeCreated & vbCrLf & vbCrLf &
                                                          ccr.DoYouWantToProceed & vbCrLf & vbCrLf &
                                                          ccr.YouCanPostponeConversionByClickingCancel,
                                                          CurrentDatabaseFileName, CurrentDatabaseFileName & ".bak")
                    If DialogResult.OK = XtraMessageBox.Show(message, BrandedProductName, MessageBoxButtons.OKCancel) Then
                        IO.File.Copy(CurrentDatabaseFileName, CurrentDatabaseFileName & ".bak", True)
                        Dim cmd As New System.Data.OleDb.OleDbCommand("DROP INDEX iPatientID_Patient ON Patient;")
                        cmd.Connection = CType(dataLayer.Connection, System.Data.OleDb.OleDbConnection)
                        cmd.ExecuteNonQuery()
                        cmd.CommandText = "CREATE INDEX iNonUnique_PatientID_Patient ON Patient (PatientID);"
                        cmd.ExecuteNonQuery()
                        Dim uow As New UnitOfWork()
                        With uow
                            Dim testers As New XPCollection(uow, GetType(Tester))
                            Dim count As Integer = testers.Count
                            ' Changes are committed only when at least one tester exists; testers
                            ' with empty names are skipped.
                            If count > 0 Then
                                For Each testerItem As Tester In testers
                                    If Not String.IsNullOrEmpty(testerItem.TesterName) Then
                                        Dim entity As New NameCodeEntity(uow)
                                        entity.Name = testerItem.TesterName
                                        TrcSource.TraceEvent(TraceEventType.Information, 5, "{0} tester converted", entity.Name)
                                    End If
                                Next
                                uow.CommitChanges()
                            End If
                        End With
                        XtraMessageBox.Show(ccr.ConversionIsComplete, BrandedProductName)
                        TrcSource.TraceEvent(TraceEventType.Information, 5, "Database conversion complete")
                    End If
                Catch ex As Exception
                    LogException(ex, True)
                End Try
            End If
            InitSkinGallery()
            Try
                Dim manifest As New XmlDocument()
                ' With no resolver, loading the manifest does not fetch external DTDs or entities.
                manifest.XmlResolver = Nothing
                manifest.Load(Application.ExecutablePath & ".manifest")
                ProgramBuildVersion = manifest.ChildNodes.Item(1).ChildNodes.Item(0).Attributes.GetNamedItem("version").Value
            Catch ex As Exception
                ProgramBuildVersion = "1.0.0.0"
            End Try
            SetupDatabase(g_UNIQUE_DATABASE_ID, g_NO_NAME_OID)
        Catch ex As Exception
            LogException(ex, True)
        End Try
        ' The eight norms rows are added after the outer Try, so they are present even when
        ' database setup failed.
        BTNormsData.Add(New BTNormsDataPerFrequency(0.75F, 5.95F, 2.4F, -10.4F, -13.6F))
        BTNormsData.Add(New BTNormsDataPerFrequency(1.0F, 7.65F, 4.4F, -8.1F, -12.05F))
        BTNormsData.Add(New BTNormsDataPerFrequency(1.5F, 3.83F, 0.43F, -6.73F, -9.8F))
        BTNormsData.Add(New BTNormsDataPerFrequency(2.0F, -0.9F, -3.5F, -9.85F, -13.9F))
        BTNormsData.Add(New BTNormsDataPerFrequency(3.0F, -2.3F, -5.55F, -11.5F, -16.25F))
        BTNormsData.Add(New BTNormsDataPerFrequency(4.0F, 0.18F, -4.42F, -5.93F, -9.23F))
        BTNormsData.Add(New BTNormsDataPerFrequency(6.0F, -2.08F, -6.88F, -7.84F, -11.0F))
        BTNormsData.Add(New BTNormsDataPerFrequency(8.0F, -9.97F, -12.85F, -22.2F, -26.0F))
        ' Direct-to-printer mode uses a fixed 640 by 280 window.
        If DirectToPrinter Then
            Me.Width = 640
            Me.Height = 280
        End If
    End Sub

    Private Sub InitSkinGallery()
        SkinHelper.InitSkinGallery(RibbonGalleryBarItem1, True)
        ''This method populates the Ribbon Gallery with preloaded skins.
    End Sub

    ''' <summary>
    ''' ByRef lets callers pass a field directly. A missing value yields DefaultValue, and a read
    ''' that throws, such as a value that cannot convert to Boolean, leaves the field unchanged.
    ''' </summary>
    Private Sub ObtainBooleanSetting(ByRef BooleanValue As Boolean, ByVal Key As String, ByVal RegistrySetting As String, ByVal DefaultValue As Boolean)
        Try
            BooleanValue = My.Computer.Registry.GetValue(Key, RegistrySetting, DefaultValue)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' With no saved port, port detection runs first through its click handler; if the name is
    ''' still empty, the click does nothing. Otherwise the Done button is disabled and the transfer
    ''' starts on the dialog's background worker. If the I/O lock cannot be taken, a message box is
    ''' shown instead.
    ''' </summary>
    Private Sub iResults_ItemClick_1(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iResults.ItemClick
        If String.IsNullOrEmpty(gCommPortname) Then
            iDetectPort_ItemClick(Me, New DevExpress.XtraBars.ItemClickEventArgs(iDetectPort, ribGrpTransfer.ItemLinks(0)))
        End If
        If String.IsNullOrEmpty(gCommPortname) Then
            Exit Sub
        End If
        frmX1TestTransfer.cmdDone.Enabled = False
        Try
            Dim ErrorMessage As String = Nothing
            If (Not AcquireExclusiveIO(ErrorMessage)) Then
                XtraMessageBox.Show(String.Format(ccr.WaitAnotherProgram, ErrorMessage), BrandedProductName)
            Else
                frmX1TestTransfer.Show(Me)
                frmX1TestTransfer.BackgroundWorker1.RunWorkerAsync(BinaryTransfer.TransferCommand.Transfer)
            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Only BTHigh gets a custom marker: a 17 by 17 bitmap with a 14-pixel square outline at (1,1),
    ''' plus a filled 8 by 8 square at (4,4) when the series is checked, so it looks like a checkbox
    ''' in the form's fore color.
    ''' </summary>
    Private Sub OnCustomDrawSeries(ByVal sender As Object, ByVal e As DevExpress.XtraCharts.CustomDrawSeriesEventArgs)
        If Not e.Series.Name = "BTHigh" Then
            Exit Sub
        End If
        Dim surrogateImage As Bitmap = New Bitmap(17, 17)
        Dim g As Graphics = Graphics.FromImage(surrogateImage)
        Try
            ' Prepare the graphics to draw. Set the smoothing mode to smooth the shapes outline.
            g.SmoothingMode = SmoothingMode.HighQuality
            Dim drawColor As Color = Me.ForeColor
            Using pen As Pen = New Pen(drawColor, 1.5)
                Dim rectWidth As Integer = 14
                Dim rect As New Rectangle(1, 1, rectWidth, rectWidth)
                g.DrawRectangle(pen, rect)
            End Using
            If e.Series.CheckedInLegend Then
                ' Draw the shape with markers inside the image.
                Using brush As Brush = New SolidBrush(drawColor)
                    Dim rectWidth2 As Integer = 4
                    Dim rect2 As New Rectangle(rectWidth2, rectWidth2, 8, 8)
                    g.FillRectangle(brush, rect2)
                End Using
            End If
        Finally
            If Not IsNothing(g) Then
                g.Dispose()
            End If
        End Try
        ' The chart is told to dispose the bitmap itself, so it is handed over here and not
        ' disposed in this method.
        e.DisposeLegendMarkerImage = True
        ' Specify the Bitmap to use as the legend marker image.
        e.LegendMarkerImage = surrogateImage
    End Sub

    ''' <summary>
    ''' Any series element checked in the legend sets the visibility of BTMed and BTLow and the
    ''' saved BoysTownNormsVisibility to the new check state; non-series elements are ignored.
    ''' </summary>
    Private Sub OnLegendItemChecked(ByVal sender As Object, ByVal e As DevExpress.XtraCharts.LegendItemCheckedEventArgs)
        Dim checkedSeries As Series = TryCast(e.CheckedElement, Series)
        If checkedSeries Is Nothing Then
            Return
        End If

        ChartDPTE.Series("BTMed").Visible = e.NewCheckState
        ChartDPTE.Series("BTLow").Visible = e.NewCheckState
        BoysTownNormsVisibility = e.NewCheckState
    End Sub

    ''' <summary>
    ''' The list is cleared before it is filled, so repeated calls do not duplicate items. Each
    ''' item's value is a CultureInfo, and the saved "Culture" name selects the matching one; an
    ''' invalid name is logged and leaves the selection unchanged.
    ''' </summary>
    Public Sub PopulateLanguageList2()
        With RepositoryItemImageComboBox1.Items
            .Clear()
            .Add(New ImageComboBoxItem("English (US)", New CultureInfo("en-US"), -1))
            .Add(New ImageComboBoxItem("中国语言 ", New CultureInfo("zh-Hans"), -1))
            .Add(New ImageComboBoxItem("Italiano ", New CultureInfo("it"), -1))
            .Add(New ImageComboBoxItem("English (UK) ", New CultureInfo("en-GB"), -1))
            .Add(New ImageComboBoxItem("Deutsch ", New CultureInfo("de"), -1))
            .Add(New ImageComboBoxItem("Français ", New CultureInfo("fr"), -1))
            .Add(New ImageComboBoxItem("PУCCKИЙ", New CultureInfo("ru"), -1))
            .Add(New ImageComboBoxItem("Español", New CultureInfo("es"), -1))
            .Add(New ImageComboBoxItem("Português", New CultureInfo("pt"), -1))
            .Add(New ImageComboBoxItem("日本語", New CultureInfo("ja"), -1))
        End With
        Dim cultureName As String = My.Computer.Registry.GetValue(ProductRegistryKey, "Culture", Nothing)
        If cultureName IsNot Nothing Then
            Try
                iSetLanguage2.EditValue = New CultureInfo(cultureName)
            Catch ex As Exception
                LogException(ex, True)
            End Try
        End If
    End Sub

End Class
