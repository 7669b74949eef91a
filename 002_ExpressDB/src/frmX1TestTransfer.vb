' Runs serial commands to an instrument on a background worker and shows its progress in a wait
' form and a terminal box. The Cancel and Done handlers take the exclusive IO lock and then start
' the worker with a TransferCommand. DoWork carries out that command. ProgressChanged sends status
' text either to the wait form or to the terminal. RunWorkerCompleted updates the captions and
' enables Done when results were parsed. It closes the form on cancel, Finalize or
' NoRecordsInserted, and it releases the lock in every case.
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.XtraEditors
Imports System.Threading
Imports ExpressDB.My
Imports Microsoft.VisualBasic.CompilerServices

Public Class frmX1TestTransfer
	''' <summary>
	''' The relative file name resolves against the current working directory, both when the layout
	''' is saved on close and when it is restored on load.
	''' </summary>
	Private layoutFileName As String = "frmX1TestTransfer.xml"

	Private u As New Utility


	''' <summary>
	''' While the worker is busy, Cancel only requests cancellation. Otherwise it asks the
	''' instrument to leave remote mode, and if the IO lock is held elsewhere it closes the form
	''' without sending anything.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
		If BackgroundWorker1.IsBusy Then
			BackgroundWorker1.CancelAsync()
			Exit Sub
		End If

		Dim reason As String = Nothing
		If Not AcquireExclusiveIO(reason) Then
			XtraMessageBox.Show(String.Format(Resources.WaitAnotherProgram, reason), Module1.BrandedProductName)
			Close()
			Exit Sub
		End If

		BackgroundWorker1.RunWorkerAsync(TransferCommand.ExitRemote)
	End Sub

	Private Sub cmdDone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDone.Click
		'Set Flag and Exit Remote Mode:

		' Put this before ExitRemoteMode, since the latter is very time consuming
		' and takes a non-deterministic amount of time to complete.
		Dim reason As String = Nothing
		If Not AcquireExclusiveIO(reason) Then
			XtraMessageBox.Show(String.Format(Resources.WaitAnotherProgram, reason), Module1.BrandedProductName)
			Exit Sub
		End If

		' Results are inserted on the UI thread before the worker starts. A successful insert also
		' sets the flag before remote mode is exited; a failed insert only exits remote mode.
		If InsertTestData(TestResults, CountOfParsedTestResults, False, Nothing) Then
			BackgroundWorker1.RunWorkerAsync(TransferCommand.SetFlagAndExitRemote)
		Else
			BackgroundWorker1.RunWorkerAsync(TransferCommand.ExitRemote)
		End If

	End Sub

	Private Sub frmX1TestTransfer_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
		LayoutControl1.SaveLayoutToXml(layoutFileName)
	End Sub

	Private Sub frmX1TestTransfer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
		'Disable the 'Transfer Form' Menu Item:
		MainForm.EnableTransferLinks(False)
		Icon = Module1.GetBrandedIcon()

		If File.Exists(layoutFileName) Then
			LayoutControl1.RestoreLayoutFromXml(layoutFileName)
		End If

	End Sub

	Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) _
	 Handles BackgroundWorker1.DoWork
		Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
		' Cancellation can already be pending if Cancel was clicked before the worker thread
		' reached this point; in that case nothing is sent.
		If worker.CancellationPending Then
			e.Cancel = True

		Else
			Try
				Module1.SetTestCulture()
				SplashScreenManager1.ShowWaitForm()
				SplashScreenManager1.SetWaitFormDescription(String.Format(Resources.WaitingForInstrumentToRespondOn, Module1.MSComm1.PortName))

				If e.Argument = TransferCommand.Transfer Then
					e.Result = TransferResults(worker, MSComm1, TestResults, CountOfParsedTestResults, Nothing, 0)

				ElseIf e.Argument = TransferCommand.SetFlagAndExitRemote Then
					u.fun29_write_i2c_eeprom(MSComm1, 11, 1, worker)

					ExitRemoteMode(worker, MSComm1)
					e.Result = TransferResult.Finalize

				ElseIf e.Argument = TransferCommand.ExitRemote Then
					ExitRemoteMode(worker, MSComm1)
					e.Result = TransferResult.Finalize
				End If

			Catch ex As CancelledByUserException
				e.Cancel = True
				e.Result = TransferResult.NoRecordsInserted

			Catch ex As Exception
				LogMessage(ex.ToString, TraceEventType.Warning)
				e.Result = TransferResult.NoRecordsInserted

			End Try
		End If
	End Sub

	Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) _
	 Handles BackgroundWorker1.ProgressChanged
		Try
			Dim progressMessage As String = e.UserState

			' The percentage works as a channel selector: 1 means wait-form status text, and any
			' other value is a line appended to the terminal.
			If e.ProgressPercentage = 1 Then
				SplashScreenManager1.SetWaitFormDescription(progressMessage)
			Else
				ShowData(progressMessage)
			End If

		Catch ex As Exception
			LogException(ex, True)
		End Try
	End Sub

	Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) _
	 Handles BackgroundWorker1.RunWorkerCompleted
		Dim msg As String
		Dim msg2 As String

		Try
			' Cancelled is tested first because reading Result on a cancelled run throws
			' InvalidOperationException.
			If e.Cancelled Then
				SplashScreenManager1.SetWaitFormCaption(Resources.DataTransferCanceled)
				SplashScreenManager1.SetWaitFormDescription("")

			ElseIf e.Error IsNot Nothing Then
				msg = String.Format(Resources.AnErrorOccurred, e.Error.Message)
				MessageBox.Show(msg)

			Else
				SplashScreenManager1.SetWaitFormDescription("")

				If e.Result = TransferResult.RecordsInserted Then
					SplashScreenManager1.SetWaitFormCaption(Resources.Completed)

					' Enable Done button when TestResults are present:
					If CountOfParsedTestResults <> 0 Then
						cmdDone.Enabled = True
						cmdDone.Focus()
					End If

					msg2 = String.Format(Resources.TestsReceived, CountOfParsedTestResults)
					SplashScreenManager1.SetWaitFormDescription(msg2)
				End If
			End If

			' Help the user see the final screen by preventing a hard to see flicker. We use a forced timed delay.
			Thread.Sleep(1000)
			SplashScreenManager1.CloseWaitForm()

			If e.Cancelled Then
				MainForm.EnableTransferLinks(True)
				Close()
			ElseIf e.Result = TransferResult.Finalize Or e.Result = TransferResult.NoRecordsInserted Then
				MainForm.EnableTransferLinks(True)
				Close()
			End If
		Catch ex As Exception
			LogException(ex, True)

		Finally
			' Releasing the lock in Finally frees it even when the UI updates above throw.
			ReleaseExclusiveIO()

		End Try
	End Sub

	Public Sub ShowData(ByVal Data As String)
		' Each call appends one line after the whole existing text.
		rtxTerm.EditValue = rtxTerm.EditValue + Data + vbNewLine
		rtxTerm.Focus()

		'Scroll down to the bottom to display last line:
		rtxTerm.SelectionStart = 1000000
		rtxTerm.ScrollToCaret()
	End Sub
End Class
