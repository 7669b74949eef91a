' Handlers and helpers for the main ribbon form. The ribbon buttons import patient information
' from a spreadsheet, choose the PDF export folder and merge a second Access database into the
' open one. The merge helpers copy tests and patients between two XPO units of work and write only
' at the end with a single commit. Other handlers keep grid focus, cell colours, spin editors and
' memo colours consistent, and a chart paint handler draws rectangles and checkmarks over the SNR
' bars. A small nested class holds one frequency's percentile norms and can interpolate them onto
' a test frequency.
Imports System.IO
Imports DevExpress.Data.Filtering
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.Xpo
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.Win32
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.API.Native.Implementation
Imports DevExpress.Office.Utils
Imports System.Reflection
Imports System.Linq
Imports DevExpress.Skins
Imports ExpressDB.My.Resources
Imports System.ComponentModel

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


    ''' <summary>
    ''' Holds the 95th, 90th, 10th and 5th percentile norm values for one frequency. The values are
    ''' set once in the constructor and exposed only through read-only properties.
    ''' </summary>
    Private Class BTNormsDataPerFrequency
        Public Sub New(ByVal f As Single, ByVal b95 As Single, ByVal b90 As Single, ByVal b10 As Single, ByVal b5 As Single)
            BTNFrequency = f
            BTNPercentile95 = b95
            BTNPercentile90 = b90
            BTNPercentile10 = b10
            BTNPercentile5 = b5
        End Sub

        ''' <summary>
        ''' Backing fields for the read-only properties below; only the constructor assigns them.
        ''' </summary>
        Private BTNFrequency, BTNPercentile95, BTNPercentile90, BTNPercentile10, BTNPercentile5 As Single

        ''' <summary>
        ''' Copies the four percentiles unchanged onto the test frequency, for when the test
        ''' frequency matches this entry's frequency exactly.
        ''' </summary>
        Public Sub SetValues(ByVal f As DPTestFrequency)
            f.BTNPercentile95 = Percentile95
            f.BTNPercentile90 = Percentile90
            f.BTNPercentile10 = Percentile10
            f.BTNPercentile5 = Percentile5
        End Sub

        ''' <summary>
        ''' Linearly interpolates each percentile between two bracketing norm entries, using where
        ''' f.FrequencyValue falls between low.Frequency and high.Frequency. For example, with low
        ''' at 1000 and P95 10, high at 2000 and P95 20, and f at 1500: 10 + (20 - 10) * 500 / 1000
        ''' = 15. low and high must have different frequencies, because their difference is the
        ''' divisor.
        ''' </summary>
        Public Shared Sub InterpolateValues(ByVal low As BTNormsDataPerFrequency, ByVal high As BTNormsDataPerFrequency, ByVal f As DPTestFrequency)
            f.BTNPercentile95 = CSng(low.Percentile95 + (high.Percentile95 - low.Percentile95) * (f.FrequencyValue - low.Frequency) / (high.Frequency - low.Frequency))
            f.BTNPercentile90 = CSng(low.Percentile90 + (high.Percentile90 - low.Percentile90) * (f.FrequencyValue - low.Frequency) / (high.Frequency - low.Frequency))
            f.BTNPercentile10 = CSng(low.Percentile10 + (high.Percentile10 - low.Percentile10) * (f.FrequencyValue - low.Frequency) / (high.Frequency - low.Frequency))
            f.BTNPercentile5 = CSng(low.Percentile5 + (high.Percentile5 - low.Percentile5) * (f.FrequencyValue - low.Frequency) / (high.Frequency - low.Frequency))


        End Sub


        Public ReadOnly Property Frequency As Single
            Get
                Frequency = BTNFrequency
            End Get
        End Property
        Public ReadOnly Property Percentile5 As Single
            Get
                Percentile5 = BTNPercentile5
            End Get
        End Property
        Public ReadOnly Property Percentile10 As Single
            Get
                Percentile10 = BTNPercentile10
            End Get
        End Property
        Public ReadOnly Property Percentile90 As Single
            Get
                Percentile90 = BTNPercentile90
            End Get
        End Property
        Public ReadOnly Property Percentile95 As Single
            Get
                Percentile95 = BTNPercentile95
            End Get
        End Property


    End Class

    ''' <summary>
    ''' Says which database operation is requested: create, save under a new name, or open.
    ''' </summary>
    Public Enum DatabaseAction
        NewDatabase
        SaveAsDatabase
        OpenDatabase
    End Enum

    ''' <summary>
    ''' Stored as Short. None is -1, so the named identifiers take 0 to 4 in declaration order.
    ''' </summary>
    Public Enum PatientIdentifierType As Short
        None = -1
        LastName
        FirstName
        PatientID
        DOB
        MotherLastName
    End Enum

    ''' <summary>
    ''' Selects whether the chart shows raw values or signal-to-noise ratios.
    ''' </summary>
    Public Enum GraphType
        ValueGraph
        SNRGraph
    End Enum

    ''' <summary>
    ''' One handler serves two ribbon toggle items and tells them apart by item name. Each setting
    ''' copies the toggle's Down state, so it follows the button every time it is clicked.
    ''' </summary>
    Private Sub iPrintOnePerPage_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iPrintOnePerPage.ItemClick, iPromptForName.ItemClick
        Select Case e.Item.Name
            Case "iPrintOnePerPage"
                PrintOnePerPage = iPrintOnePerPage.Down
            Case "iPromptForName"
                PromptForName = iPromptForName.Down
        End Select
    End Sub

    Private Sub iImportPatientInfo_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iImportPatientInfo.ItemClick
        '******************************
        'Open a dialog to import patient information from a spreadsheet (.xlsx, .xls or .csv)
        '******************************

        Try

            ' FInfo is assigned only after a file is chosen, and is used to remember that file's
            ' folder.
            Dim FInfo As FileInfo
            Dim myDlg As OpenFileDialog = New OpenFileDialog
            myDlg.Filter = "(*.xlsx;*.xls;*.csv)|*.xlsx;*.xls;*.csv"
            myDlg.Title = String.Format(Resources.ImportSpreadsheetFiles, BrandedProductName)

            ' GetValue returns Nothing when the value is missing. The empty check below then falls
            ' back to the user's home folder.
            Dim sInitial As String = My.Computer.Registry.GetValue(ProductRegistryKey, "PatientInfoImportFolder", Nothing)
            If (String.IsNullOrEmpty(sInitial)) Then
                sInitial = Environment.ExpandEnvironmentVariables("%HOMEDRIVE%%HOMEPATH%")
            Else
                Try
                    ' Appending a separator and taking DirectoryName normalises the saved folder
                    ' path. A malformed path throws, and the catch falls back to the home folder.
                    Dim d As FileInfo = New FileInfo(sInitial & "\")
                    sInitial = d.DirectoryName
                Catch ex As Exception
                    sInitial = Environment.ExpandEnvironmentVariables("%HOMEDRIVE%%HOMEPATH%")
                End Try
            End If
            myDlg.InitialDirectory = sInitial
            ' This second Title assignment replaces the one set above, so the choose-file text is
            ' the title the dialog shows.
            myDlg.Title = String.Format(Resources.ImportChoosePatientInfoImportFile, BrandedProductName)

            If myDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                FInfo = New FileInfo(myDlg.FileName)
                ' The folder is saved before the import runs, so the next import starts there even
                ' if this import fails.
                My.Computer.Registry.SetValue(ProductRegistryKey, "PatientInfoImportFolder", FInfo.DirectoryName)

                Cursor.Current = Cursors.WaitCursor
                Spreadsheet.ImportPatientInfo(myDlg.FileName)
            End If
        Catch ex As Exception
            LogException(ex, True)
        Finally
            ' Restores the cursor on every path, including cancel and exceptions.
            Cursor.Current = Cursors.Default
        End Try
    End Sub


    Private Sub iPDFExportFolder_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iPDFExportFolder.ItemClick
        Try
            Dim myDlg As FolderBrowserDialog = New FolderBrowserDialog
            ' Pre-selects the saved folder only when it still exists; otherwise the dialog opens
            ' at its default location.
            If IO.Directory.Exists(PDFExportFolder) Then
                myDlg.SelectedPath = PDFExportFolder
            End If
            If myDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The registry, the field and the button hint are all updated together, so the
                ' tooltip always shows the folder in use.
                My.Computer.Registry.SetValue(ProductRegistryKey, "PDFExportFolder", myDlg.SelectedPath)
                PDFExportFolder = myDlg.SelectedPath
                iPDFExportFolder.Hint = String.Format(Resources.PDFExportFolderLocation, PDFExportFolder)
            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    Private Sub riNotesEx_EditValueChanged(sender As Object, e As EventArgs) Handles riNotesEx.EditValueChanged
        ' NotesEx seems to stick without closing and losing focus of the cell unless the editor is explicitly closed
        GridViewTests.PostEditor()
    End Sub

    Private Sub riTester_Spin(sender As Object, e As SpinEventArgs) Handles riTester.Spin
        ' Marks the spin as handled, so the editor skips its default step and spin buttons, arrow
        ' keys or the mouse wheel do not change the value.
        e.Handled = True
    End Sub

    Private Sub riScreeningStateEdit_Spin(sender As Object, e As SpinEventArgs) Handles riScreeningStateEdit.Spin
        e.Handled = True
    End Sub

    Private Sub riEar_Spin(sender As Object, e As SpinEventArgs) Handles riEar.Spin
        e.Handled = True
    End Sub

    Private Sub GridViewPatients_LostFocus(sender As Object, e As EventArgs) Handles GridViewPatients.LostFocus
        ' Force the focused column to be the name
        Dim gv As GridView = GridControl1.MainView
        ' When the patients grid loses focus, the focused column is moved back to LastName. The
        ' same column is focused whenever the user comes back to the grid.
        gv.FocusedColumn = gv.Columns.ColumnByFieldName("LastName")
    End Sub

    Private Sub GridViewTests_LostFocus(sender As Object, e As EventArgs) Handles GridViewTests.LostFocus
        ' Force the focused column to be the test date
        Dim gv As GridView = GridControlTests.MainView
        ' Same rule for the tests grid: on leaving, focus returns to the TestDate column.
        gv.FocusedColumn = gv.Columns.ColumnByFieldName("TestDate")
    End Sub

    Private Sub GridViewPatients_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles GridViewPatients.CustomDrawCell
        ' This subroutine directs a patients grid to draw the cells with appropriate colors.
        ' A selected row keeps its default appearance, the row the mouse is hovering over
        ' is drawn inverted, and all other rows are drawn black on white.
        If GridViewPatients.IsRowSelected(e.RowHandle) Then
            ' keep the default appearance of the selected row
        ElseIf e.RowHandle = NewHoverRowHandle Then
            ' BackColor2 is set to black as well, so any gradient fill on the hovered row stays
            ' solid black.
            e.Appearance.ForeColor = Color.White
            e.Appearance.BackColor = Color.Black
            e.Appearance.BackColor2 = Color.Black
        Else
            e.Appearance.ForeColor = Color.Black
            e.Appearance.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Copies one test from the merge unit of work into the active one and attaches it to
    ''' ActivePatient. The concrete class found in XPO metadata picks the branch. Each branch
    ''' creates the matching test type, clones its fields and then clones every frequency into a new
    ''' frequency object. An unknown type shows and logs err and sets shouldReturn so the callers
    ''' stop before committing. TestsAdded counts only tests that were actually attached.
    ''' </summary>
    Private Shared Sub AddTestToPatient(ByRef err As String, ByRef TestsAdded As Integer, MergeDataUow As UnitOfWork, ActiveDatabaseUow As UnitOfWork, ActivePatient As Patient, MergeTest As Test, ByRef shouldReturn As Boolean)
        shouldReturn = False
        Dim Tinfo As DevExpress.Xpo.Metadata.XPClassInfo = MergeDataUow.GetClassInfo(MergeTest)
        If Tinfo.ClassType = GetType(DPTest) Then
            Dim DPT As New DPTest(ActiveDatabaseUow)
            DPT.Clone(ActiveDatabaseUow, CType(MergeTest, DPTest))
            For Each MergeFreq As Frequency In MergeTest.Frequencies
                Dim DPFreq As New DPTestFrequency(ActiveDatabaseUow)
                DPFreq.Clone(CType(MergeFreq, DPTestFrequency))
                DPT.Frequencies.Add(DPFreq)
            Next
            ActivePatient.Tests.Add(DPT)
            LogMessage(String.Format("Patient {2}: Added DP test dated {0} with {1} frequencies", DPT.TestDate, DPT.Frequencies.Count, ActivePatient.LastName), TraceEventType.Information)
            TestsAdded += 1
        ElseIf Tinfo.ClassType = GetType(TETest) Then
            Dim TET As New TETest(ActiveDatabaseUow)
            TET.Clone(ActiveDatabaseUow, CType(MergeTest, TETest))
            For Each MergeFreq As Frequency In MergeTest.Frequencies
                Dim TEFreq As New TETestFrequency(ActiveDatabaseUow)
                TEFreq.Clone(CType(MergeFreq, TETestFrequency))
                TET.Frequencies.Add(TEFreq)
            Next
            ActivePatient.Tests.Add(TET)
            LogMessage(String.Format("Patient {2}: Added TE test dated {0} with {1} frequencies", TET.TestDate, TET.Frequencies.Count, ActivePatient.LastName), TraceEventType.Information)
            TestsAdded += 1
        ElseIf Tinfo.ClassType = GetType(DPHFTest) Then
            Dim DPH As New DPHFTest(ActiveDatabaseUow)
            DPH.Clone(ActiveDatabaseUow, CType(MergeTest, DPTest))
            For Each MergeFreq As Frequency In MergeTest.Frequencies
                Dim DPFreq As New DPTestFrequency(ActiveDatabaseUow)
                DPFreq.Clone(CType(MergeFreq, DPTestFrequency))
                DPH.Frequencies.Add(DPFreq)
            Next
            ActivePatient.Tests.Add(DPH)
            LogMessage(String.Format("Patient {2}: Added DPHF test dated {0} with {1} frequencies", DPH.TestDate, DPH.Frequencies.Count, ActivePatient.LastName), TraceEventType.Information)
            TestsAdded += 1
        Else
            err = String.Format("unnamed test type not recognized: {0}", Tinfo.ClassType.ToString)
            XtraMessageBox.Show(err, BrandedProductName)
            LogMessage(err, TraceEventType.Error)
            shouldReturn = True
            Return
        End If
    End Sub


    ''' <summary>
    ''' Adds every test of MergePatient that ActivePatient does not already have. A test counts as a
    ''' duplicate when both TestDate and InstrumentSerial are equal. Duplicates are logged and
    ''' skipped. The first unrecognised test type sets shouldReturn and ends the loop at once, and
    ''' the caller passes that on.
    ''' </summary>
    Private Shared Sub AddTests(err As String, ByRef TestsAdded As Integer, MergeDataUow As UnitOfWork, ActiveDatabaseUow As UnitOfWork, MergePatient As Patient, ActivePatient As Patient, ByRef shouldReturn As Boolean)
        shouldReturn = False
        For Each MergeTest As Test In MergePatient.Tests
            Dim IsTestFound As Boolean = False
            For Each ActiveTest As Test In ActivePatient.Tests
                ' Exit For stops at the first match. The other active tests are not checked once a
                ' duplicate is found.
                If ActiveTest.TestDate = MergeTest.TestDate And ActiveTest.InstrumentSerial = MergeTest.InstrumentSerial Then
                    IsTestFound = True
                    LogMessage(String.Format("Patient {2}: test dated {0} on instrument {1} was not added (already found)", MergeTest.TestDate, ActiveTest.InstrumentSerial, MergePatient.LastName), TraceEventType.Information)
                    Exit For
                End If
            Next
            If Not IsTestFound Then
                Dim sr As Boolean
                AddTestToPatient(err, TestsAdded, MergeDataUow, ActiveDatabaseUow, ActivePatient, MergeTest, sr)
                If sr = True Then
                    shouldReturn = True
                    Return
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Merges another .mdb file into the currently open database. Unnamed-patient tests are merged
    ''' first. Each named merge patient is then matched to an active patient by last name, first
    ''' name and patient ID, or cloned as a new patient. Only tests not already present are added.
    ''' All changes stay in ActiveMagUow until the single CommitChanges, so any early Return or
    ''' exception leaves the open database unchanged.
    ''' </summary>
    Private Sub iMergeData_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iMergeData.ItemClick
        Dim mergedialog As OpenFileDialog = New OpenFileDialog
        Dim MergeFileName As String = String.Empty
        Dim errstring As String = String.Empty
        ' Placeholder FileInfo objects; both are replaced before they are used in the log and
        ' completion messages.
        Dim MergeFileInfo As FileInfo = New FileInfo("undefined")
        Dim CurrentFileInfo As FileInfo = New FileInfo("undefined")
        With mergedialog
            .Filter = String.Concat(Resources.Database, " (*.mdb)|*.mdb")
            mergedialog.RestoreDirectory = True
            .DefaultExt = ".mdb"
            .Title = Resources.DatabaseToMerge
            If mergedialog.ShowDialog <> Windows.Forms.DialogResult.OK Then Return

            Try
                ' A connection string is built only when both the current and the chosen file
                ' names are present. Otherwise MergeFileName stays empty and the merge stops.
                If Not String.IsNullOrEmpty(CurrentDatabaseFileName) And Not String.IsNullOrEmpty(.FileName) Then
                    CurrentFileInfo = New FileInfo(CurrentDatabaseFileName)
                    MergeFileInfo = New FileInfo(.FileName)
                    ' Merging a file into itself is refused by comparing full paths, so different
                    ' relative spellings of the same file are also caught.
                    If CurrentFileInfo.FullName = MergeFileInfo.FullName Then
                        XtraMessageBox.Show(Me, Resources.ChooseDifferentFile, BrandedProductName)
                        Return
                    End If
                    LogMessage(String.Format("Starting merge of database {0} into {1}", MergeFileInfo.FullName, CurrentFileInfo.FullName), TraceEventType.Information)
                    ' An empty MergeFileName after this block is the signal to stop without
                    ' merging.
                    MergeFileName = DevExpress.Xpo.DB.AccessConnectionProvider.GetConnectionString(MergeFileInfo.FullName)
                End If
            Catch ex As Exception
                LogException(ex, True)
                Return
            End Try
            If String.IsNullOrEmpty(MergeFileName) Then Return
            Dim sdl As SimpleDataLayer = Nothing
            Dim MergeDataUow As UnitOfWork = Nothing
            Dim ActiveMagUow As UnitOfWork = Nothing
            Try
                ' Opens a separate data layer on the merge file. toDispose receives the extra
                ' objects the provider creates, and the Finally block disposes them.
                sdl = XpoDefault.GetDataLayer(MergeFileName, Nothing, DevExpress.Xpo.DB.AutoCreateOption.SchemaOnly, toDispose)
            Catch ex As Exception
                LogException(ex, True)
                Return
            End Try
            Try
                ' Selects the single unnamed patient in each database; tests without a named
                ' patient are kept under it.
                Dim criteria As CriteriaOperator = CriteriaOperator.Parse("UnNamed = True")

                MergeDataUow = New UnitOfWork(sdl)
                ' A parameterless UnitOfWork uses XPO's default data layer, which here is the
                ' database already open in the form.
                ActiveMagUow = New UnitOfWork
                'Load the unnamed patient from the MergeDB and the ActiveDB
                Dim MergeUnnamedPatient As Patient = CType(MergeDataUow.FindObject(GetType(Patient), criteria), Patient)
                Dim ActiveUnnamedPatient As Patient = CType(ActiveMagUow.FindObject(GetType(Patient), criteria), Patient)
                ' Both databases must have an unnamed patient. If either is missing, the merge
                ' stops before anything is copied.
                If MergeUnnamedPatient Is Nothing OrElse ActiveUnnamedPatient Is Nothing Then
                    errstring = "Database is missing unnamed patient"
                    XtraMessageBox.Show(errstring, BrandedProductName)
                    LogMessage(errstring, TraceEventType.Error)
                    Return
                End If

                Dim TestsAdded As Integer = 0
                Dim ShouldReturn As Boolean

                AddTests(errstring, TestsAdded, MergeDataUow, ActiveMagUow, MergeUnnamedPatient, ActiveUnnamedPatient, ShouldReturn)
                If ShouldReturn Then Return

                Dim PatientsAdded As Integer
                Dim m As XPCollection = New XPCollection(MergeDataUow, GetType(Patient))
                LogMessage(String.Format("found {0} patients (including Unnamed) in the merge database", m.Count), TraceEventType.Information)
                For Each MPV As Patient In m
                    ' The unnamed patient is skipped here because its tests were already merged
                    ' above.
                    If MPV.UnNamed Then Continue For

                    Debug.Print(" patient " & MPV.LastName & " " & MPV.FirstName & " " & MPV.PatientID)
                    ' Active patients are re-queried for each merge patient, and the unnamed
                    ' active patient is skipped in matching.
                    Dim p As XPCollection = New XPCollection(ActiveMagUow, GetType(Patient))
                    Dim ActivePatient As Patient = Nothing
                    For Each APV As Patient In p
                        If APV.UnNamed Then Continue For
                        ' A match needs all three fields to be equal. A patient whose ID differs,
                        ' even with the same name, becomes a new patient.
                        If MPV.LastName = APV.LastName And MPV.FirstName = APV.FirstName And APV.PatientID = MPV.PatientID Then
                            ActivePatient = APV
                            LogMessage(String.Format("found matching patient:  {0}  {1} {2}", APV.LastName, APV.FirstName, APV.PatientID), TraceEventType.Information)
                            Exit For
                        End If
                    Next
                    If Not ActivePatient Is Nothing Then
                        AddTests(errstring, TestsAdded, MergeDataUow, ActiveMagUow, MPV, ActivePatient, ShouldReturn)
                        If ShouldReturn Then Return
                    Else
                        ' A patient with no match is cloned into the active unit of work and
                        ' counted, then gets all of its tests through AddTests. A new patient has
                        ' no tests yet, so the duplicate check finds none.
                        Dim NewPatient As New Patient(ActiveMagUow)
                        NewPatient.Clone(MPV)
                        LogMessage(String.Format("found new patient:  {0}  {1} {2}", NewPatient.LastName, NewPatient.FirstName, NewPatient.PatientID), TraceEventType.Information)
                        PatientsAdded += 1
                        AddTests(errstring, TestsAdded, MergeDataUow, ActiveMagUow, MPV, NewPatient, ShouldReturn)
                        If ShouldReturn Then Return
                    End If
                Next
                ' The only write to the open database. Everything added above is saved here in one
                ' step, and the grids are refreshed after the summary message.
                ActiveMagUow.CommitChanges()
                Dim msg As String = String.Format("Merge of databases {0} into {1} is completed. Total of {2} patients and {3} tests added.", MergeFileInfo.FullName, CurrentFileInfo.FullName, PatientsAdded, TestsAdded)
                LogMessage(msg, TraceEventType.Information)
                XtraMessageBox.Show(msg, BrandedProductName)
                RefreshViews()
            Catch ex As Exception
                LogException(ex, True)
            Finally
                ' Disposal runs on every path. The units of work go first, then the merge data
                ' layer and the provider's objects, so no connection to the merge file stays open.
                If MergeDataUow IsNot Nothing Then MergeDataUow.Dispose()
                If ActiveMagUow IsNot Nothing Then ActiveMagUow.Dispose()
                If sdl IsNot Nothing Then sdl.Dispose()
                If toDispose IsNot Nothing Then
                    For Each d As IDisposable In toDispose
                        d.Dispose()
                    Next
                End If
            End Try
        End With
    End Sub


    ''' <summary>
    ''' Gives the frequencies memo the skin's form colours in its normal, read-only, disabled and
    ''' focused appearances, so the memo looks the same in every state. Only the read-only
    ''' appearance sets its Use flags explicitly. The debug line prints the resulting read-only
    ''' colours as hexadecimal ARGB values.
    ''' </summary>
    Sub SetMemoEditColors()
        Dim appSkin As SkinElement = CommonSkins.GetSkin(LayoutControl1.LookAndFeel).Item(CommonSkins.SkinForm)
        Dim cmsk As Skin = CommonSkins.GetSkin(LayoutControl1.LookAndFeel)

        With MemoFrequencies.Properties

            .AppearanceReadOnly.BackColor = appSkin.Color.BackColor
            .AppearanceReadOnly.ForeColor = appSkin.Color.ForeColor
            .AppearanceReadOnly.Options.UseBackColor = True
            .AppearanceReadOnly.Options.UseForeColor = True

            .AppearanceDisabled.BackColor = appSkin.Color.BackColor
            .AppearanceDisabled.ForeColor = appSkin.Color.ForeColor

            .AppearanceFocused.BackColor = appSkin.Color.BackColor
            .AppearanceFocused.ForeColor = appSkin.Color.ForeColor

            .Appearance.BackColor = appSkin.Color.BackColor
            .Appearance.ForeColor = appSkin.Color.ForeColor
        End With

        Dim s As String = String.Format("BackColor is {0:x} ForeColor is {1:x} ", MemoFrequencies.Properties.AppearanceReadOnly.BackColor.ToArgb, MemoFrequencies.Properties.AppearanceReadOnly.ForeColor.ToArgb)
        Debug.Print(s)
        MemoFrequencies.Refresh()

    End Sub

    ''' <summary>
    ''' Paints over the SNR_CLIPPED bar series. Each point tagged with an IA_SNRGraphTag gets a set
    ''' of rectangles below its bar, filled or outlined, and optionally a checkmark above the bar.
    ''' Pixel sizes come from converting chart values to screen coordinates, so the drawing follows
    ''' zoom and resize.
    ''' </summary>
    Private Sub OnCustomPaintIA(sender As Object, e As CustomPaintEventArgs)
        Dim Diagram As DevExpress.XtraCharts.XYDiagram2D = CType(ChartSNR.Diagram, XYDiagram2D)
        Dim series As Series = ChartSNR.Series("SNR_CLIPPED")
        If series.Points.Count < 2 Then Return  ' We don't graph this if there are not enough points to form a nice line

        Dim view As SideBySideBarSeriesView = CType(series.View, SideBySideBarSeriesView)
        Dim AxisX As AxisX = view.AxisX
        Dim AxisY As AxisY = view.AxisY

        Dim p1 As DevExpress.XtraCharts.ControlCoordinates = Diagram.DiagramToPoint(series.Points.Item(0).Argument, series.Points.Item(0).Values(0))
        Dim p2 As DevExpress.XtraCharts.ControlCoordinates = Diagram.DiagramToPoint(series.Points.Item(1).Argument, series.Points.Item(1).Values(0))
        ' Bar width in pixels is the X spacing of the first two points times the view's relative
        ' BarWidth. For example, with points 40 px apart and BarWidth 0.6, bars are 24 px wide.
        ' This assumes evenly spaced arguments.
        Dim barPixelWidth As Integer = CInt((p2.Point.X - p1.Point.X) * view.BarWidth)

        Dim DB0 As DevExpress.XtraCharts.ControlCoordinates = Diagram.DiagramToPoint(series.Points.Item(0).Argument, 0.0)
        Dim DB10 As DevExpress.XtraCharts.ControlCoordinates = Diagram.DiagramToPoint(series.Points.Item(0).Argument, 10.0)
        ' Pixels per dB, measured between 0 and 10 dB at the first argument. If 0 dB maps to Y 300
        ' and 10 dB to Y 200, dbheight is 10.
        Dim dbheight As Single = CSng((DB0.Point.Y - DB10.Point.Y) / 10.0)

        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        Dim BoundsRectangle As Rectangle = e.Bounds
        Dim BackColor As Color = Diagram.DefaultPane.BackColor

        For Each sp As SeriesPoint In series.Points

            Dim gt As IA_SNRGraphTag = TryCast(sp.Tag, IA_SNRGraphTag)
            ' Only points that carry an IA_SNRGraphTag get overlays; other points are drawn with
            ' the normal chart appearance only.
            If gt Is Nothing Then Continue For

            Dim pt As DevExpress.XtraCharts.ControlCoordinates = Diagram.DiagramToPoint(sp.Argument, sp.Values.Item(0))
            ' Create a list of displaced rectangles starting from the bar chart position and going down.
            Dim rl As New List(Of Rectangle)
            CreateStackedRectangles(pt, barPixelWidth, DB0, dbheight, rl, 2)
            If rl.Count > 0 Then
                ' FillRectangles and DrawRectangles take arrays, so the list is copied into a
                ' sized array. It runs only when rectangles were produced.
                Dim MyRectangles(0 To rl.Count - 1) As Rectangle
                rl.CopyTo(MyRectangles)
                If gt.RectangleIsFilled Then
                    Using b As New SolidBrush(gt.Rectangle_Color)
                        g.FillRectangles(b, MyRectangles)
                    End Using
                Else
                    Using p As New Pen(gt.Rectangle_Color, 2.0F)
                        g.DrawRectangles(p, MyRectangles)
                    End Using
                End If
            End If

            If gt.DrawCheckmark Then
                Dim bmp As Bitmap
                ' Only the transparent-blue tag colour selects the blue checkmark; any other
                ' colour gets the red one.
                If gt.Checkmark_Color = IA_SNRGraphTag.IA_TRANSPARENT_BLUE Then
                    bmp = Resources.BlueCheckmark
                Else
                    bmp = Resources.RedCheckmark
                End If
                ' The checkmark is centred horizontally on the bar top, with its top edge 1.25
                ' image heights above the point. This leaves a quarter-height gap between the
                ' checkmark and the bar.
                g.DrawImage(bmp, CSng(pt.Point.X - bmp.Width / 2), CSng(pt.Point.Y - (bmp.Height * 5 / 4)), CSng(bmp.Width), CSng(bmp.Height))
                bmp.Dispose()
            End If
        Next
    End Sub

    Private Sub GridView2_RowCellDefaultAlignment(sender As Object, e As RowCellAlignmentEventArgs) Handles GridView2.RowCellDefaultAlignment
        ' Right-aligns every cell in this view regardless of column type.
        e.HorzAlignment = DevExpress.Utils.HorzAlignment.Far
    End Sub
End Class
