Imports System.IO
Imports Microsoft.Win32
Imports Xunit
Imports DevExpress.Xpo
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Preview
Imports ExpressDB

' Issue 7: jobs 17 and 18, the report of the selected patients' tests in the print preview and on
' the printer, and the report headers, from the main window the program starts. The printer is the
' machine's default printer, Debian's cups-pdf, which writes each job as a PDF in the user's ~/PDF.
Public Class ReportTests
    Inherits ProgramHome
    Private ReadOnly answerer As New Timer With {.Interval = 100}
    ''' <summary>The texts of the message boxes answered.</summary>
    Private ReadOnly answered As New List(Of String)
    ''' <summary>Done in the preview window, when one opens, before it is closed.</summary>
    Private inPreview As Action(Of PrintPreviewRibbonFormEx)
    ''' <summary>Each preview's pages as it showed them, and its scale factor.</summary>
    Private ReadOnly previews As New List(Of KeyValuePair(Of List(Of Page), Single))
    ''' <summary>The preview windows already read.</summary>
    Private ReadOnly closed As New HashSet(Of Form)
    ''' <summary>The logo the user chooses in the report headers dialog.</summary>
    Private ReadOnly logoFile As String = Path.Combine(home, "logo.png")
    Private choosingLogo As Boolean

    Public Sub New()
        ' Mono's file dialog opens on the user's desktop folder and stops on a message where it is missing.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        ' Reads and closes the preview, and answers message boxes, as a user would.
        AddHandler answerer.Tick, Sub()
                                      For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                          If TypeOf f Is PrintPreviewRibbonFormEx AndAlso f.Visible AndAlso closed.Add(f) Then
                                              Dim preview = CType(f, PrintPreviewRibbonFormEx)
                                              inPreview?.Invoke(preview)
                                              previews.Add(New KeyValuePair(Of List(Of Page), Single)(preview.PrintingSystem.Pages, preview.PrintingSystem.Document.ScaleFactor))
                                              preview.Close()
                                          ElseIf TypeOf f Is frmPrintHeader AndAlso f.Visible Then
                                              ' Four header lines and a logo, chosen through the file dialog, then OK.
                                              Dim headers = CType(f, frmPrintHeader)
                                              If String.IsNullOrEmpty(headers.PBUserLogo.ImageLocation) Then
                                                  If Not choosingLogo Then
                                                      choosingLogo = True
                                                      headers.HeaderTextBox1.Text = "Children's Hospital"
                                                      headers.HeaderTextBox2.Text = "Audiology Department"
                                                      headers.HeaderTextBox3.Text = "1 Main Street"
                                                      headers.HeaderTextBox4.Text = "Phone 555 0100"
                                                      headers.BeginInvoke(New Action(AddressOf headers.ChooseImageButton.PerformClick))
                                                  End If
                                              Else
                                                  headers.SimpleButton1.PerformClick()
                                              End If
                                          ElseIf f.GetType().Name = "DialogForm" AndAlso f.Visible Then
                                              Dim fileName = Descendants(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                              fileName.Text = logoFile
                                              Descendants(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                          ElseIf f.GetType().Name = "MessageBoxForm" Then
                                              answered.Add(MessageBoxText(f))
                                              f.DialogResult = DialogResult.OK
                                          End If
                                      Next
                                  End Sub
        answerer.Start()
    End Sub

    Public Overrides Sub Dispose()
        headerLine1 = "" : headerLine2 = "" : headerLine3 = "" : headerLine4 = ""
        If Not String.IsNullOrEmpty(Global.ExpressDB.My.Settings.HeaderLogoFile) Then File.Delete(Global.ExpressDB.My.Settings.HeaderLogoFile)
        Global.ExpressDB.My.Settings.HeaderLogoFile = ""
        Global.ExpressDB.My.Settings.Save()
        ' Closing the main window may still ask something: the answerer stops after.
        MyBase.Dispose()
        answerer.Dispose()
    End Sub

    ''' <summary>A DP test in the right ear that passed and a TE test in the left ear that was referred, three frequencies each.</summary>
    Private Shared Sub AddTests(uow As UnitOfWork, p As Patient, day As Integer)
        Dim dp As New DPTest(uow) With {.TestType = DbTestType.DP, .Ear = "R"c, .TestOutcome = 1, .TestDate = New DateTime(2024, 3, day, 9, 20, 0),
            .Flags = 3, .MinPassSetting = 0, .PassFreq = 3, .PassSNR = 6, .ProtocolName = "DP 4s", .TAvg = 4,
            .FWVersion = "2.1", .InstrumentSerial = "ME1234567", .ProbeSerial = "PB77", .Tester = "Lee", .Notes = "Calm baby"}
        p.Tests.Add(dp)
        Dim te As New TETest(uow) With {.TestType = DbTestType.TE, .Ear = "L"c, .TestOutcome = 0, .TestDate = New DateTime(2024, 3, day, 10, 20, 0),
            .Flags = 3, .MinPassSetting = -5, .PassFreq = 2, .PassSNR = 4, .ProtocolName = "TE 64s", .TAvg = 64,
            .FWVersion = "2.1", .InstrumentSerial = "ME1234567", .ProbeSerial = "PB77", .Tester = "Kim"}
        p.Tests.Add(te)
        For i As Integer = 1 To 3
            dp.Frequencies.Add(New DPTestFrequency(uow) With {.FrequencyValue = i + 1, .P1 = 65 * 256, .P2 = 55 * 256, .DPTEEmissions = 3200 + i * 256,
                .SNR = 2432, .NF = 768, .PercentBlockAccept = 99, .Result = "P"c})
            te.Frequencies.Add(New TETestFrequency(uow) With {.FrequencyValue = i, .TEPeak = 80 * 256, .DPTEEmissions = 2432, .SNR = 1280,
                .NF = 1152, .PercentBlockAccept = 99, .Result = "R"c})
        Next
    End Sub

    ''' <summary>Two patients with a DP and a TE test each, selected in the patients grid.</summary>
    Private Shared Sub AddAndSelectPatients(form As MainForm)
        Dim uow As New UnitOfWork()
        Dim smith As New Patient(uow) With {.LastName = "Smith", .FirstName = "Ann", .PatientID = "S-100", .DateOfBirth = New Date(2024, 3, 1), .Sex = "F"c}
        AddTests(uow, smith, 5)
        Dim jones As New Patient(uow) With {.LastName = "Jones", .FirstName = "Bob", .PatientID = "J-200", .DateOfBirth = New Date(2024, 2, 1), .Sex = "M"c}
        AddTests(uow, jones, 6)
        uow.CommitChanges()
        form.XpCollPatients.Reload()
        form.GridViewPatients.Focus()
        ' As the user clicks them, in the ID column.
        form.GridViewPatients.FocusedColumn = form.GridViewPatients.Columns.ColumnByFieldName("PatientID")
        For h As Integer = 0 To form.GridViewPatients.RowCount - 1
            If Not CType(form.GridViewPatients.GetRow(h), Patient).UnNamed Then form.GridViewPatients.SelectRow(h)
        Next
    End Sub

    Private Shared Function PageText(page As Page) As String
        Return String.Join(vbLf, page.Items.Where(Function(i) Not String.IsNullOrEmpty(i.Text)).Select(Function(i) i.Text))
    End Function

    ''' <summary>What each patient's pages show: name, ID, each test's title, date, outcome, pass criteria, frequency table and two charts.</summary>
    Private Shared Sub AssertPatientPages(pages As List(Of Page), lastName As String, firstName As String, id As String, day As Integer)
        Dim own = pages.Where(Function(p) PageText(p).Contains(lastName)).ToList()
        Assert.NotEmpty(own)
        Dim text = String.Join(vbLf, own.Select(AddressOf PageText))
        For Each expected In {firstName, id, "DPOAE (Distortion-Product Otoacoustic Emission) Test Report", "TEOAE (Transient-Evoked Otoacoustic Emission) Test Report",
                              New DateTime(2024, 3, day, 9, 20, 0).ToString(), New DateTime(2024, 3, day, 10, 20, 0).ToString(),
                              "Right Ear: PASS", "Left Ear: REFER", "Pass criterion: 3 frequencies", "Pass criterion: amplitude of at least -5 dB SPL",
                              "Pass criterion: SNR of at least 6 dB", "Pass criterion: SNR of at least 4 dB",
                              "   F2  L1  L2    DP    NF   SNR", "   3.0  65  55  14.5   5.0   9.5   P", "     F   L    TE    NF   SNR",
                              "   1.0  80   9.5   4.5   5.0    R", "Protocol name: DP 4s", "Instrument: FW 2.1  SN ME1234567  Probe SN PB77", "Notes: Calm baby"}
            Assert.Contains(expected, text)
        Next
        Assert.DoesNotContain(If(lastName = "Smith", "Jones", "Smith"), text)
        ' The emissions and SNR charts of each of the two tests, drawn to pictures.
        Assert.Equal(4, own.SelectMany(Function(p) p.Items).Count(Function(i) i.Image IsNot Nothing AndAlso i.Bounds.Size = New SizeF(890, 380)))
    End Sub

    <Fact>
    Public Sub Print_PreviewShowsEachPatientsTests_AndKeepsPageSettingsAndScale()
        Dim form = StartMainForm()
        AddAndSelectPatients(form)
        ' The user makes the report smaller in the preview.
        inPreview = Sub(preview)
                        Dim smaller = preview.Ribbon.Items.Cast(Of DevExpress.XtraBars.BarItem)().First(Function(i) i.Caption = "Scale -10%")
                        smaller.PerformClick()
                    End Sub
        ' Clicked in the ribbon, which takes the focus from the patients grid.
        Dim printButton = Descendants(form).OfType(Of Button)().First(Function(b) b.Text = form.iPrint.Caption)
        Assert.True(printButton.Focus())
        printButton.PerformClick()

        Dim first = Assert.Single(previews)
        AssertPatientPages(first.Key, "Jones", "Bob", "J-200", 6)
        AssertPatientPages(first.Key, "Smith", "Ann", "S-100", 5)
        ' The patients come in order of name, each from a new page.
        Assert.Contains("Jones", PageText(first.Key(0)))
        Dim settingsFile = Path.Combine(home, "en", "PageSettings.xml")
        Assert.True(File.Exists(settingsFile))
        Assert.Equal(CInt(first.Value * 100), Registry.GetValue(ProductRegistryKey, "ScaleFactor", 0))

        ' The next report takes the scale factor and the page settings kept, here turned to landscape.
        File.WriteAllText(settingsFile, File.ReadAllText(settingsFile).Replace("Landscape=""false""", "Landscape=""true"""))
        Dim landscape As Boolean
        inPreview = Sub(preview) landscape = preview.PrintingSystem.PageSettings.Landscape
        form.iPrint.PerformClick()
        Assert.Equal(2, previews.Count)
        Assert.Equal(first.Value, previews(1).Value, 2)
        Assert.True(landscape)
    End Sub

    ''' <summary>The folder where the machine's printer, cups-pdf, writes the user's jobs: PDF in the user's home in passwd.</summary>
    Private Shared Function PrinterOutputFolder() As String
        Dim entry = File.ReadAllLines("/etc/passwd").First(Function(l) l.StartsWith(Environment.UserName & ":"))
        Return Path.Combine(entry.Split(":"c)(5), "PDF")
    End Function

    Private Shared Function PdfText(file As String) As String
        Using pdftotext = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim text = pdftotext.StandardOutput.ReadToEnd()
            pdftotext.WaitForExit()
            Return text
        End Using
    End Function

    <Fact>
    Public Sub QuickPrint_PrintsTheSamePagesOnTheDefaultPrinter()
        Dim form = StartMainForm()
        AddAndSelectPatients(form)
        Dim started = Date.Now.AddSeconds(-1)
        form.iQuickPrint.PerformClick()

        Assert.Contains("4 tests printed on " & New Printing.PrinterSettings().PrinterName & ".", answered)
        ' The printer's PDF of the job, once it is written.
        Dim text As String = ""
        Dim waited = Stopwatch.StartNew()
        While Not text.Contains("S-100") AndAlso waited.Elapsed.TotalSeconds < 60
            Threading.Thread.Sleep(500)
            Dim folder = PrinterOutputFolder()
            If Directory.Exists(folder) Then
                For Each pdf In New DirectoryInfo(folder).GetFiles("*.pdf").Where(Function(i) i.LastWriteTime >= started)
                    text &= PdfText(pdf.FullName)
                Next
            End If
        End While
        For Each expected In {"Jones", "Bob", "J-200", "Smith", "Ann", "S-100", "DPOAE (Distortion-Product Otoacoustic Emission) Test Report",
                              "TEOAE (Transient-Evoked Otoacoustic Emission) Test Report", "Right Ear: PASS", "Left Ear: REFER",
                              "Pass criterion: SNR of at least 6 dB"}
            Assert.Contains(expected, text)
        Next
        Assert.Matches("3\.0 +65 +55 +14\.5 +5\.0 +9\.5 +P", text)
        Assert.Matches("4 ?/ ?4", text)
    End Sub

    <Fact>
    Public Sub ReportHeaders_FourLinesAndLogo_ShowInTheNextReportsPageHeader()
        Using logo As New Bitmap(60, 30)
            Using g = Graphics.FromImage(logo)
                g.Clear(Color.Red)
            End Using
            logo.Save(logoFile, Imaging.ImageFormat.Png)
        End Using
        Dim form = StartMainForm()
        AddAndSelectPatients(form)
        form.iReportHeaders.PerformClick()
        Assert.Equal("Phone 555 0100", headerLine4)

        form.iPrint.PerformClick()
        Dim lines = {"Children's Hospital", "Audiology Department", "1 Main Street", "Phone 555 0100"}
        For Each page In Assert.Single(previews).Key
            Dim header = page.Items.Where(Function(i) i.Bounds.Bottom <= 300).ToList()
            Assert.Equal(lines, header.Where(Function(i) Not String.IsNullOrEmpty(i.Text)).OrderBy(Function(i) i.Bounds.Top).Select(Function(i) i.Text))
            Dim shown = CType(Assert.Single(header, Function(i) i.Image IsNot Nothing).Image, Bitmap)
            Assert.Equal(Color.Red.ToArgb(), shown.GetPixel(30, 15).ToArgb())
        Next
    End Sub
End Class
