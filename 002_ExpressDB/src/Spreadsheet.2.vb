' Builds a two-sheet read-only workbook from the test collection when the form loads, and imports
' patient rows from an external workbook into the database. On load, each test becomes one row of
' an object array whose row 0 holds column titles, and the same pass tallies per-tester counts in
' TesterResultsDictionary. The statistics sheet then turns those counts into ratio formulas and
' data bars. Both sheets share four merged title rows from SetHeaders and a header row at index 5,
' and read-only is applied last. The import path loads the file into a separate control, checks
' the header row, creates patients row by row in one UnitOfWork, and commits only when no row
' failed and the user confirms.
Imports DevExpress.Data.Filtering
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.Xpo
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Security.Permissions
Imports CommonRes = ExpressDB.My.Resources.Resources

Partial Public Class Spreadsheet
    Inherits XtraForm

    ''' <summary>
    ''' Password handed to Worksheet.Protect when sheets are locked in ProtectData.
    ''' </summary>
    Private Const SECRET As String = "<sheet-protection-password>"
    ''' <summary>
    ''' Set by SetRowContent to the column index of each header title written, so after row 0 it
    ''' holds the last report column index.
    ''' </summary>
    Private HighColumnIndex As Integer

    ''' <summary>
    ''' Shared; set on each import to the last used column index of the imported sheet.
    ''' </summary>
    Private Shared LastColumnIndex As Integer

    Friend WithEvents SpreadsheetControl1 As DevExpress.XtraSpreadsheet.SpreadsheetControl

    ' UI Event Handlers
    Private Sub Spreadsheet_Load(
      ByVal sender As Object,
      ByVal e As EventArgs
    ) Handles MyBase.Load

        Me.Icon = GetBrandedIcon()

        ' Sort by patient name and PatientID, followed by Date & Time of Test
        Dim sc As New DevExpress.Xpo.SortingCollection
        ' Sorting is assigned before tests.Count and tests.Object are read below, because rows are
        ' written in collection order: last name, first name, patient ID, then test date.
        sc.Add(New DevExpress.Xpo.SortProperty("Patient.LastName", DevExpress.Xpo.DB.SortingDirection.Ascending))
        sc.Add(New DevExpress.Xpo.SortProperty("Patient.FirstName", DevExpress.Xpo.DB.SortingDirection.Ascending))
        sc.Add(New DevExpress.Xpo.SortProperty("Patient.PatientID", DevExpress.Xpo.DB.SortingDirection.Ascending))
        sc.Add(New DevExpress.Xpo.SortProperty("TestDate", DevExpress.Xpo.DB.SortingDirection.Ascending))
        tests.Sorting = sc

        Dim wb As IWorkbook = SpreadsheetControl1.Document
        Dim ws As Worksheet = wb.Worksheets(0)

        ws.Name = CommonRes.TestResults

        Dim RowCount As Integer = tests.Count
        Dim ColCount As Integer = 21

        ' VB array bounds are inclusive, so rows 0 to tests.Count give one header row plus one row
        ' per test, and columns run 0 to 20.
        Dim values(tests.Count, ColCount - 1) As Object

        ' Points at the current tester's entry in TesterResultsDictionary while rows are filled;
        ' stays Nothing when there are no tests.
        Dim CurrentTestStatistics As TestStatistics = Nothing

        ' Iteration 0 writes the header titles; iteration i writes test i - 1.
        For i As Integer = 0 To RowCount

            Dim gender As String = ""
            Dim ear As String = ""
            Dim result As String = ""
            Dim TestType As String = ""
            Dim inpatient As String = ""

            Dim t As Test = Nothing

            If i <> 0 Then

                t = tests.Object(i - 1)

                Dim tester As String = t.Tester
                ' A Nothing tester is folded into the empty-string key, so all such tests share
                ' one statistics entry, shown as unknown on the statistics sheet.
                If String.IsNullOrEmpty(tester) Then tester = ""
                If TesterResultsDictionary.ContainsKey(tester) Then
                    CurrentTestStatistics = TesterResultsDictionary(tester)
                Else
                    CurrentTestStatistics = New TestStatistics
                    TesterResultsDictionary.Add(tester, CurrentTestStatistics)
                End If
                With CurrentTestStatistics
                    ' Every test raises the total whatever its outcome, but only outcomes 1 and 0
                    ' also raise PassCount or ReferCount, so the rest count as "other" in the
                    ' statistics.
                    .TotalTests += 1
                End With

                If t.Patient.Sex = "M"c Then
                    gender = CommonRes.Male
                ElseIf t.Patient.Sex = "F"c Then
                    gender = CommonRes.Female
                End If

                If t.Ear = "R" Then
                    ear = CommonRes.Right
                ElseIf t.Ear = "L" Then
                    ear = CommonRes.Left
                End If

                If t.Ear = "R" Then
                    ear = CommonRes.Right
                ElseIf t.Ear = "L" Then
                    ear = CommonRes.Left
                End If

                ' Outcome codes map to text: 1 PASS, 0 REFER, and -4, -3 and -2 to their own
                ' messages; any other value leaves the Result cell empty.
                If t.TestOutcome = 1 Then
                    result = CommonRes.PASS
                    With CurrentTestStatistics
                        .PassCount += 1
                    End With
                ElseIf t.TestOutcome = 0 Then
                    result = CommonRes.REFER
                    With CurrentTestStatistics
                        .ReferCount += 1
                    End With
                ElseIf t.TestOutcome = -4 Then
                    result = CommonRes.CANNOTOBTAINPRESSURE
                ElseIf t.TestOutcome = -3 Then
                    result = CommonRes.SealError
                ElseIf t.TestOutcome = -2 Then
                    result = CommonRes.BadTest
                End If

                ' Negative TestType values are labelled TE; zero and positive ones DP.
                If t.TestType < 0 Then
                    TestType = CommonRes.TE
                Else
                    TestType = CommonRes.DP
                End If

                ' Stage 'I' or 'O' gives the inpatient or outpatient label; any other stage leaves
                ' the cell empty.
                If t.Stage = "I"c Then
                    inpatient = CommonRes.Inpatient
                ElseIf t.Stage = "O"c Then
                    inpatient = CommonRes.Outpatient
                End If


            Else
                ' a cheat:  so that the column assignments below can reference these null values
                t = New Test
                ' On row 0 the SetRowContent calls ignore these blank values and write only the
                ' header titles.
                t.Patient = New Patient
            End If

            ' intColumn is passed ByRef and advanced by each SetRowContent call, so the call order
            ' fixes column positions (0 last name, 3 birth date, 4 birth time, 9 result, 10 test
            ' date), which FormatTestSheet relies on.
            Dim intColumn As Integer = 0

            SetRowContent(values, i, intColumn, CommonRes.LastName, t.Patient.LastName)
            SetRowContent(values, i, intColumn, CommonRes.FirstName, t.Patient.FirstName)
            SetRowContent(values, i, intColumn, CommonRes.PatientID, t.Patient.PatientID)
            SetRowContent(values, i, intColumn, CommonRes.DateOfBirth, t.Patient.DateOfBirth)

            ' Only hour and minute are kept, on 1 Jan of year 1; a stored time of 00:00 therefore
            ' equals New Date, and the Date overload leaves that cell empty.
            Dim TimeOfBirth As New Date(1, 1, 1, t.Patient.TimeOfBirth.Hour, t.Patient.TimeOfBirth.Minute, 0)
            SetRowContent(values, i, intColumn, CommonRes.TimeOfBirth, TimeOfBirth)

            SetRowContent(values, i, intColumn, CommonRes.History, t.Patient.Notes)
            SetRowContent(values, i, intColumn, CommonRes.Stage, inpatient)

            ' Held as an Integer so the Integer overload is picked, and a weight of 0 leaves the
            ' cell blank.
            Dim birthWeight As Integer = t.Patient.BirthWeight
            SetRowContent(values, i, intColumn, CommonRes.BirthWeight, birthWeight)

            SetRowContent(values, i, intColumn, CommonRes.Ear, ear)
            SetRowContent(values, i, intColumn, CommonRes.Result, result)
            SetRowContent(values, i, intColumn, CommonRes.TestDateAndTime, t.TestDate)
            SetRowContent(values, i, intColumn, CommonRes.TestType, TestType)

            Dim pname As String = t.ProtocolName
            SetRowContent(values, i, intColumn, CommonRes.ProtocolName, pname)

            SetRowContent(values, i, intColumn, CommonRes.Tester, t.Tester)
            SetRowContent(values, i, intColumn, CommonRes.InstrumentSerial, t.InstrumentSerial)
            SetRowContent(values, i, intColumn, CommonRes.ProbeSerial, t.ProbeSerial)
            SetRowContent(values, i, intColumn, CommonRes.Version, t.FWVersion)
            SetRowContent(values, i, intColumn, CommonRes.Notes, t.Notes)

        Next i

        ' Array row 0 lands on sheet row index 5 (the header row), so test k ends up at row 5 + k,
        ' below the four title rows.
        ws.Import(values, 5, 0)

        FormatTestSheet(wb, ws, tests.Count)
        ' Needs the tester counts gathered by the loop above, so it must run after the loop.
        CreateSatisticsSheet(wb, ws, CurrentTestStatistics)

        ' Select the first worksheet.
        wb.Worksheets.ActiveWorksheet = wb.Worksheets(0)
        ' Runs after both sheets exist, so it applies to the whole workbook.
        ProtectData(SpreadsheetControl1)

    End Sub

    ''' <summary>
    ''' Applies number formats, header style, widths, alignment and PASS/REFER highlighting to the
    ''' test sheet; column indexes follow the SetRowContent order in Spreadsheet_Load.
    ''' </summary>
    Private Sub FormatTestSheet(workbook As IWorkbook, ws As Worksheet, TestCount As Integer)

        Dim col As Column
        col = ws.Columns(3)
        ' Column 3 is date of birth, 4 time of birth, 10 test date and time.
        col.NumberFormat = "dd-mmm-yy"
        col = ws.Columns(4)
        col.NumberFormat = "hh:mm"

        col = ws.Columns(10)
        col.NumberFormat = "dd-mmm-yy hh:mm"

        Dim headerStyle1 As Style = workbook.Styles(BuiltInStyleId.Total)
        ' Row 5 is where the header titles from array row 0 were imported.
        ws.Rows(5).Style = headerStyle1

        ' Column 5 (history notes) is left out of AutoFit.
        ws.Columns.AutoFit(0, 4)
        ws.Columns.AutoFit(6, 16)
        ' Centred columns are stage, birth weight, ear, result and test type.
        ws.Columns(6).Alignment.Horizontal = SpreadsheetHorizontalAlignment.Center
        ws.Columns(7).Alignment.Horizontal = SpreadsheetHorizontalAlignment.Center
        ws.Columns(8).Alignment.Horizontal = SpreadsheetHorizontalAlignment.Center
        ws.Columns(9).Alignment.Horizontal = SpreadsheetHorizontalAlignment.Center
        ws.Columns(11).Alignment.Horizontal = SpreadsheetHorizontalAlignment.Center

        ' conditional formatting
        Dim cfr As Range = ws.Range.FromLTRB(9, 0, 9, TestCount + 5 + 1)
        ' The range covers the Result column from row 0 through TestCount + 6, past the last data
        ' row at 5 + TestCount. Cells containing the PASS or REFER text get a faint fill.
        Dim cfPass As TextConditionalFormatting = ws.ConditionalFormattings.AddTextConditionalFormatting(cfr, ConditionalFormattingTextCondition.Contains, CommonRes.PASS)
        cfPass.Formatting.Fill.BackgroundColor = PassColorFaint

        Dim cfRefer As TextConditionalFormatting = ws.ConditionalFormattings.AddTextConditionalFormatting(cfr, ConditionalFormattingTextCondition.Contains, CommonRes.REFER)
        cfRefer.Formatting.Fill.BackgroundColor = ReferColorFaint

        SetHeaders(workbook, ws)

    End Sub

    ''' <summary>
    ''' Writes one cell and advances col. On row 0 it writes the header title and records the column
    ''' in HighColumnIndex; on other rows it writes the value. The Date and Integer overloads below
    ''' do the same, but leave the cell Nothing for an empty value.
    ''' </summary>
    Private Sub SetRowContent(ByRef data As Object(,), row As Integer, ByRef col As Integer, HeaderTitle As String, value As Object)
        If row = 0 Then
            data(row, col) = HeaderTitle
            HighColumnIndex = col
        Else
            data(row, col) = value
        End If

        col += 1
    End Sub

    Private Sub SetRowContent(ByRef data As Object(,), row As Integer, ByRef col As Integer, HeaderTitle As String, theDate As Date)
        If row = 0 Then
            data(row, col) = HeaderTitle
            HighColumnIndex = col
        Else
            ' The default Date (1 Jan of year 1, 00:00) stands for no date, so the cell stays
            ' empty.
            If theDate <> New Date Then
                data(row, col) = theDate
            End If
        End If

        col += 1

    End Sub
    Private Sub SetRowContent(ByRef data As Object(,), row As Integer, ByRef col As Integer, HeaderTitle As String, theIntegerValue As Integer)
        If row = 0 Then
            data(row, col) = HeaderTitle
            HighColumnIndex = col
        Else
            ' Zero stands for no value: a birth weight of 0 is left blank rather than shown as 0.
            If theIntegerValue <> 0 Then
                data(row, col) = theIntegerValue
            End If
        End If

        col += 1
    End Sub

    ''' <summary>
    ''' Marks the exception handled so the control does not raise it further, and shows its message
    ''' with the product name as caption.
    ''' </summary>
    Private Sub SpreadsheetControl1_UnhandledException(sender As Object, e As SpreadsheetUnhandledExceptionEventArgs) Handles SpreadsheetControl1.UnhandledException
        e.Handled = True

        XtraMessageBox.Show(e.Exception.Message, BrandedProductName)

    End Sub
    ''' <summary>
    ''' Writes h1 to h4 into column D of rows 0 to 3 with the Heading 4 style, then merges columns A
    ''' to E on each of those rows; called for both sheets.
    ''' </summary>
    Private Sub SetHeaders(workbook As IWorkbook, ws As Worksheet)

        Dim cell As Cell = ws.Cells(0, 3)
        cell.SetValue(h1)
        cell.Style = workbook.Styles(BuiltInStyleId.Heading4)
        cell.Alignment.Horizontal = SpreadsheetHorizontalAlignment.Center

        cell = ws.Cells(1, 3)
        cell.SetValue(h2)
        cell.Style = workbook.Styles(BuiltInStyleId.Heading4)
        cell.Alignment.Horizontal = SpreadsheetHorizontalAlignment.Center

        cell = ws.Cells(2, 3)
        cell.SetValue(h3)
        cell.Style = workbook.Styles(BuiltInStyleId.Heading4)
        cell.Alignment.Horizontal = SpreadsheetHorizontalAlignment.Center

        cell = ws.Cells(3, 3)
        cell.SetValue(h4)
        cell.Style = workbook.Styles(BuiltInStyleId.Heading4)
        cell.Alignment.Horizontal = SpreadsheetHorizontalAlignment.Center

        Dim TitleRange As Range = ws.Range("A1:E1")
        Dim TitleRange2 As Range = ws.Range("A2:E2")
        Dim TitleRange3 As Range = ws.Range("A3:E3")
        Dim TitleRange4 As Range = ws.Range("A4:E4")
        ws.MergeCells(TitleRange)
        ws.MergeCells(TitleRange2)
        ws.MergeCells(TitleRange3)
        ws.MergeCells(TitleRange4)

    End Sub
    ''' <summary>
    ''' Adds the statistics sheet: one row per TesterResultsDictionary entry with pass, refer and
    ''' other ratios and the test count, then an overall row summed from those entries. The stats
    ''' argument is overwritten by each entry and then by the overall totals.
    ''' </summary>
    Private Sub CreateSatisticsSheet(workbook As IWorkbook, ws As Worksheet, stats As TestStatistics)

        ws = workbook.Worksheets.Add(CommonRes.Statistics)

        SetHeaders(workbook, ws)

        Dim OverallStatistics As New TestStatistics

        ' Set column headers
        Dim rowIdx As Integer = 5
        Dim s As String = ""
        ws.Cells(rowIdx, 0).SetValue(CommonRes.Tester)
        ws.Cells(rowIdx, 1).SetValue(CommonRes.PercentageOfPASS)
        ws.Cells(rowIdx, 2).SetValue(CommonRes.PercentageOfREFER)
        ws.Cells(rowIdx, 3).SetValue(CommonRes.PercentageOfOther)
        ws.Cells(rowIdx, 4).SetValue(CommonRes.TotalNumberOfTests)
        rowIdx += 1

        For Each vp As KeyValuePair(Of String, TestStatistics) In TesterResultsDictionary
            stats = vp.Value

            s = vp.Key
            ws.Cells(rowIdx, 0).SetValue(IIf(String.IsNullOrEmpty(s), CommonRes.CapitalUnknown, s))

            ' Stored as formulas so each cell evaluates the ratio: 6 passes of 8 tests gives 6/8,
            ' shown as 75.0% by the column format set below.
            ws.Cells(rowIdx, 1).Formula = String.Format("{0}/{1}", stats.PassCount, stats.TotalTests)
            ws.Cells(rowIdx, 2).Formula = String.Format("{0}/{1}", stats.ReferCount, stats.TotalTests)
            ' Other is whatever is neither PASS nor REFER: 8 - 6 - 1 = 1, giving 1/8 (12.5%).
            ws.Cells(rowIdx, 3).Formula = String.Format("{0}/{1}", stats.TotalTests - stats.PassCount - stats.ReferCount, stats.TotalTests)
            ws.Cells(rowIdx, 4).SetValue(stats.TotalTests)

            ' sum it!
            With OverallStatistics
                .PassCount += stats.PassCount
                .ReferCount += stats.ReferCount
                .TotalTests += stats.TotalTests
            End With
            rowIdx += 1

        Next vp

        ' Totals Row
        stats = OverallStatistics   ' these are the accumulated results
        ' With n testers, tester rows are 6 to 5 + n, so the overall row is 6 + n.
        ws.Cells(rowIdx, 0).SetValue(CommonRes.Overall)
        ws.Cells(rowIdx, 1).Formula = String.Format("{0}/{1}", stats.PassCount, stats.TotalTests)
        ws.Cells(rowIdx, 2).Formula = String.Format("{0}/{1}", stats.ReferCount, stats.TotalTests)
        ws.Cells(rowIdx, 3).Formula = String.Format("{0}/{1}", stats.TotalTests - stats.PassCount - stats.ReferCount, stats.TotalTests)
        ws.Cells(rowIdx, 4).SetValue(stats.TotalTests)

        ' Set Header Row Format
        Dim headerStyle1 As Style = workbook.Styles(BuiltInStyleId.Total)
        ws.Rows(5).Style = headerStyle1
        ' Styles both the header row and the overall totals row.
        ws.Rows(5 + TesterResultsDictionary.Count + 1).Style = workbook.Styles(BuiltInStyleId.Total)

        Dim col As Column
        For i As Integer = 1 To 3
            col = ws.Columns(i)
            ' Columns 1 to 3 hold the ratio formulas, so they get a percentage format.
            col.NumberFormat = "##.0%"
        Next i

        ' conditional formatting
        Dim cf As ConditionalFormattingCollection = ws.ConditionalFormattings

        Dim cfv1 As ConditionalFormattingValue
        Dim cfv2 As ConditionalFormattingValue

        ' Ratio bars run from 0 to 1, so bar length follows the percentage itself. Each range
        ' spans rows 6 to 6 + n, covering tester rows and the overall row.
        cfv1 = cf.CreateValue(ConditionalFormattingValueType.Number, "0")
        cfv2 = cf.CreateValue(ConditionalFormattingValueType.Number, "1")
        Dim cfr As Range = ws.Range.FromLTRB(1, 6, 1, 5 + TesterResultsDictionary.Count + 1)    ' +1 for TitleRow, and +1 for Last Row (Overall)
        Dim cfPass As DataBarConditionalFormatting = cf.AddDataBarConditionalFormatting(cfr, cfv1, cfv2, Me.PassColor)
        cfPass.BorderColor = DXColor.Black
        cfPass.MaxLength = 100
        cfPass.MinLength = 0

        Dim cfv3 As ConditionalFormattingValue
        Dim cfv4 As ConditionalFormattingValue

        cfv3 = cf.CreateValue(ConditionalFormattingValueType.Number, "0")
        cfv4 = cf.CreateValue(ConditionalFormattingValueType.Number, "1")
        cfr = ws.Range.FromLTRB(2, 6, 2, 5 + TesterResultsDictionary.Count + 1)
        Dim cfRefer As DataBarConditionalFormatting = cf.AddDataBarConditionalFormatting(cfr, cfv3, cfv4, Me.ReferColor)
        cfRefer.BorderColor = DXColor.Black
        cfRefer.MaxLength = 100
        cfRefer.MinLength = 0

        Dim cfv5 As ConditionalFormattingValue
        Dim cfv6 As ConditionalFormattingValue

        cfv5 = cf.CreateValue(ConditionalFormattingValueType.Number, "0")
        cfv6 = cf.CreateValue(ConditionalFormattingValueType.Number, "1")
        cfr = ws.Range.FromLTRB(3, 6, 3, 5 + TesterResultsDictionary.Count + 1)
        Dim cfOther As DataBarConditionalFormatting = cf.AddDataBarConditionalFormatting(cfr, cfv5, cfv6, DXColor.DimGray)
        cfOther.BorderColor = DXColor.Black
        cfOther.MaxLength = 100
        cfOther.MinLength = 0

        Dim cfv7 As ConditionalFormattingValue
        Dim cfv8 As ConditionalFormattingValue

        cfv7 = cf.CreateValue(ConditionalFormattingValueType.Number, "0")
        ' Count bars scale from 0 to the overall total, so the overall row gets a full bar and
        ' each tester's bar shows their share.
        cfv8 = cf.CreateValue(ConditionalFormattingValueType.Number, String.Format("{0}", OverallStatistics.TotalTests))
        cfr = ws.Range.FromLTRB(4, 6, 4, 5 + TesterResultsDictionary.Count + 1)
        Dim cfTotalNumberOfTests As DataBarConditionalFormatting = cf.AddDataBarConditionalFormatting(cfr, cfv7, cfv8, DXColor.DarkBlue)
        cfTotalNumberOfTests.BorderColor = DXColor.Black
        cfTotalNumberOfTests.MaxLength = 100
        cfTotalNumberOfTests.MinLength = 0

        ws.Columns.AutoFit(0, 4)

    End Sub
    ''' <summary>
    ''' Makes the control read-only, so neither sheet can be edited in the form.
    ''' </summary>
    Public Sub ProtectData(control As SpreadsheetControl)

        ' Protect all the sheets in the spreadsheet
        Dim bDoNotLetUserEdit As Boolean = True
        If (bDoNotLetUserEdit = True) Then
            control.ReadOnly = True
        Else
            Dim workbook As IWorkbook = control.Document

            For Each ws As Worksheet In workbook.Worksheets
                ' Lock all of the document's worksheets.
                If (Not ws.IsProtected) Then
                    ws.Protect(SECRET, WorksheetProtectionPermissions.Default)
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Reset to an empty list at the start of each import.
    ''' </summary>
    Private Shared ImportedPatientIDs As List(Of String) = Nothing

    ''' <summary>
    ''' Columns the database accepts, filled by BuildListOfEligibleColumns and compared with the
    ''' sheet's header in CheckHeaderItems.
    ''' </summary>
    Private Shared EligibleColumnList As List(Of ImportEligibleDBColumn) = Nothing
    ''' <summary>
    ''' Column list built from the imported sheet's header row and reused for every later row of the
    ''' same file.
    ''' </summary>
    Private Shared SpreadsheetColumns As List(Of ImportSpreadsheetColumn) = Nothing

    ''' <summary>
    ''' Reads the first worksheet of an Excel file and creates patients from its rows. Any missing
    ''' file, unloadable file or row error ends in an exception; a clean run asks the user before
    ''' committing.
    ''' </summary>
    Public Sub ImportPatientInfo(ExcelFilePath As String)

        Cursor.Current = Cursors.Default

        Dim ws As Worksheet = Nothing
        ImportedPatientIDs = New List(Of String)
        physicianList = New BindingList(Of Physician)

        TrcSource.TraceEvent(TraceEventType.Information, 8, String.Format("ImportPatientInfo initiated for {0}", ExcelFilePath))

        Dim fil As New IO.FileInfo(ExcelFilePath)
        If Not fil.Exists Then
            Throw New Exception(String.Format(CommonRes.ImportFileNotFound, ExcelFilePath))
        End If

        ' A separate control, not the one on this form, holds the imported workbook.
        ImportSpreadsheetControl = New SpreadsheetControl
        If Not ImportSpreadsheetControl.LoadDocument(fil.FullName) Then
            Cursor.Current = Cursors.Default
            Throw New Exception(String.Format(CommonRes.ImportUnableToLoadFile, ExcelFilePath))
        End If
        Cursor.Current = Cursors.Default

        Dim wb As IWorkbook = ImportSpreadsheetControl.Document
        ws = wb.Worksheets(0)
        If ws Is Nothing Then
            Throw New Exception(String.Format(CommonRes.ImportWorkSheetNotFound, ExcelFilePath))
        End If

        ' make sure the headers are in line with what is expected
        BuildListOfEligibleColumns(ExcelFilePath)
        SpreadsheetColumns = Nothing          ' force rebuilding the list

        Dim rows As RowCollection = Nothing
        Dim lastRowIndex As Integer = 0

        rows = ws.Rows
        lastRowIndex = rows.LastUsedIndex

        LastColumnIndex = ws.Columns.LastUsedIndex

        Dim starDevText As String = ""
        Dim belowHeader As Boolean = False      ' when this is true, we're below the header row and should ingest rows
        Dim dr As DevExpress.Spreadsheet.Row = Nothing

        Dim CurrentUnitOfWork As UnitOfWork = Nothing

        Dim thisPPRecord As Patient = Nothing

        Dim SuccessfulRowCount As Integer = 0

        Dim ErrorList As New List(Of String)

        ' Walks every row from 0 through the last used row; the first row that yields a column
        ' list is treated as the header.
        For i As Integer = 0 To lastRowIndex

            dr = ws.Rows(i)

            ' Build columns if empty.  ListOfColumns is kept for the entire spreadsheet/table because the header fields should be the same each time
            If SpreadsheetColumns Is Nothing Then
                SpreadsheetColumns = BuildListOfSpreadshetColumns(dr)
            End If

            If Not SpreadsheetColumns Is Nothing Then
                ' if on header, check that the columns conform to what is expected
                If belowHeader = False Then         ' Header Row
                    ' Check headers match format
                    If Not CheckHeaderItems(SpreadsheetColumns, EligibleColumnList) Then
                        ' A header mismatch ends the import before any UnitOfWork exists, so
                        ' nothing is written.
                        Exit Sub
                    Else
                        belowHeader = True
                        ' One UnitOfWork holds every patient created from this file, so the later
                        ' commit or rollback covers all rows together.
                        CurrentUnitOfWork = New UnitOfWork
                        Continue For
                    End If
                End If
            End If

            Try
                ' CreatePatientFromRow can add messages to ErrorList or throw. A thrown message is
                ' collected too, and the loop goes on so every row's problem is reported at once.
                ' Only a non-Nothing result counts as a success.
                thisPPRecord = CreatePatientFromRow(dr, ErrorList, CurrentUnitOfWork)
                If Not thisPPRecord Is Nothing Then
                    SuccessfulRowCount += 1

                End If

            Catch ex As Exception
                ErrorList.Add(ex.Message)
            End Try

        Next i


        Dim msg As String = String.Empty
        If ErrorList.Count > 0 Then
            ' Any error rolls back all rows, and every message, joined by CRLF, goes into one
            ' exception.
            CurrentUnitOfWork.RollbackTransaction()
            For Each s In ErrorList
                msg = msg & s & vbCrLf
            Next s
            Throw New Exception(String.Format(CommonRes.ImportErrorsFound, msg))
        Else
            ' With no errors, the user confirms the number of rows to import; answering No
            ' discards them all.
            msg = String.Format(CommonRes.ImportAreYouSure, SuccessfulRowCount, ExcelFilePath)
            If XtraMessageBox.Show(msg, BrandedProductName,
                                   MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                CurrentUnitOfWork.RollbackTransaction()
            Else
                CurrentUnitOfWork.CommitChanges()

                ' After commit the patient list is reloaded, unsorted and unfiltered, so moving to
                ' the last visible row shows the newly imported records.
                MainForm.XpCollPatients.Reload()
                MainForm.GridViewPatients.ClearSorting()
                MainForm.GridViewPatients.ActiveFilterString = String.Empty
                MainForm.TabbedControlGroupPatients.SelectedTabPageIndex = 0
                MainForm.GridViewPatients.MoveLastVisible()         ' ensure that the last import record gets displayed (if too many get imported for the visible # of rows)
                MainForm.RefreshViews()
                msg = String.Format(CommonRes.ImportCompleted, SuccessfulRowCount, ExcelFilePath)
                TrcSource.TraceEvent(TraceEventType.Information, 8, msg)
            End If

        End If

        ' The temporary import control is released once the import is committed or declined.
        ImportSpreadsheetControl.Dispose()

    End Sub

End Class
