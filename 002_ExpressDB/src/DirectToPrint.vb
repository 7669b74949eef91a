' Drives a transfer of test results from a connected instrument and sends them to a PDF file, a
' standard printer or a label printer. InitiateResultTransfer picks a serial port through an FTDI
' device probe, or a Bluetooth port if one was opened, and calls TransferAndPrint.
' TransferAndPrint starts a watchdog timer and a BackgroundWorker that reads results into the
' shared Results and ResultCount fields. RunWorkerCompleted stores the results, builds the report
' and chooses the output path. Each output path then starts the worker again with a power-off
' command, so transfer, output and power-off run one after another on the same worker.
Imports System.IO
Imports System.IO.Ports
Imports System.Management
Imports System.Timers
Imports System.Threading
Imports DevExpress.Utils.Taskbar
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Alerter
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSplashScreen
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports FTD2XX_NET
Imports FTD2XX_NET.FTDI
Imports ExpressDB.BinaryTransfer
Imports System.ComponentModel
Imports DevExpress.XtraReports.UI

' Enriches OAE.TransferAndPrint result with print-related UI elements.
Public Class DirectToPrint
    ''' <summary>
    ''' Holds up to 251 results, at indices 0 to 250. On a Transfer run it is passed with
    ''' ResultCount to TransferResults, and later to InsertTestData. The worker thread and the UI
    ''' thread both use it, but never at once, because every RunWorkerAsync call here happens while
    ''' the worker is idle.
    ''' </summary>
    Private Results(250) As TestResult
    Private ResultCount As Integer
    Private u As New Utility
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents tba As DevExpress.Utils.Taskbar.TaskbarAssistant
    Private alert As New DevExpress.XtraBars.Alerter.AlertControl()
    ''' <summary>
    ''' The port the worker talks on. The constructor sets it, and InitiateResultTransfer sets it
    ''' again to the USB or the Bluetooth port before each run.
    ''' </summary>
    Private thePort As SerialPort
    Private theBluetoothPort As SerialPort
    ''' <summary>
    ''' Public so that the owner can assign it. InitiateResultTransfer reads it at the start of
    ''' every pass and renames it to the live COM port it finds.
    ''' </summary>
    Public theUSBPort As SerialPort
    Private thePortIsBluetooth As Boolean
    Private theWatchdogTimer As System.Timers.Timer
    Private theMainForm As DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' How long TransferAndPrint gives the worker to send its first progress report before the
    ''' watchdog cancels the run.
    ''' </summary>
    Private Const POLL_TIMEOUT_INTERVAL As Integer = 3000 'msec.
    Private NotificationWindow As DTPNotification
    Private SplashManager As DevExpress.XtraSplashScreen.SplashScreenManager
    ''' <summary>
    ''' Passed to TransferResults on each Transfer run. When it is 1, ObtainPatientName shows a
    ''' warning, and its value is copied onto label reports.
    ''' </summary>
    Private PrintSaveMode As Integer

    ''' <summary>
    ''' Being private, this empty constructor makes outside code use the public one, which sets up
    ''' the worker, the timer and the ports.
    ''' </summary>
    Private Sub New()

    End Sub
    ''' <summary>
    ''' Builds the worker, the alert control, the taskbar overlay and a one-shot watchdog timer tied
    ''' to the form. It then opens a Bluetooth port at 115200 baud only when FindBTPort returns a
    ''' non-empty name.
    ''' </summary>
    Public Sub New(form As MainForm, ssm As DevExpress.XtraSplashScreen.SplashScreenManager)
        BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True

        alert.FormLocation =
            DevExpress.XtraBars.Alerter.AlertFormLocation.TopRight
        alert.AllowHotTrack = False

        tba = New TaskbarAssistant()
        tba.ParentControl = form

        theMainForm = form
        SplashManager = ssm

        theWatchdogTimer = New System.Timers.Timer
        ' Fires once per Start, so each TransferAndPrint arms exactly one timeout.
        theWatchdogTimer.AutoReset = False
        ' Raises Elapsed through the form, so OnTimedEvent can touch the worker and the splash
        ' screen directly.
        theWatchdogTimer.SynchronizingObject = form
        AddHandler theWatchdogTimer.Elapsed, AddressOf OnTimedEvent

        thePort = MSComm1
        Dim btPortName As String = FindBTPort()
        If Not String.IsNullOrEmpty(btPortName) Then
            theBluetoothPort = New SerialPort()
            theBluetoothPort.PortName = btPortName
            theBluetoothPort.BaudRate = 115200
            theBluetoothPort.ReadTimeout = 10000
            theBluetoothPort.WriteTimeout = 500
            theBluetoothPort.DiscardNull = False
            theBluetoothPort.Open()
        End If

    End Sub

    ''' <summary>
    ''' Called by the watchdog and by the owner. A busy worker is only asked to stop, and DoWork
    ''' sees the request at its start or at its own cancellation checks. An idle worker is given a
    ''' PowerOff run, so the instrument is still switched off.
    ''' </summary>
    Public Sub Cancel()
        If BackgroundWorker1.IsBusy Then
            BackgroundWorker1.CancelAsync()
            Debug.Print("Cancel issued CancelAsync() as bw is Busy")
        Else
            BackgroundWorker1.RunWorkerAsync(TransferCommand.PowerOff)
            Debug.Print("Cancel issued PowerOffas as bw is NOT Busy")
        End If
        If SplashManager.IsSplashFormVisible Then
            SplashManager.CloseWaitForm()
        End If
    End Sub

    ' Initialize UI elements and Launch BackgroundWorker thread
    Public Sub TransferAndPrint()
        ' With no port there is nothing to transfer from, and the call does nothing.
        If thePort Is Nothing Then
            Exit Sub
        End If
        ' A second request while a run, or a chained power-off run, is active shows a message
        ' instead of starting over the current run.
        If BackgroundWorker1.IsBusy Then
            ' Disregard 'search for more instruments' request from DoSearchForInstrument if reentrant call
            Dim st = "TransferAndPrint is busy"
            DevExpress.XtraEditors.XtraMessageBox.Show(st, BrandedProductName)
            Exit Sub
        End If

        ' The overlay marks a transfer in progress. RunWorkerCompleted clears it on cancel, on
        ' Finalize, on NoRecordsInserted and on errors.
        Dim bm = My.Resources.DeepBlue_16x16
        Me.tba.OverlayIcon = bm
        tba.Refresh()

        ' If ProgressChanged receives no report within 3000 ms, OnTimedEvent calls Cancel.
        theWatchdogTimer.Interval = POLL_TIMEOUT_INTERVAL
        theWatchdogTimer.Start()
        Debug.Print("TransferAndPrint: theWatchdogTimer.Start with POLL_TIMEOUT_INTERVAL")

        BackgroundWorker1.RunWorkerAsync(TransferCommand.Transfer)
    End Sub


    ''' <summary>
    ''' Runs on the worker thread. e.Argument selects the job: Transfer reads results;
    ''' SetFlagAndPowerOff calls fun29_write_i2c_eeprom with 11 and 1, then powers off; PowerOff
    ''' only powers off. The outcome is handed to RunWorkerCompleted through e.Result or e.Cancel.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)

        ' A cancel requested before the job starts, for example by an early watchdog trip, ends
        ' the run without touching the port.
        If worker.CancellationPending Then
            e.Cancel = True
        Else

            Try
                SetTestCulture()
                Debug.Print("BackgroundWorker1_DoWork WaitingForInstrumentToRespondOn")

                If Not SplashManager.IsSplashFormVisible Then
                    SplashManager.ShowWaitForm()
                End If
                ' A failure to update the wait-form text is logged and then ignored, so the
                ' transfer goes on.
                Try

                    SplashManager.SetWaitFormDescription(String.Format(My.Resources.WaitingForInstrumentToRespondOn, thePort.PortName))
                Catch ex As Exception
                    LogMessage("Ignored exception follows: ", TraceEventType.Information)
                    LogException(ex, False)
                End Try


                If e.Argument = TransferCommand.Transfer Then
                    Dim wf = New TransferWaitForm()
                    SplashManager.SetWaitFormCaption(wf.GetCaption())


                    ' The return value is what RunWorkerCompleted compares with RecordsInserted
                    ' before it stores and prints anything.
                    e.Result = TransferResults(worker, thePort, Results, ResultCount, theWatchdogTimer, PrintSaveMode)

                    ' With zero results after the transfer, the instrument is powered off here.
                    ' The result becomes Finalize, so the completion handler skips storing and
                    ' printing and clears the overlay.
                    If ResultCount = 0 Then
                        u.fun37_power_off(thePort, worker)
                        e.Result = TransferResult.Finalize
                    End If

                ElseIf e.Argument = TransferCommand.SetFlagAndPowerOff Then
                    u.fun29_write_i2c_eeprom(thePort, 11UI, 1UI, worker)
                    u.fun37_power_off(thePort, worker)
                    e.Result = TransferResult.Finalize
                ElseIf e.Argument = TransferCommand.PowerOff Then
                    u.fun37_power_off(thePort, worker)
                    e.Result = TransferResult.Finalize
                End If

            Catch ex As CancelledByUserException
                e.Cancel = True
                e.Result = TransferResult.NoRecordsInserted
            Catch ex As Exception
                e.Result = TransferResult.NoRecordsInserted
                Beep()
                ' Port-level failures go to the user as an error notification through
                ' ReportProgress code 2. All other exceptions are only logged.
                If TypeOf ex Is IOException Or TypeOf ex Is InvalidOperationException Then
                    Dim em = ex.Message
                    Dim st = $"{CommonResources.My.Resources.MakeSureIinstrumentIsPluggedIn} ({em}, flag {e.Argument})"
                    worker.ReportProgress(2, st)
                    ' ReportProgress posts to the UI thread asynchronously, and this pause holds
                    ' back completion, and the closing of the wait form, for two seconds after the
                    ' error is posted.
                    Thread.Sleep(2000)
                Else
                    LogException(ex) '  e.g. for FT_OTHER_ERROR (FTDI cable unplugged)
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' ProgressPercentage is used as a message code, not a percentage: 0 shows data in the
    ''' notification window, 2 shows an error there, and 1 is only traced. UserState may be a string
    ''' or a WorkerNotificationType; anything else is reported as "unknown".
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Try
            ' Any report stops the watchdog, so it only guards the wait for the first reply.
            ' Nothing here restarts it.
            theWatchdogTimer.Stop()
            Dim message = "unknown"
            If TypeOf e.UserState Is String Then
                message = e.UserState
            ElseIf TypeOf e.UserState Is WorkerNotificationType Then
                message = CType(e.UserState, WorkerNotificationType).message
            End If
            If e.ProgressPercentage = 0 Or e.ProgressPercentage = 2 Then
                ' Makes sure a live notification window exists before Show, because the user may
                ' have closed the last one.
                CreateNotificationWindow()


                NotificationWindow.Show()
                TrcSource.TraceEvent(TraceEventType.Information, 6, message)
                If e.ProgressPercentage = 2 Then
                    NotificationWindow.ShowError(message)
                Else
                    NotificationWindow.ShowData(message)
                End If
            ElseIf e.ProgressPercentage = 1 Then
                TrcSource.TraceEvent(TraceEventType.Information, TrEvtNo.STATUS, message)
            End If
        Catch ex As Exception
            LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes report1 to a PDF named from the patient name, the test time in UTC and the instrument
    ''' serial. The file is saved directly to the remembered folder or through a save dialog. Only a
    ''' finished export chains SetFlagAndPowerOff; a cancelled dialog chains a plain PowerOff. msg
    ''' returns a trace line to the caller.
    ''' </summary>
    Private Sub PrintToPDF(test0 As Test, NameAsEnteredByUser As String, ByRef msg As String, report1 As XtraReport1)
        report1.CreateDocument()

        Dim s As Char() = Path.GetInvalidFileNameChars
        Dim invalidFileNameChars = New String(s)

        ' The "u" format puts a space between date and time and colons in the time part. The
        ' colons become dashes next, and RemoveInvalidCharacters strips any other character a file
        ' name cannot hold, such as a "/" typed in the name ("A/B" becomes "AB").
        Dim pdfFilename = $"{NameAsEnteredByUser}_{test0.TestDate.ToUniversalTime.ToString("u")}_{test0.InstrumentSerial}.pdf"
        pdfFilename = pdfFilename.Replace(":"c, "-"c)
        RemoveInvalidCharacters(pdfFilename)


        Dim options As DevExpress.XtraPrinting.PdfExportOptions = report1.ExportOptions.Pdf
        options.DocumentOptions.Author = "Belvono Renbevio"
        options.DocumentOptions.Application = BrandedProductName
        options.ConvertImagesToJpeg = False

        Dim dialog = New SaveFileDialog
        dialog.Filter = " (*.pdf)|*.pdf"
        dialog.DefaultExt = ".pdf"
        dialog.Title = String.Format(My.Resources.SaveTestResultsTo, BrandedProductName)


        ' On first use the export folder falls back to the user data path, and the menu hint is
        ' updated to show it.
        If String.IsNullOrEmpty(MainForm.PDFExportFolder) Then
            MainForm.PDFExportFolder = GetUserDataPath()
            MainForm.iPDFExportFolder.Hint = MainForm.PDFExportFolder
        End If

        dialog.FileName = pdfFilename
        dialog.InitialDirectory = MainForm.PDFExportFolder

        ' In this mode no dialog appears, and an existing file of the same name in the folder is
        ' overwritten by the export.
        If DTPUseDefaultPDFFileName Then
            Dim pdfPath As String = MainForm.PDFExportFolder & Path.DirectorySeparatorChar & pdfFilename
            report1.ExportToPdf(pdfPath)
            msg = $"Instrument {test0.InstrumentSerial}: {ResultCount} tests exported to {pdfPath}"
            Dim translatedMsg = String.Format(My.Resources.InstrTestsExported, test0.InstrumentSerial, ResultCount, pdfPath)
            alert.Show(theMainForm, BrandedProductName, translatedMsg)
            BackgroundWorker1.RunWorkerAsync(TransferCommand.SetFlagAndPowerOff)
        Else
            Dim result As DialogResult
            ' Pauses DTPNotification's timer while the modal dialog is open and resumes it
            ' afterwards, whichever button the user picks.
            DTPNotification.SuspendTimer()
            result = dialog.ShowDialog
            If result = System.Windows.Forms.DialogResult.OK Then
                Dim folder As String = Path.GetDirectoryName(dialog.FileName)
                Dim filename As String = Path.GetFileName(dialog.FileName)
                ' The name the user types in the dialog is cleaned again, because it may contain
                ' characters the generated name did not.
                RemoveInvalidCharacters(filename)
                ' The chosen folder is saved in the registry and on MainForm, so the next export
                ' opens there.
                My.Computer.Registry.SetValue(ProductRegistryKey, "PDFExportFolder", folder)
                MainForm.PDFExportFolder = folder
                MainForm.iPDFExportFolder.Hint = MainForm.PDFExportFolder

                report1.ExportToPdf(Path.Combine(folder, filename))
                BackgroundWorker1.RunWorkerAsync(TransferCommand.SetFlagAndPowerOff)
                msg = $"Instrument {test0.InstrumentSerial}: {ResultCount} tests exported to {pdfFilename}"
            Else
                msg = "Export Cancelled"
                BackgroundWorker1.RunWorkerAsync(TransferCommand.PowerOff)
            End If
            DTPNotification.ResumeTimer()
        End If
    End Sub

    ''' <summary>
    ''' Finds the first invalid character, removes every copy of it, then searches again. Each pass
    ''' shortens the string, so the loop ends. For "a:b:c?" the first pass gives "abc?" and the
    ''' second gives "abc". A string with no invalid characters, empty included, is returned
    ''' unchanged.
    ''' </summary>
    Private Shared Sub RemoveInvalidCharacters(ByRef reportName As String)
        Dim iInvalid = reportName.IndexOfAny(Path.GetInvalidFileNameChars)
        Do While Not iInvalid < 0
            Dim s = reportName.Substring(iInvalid, 1)
            reportName = reportName.Replace(s, "")
            iInvalid = reportName.IndexOfAny(Path.GetInvalidFileNameChars)
        Loop
    End Sub

    ''' <summary>
    ''' Prints report2 on the label printer saved in settings, scaling it when it does not fit that
    ''' printer's printable area. On success it alerts and chains SetFlagAndPowerOff. With no saved
    ''' printer it shows a message and chains a plain PowerOff.
    ''' </summary>
    Private Sub PrintToLabelPrinter(test0 As Test, ByRef msg As String, ByRef TranslatedMessage As String, report2 As XtraReport2)
        Dim HardPrinterMargins = New System.Drawing.Printing.Margins()
        LabelPrinterSettings = My.Settings.ActiveLabelPrinterSettings
        If Not LabelPrinterSettings Is Nothing Then
            Dim HardPrintableArea As RectangleF
            GetPrinterInfo(LabelPrinterSettings.PrinterName, HardPrinterMargins, HardPrintableArea)

            ' The label's content size is read before the next line replaces the margins with the
            ' printer's hard margins; swapping the two lines would change the aspect ratio.
            Dim LabelPageHeight = report2.PageSize.Height - report2.Margins.Top - report2.Margins.Bottom
            Dim LabelPageWidth = report2.PageSize.Width - report2.Margins.Left - report2.Margins.Right
            Dim reportAspectRatio As Single = LabelPageHeight / LabelPageWidth
            report2.Margins = HardPrinterMargins

            Dim PrintableAreaAspectRatio As Single = HardPrintableArea.Height / HardPrintableArea.Width
            report2.CreateDocument()
            report2.ShowPrintMarginsWarning = False
            report2.PrintingSystem.ShowMarginsWarning = False
            ' When the page plus hard margins fits inside the printable area in both directions,
            ' this empty branch leaves ScaleFactor as it is.
            If HardPrintableArea.Height > report2.PageSize.Height + HardPrinterMargins.Top + HardPrinterMargins.Bottom And HardPrintableArea.Width > report2.PageSize.Width + HardPrinterMargins.Left + HardPrinterMargins.Right Then

            ElseIf reportAspectRatio >= PrintableAreaAspectRatio Then
                ' The report is taller in proportion than the printable area, so height limits the
                ' scale. For a page 200 high with margins 10 and 10 and a printable area 150 high
                ' at Y 0, the scale is 150 / 220, about 0.68.
                report2.PrintingSystem.Document.ScaleFactor = (HardPrintableArea.Height - HardPrintableArea.Y) / (report2.PageSize.Height + HardPrinterMargins.Top + HardPrinterMargins.Bottom)
            Else
                report2.PrintingSystem.Document.ScaleFactor = (HardPrintableArea.Width - HardPrintableArea.X) / (report2.PageSize.Width + HardPrinterMargins.Left + HardPrinterMargins.Right)
            End If
            Debug.Print("Document.ScaleFactor = {0}", report2.PrintingSystem.Document.ScaleFactor)
            Dim prnTool As New DevExpress.XtraReports.UI.ReportPrintTool(report2)
            ' Prints by name to the saved printer, not to the system default.
            prnTool.Print(LabelPrinterSettings.PrinterName)
            msg = $"Instrument {test0.InstrumentSerial}: {ResultCount} tests printed on {LabelPrinterSettings.PrinterName}"
            Debug.Print(msg)
            TranslatedMessage = String.Format(My.Resources.InstrTestsPrintedOn, test0.InstrumentSerial, ResultCount, LabelPrinterSettings.PrinterName)
            alert.Show(theMainForm, BrandedProductName, TranslatedMessage)
            BackgroundWorker1.RunWorkerAsync(TransferCommand.SetFlagAndPowerOff)
        Else
            msg = $"Unable to find label printer. Please select a printer."
            TranslatedMessage = String.Format(My.Resources.UnableToFindLabelPrinter, MainForm.iUseLabelPrinter.Caption)
            DevExpress.XtraEditors.XtraMessageBox.Show(TranslatedMessage, BrandedProductName)
            BackgroundWorker1.RunWorkerAsync(TransferCommand.PowerOff)
        End If
    End Sub
    ''' <summary>
    ''' Runs on the UI thread after each worker run. Only a Transfer that returns RecordsInserted
    ''' with a non-zero ResultCount goes on to store the tests and output them in the mode set by
    ''' DTPMode. Each branch starts the next worker run, which is allowed here because the worker
    ''' already counts as idle when this event is raised.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        Dim report As XtraReport1 = Nothing

        Try

            ' Cancelled and Error are checked before e.Result is read, because reading Result on a
            ' cancelled or failed run throws.
            If e.Cancelled = True Then
                If SplashManager.IsSplashFormVisible Then
                    SplashManager.SetWaitFormCaption(My.Resources.DataTransferCanceled)
                    TrcSource.TraceEvent(TraceEventType.Information, TrEvtNo.STATUS, "Transfer Cancelled")
                End If
                Debug.Print("Cancelled")
            ElseIf Not e.Error Is Nothing Then
                Dim msg = String.Format(My.Resources.AnErrorOccurred, e.Error.Message)
                TrcSource.TraceEvent(TraceEventType.Error, TrEvtNo.STATUS, msg)
                Windows.Forms.MessageBox.Show(msg)

            Else
                If SplashManager.IsSplashFormVisible Then
                    SplashManager.SetWaitFormDescription("")
                End If

                If e.Result = TransferResult.RecordsInserted Then
                    If SplashManager.IsSplashFormVisible Then
                        SplashManager.SetWaitFormCaption(My.Resources.Completed)
                    End If
                    ' Treats any non-zero count as true.
                    If ResultCount Then
                        If InsertTestData(Results, ResultCount, False) Then
                            ' Reloads the just-inserted tests in a new session by their
                            ' IsRecentlyUploaded flag, so the report binds to stored records and
                            ' not to the raw Results array.
                            Dim crit As CriteriaOperator = CriteriaOperator.Parse("IsRecentlyUploaded = TRUE")
                            Dim NewTests As XPCollection = New XPCollection(New Session(), GetType(Test), crit)
                            ' Goes on only if the flagged rows match this transfer's count
                            ' exactly. Otherwise it powers off without output, because other
                            ' flagged rows, or missing ones, would put the wrong tests in the
                            ' report.
                            If NewTests.Count = ResultCount Then
                                Dim test0 As Test = NewTests(0)

                                ' A new PrinterSettings holds the system default printer. Its name
                                ' is only used in the messages, matching the default printer that
                                ' Print() uses below.
                                Dim PrinterToUse As System.Drawing.Printing.PrinterSettings = New System.Drawing.Printing.PrinterSettings()


                                Dim msg = ""
                                Dim TranslatedMessage = ""

                                If DTPMode = DirectToPrinterMode.PDF Then
                                    report = New XtraReport1
                                    ApplyReportBranding(report)
                                    report.DataSource = NewTests

                                    Dim PatientName As String = String.Empty
                                    ' PatientName is passed as an empty string, not Nothing, so
                                    ' ObtainPatientName writes the typed name back for use in the
                                    ' PDF file name.
                                    If ObtainPatientName(report, PatientName) <> System.Windows.Forms.DialogResult.OK Then
                                        msg = "Export Cancelled"
                                        BackgroundWorker1.RunWorkerAsync(TransferCommand.PowerOff)
                                    Else
                                        PrintToPDF(test0, PatientName, msg, report)
                                    End If
                                ElseIf DTPMode = DirectToPrinterMode.Printer Then
                                    report = New XtraReport1
                                    ApplyReportBranding(report)
                                    report.DataSource = NewTests


                                    If ObtainPatientName(report) <> System.Windows.Forms.DialogResult.OK Then
                                        msg = "Export Cancelled"
                                        BackgroundWorker1.RunWorkerAsync(TransferCommand.PowerOff)
                                    Else
                                        report.CreateDocument()
                                        ' Fits the whole report width onto one page for the
                                        ' standard printer.
                                        report.PrintingSystem.Document.AutoFitToPagesWidth = 1

                                        Dim prnTool As New DevExpress.XtraReports.UI.ReportPrintTool(report)
                                        prnTool.Print()
                                        BackgroundWorker1.RunWorkerAsync(TransferCommand.SetFlagAndPowerOff)
                                        msg = $"Instrument {test0.InstrumentSerial}: {ResultCount} tests printed on {PrinterToUse.PrinterName}"
                                        Debug.Print(msg)
                                        TranslatedMessage = String.Format(My.Resources.InstrTestsPrintedOn, test0.InstrumentSerial, ResultCount, PrinterToUse.PrinterName)
                                        alert.Show(theMainForm, BrandedProductName, TranslatedMessage)
                                    End If
                                Else
                                    ' Any mode other than PDF or Printer goes to the label printer
                                    ' with the compact report layout.
                                    Dim report2 As XtraReport2
                                    report2 = New XtraReport2
                                    ApplyReport2Branding(report2)
                                    report2.DataSource = NewTests


                                    ' Tells the report not to take margins from the default
                                    ' printer settings; PrintToLabelPrinter sets the label
                                    ' printer's own hard margins later.
                                    report2.DefaultPrinterSettingsUsing.UseMargins = False

                                    report2.PrintSaveMode = PrintSaveMode

                                    If ObtainPatientName(report2) <> System.Windows.Forms.DialogResult.OK Then
                                        msg = "Export Cancelled"
                                        BackgroundWorker1.RunWorkerAsync(TransferCommand.PowerOff)
                                    Else
                                        PrintToLabelPrinter(test0, msg, TranslatedMessage, report2)
                                    End If


                                End If
                                ' msg is still empty if a branch wrote no message. The overlay is
                                ' cleared here because the tests were stored, whatever the output
                                ' step did.
                                TrcSource.TraceEvent(TraceEventType.Information, TrEvtNo.STATUS, msg)
                                tba.OverlayIcon = Nothing
                            Else
                                Dim msg = $"Error: NewTests.Count ({NewTests.Count})<> ResultCount ({ResultCount})"
                                Debug.Print(msg)
                                BackgroundWorker1.RunWorkerAsync(TransferCommand.PowerOff)
                                TrcSource.TraceEvent(TraceEventType.Error, TrEvtNo.STATUS, msg)
                            End If
                        Else
                            BackgroundWorker1.RunWorkerAsync(TransferCommand.PowerOff)
                            TrcSource.TraceEvent(TraceEventType.Information, TrEvtNo.STATUS, "InsertTestData returned False")
                        End If
                    End If
                End If

            End If
            If SplashManager.IsSplashFormVisible Then
                SplashManager.CloseWaitForm()
            End If
            ' The wait form has just been closed, and this pause and DoEvents let it finish before
            ' the overlay changes.
            Thread.Sleep(1000)


            Application.DoEvents()
            ' Cancelled is again tested before Result, which would throw for a cancelled run.
            If e.Cancelled Then
                tba.OverlayIcon = Nothing
            ElseIf e.Result = TransferResult.Finalize Or e.Result = TransferResult.NoRecordsInserted Then
                tba.OverlayIcon = Nothing
            End If

        Catch ex As Exception
            LogException(ex)
            tba.OverlayIcon = Nothing
        Finally
            ' Releases the user logo bitmap that ApplyReportBranding loaded from a file. Only
            ' XtraReport1 loads one; label reports use an embedded image.
            If report IsNot Nothing Then
                If report.XrPBUserlogo.Image IsNot Nothing Then
                    report.XrPBUserlogo.Image.Dispose()
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shows a name dialog for report1 or report2 and writes the trimmed text into the report's
    ''' name label. It returns the dialog result, which is OK without a dialog in printer and label
    ''' modes when PromptForName is off. A caller that passes a non-Nothing PatientName also gets
    ''' the typed text back.
    ''' </summary>
    Private Function ObtainPatientName(report As DevExpress.XtraReports.UI.XtraReport, Optional ByRef PatientName As String = Nothing) As System.Windows.Forms.DialogResult
        ' Only a caller that passed a variable has it cleared. An omitted argument stays Nothing,
        ' and the write at the end is skipped.
        If Not PatientName Is Nothing Then
            PatientName = String.Empty
        End If

        ' When PrintSaveMode is 1, a warning is shown before the name prompt, in PDF mode or
        ' whenever PromptForName is on.
        If PrintSaveMode = 1 And (MainForm.PromptForName Or DTPMode = DirectToPrinterMode.PDF) Then
            DevExpress.XtraEditors.XtraMessageBox.AllowHtmlText = True
            DTPNotification.SuspendTimer()
            DevExpress.XtraEditors.XtraMessageBox.Show(MainForm,
                                                       My.Resources.AddPatientNameActivated,
                                                       BrandedProductName,
                                                       Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
            DTPNotification.ResumeTimer()
        End If

        If DTPMode = DirectToPrinterMode.LabelPrinter Or DTPMode = DirectToPrinterMode.Printer Then
            If Not MainForm.PromptForName Then
                Return DialogResult.OK
            End If
        End If

        ' Exactly one of these casts succeeds for the two report types used here. If neither does,
        ' no dialog is shown and Cancel is returned.
        Dim report1 As XtraReport1 = TryCast(report, XtraReport1)
        Dim report2 As XtraReport2 = TryCast(report, XtraReport2)

        Dim result As DialogResult = System.Windows.Forms.DialogResult.Cancel
        Dim dialog = New TextInputForm

        If Not report1 Is Nothing Then
            ' Removing the binding keeps the data source from overwriting the typed name when the
            ' document is built.
            report1.XrLLastName.DataBindings.Clear()

            DTPNotification.SuspendTimer()
            result = dialog.ShowDialog()
            DTPNotification.ResumeTimer()
            If result = System.Windows.Forms.DialogResult.OK Then
                report1.XrLLastName.Text = dialog.TextEdit1.Text.Trim()
            End If
        End If

        If Not report2 Is Nothing Then
            If DTPMode = DirectToPrinterMode.LabelPrinter Then
                ' In label mode the input is capped at 35 characters so it fits the label's name
                ' field.
                dialog.TextEdit1.Properties.MaxLength = 35 ' see also 'Properties' for XrLName
            End If
            DTPNotification.SuspendTimer()
            result = dialog.ShowDialog()
            DTPNotification.ResumeTimer()
            If result = System.Windows.Forms.DialogResult.OK Then
                report2.XrLName.Text = dialog.TextEdit1.Text.Trim()
            End If
        End If

        ' Reads the box even after Cancel. Callers only use PatientName when the result is OK.
        If Not PatientName Is Nothing Then
            PatientName = dialog.TextEdit1.Text.Trim()
        End If

        dialog.Dispose()

        Return result
    End Function


    ''' <summary>
    ''' Sets which logos show. In direct-to-printer mode it also blanks the patient detail labels,
    ''' lets the name fields grow or shrink, and can put each test on its own page. Then it loads
    ''' the header logo file from settings, if one is set. The bitmap it loads is disposed by
    ''' RunWorkerCompleted.
    ''' </summary>
    Public Shared Sub ApplyReportBranding(report As XtraReport1)
        report.XrPBDratelioLogo.Visible = False
        report.XrPBWALogo.Visible = True
        report.XrPBIALogo.Visible = False
        Try


            If DirectToPrinter Then

                report.XrLLID.Text = String.Empty
                report.XrLLDOB.Text = String.Empty
                report.XrLLSex.Text = String.Empty
                report.XrLLPhysician.Text = String.Empty
                report.XrLLTester.Text = String.Empty

                report.XrLLastName.CanGrow = True
                report.XrLFirstName.CanShrink = True
                report.XrLHistory.CanShrink = True

                If MainForm.PrintOnePerPage Then
                    ' Breaks before every entry of the detail band except the first, giving one
                    ' test per page.
                    report.DetailReportFreq.PageBreak = PageBreak.BeforeBandExceptFirstEntry
                End If
            End If


            Dim userBrandedLogofile As String = My.Settings.HeaderLogoFile

            If Not String.IsNullOrEmpty(userBrandedLogofile) Then
                Dim userBrandedLogo As New Drawing.Bitmap(userBrandedLogofile)
                report.XrPBUserlogo.Image = userBrandedLogo
            End If
        Catch ex As Exception
            Debug.Print("ApplyReportBranding ex " + ex.Message)
            My.Settings.HeaderLogoFile = Nothing
            My.Settings.Save()
        End Try
    End Sub
    ''' <summary>
    ''' Label reports always get a fixed embedded logo; the user header logo is not used here.
    ''' </summary>
    Public Shared Sub ApplyReport2Branding(report As XtraReport2)
        report.XrPBLogo.Image = My.Resources.BelvonoRenbevio_CMYK_small

    End Sub

    ''' <summary>
    ''' This runs on the UI thread, because theWatchdogTimer's SynchronizingObject is the main form.
    ''' </summary>
    Private Sub OnTimedEvent(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Dim msg = $"watchdog timer tripped ({theWatchdogTimer.Interval} msec)"
        Debug.Print(msg)
        TrcSource.TraceEvent(TraceEventType.Warning, TrEvtNo.STATUS, msg)
        ' Goes through Cancel, so an idle worker still gets a power-off run.
        Cancel()
    End Sub

    ''' <summary>
    ''' Creates the notification window lazily and again after the user closes it. The Nothing check
    ''' comes first, so IsDisposed is never read on a null reference.
    ''' </summary>
    Private Sub CreateNotificationWindow()
        If NotificationWindow Is Nothing Then
            NotificationWindow = New DTPNotification
        End If
        If NotificationWindow.IsDisposed Then
            NotificationWindow = New DTPNotification()
        End If
    End Sub

    ''' <summary>
    ''' Loops to serve one instrument after another. Each pass probes USB with GetLiveUSBComport,
    ''' runs TransferAndPrint, and pumps messages until the worker, with any chained power-off runs,
    ''' is idle. With no USB device it tries Bluetooth once and returns. "Unable to detect" errors
    ''' retry; every other error is logged and ends the loop.
    ''' </summary>
    Public Sub InitiateResultTransfer()
        Dim LiveComport As String = ""
        Dim TooManyDevsFound As Boolean = False
        Dim warningMsgDisplayed As Boolean = False
        Do While True
            ' need to check for going away OAE, then look for bluetooth failing to pair
            Try

                thePort = theUSBPort
                thePortIsBluetooth = False

                ' The USB port is closed first, so the FTDI probe below works on a device no port
                ' holds open.
                If thePort.IsOpen Then
                    thePort.Close()
                End If

                Application.DoEvents()
                thePortIsBluetooth = False
                LiveComport = GetLiveUSBComport()
                If String.IsNullOrEmpty(LiveComport) Then
                    ' With no live USB device, one Bluetooth transfer is tried if a Bluetooth port
                    ' was opened, and the method then returns either way.
                    If theBluetoothPort IsNot Nothing Then
                        thePort = theBluetoothPort
                        thePortIsBluetooth = True

                        TransferAndPrint()
                        Dim i5 = 0
                        ' DoEvents lets RunWorkerCompleted run on this thread; it may start a
                        ' power-off run, which keeps IsBusy true. At about 100 polls of 300 ms,
                        ' roughly 30 seconds, the method gives up.
                        While BackgroundWorker1.IsBusy
                            Application.DoEvents()
                            Thread.Sleep(300)
                            i5 += 1
                            If i5 > 100 Then
                                Debug.Print("BT BackgroundWorker1.IsBusy too long")
                                Exit Sub
                            End If

                        End While
                    End If
                    Exit Sub
                End If

                Application.DoEvents()
                ' Called with the name GetLiveUSBComport returned, before thePort is renamed to
                ' it.
                u.WaitForCyclePort(LiveComport)
                thePort.PortName = LiveComport

                Debug.Print("TransferAndPrint initiated")
                CreateNotificationWindow()
                NotificationWindow.Clear()
                TransferAndPrint()
                Dim i As Int32 = 0
                While BackgroundWorker1.IsBusy
                    Application.DoEvents()
                    Thread.Sleep(300)
                    i += 1
                    If i > 100 Then
                        Debug.Print("USB BackgroundWorker1.IsBusy too long")
                        Exit Sub
                    End If
                End While
                Thread.Sleep(2000) ' need to and searchforinstrumn
            Catch ex As Exception
                ' Errors are matched by message text. "FT_IO_ERROR" is the FT_STATUS name that
                ' GetLiveUSBComport puts in its exception messages.
                If ex.Message = My.Resources.UnableToDetectDevice Then

                    Debug.Print(My.Resources.UnableToDetectDevice)
                    warningMsgDisplayed = True
                    ' Skips the logging below and probes again on the next pass.
                    Continue Do
                ElseIf ex.Message = "FT_IO_ERROR" Then
                    LogException(ex, False)
                    Debug.Print(ex.Message)
                    Exit Sub
                ElseIf ex.Message = My.Resources.MultipleDevicesDetected Then
                    TooManyDevsFound = True
                End If
                LogException(ex)
                Debug.Print(ex.Message)
                Exit Sub

            End Try
        Loop
    End Sub


    ' returns Nothing if no OAE instrument found
    Public Function GetLiveUSBComport() As String
        Dim DevsC As UInt32 = 0
        Dim ftdiStatus As FT_STATUS = CType(0, FT_STATUS)
        Dim LiveComport As String = ""
        Dim theFtdi = New FTDI()

        ' Zero means not yet read, so the library and driver versions are fetched and traced once
        ' per process.
        If FTDILibraryVersion = 0UL Then
            ftdiStatus = theFtdi.GetLibraryVersion(FTDILibraryVersion)
            If ftdiStatus <> CType(0, FT_STATUS) Then
                Throw New Exception(ftdiStatus.ToString())
            End If
            TrcSource.TraceEvent(TraceEventType.Information, TrEvtNo.CONDITION, "FTDI Library version {0:X}", FTDILibraryVersion)
        End If

        ftdiStatus = theFtdi.GetNumberOfDevices(DevsC)
        If ftdiStatus = CType(0, FT_STATUS) Then
            ' No FTDI devices at all is not an error; the caller then tries Bluetooth.
            If DevsC = 0 Then
                Return Nothing
            End If
        Else
            Throw New Exception(String.Format(My.Resources.FailedToObtainNumberOfDevices, ftdiStatus.ToString()))
        End If

        Dim ftdiDeviceList As FT_DEVICE_INFO_NODE() = New FT_DEVICE_INFO_NODE(-1) {}
        ' Gives the array an upper bound of DevsC. GetDeviceList fills it, and the loop reads
        ' indices 0 to DevsC - 1.
        ReDim Preserve ftdiDeviceList(DevsC)
        ftdiStatus = theFtdi.GetDeviceList(ftdiDeviceList)
        If ftdiStatus <> CType(0, FT_STATUS) Then
            Throw New Exception(String.Format(My.Resources.FailedToGetfDeviceList, ftdiStatus.ToString()))
        End If

        For devIndex As UInt16 = 0 To CType(DevsC - 1, UInt16)
            ' A device with no description ends the whole probe with Nothing, without checking the
            ' devices after it.
            If ftdiDeviceList(devIndex).Description Is Nothing Then
                TrcSource.TraceEvent(TraceEventType.Warning, TrEvtNo.CONDITION, "ftdiDeviceList({0}).Description is Nothing", devIndex)
                Return Nothing
            End If
            ' A device is probed only if its description is one of the four accepted names and its
            ' serial number starts with "erX".
            If (ftdiDeviceList(devIndex).Description = "EROSCAN" Or ftdiDeviceList(devIndex).Description = "GSI OAE" Or
                ftdiDeviceList(devIndex).Description = "Belvono Renbevio OAE Screener" Or ftdiDeviceList(devIndex).Description = "OtoRead") And
                ftdiDeviceList(devIndex).SerialNumber.StartsWith("erX") Then
                ftdiStatus = theFtdi.OpenByLocation(ftdiDeviceList(devIndex).LocId)
                If ftdiStatus <> CType(0, FT_STATUS) Then
                    Throw New Exception(String.Format(My.Resources.FailedToOpenDevice, ftdiStatus.ToString()))
                End If

                If FTDIDriverVersion = 0UL Then
                    ftdiStatus = theFtdi.GetDriverVersion(FTDIDriverVersion)
                    If ftdiStatus <> CType(0, FT_STATUS) Then
                        theFtdi.Close()
                        Throw New Exception(ftdiStatus.ToString())
                    End If
                    TrcSource.TraceEvent(TraceEventType.Information, TrEvtNo.CONDITION, "FTDI Driver version {0:X}", FTDIDriverVersion)
                End If

                ' A read timeout of 1500 ms bounds how long the two-byte read below can wait.
                ftdiStatus = theFtdi.SetTimeouts(1500, 0)
                If ftdiStatus <> CType(0, FT_STATUS) Then
                    theFtdi.Close()
                    Throw New Exception(ftdiStatus.ToString())
                End If
                ftdiStatus = theFtdi.SetBaudRate(115200)
                If ftdiStatus <> CType(0, FT_STATUS) Then
                    theFtdi.Close()
                    Throw New Exception(ftdiStatus.ToString())
                End If

                ftdiStatus = theFtdi.GetCOMPort(LiveComport)
                If ftdiStatus <> CType(0, FT_STATUS) Or LiveComport.Length = 0 Then
                    theFtdi.Close()
                    Throw New Exception(My.Resources.FailedToObtainPortName)
                End If
                Dim piBuffer As Byte() = New Byte(2) {}
                Dim pulBytesRead As UInt32
                ' Every path after a successful open calls Close before it returns or throws.
                ftdiStatus = theFtdi.Read(piBuffer, 2, pulBytesRead)

                If ftdiStatus <> CType(0, FT_STATUS) Then
                    theFtdi.Close()
                    Throw New Exception(ftdiStatus.ToString())
                End If
                ' Only a device that sends two bytes within the read timeout counts as live, and
                ' its COM port name is returned. A silent device is closed and the next one is
                ' tried.
                If pulBytesRead = 2 Then
                    ftdiStatus = theFtdi.Close()
                    If ftdiStatus <> CType(0, FT_STATUS) Then
                        Throw New Exception(String.Format(My.Resources.FailedToCloseDevice, ftdiStatus.ToString()))
                    End If
                    Return LiveComport
                End If
                theFtdi.Close()
            End If
        Next
        Return Nothing

    End Function


    ' to be called prior to TransferAndPrint not via primary thread
    Public Function FindBTPort() As String
        Return ""

    End Function

    ''' <summary>
    ''' Finds the named printer's smallest margins and printable area through DevExpress page
    ''' settings. PrintToLabelPrinter compares them with the label size.
    ''' </summary>
    Public Shared Sub GetPrinterInfo(printer As String, ByRef HardPrinterMargins As System.Drawing.Printing.Margins, ByRef PrintableArea As RectangleF)
        Dim printerDocument As DevExpress.XtraPrinting.XtraPageSettings
        printerDocument = New DevExpress.XtraPrinting.XtraPageSettings(New DevExpress.XtraPrinting.PrintingSystem)
        Dim pageSettings = New System.Drawing.Printing.PageSettings()
        pageSettings = printerDocument.PageSettings
        pageSettings.PrinterSettings.PrinterName = printer
        Dim mrgns As System.Drawing.Printing.Margins = DevExpress.XtraPrinting.PageSettingsHelper.GetMinMargins(pageSettings)
        ' In landscape the largest of the four margins is used on every side. Margins 10, 20, 30
        ' and 40 become 40 all round.
        If printerDocument.Landscape Then
            Dim thisSetting As Integer
            thisSetting = Math.Max(mrgns.Top, mrgns.Bottom)
            thisSetting = Math.Max(thisSetting, mrgns.Left)
            thisSetting = Math.Max(thisSetting, mrgns.Right)
            Dim correctedMrgns As System.Drawing.Printing.Margins = New System.Drawing.Printing.Margins(thisSetting, thisSetting, thisSetting, thisSetting)

            Debug.Print("Printer {0} Original Landscape margins {1} CorrectedMrgs {2}  inch  *100", printer, mrgns, correctedMrgns)
            HardPrinterMargins = correctedMrgns
        Else
            HardPrinterMargins = mrgns
        End If

        PrintableArea = pageSettings.PrintableArea
        Debug.Print("Printer {0} HardPrinterMargins {1} PrintableArea {2} inch  *100", printer, HardPrinterMargins, PrintableArea)
        ' A wider-than-tall area is turned to portrait by swapping width with height and X with Y.
        ' Width 400, height 200 at X 5, Y 10 becomes width 200, height 400 at X 10, Y 5, which
        ' keeps the aspect-ratio test in PrintToLabelPrinter consistent.
        If PrintableArea.Width > PrintableArea.Height Then
            Dim w = PrintableArea.Width
            PrintableArea.Width = PrintableArea.Height
            PrintableArea.Height = w
            Debug.Print("Printer height and width swapped: {0}", PrintableArea.ToString())
            Dim x = PrintableArea.Y
            PrintableArea.Y = PrintableArea.X
            PrintableArea.X = x

        End If


    End Sub

End Class
