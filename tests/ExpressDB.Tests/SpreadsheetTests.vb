Imports System.IO
Imports Microsoft.Win32
Imports Xunit
Imports DevExpress.Xpo
Imports DevExpress.Spreadsheet
Imports ExpressDB

' Issue 8: jobs 19 and 20, the tests as a spreadsheet and the import of patients, from the main
' window the program starts.
Public Class SpreadsheetTests
    Inherits ProgramHome
    ''' <summary>
    ''' A WinForms timer ticks on the UI thread's message loop. The program's modal dialogs run that
    ''' loop while the test's call is blocked, so the handler can still answer them.
    ''' </summary>
    Private ReadOnly answerer As New Timer With {.Interval = 100}
    ''' <summary>The texts of the message boxes answered, and the mappings the column selector showed.</summary>
    Private ReadOnly answered As New List(Of String)

    ''' <summary>
    ''' The answerer is wired and started before any test body runs. This means every import dialog
    ''' or message box opened during a test gets an answer.
    ''' </summary>
    Public Sub New()
        ' Answers the program's dialogs as a user would: OK in the column selector, Yes to a
        ' message box.
        AddHandler answerer.Tick, Sub()
                                      ' OpenForms is copied with ToList first, because clicking OK
                                      ' or setting DialogResult closes a form and changes the
                                      ' collection being walked.
                                      For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                          If TypeOf f Is ImportColumSelector Then
                                              Dim selector = CType(f, ImportColumSelector)
                                              ' A header the program does not know, mapped by hand.
                                              Dim surname = selector.ColumnMappingsList.IndexOf(selector.ColumnMappingsList.FirstOrDefault(Function(c) c.UserSuppliedColumnName = "Surname"))
                                              If surname >= 0 Then
                                                  ' The Surname row is focused and LastName is
                                                  ' selected in the database list before MapButton is
                                                  ' clicked, so the click has both sides of the
                                                  ' mapping set.
                                                  selector.GridView1.FocusedRowHandle = surname
                                                  selector.LBDBItems.SelectedItem = selector.LBDBItems.Items.Cast(Of ImportEligibleDBColumn)().First(Function(c) c.Name = "LastName")
                                                  selector.MapButton.PerformClick()
                                              End If
                                              ' Each mapping is recorded as "header=column" before
                                              ' OK, which lets the import test look for
                                              ' "Surname=LastName".
                                              answered.AddRange(selector.ColumnMappingsList.Select(Function(c) c.UserSuppliedColumnName & "=" & c.ColumnName))
                                              selector.OKButton.PerformClick()
                                          ElseIf f.GetType().Name = "MessageBoxForm" Then
                                              ' The text is read before DialogResult is set,
                                              ' because setting it closes the box. Yes confirms
                                              ' the import.
                                              answered.Add(MessageBoxText(f))
                                              f.DialogResult = DialogResult.Yes
                                          End If
                                      Next
                                  End Sub
        answerer.Start()
    End Sub

    Public Overrides Sub Dispose()
        ' Disposing the timer stops its ticks before the base class closes the windows and deletes
        ' the home folder.
        answerer.Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Each test is on 5 March 2024 at the given hour and twenty minutes, so the hour fixes each
    ''' test's order by date. The outcome values used map to the export's texts: 1 is PASS, 0 is
    ''' REFER and -3 is Seal error.
    ''' </summary>
    Private Shared Function AddTest(uow As UnitOfWork, p As Patient, tester As String, outcome As Short, hour As Integer) As Test
        Dim t As New DPTest(uow)
        t.TestDate = New DateTime(2024, 3, 5, hour, 20, 0)
        t.Ear = "R"c
        t.TestOutcome = outcome
        t.Tester = tester
        t.ProtocolName = "DP 4s"
        t.InstrumentSerial = "ME1234567"
        p.Tests.Add(t)
        Return t
    End Function

    Private Shared Function PatientCount() As Integer
        ' A new Session reads what has been committed to the data layer, apart from any unit of
        ' work the test still holds.
        Return New XPCollection(New Session(), GetType(Patient)).Count
    End Function

    Private Shared Function Find(criteria As String) As Patient
        Dim found As New XPCollection(New Session(), GetType(Patient), DevExpress.Data.Filtering.CriteriaOperator.Parse(criteria))
        ' When nothing matches, found(0) fails on the empty collection, so a missing patient fails
        ' the test here rather than returning Nothing.
        Return CType(found(0), Patient)
    End Function

    <Fact>
    Public Sub ExportTestsToSpreadsheet_ShowsTestResultsAndStatistics()
        Dim form = StartMainForm()
        Dim uow As New UnitOfWork()
        Dim smith As New Patient(uow) With {.LastName = "Smith", .FirstName = "Ann", .PatientID = "S1", .DateOfBirth = New Date(2024, 3, 1)}
        AddTest(uow, smith, "Lee", 1, 9)
        AddTest(uow, smith, "Lee", 0, 10)
        AddTest(uow, smith, "Kim", 1, 11)
        ' This patient has no first name or birth date. Its single test, outcome -3, sorts first
        ' because the rows are ordered by last name.
        Dim jones As New Patient(uow) With {.LastName = "Jones", .PatientID = "J1"}
        AddTest(uow, jones, "Lee", -3, 12)
        uow.CommitChanges()
        form.XpCollPatients.Reload()
        form.GridViewPatients.Focus()
        ' Only rows whose patient is not UnNamed are selected, so the export covers just the two
        ' patients added above.
        For h As Integer = 0 To form.GridViewPatients.RowCount - 1
            If Not CType(form.GridViewPatients.GetRow(h), Patient).UnNamed Then form.GridViewPatients.SelectRow(h)
        Next
        ' The program's first header line is set directly, so it shows above the column headers in
        ' cell D1.
        headerLine1 = "Children's Hospital"

        Dim shown As Spreadsheet = Nothing
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    ' The spreadsheet window is polled for until it appears, then
                                    ' closed. The assertions after PerformClick rely on it having
                                    ' been found and closed by the time the click returns.
                                    shown = Application.OpenForms.OfType(Of Spreadsheet)().FirstOrDefault()
                                    If shown IsNot Nothing Then
                                        closer.Stop()
                                        shown.Close()
                                    End If
                                End Sub
        closer.Start()
        form.iExportTestsToSpreadsheet.PerformClick()
        closer.Dispose()

        Assert.NotNull(shown)
        Assert.True(shown.SpreadsheetControl1.ReadOnly)
        Dim sheets = shown.SpreadsheetControl1.Document.Worksheets
        Assert.Equal({"Test results", "Statistics"}, sheets.Select(Function(s) s.Name))
        Assert.Same(sheets(0), sheets.ActiveWorksheet)

        ' The header lines above, the 18 column headers in row 6, one row per test, by name and date.
        Dim results As Worksheet = sheets(0)
        ' Cells(row, column) counts from zero, so (0, 3) is D1, and (5, 0) is the header row's
        ' first cell.
        Assert.Equal("Children's Hospital", results.Cells(0, 3).DisplayText)
        ' The last used column index of 17 means 18 columns, A to R.
        Assert.Equal(17, results.Columns.LastUsedIndex)
        Assert.Equal("Last name", results.Cells(5, 0).DisplayText)
        Assert.Equal("Notes", results.Cells(5, 17).DisplayText)
        ' The last used row index of 9 means rows 6 to 9 hold the four tests under the header row
        ' at index 5.
        Assert.Equal(9, results.Rows.LastUsedIndex)
        Assert.Equal({"Jones", "Smith", "Smith", "Smith"}, Enumerable.Range(6, 4).Select(Function(r) results.Cells(r, 0).DisplayText))
        Assert.Equal({"Lee", "Lee", "Lee", "Kim"}, Enumerable.Range(6, 4).Select(Function(r) results.Cells(r, 13).DisplayText))
        ' Row 7 is the first patient's earliest test. Column 3 is the birth date in dd-MMM-yy
        ' form, and column 10 is the test's date and time.
        Assert.Equal("01-Mar-24", results.Cells(7, 3).DisplayText)
        Assert.Equal("05-Mar-24 09:20", results.Cells(7, 10).DisplayText)
        ' Column 9 turns the outcomes -3, 1, 0 and 1 into their texts, in row order.
        Assert.Equal({"Seal error", "PASS", "REFER", "PASS"}, Enumerable.Range(6, 4).Select(Function(r) results.Cells(r, 9).DisplayText))

        ' Pass rates per tester, then overall: Kim 1 of 1, Lee 1 pass and 1 refer of 3, overall 2 of 4.
        Dim statistics As Worksheet = sheets(1)
        Assert.Equal({"Kim", "Lee", "Overall"}, Enumerable.Range(6, 3).Select(Function(r) statistics.Cells(r, 0).DisplayText))
        Assert.Equal({"100.0%", "33.3%", "50.0%"}, Enumerable.Range(6, 3).Select(Function(r) statistics.Cells(r, 1).DisplayText))
        ' Column 2 is the refer rate. One refer of three tests gives 33.3%, and one of four
        ' overall gives 25.0%. Kim's refer cell is not checked.
        Assert.Equal({"33.3%", "25.0%"}, {statistics.Cells(7, 2).DisplayText, statistics.Cells(8, 2).DisplayText})
        ' Column 4 counts every test, the seal error included, which is why overall is 4 while
        ' only 3 are pass or refer.
        Assert.Equal({"1", "3", "4"}, Enumerable.Range(6, 3).Select(Function(r) statistics.Cells(r, 4).DisplayText))
        form.Close()
    End Sub

    ' ---- Import (job 20) ----

    Private Shared ReadOnly Header As String() = {"Last name", "First name", "Patient ID", "Date of birth", "History"}

    ''' <summary>A .xlsx or .xls file of the rows (text, numbers, dates) under the header row.</summary>
    Private Function WriteExcel(name As String, rows As Object()()) As String
        Dim fileName = Path.Combine(home, name)
        ' The extension picks the workbook type: HSSF writes the binary .xls format and XSSF
        ' writes .xlsx.
        Dim book As NPOI.SS.UserModel.IWorkbook = If(name.EndsWith(".xls"), CType(New NPOI.HSSF.UserModel.HSSFWorkbook(), NPOI.SS.UserModel.IWorkbook), New NPOI.XSSF.UserModel.XSSFWorkbook())
        Dim sheet = book.CreateSheet("Patients")
        Dim dateStyle = book.CreateCellStyle()
        dateStyle.DataFormat = book.CreateDataFormat().GetFormat("yyyy-mm-dd")
        Dim all = {CType(Header, Object())}.Concat(rows).ToList()
        For r As Integer = 0 To all.Count - 1
            Dim row = sheet.CreateRow(r)
            For c As Integer = 0 To all(r).Length - 1
                Dim v = all(r)(c)
                ' A Nothing value creates no cell at all, so it reads as blank, and short rows
                ' simply end early.
                If v Is Nothing Then Continue For
                Dim cell = row.CreateCell(c)
                ' Excel stores dates as numbers, so without the date format these cells would read
                ' back as plain numbers.
                If TypeOf v Is Date Then
                    cell.SetCellValue(CDate(v))
                    cell.CellStyle = dateStyle
                ElseIf TypeOf v Is Double OrElse TypeOf v Is Integer Then
                    ' Integers are written as numeric cells, which lets the import test check that
                    ' an ID such as 1002 is stored as the text "1002".
                    cell.SetCellValue(CDbl(v))
                Else
                    cell.SetCellValue(CStr(v))
                End If
            Next
        Next
        Using stream As New FileStream(fileName, FileMode.Create)
            book.Write(stream)
        End Using
        Return fileName
    End Function

    Private Function WriteCsv(name As String, headerLine As String, ParamArray lines As String()) As String
        Dim fileName = Path.Combine(home, name)
        ' Lines are written as given, so quoting a field that holds a comma is up to the caller.
        File.WriteAllLines(fileName, {headerLine}.Concat(lines))
        Return fileName
    End Function

    ''' <summary>Spreadsheet.ImportPatientInfo as iImportPatientInfo calls it, on the form's default instance.</summary>
    Private Shared Sub Import(fileName As String)
        ' Any exception from ImportPatientInfo reaches the caller, which the refusal test catches
        ' with Assert.Throws.
        Global.ExpressDB.My.MyProject.Forms.Spreadsheet.ImportPatientInfo(fileName)
    End Sub

    <Fact>
    Public Sub ImportPatientInfo_AddsThePatientsOfXlsxXlsAndCsvFiles()
        Dim form = StartMainForm()
        ' Counts are compared with this baseline rather than with zero.
        Dim before = PatientCount()

        Import(WriteExcel("patients.xlsx", {
            New Object() {"Adams", "Ann", "A1", New Date(2024, 1, 2), "twin"},
            New Object() {"Baker", Nothing, 1002, New Date(2024, 1, 3)},
            New Object() {"Clark", "Cy", "A3"}}))
        Import(WriteExcel("patients.xls", {
            New Object() {"Dunn", "Di", "X1", New Date(2023, 12, 30)},
            New Object() {"Evans", Nothing, "X2"},
            New Object() {Nothing, Nothing, "X3", New Date(2023, 11, 1)}}))
        ' The CSV's "Surname" header is mapped by the answerer. Its "Sex" column is extra, and its
        ' quoted history keeps its comma.
        Import(WriteCsv("patients.csv", "Surname,First name,Patient ID,Date of birth,History,Sex", "Fox,Fay,C1,2024-02-01,,F", "Gray,,C2,,""late, small"",", "Hill,Hal,3003,2024-02-03,,M"))

        ' Three files of three rows each add nine patients, including the .xls row that has an ID
        ' but no name.
        Assert.Equal(before + 9, PatientCount())
        Assert.Contains(answered, Function(a) a.Contains("3 patients are ready to be imported from " & Path.Combine(home, "patients.csv")))
        Assert.Contains("Surname=LastName", answered)
        Dim baker = Find("LastName = 'Baker'")
        Assert.Equal("1002", baker.PatientID)
        Assert.Equal(New Date(2024, 1, 3), baker.DateOfBirth)
        Assert.Equal("twin", Find("PatientID = 'A1'").Notes)
        Assert.Equal(New Date(2023, 12, 30), Find("PatientID = 'X1'").DateOfBirth)
        ' The quoted CSV field with a comma stays whole, and the History column lands in Notes.
        Assert.Equal("late, small", Find("PatientID = 'C2'").Notes)
        Assert.Equal("Fox", Find("PatientID = 'C1'").LastName)
        Assert.Equal("F"c, Find("PatientID = 'C1'").Sex)
        Assert.Equal(New Date(2024, 2, 3), Find("PatientID = '3003'").DateOfBirth)
        ' The main window's patient collection shows the imported patients without being reloaded
        ' by the test.
        Assert.Equal(before + 9, form.XpCollPatients.Count)
        form.Close()
    End Sub

    <Fact>
    Public Sub ImportPatientInfo_RefusesAFileWithAStoredIDAFutureBirthDateOrNoNameNorID()
        Dim form = StartMainForm()
        ' Seeding patient A1 makes the later file's A1 a clash with a stored ID.
        Import(WriteCsv("first.csv", "Last name,First name,Patient ID", "Adams,Ann,A1"))
        Dim before = PatientCount()
        Dim future = Date.Today.AddDays(2)

        Dim stored = Assert.Throws(Of Exception)(Sub() Import(WriteExcel("stored.xlsx", {
            New Object() {"Baker", Nothing, "B1"},
            New Object() {"Cole", Nothing, "A1"}})))
        Assert.StartsWith("Errors were found. Nothing was imported.", stored.Message)
        ' Row numbers count the header as row 1, so the second data row, the clash, is row 3.
        Assert.Contains("Row 3: the patient ID A1 already exists for Adams Ann.", stored.Message)

        Dim born = Assert.Throws(Of Exception)(Sub() Import(WriteExcel("future.xls", {
            New Object() {"Baker", Nothing, "B1"},
            New Object() {"Cole", Nothing, "C1", future}})))
        Assert.Contains(String.Format("The date {0} in cell D3 is in the future.", future), born.Message)

        ' The second CSV line has neither a last name nor an ID, which makes it row 3.
        Dim missing = Assert.Throws(Of Exception)(Sub() Import(WriteCsv("missing.csv", "Last name,First name,Patient ID,Date of birth", "Baker,,B1,", ",Cy,,2024-01-01")))
        Assert.Contains("Row 3: the last name or the patient ID is required.", missing.Message)

        ' The unchanged count shows that each refused file imported nothing, not even its valid
        ' first rows.
        Assert.Equal(before, PatientCount())
        form.Close()
    End Sub
End Class
