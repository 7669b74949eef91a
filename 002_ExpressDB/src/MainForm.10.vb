' Provides part of the main ribbon form's behaviour: it localizes ribbon super tooltips, opens the
' spreadsheet view of the collected tests, redraws the frequency charts when exactly one test row
' is selected, and stores language, export-folder and direct-to-printer choices under the product
' registry key. Direct-to-printer setup starts in SetUIForDTP, which hides the normal editing
' groups, reads the saved mode and then calls SetDTPButtonState. The mode handlers change DTPMode,
' call SetDTPButtonState again and write the mode back to the registry. A timer starts result
' transfers through dtp, and AcquireExclusiveDB claims the current database by holding hidden
' sibling lock files open without sharing.
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraBars
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports System.ComponentModel
Imports DevExpress.XtraCharts
Imports System.IO

Imports System.Data.Odbc
Imports DevExpress.Xpo
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports CustomizedSkins
Imports DevExpress.Export
Imports DevExpress.XtraPrinting.Export.Pdf
Imports DevExpress.Office.Utils

Imports CommonResources
Imports DevExpress.Utils.Frames

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Builds a new SuperToolTipSetupArgs for every ribbon item rather than reusing one, so each
    ''' Setup call gets only its own title and content from the resources. The two transfer tips are
    ''' composite formats, with WaitingOnPC passed as their format argument.
    ''' </summary>
    Private Sub LocalizeSupertipContent()
        Dim superTipSetup As New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.HowToXferResHeader
        superTipSetup.Contents.Text = String.Format(My.Resources.HowToXferResText, My.Resources.WaitingOnPC)
        iResults.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.HowToTransferNamesTitle
        superTipSetup.Contents.Text = String.Format(My.Resources.HowToTransferNamesText, My.Resources.WaitingOnPC)
        iNames.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.HowToAssignTitle
        superTipSetup.Contents.Text = My.Resources.HowToAssignContent
        iAssignToPatient.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.HowToUseDlgTitle
        superTipSetup.Contents.Text = My.Resources.HowToUseDlgContent
        iPhysicians.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.PrintingTestsTitle
        superTipSetup.Contents.Text = My.Resources.PrintingTestsContent
        iPrint.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.PrintingQuickTestsTitle
        superTipSetup.Contents.Text = My.Resources.PrintingQuickTestsContent
        iQuickPrint.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.HowToSetUpIdentifiersTitle
        superTipSetup.Contents.Text = My.Resources.HowToSetUpIdentifiersContent
        iIdentifiers.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.WhichTestResultsTitle
        superTipSetup.Contents.Text = My.Resources.WhichTestResultsContent
        ' The four export tips share one title, WhichTestResultsTitle, and differ only in content:
        ' new versus all results, for the HT and OZ exports.
        iExportNewHT.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.WhichTestResultsTitle
        superTipSetup.Contents.Text = My.Resources.WhichTestResultsContentOZ
        iExportNewOZ.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.WhichTestResultsTitle
        superTipSetup.Contents.Text = My.Resources.WhichALLTestResultsContent
        iExportAllHT.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.WhichTestResultsTitle
        superTipSetup.Contents.Text = My.Resources.WhichALLTestResultsContentOZ
        iExportAllOZ.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.ExamineWhoChangedEarTitle
        superTipSetup.Contents.Text = My.Resources.ExamineWhoChangedEarContent
        iAuditEar.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.ExamineWhoChangedTestTitle
        superTipSetup.Contents.Text = My.Resources.ExamineWhoChangedTestContent
        iAuditTest.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.ViewAsSpreadsheetSupertipTitle
        superTipSetup.Contents.Text = My.Resources.ViewAsSpreadsheetSupertipContent
        iExportTestsToSpreadsheet.SuperTip.Setup(superTipSetup)

        'Direct To Printer
        superTipSetup = New SuperToolTipSetupArgs
        ' The last three tips belong to direct-to-printer settings, which only SetUIForDTP makes
        ' visible.
        superTipSetup.Title.Text = My.Resources.UseDefaultPDFFileNameSupertipTitle
        superTipSetup.Contents.Text = My.Resources.UseDefaultPDFFileNameSupertipContent
        iUseDefaultPDFFileName.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.UseOnePerPageSupertipTitle
        superTipSetup.Contents.Text = My.Resources.UseOnePerPageSupertipContent
        iPrintOnePerPage.SuperTip.Setup(superTipSetup)

        superTipSetup = New SuperToolTipSetupArgs
        superTipSetup.Title.Text = My.Resources.PromptForNameSupertipTitle
        superTipSetup.Contents.Text = My.Resources.PromptForNameSupertipContent
        iPromptForName.SuperTip.Setup(superTipSetup)
    End Sub

    ''' <summary>
    ''' CreateTestCollection fills frm.tests. A False return ends the handler without a message,
    ''' while a collection that comes back empty gets the ThereAreNoTestsToPrint message. Leaving
    ''' from inside the Using block still disposes the form.
    ''' </summary>
    Private Sub iExportTestsToSpreadsheet_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iExportTestsToSpreadsheet.ItemClick
        Cursor.Current = Cursors.WaitCursor
        Using frm As New Spreadsheet
        If CreateTestCollection(frm.tests) = False Then
            Exit Sub ' No tests to show
        End If
        If frm.tests.Count = 0 Then
            XtraMessageBox.Show(My.Resources.ThereAreNoTestsToPrint, BrandedProductName)
            Exit Sub
        End If
        ' The four report header lines are copied onto the form before ShowDialog, so the
        ' spreadsheet has them when it opens.
        frm.h1 = headerLine1       'Pass the report headers 
        frm.h2 = headerLine2
        frm.h3 = headerLine3
        frm.h4 = headerLine4
        Try
            frm.ShowDialog()
        Catch ex As Exception
            LogException(ex, True)
        End Try
        End Using
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The charts and the frequency memo follow only a single selection. With zero or several
    ''' selected rows, CleanUpFrequency clears the frequency display.
    ''' </summary>
    Private Sub GridViewTests_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles GridViewTests.SelectionChanged
        Try
            Dim oneRowSelected As Boolean = True
            If GridViewTests.SelectedRowsCount <> 1 Then oneRowSelected = False

            If oneRowSelected Then
                Dim selectedTest As Test
                ' GetSelectedRows(0) is the handle of the only selected row. If no Test object is
                ' behind it, the handler exits and the charts keep what they last showed.
                selectedTest = GridViewTests.GetRow(GridViewTests.GetSelectedRows(0))
                If selectedTest Is Nothing Then Exit Sub
                ' Both chart titles show the selected test's date before the graphs and the memo
                ' are filled from the same test.
                ChartDPTE.Titles.Item(0).Text = selectedTest.TestDate
                ChartSNR.Titles.Item(0).Text = selectedTest.TestDate
                ShowFrequencyGraphs(selectedTest)
                ShowFrequencyData(MemoFrequencies, selectedTest)
            Else
                CleanUpFrequency()
            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try

    End Sub

    Private Sub iEditComPort_EditValueChanged(sender As Object, e As EventArgs) Handles iEditComPort.EditValueChanged
        ' The caption is reset to the ComPort resource text on every change, whatever value was
        ' chosen.
        iEditComPort.Caption = My.Resources.ComPort
    End Sub

    Private Sub iSetLanguage2_EditValueChanged(sender As Object, e As EventArgs) Handles iSetLanguage2.EditValueChanged
        Try
            ' The isLoaded guard ignores value changes made before loading finishes, so setting
            ' the initial value neither rewrites the registry nor shows the message.
            If isLoaded = False Then Exit Sub
            Dim info As System.Globalization.CultureInfo = TryCast(iSetLanguage2.EditValue, System.Globalization.CultureInfo)
            ' A value that is not a CultureInfo falls back to the invariant culture, and that
            ' culture's name is what gets stored.
            If info Is Nothing Then info = System.Globalization.CultureInfo.InvariantCulture
            ' The culture is only saved here and the current thread's culture is not changed. The
            ' message therefore tells the user which language will be in use.
            My.Computer.Registry.SetValue(ProductRegistryKey, "Culture", info.Name)

            Dim msg As String = String.Format(My.Resources.LanguageXWillBeInUse, info.DisplayName)
            ' Only non-English cultures get the extra DependingOnLanguage paragraph. For example,
            ' "de-DE" has the two-letter name "de" and gets it, while "en-GB" gives "en" and does
            ' not.
            If info.TwoLetterISOLanguageName <> "en" Then
                msg &= vbCrLf & vbCrLf & My.Resources.DependingOnLanguage
            End If
            XtraMessageBox.Show(msg, BrandedProductName)
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    Private Sub iSetLanguage_EditValueChanged(sender As Object, e As EventArgs) Handles iSetLanguage.EditValueChanged
        Try
            ' Same steps as the other language editor, so the two ribbon editors write the same
            ' Culture registry value.
            If isLoaded = False Then Exit Sub
            Dim info As System.Globalization.CultureInfo = TryCast(iSetLanguage.EditValue, System.Globalization.CultureInfo)
            If info Is Nothing Then info = System.Globalization.CultureInfo.InvariantCulture
            My.Computer.Registry.SetValue(ProductRegistryKey, "Culture", info.Name)

            Dim msg As String = String.Format(My.Resources.LanguageXWillBeInUse, info.DisplayName)
            If info.TwoLetterISOLanguageName <> "en" Then
                msg &= vbCrLf & vbCrLf & My.Resources.DependingOnLanguage
            End If
            XtraMessageBox.Show(msg, BrandedProductName)
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    Private Sub iOZExportFolder_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iOZExportFolder.ItemClick
        Try
            Dim fb As New FolderBrowserDialog
            ' The browser starts at the current OZ export folder only if that folder still exists.
            If Directory.Exists(OZExportFolder) Then
                fb.SelectedPath = OZExportFolder
            End If
            ' On OK the path is saved in the registry, shown as the button hint and kept in
            ' OZExportFolder. Cancel changes none of them.
            If fb.ShowDialog() = Windows.Forms.DialogResult.OK Then
                My.Computer.Registry.SetValue(ProductRegistryKey, "OZExportFolder", fb.SelectedPath)
                iOZExportFolder.Hint = fb.SelectedPath
                OZExportFolder = fb.SelectedPath
            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    '################################################################################### DTP => Direct To Printer Ribbon Code #####################################
    Private Sub iCancelDirectToPrint_ItemClick(sender As Object, e As ItemClickEventArgs)
        dtp.Cancel()
    End Sub

    ''' <summary>
    ''' Maps DTPMode onto the enabled and pressed states of the direct-to-printer buttons. Across
    ''' all three cases the norms button stays enabled and mirrors BoysTownNormsVisibility.
    ''' </summary>
    Private Sub SetDTPButtonState()
        Select Case DTPMode
            Case DirectToPrinterMode.PDF
                iViewPDF.Enabled = True

                iShowBoysTownNorms.Enabled = True
                iShowBoysTownNorms.Down = BoysTownNormsVisibility

                iPrintOnePerPage.Enabled = True
                iPrintOnePerPage.Down = PrintOnePerPage

                iReportHeadersDTP.Enabled = True

                ' In PDF mode the prompt-for-name button is locked on: it is shown pressed and
                ' cannot be toggled.
                iPromptForName.Enabled = False
                iPromptForName.Down = True

                iUseDefaultPDFFileName.Enabled = True
                iUseDefaultPDFFileName.Down = DTPUseDefaultPDFFileName

                iPDFExportFolder.Enabled = True
            Case DirectToPrinterMode.Printer
                ' Printer mode disables the PDF-only items and shows them unpressed, while
                ' prompt-for-name follows the saved PromptForName.
                iViewPDF.Enabled = False

                iShowBoysTownNorms.Enabled = True
                iShowBoysTownNorms.Down = BoysTownNormsVisibility

                iPrintOnePerPage.Enabled = True
                iPrintOnePerPage.Down = PrintOnePerPage

                iReportHeadersDTP.Enabled = True

                iPromptForName.Enabled = True
                iPromptForName.Down = PromptForName


                iUseDefaultPDFFileName.Enabled = False
                iUseDefaultPDFFileName.Down = False

                iPDFExportFolder.Enabled = False
            ' Covers LabelPrinter and any other value. One-per-page is forced on and locked, and
            ' report headers are disabled.
            Case Else
                iViewPDF.Enabled = False

                iShowBoysTownNorms.Enabled = True
                iShowBoysTownNorms.Down = BoysTownNormsVisibility

                iPrintOnePerPage.Enabled = False
                iPrintOnePerPage.Down = True


                iReportHeadersDTP.Enabled = False

                iPromptForName.Enabled = True
                iPromptForName.Down = PromptForName

                iUseDefaultPDFFileName.Enabled = False
                iUseDefaultPDFFileName.Down = False

                iPDFExportFolder.Enabled = False
        End Select
    End Sub

    Private Sub SetUIForDTP()
        ' Hides the quick access toolbar, the main layout group and every ribbon group except
        ' View, leaving only the settings needed to send results straight out.
        RibbonControl.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Hidden

        LayoutControlGroup1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        ribGrpTransfer.Visible = False
        ribGrpEdit.Visible = False
        RibbonPageGroup1.Visible = False
        ribGrpExportHT.Visible = False
        ribGrpExportOZ.Visible = False
        ribGrpAudit.Visible = False
        ribGrpView.Visible = True


        iExportNone.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        iExportHT.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        iExportOZ.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        iIdentifiers.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        iPrint.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        iQuickPrint.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        iExportTestsToSpreadsheet.Visibility = DevExpress.XtraBars.BarItemVisibility.Never

        ' The export page is reused as a Settings page holding the printer, PDF and report options
        ' shown below.
        ribPageExport.Text = My.Resources.Resources.Settings

        iUseDefaultPrinter.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        iUseDefaultPDFFileName.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        iUseLabelPrinter.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        iExportReportsToPDF.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        iShowBoysTownNorms.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        iPrintOnePerPage.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        iPromptForName.Visibility = DevExpress.XtraBars.BarItemVisibility.Always

        iViewPDF.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        iPDFExportFolder.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        iReportHeaders.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        iReportHeadersDTP.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        iMergeData.Visibility = DevExpress.XtraBars.BarItemVisibility.Never

        Try
            ' If the value is missing, the registry default PDF is used. If the stored value
            ' cannot convert, CInt throws and DTPMode keeps whatever it held before.
            DTPMode = CInt(My.Computer.Registry.GetValue(ProductRegistryKey, "DTPMode", DirectToPrinterMode.PDF))
        Catch ex As Exception
            Debug.Print("Malformed ProductRegistryKey, STR_DTP_MODE registry value")
        End Try
        Try
            DTPUseDefaultPDFFileName = CBool(My.Computer.Registry.GetValue(ProductRegistryKey, "DTPDefaultPDFFileName", False))
        Catch ex As Exception
            Debug.Print("Malformed ProductRegistryKey, STR_DTP_DEFAULT_PDF_NAME registry value")
        End Try
        ' Out-of-range modes fall back to PDF. For example, a stored -1 fails the lower bound and
        ' becomes PDF.
        If DTPMode >= DirectToPrinterMode.Invalid Or DTPMode < 0 Then DTPMode = DirectToPrinterMode.PDF
        ' Presses the ribbon button that matches the loaded mode. PDF and the fallback both press
        ' the PDF export button.
        If DTPMode = DirectToPrinterMode.Printer Then
            iUseDefaultPrinter.Down = True
        ElseIf DTPMode = DirectToPrinterMode.LabelPrinter Then
            iUseLabelPrinter.Down = True
        Else
            iExportReportsToPDF.Down = True
        End If
        SetDTPButtonState()
    End Sub

    ''' <summary>
    ''' One handler serves both printer buttons and tells them apart by item name. Any click that is
    ''' not on iUseDefaultPrinter is treated as the label printer.
    ''' </summary>
    Private Sub iUseDefaultPrinter_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iUseDefaultPrinter.ItemClick, iUseLabelPrinter.ItemClick
        If e.Item.Name = "iUseDefaultPrinter" Then
            DTPMode = DirectToPrinterMode.Printer
        Else
            Dim frmA As New PrintDialog
            ' The dialog is preloaded with the saved label printer only when those settings still
            ' report IsValid.
            Dim savedLabelPrinterSettings As PrinterSettings = My.Settings.ActiveLabelPrinterSettings()
            If savedLabelPrinterSettings IsNot Nothing Then
                If savedLabelPrinterSettings.IsValid Then
                    frmA.PrinterSettings = savedLabelPrinterSettings
                End If
            End If
            frmA.AllowPrintToFile = False
            If frmA.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim ps As PrinterSettings = frmA.PrinterSettings
                Dim pSettings As New PageSettings
                ' On OK the chosen printer is stored in My.Settings and in LabelPrinterSettings,
                ' then saved to disk. Cancelling keeps the old printer but still switches to label
                ' printer mode.
                My.Settings.ActiveLabelPrinterSettings = frmA.PrinterSettings

                LabelPrinterSettings = frmA.PrinterSettings

                My.Settings.Save()
            End If

            DTPMode = DirectToPrinterMode.LabelPrinter
        End If
        SetDTPButtonState()
        ' The mode is written as a DWORD, the form that the CInt read in SetUIForDTP converts
        ' back.
        My.Computer.Registry.SetValue(ProductRegistryKey, "DTPMode", DTPMode, Microsoft.Win32.RegistryValueKind.DWord)
    End Sub

    Private Sub iExportReportsToPDF_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iExportReportsToPDF.ItemClick
        DTPMode = DirectToPrinterMode.PDF
        SetDTPButtonState()
        My.Computer.Registry.SetValue(ProductRegistryKey, "DTPMode", DTPMode)

    End Sub

    Private Sub iShowBoysTownNorms_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iShowBoysTownNorms.ItemClick
        ' The norms choice follows the button's pressed state and is not written to the registry
        ' here.
        BoysTownNormsVisibility = iShowBoysTownNorms.Down
    End Sub

    Private Sub tmrTransferInitiator_Tick(sender As Object, e As EventArgs) Handles tmrTransferInitiator.Tick
        tmrTransferInitiator.Stop() ' The DTP calls will take a LONG time. We don't want this timer going off in the middle of it
        dtp.InitiateResultTransfer()
        ' The timer restarts only after the transfer call returns, so the next tick is counted
        ' from the end of that transfer.
        tmrTransferInitiator.Start()
    End Sub

    '############################# End Direct To Printer Code ###########################
    Private Sub iUseDefaultPDFFileName_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iUseDefaultPDFFileName.ItemClick
        DTPUseDefaultPDFFileName = iUseDefaultPDFFileName.Down
        ' The choice is persisted at once under DTPDefaultPDFFileName, the value SetUIForDTP reads
        ' back.
        My.Computer.Registry.SetValue(ProductRegistryKey, "DTPDefaultPDFFileName", DTPUseDefaultPDFFileName)
    End Sub

    Private Sub iViewPDF_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iViewPDF.ItemClick
        Try
            Dim ofd As New OpenFileDialog()
            ofd.Filter = My.Resources.PDFFiles & " (*.PDF)|*.PDF"
            ofd.Title = String.Format(My.Resources.PDFFiles, BrandedProductName)

            ' With no export folder set, the dialog opens in the user data path, and
            ' PDFExportFolder keeps that path afterwards.
            If String.IsNullOrEmpty(PDFExportFolder) Then PDFExportFolder = GetUserDataPath()
            ofd.InitialDirectory = PDFExportFolder

            ofd.Multiselect = True
            ofd.Title = String.Format(My.Resources.ChooseOneOrMoreFilesToView, BrandedProductName)

            If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim ss As String() = ofd.FileNames
                Dim x As Integer
                ' Each chosen file is passed to Process.Start, which opens it with whatever
                ' program the shell associates with PDF files.
                For x = 0 To ss.Length - 1 Step 1
                    Dim sFile As String = ss(x)
                    Process.Start(sFile)
                Next
            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    Private Sub ChartDPTE_CustomDrawCrosshair(sender As Object, e As CustomDrawCrosshairEventArgs
                                              ) Handles ChartDPTE.CustomDrawCrosshair
        ' Only the first element of each crosshair group is adjusted.
        For Each g As CrosshairElementGroup In e.CrosshairElementGroups

            If g.CrosshairElements.Count > 0 Then
                Dim element As CrosshairElement = g.CrosshairElements.Item(0)

                ' Remove the label marker.
                If element.Series.Name = "SNR" Then element.LabelElement.MarkerVisible = False
                Dim point As SeriesPoint = element.SeriesPoint
                Dim freq As Frequency = TryCast(point.Tag, Frequency)

                ' Only points tagged with a Frequency are checked. A PercentBlockAccept of 0 or
                ' below hides that crosshair element, so a point with 0 shows no crosshair label.
                If freq IsNot Nothing Then
                    If freq.PercentBlockAccept <= 0 Then
                        element.Visible = False
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns True with msg empty when both lock files open without sharing. On failure it returns
    ''' False with msg set to the reason, or to the text a previous owner wrote. Both files sit
    ''' beside the database: for "data.mdb" they are "data.lock" and "data.lock.txt".
    ''' </summary>
    Private Function AcquireExclusiveDB(ByRef msg As String) As Boolean
        Dim bSuccess As Boolean = True
        Dim lockfileStream As IO.Stream = Nothing
        msg = ""
        ' On a Terminal server we can't rely on OpenExclusive
        Try

            Dim lockFileName As String = IO.Path.ChangeExtension(CurrentDatabaseFileName, ".lock")
            Dim lockText As String = IO.Path.ChangeExtension(CurrentDatabaseFileName, ".lock.txt")

            ' FileShare.None makes this open fail with an IOException while another process holds
            ' the text file.
            lockfileStream = IO.File.Open(lockText, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.None)
            IO.File.SetAttributes(lockText, IO.FileAttributes.Hidden)

            ' DBLockFileStream is not closed here, so the database stays claimed for as long as
            ' that stream stays open.
            DBLockFileStream = IO.File.Open(lockFileName, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.None)
            IO.File.SetAttributes(lockFileName, IO.FileAttributes.Hidden)

            ' The txt file is open and locked
            ' We can write to it
            binWriter = New IO.BinaryWriter(lockfileStream)
            ' BinaryWriter.Write stores the string with a length prefix, which is the format
            ' BinaryReader.ReadString expects in the IOException branch.
            binWriter.Write(String.Format(My.Resources.DatabaseUsedBy, CurrentDatabaseFileName, My.User.Name, DateTime.Now.ToLocalTime))
            ' The text file is released right after writing, so only the .lock file stays held and
            ' other instances can read who is using the database.
            lockfileStream.Close()

        Catch ex As IO.IOException
            bSuccess = False
            Debug.Print(ex.Message)
            ' A generic failure message is set first and is replaced only when the HRESULT matches
            ' the code tested below.
            msg = String.Format(My.Resources.UnableToOpenDatabaseEx, CurrentDatabaseFileName, ex.Message)
            Dim ErrCode As Integer = System.Runtime.InteropServices.Marshal.GetHRForException(ex)
            ' This could be an error indicating that the lock file is open for exclusive access by 
            ' somebody else. That's ok, it's the fallback if OpenExclusive doe not throw an error.
            If ErrCode = -2147024864 Then
                Try
                    ' The error indicates that the file is open by somebody else.
                    ' Read the information stored in the first record
                    msg = String.Format(My.Resources.DatabaseInUse, CurrentDatabaseFileName)
                    Dim bin As New IO.BinaryReader(lockfileStream)
                    ' The owner's message replaces the DatabaseInUse text set just before it, so
                    ' the user sees who opened the database and when.
                    msg = bin.ReadString()
                Catch ex1 As Exception
                    ' Any failure while reading the owner's message falls back to the generic
                    ' message with that error's text.
                    msg = String.Format(My.Resources.UnableToOpenDatabaseEx, CurrentDatabaseFileName, ex1.Message)
                End Try
            End If

        Catch ex As Exception
            ' Failures that are not IOExceptions also return False with the generic message.
            bSuccess = False
            msg = String.Format(My.Resources.UnableToOpenDatabaseEx, CurrentDatabaseFileName, ex.Message)
            Debug.Print(ex.Message)

        Finally
            ' The text stream is closed on every path, and closing a FileStream that is already
            ' closed has no effect.
            If Not lockfileStream Is Nothing Then
                lockfileStream.Close()
            End If
        End Try

        Return bSuccess
    End Function
End Class
