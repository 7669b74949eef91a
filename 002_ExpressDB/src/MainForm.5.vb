' Localizes the captions, tooltips and lookup lists of three grids: the patients grid
' (GridControl1), the recent-results grid and the banded tests grid. It then restores saved
' layouts and clears their filters. At startup it makes sure the placeholder patient and the
' database identity record exist. When the focused patient changes, it rebuilds the tests grid
' from a fresh Session, disposes the previous Session, and shows the focused test's frequency
' data. On closing it writes the layouts, skin settings and registry preferences back.
Option Explicit On

Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.Xpo
Imports DevExpress.XtraCharts
Imports DevExpress.Data.Filtering
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraBars
Imports DevExpress.XtraRichEdit
Imports DevExpress.Export
Imports DevExpress.XtraSpreadsheet
Imports System.IO.Ports
Imports DevExpress.Utils.Extensions
Imports WAUpdater
Imports System.Diagnostics

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ' The session of the tests grid's collection; the patients grids replace it on a new row.
    Private testsGridSession As Session

    ''' <summary>
    ''' Fills captions and lookup items before any saved layout is restored, and clears each view's
    ''' filter at the end. ForceInitialize makes GridControl1's view and columns available before
    ''' they are read further down.
    ''' </summary>
    Private Sub LocalizeViews()
        GridControl1.ForceInitialize()

        'BandedGridControl sets
        Dim mygrid As AdvBandedGridView = DirectCast(GridControlTests.MainView, AdvBandedGridView)
        Dim gridCols As GridColumnCollection = mygrid.Columns
        Dim gridbands As GridBandCollection = mygrid.Bands
        Dim tooltip_rc As String = My.Resources.Resources.RightClickForAdditionalOptions

        ' Bands are addressed by position, so the banded view needs at least two bands, with the
        ' result band first and the equipment band second.
        gridbands(0).Caption = My.Resources.Resources.Result
        gridbands(1).Caption = My.Resources.Resources.Equipment

        ' ColumnByFieldName returns Nothing for a field the view lacks, so every field name here
        ' must match an existing column or the assignment throws.
        gridCols.ColumnByFieldName("Stage").Caption = My.Resources.Resources.Stage
        gridCols.ColumnByFieldName("Notes").Caption = My.Resources.Resources.Notes
        gridCols.ColumnByFieldName("Ear").Caption = My.Resources.Resources.Ear
        gridCols.ColumnByFieldName("TestDate").Caption = My.Resources.Resources.TDate
        gridCols.ColumnByFieldName("TestOutcome").Caption = My.Resources.Resources.Result
        gridCols.ColumnByFieldName("ProtocolName").Caption = My.Resources.Resources.ProtocolName
        gridCols.ColumnByFieldName("TestType").Caption = My.Resources.Resources.TestType
        gridCols.ColumnByFieldName("TestNumber").Caption = My.Resources.Resources.TestNumber
        gridCols.ColumnByFieldName("TAvg").Caption = My.Resources.Resources.TAvg
        gridCols.ColumnByFieldName("Tester").Caption = My.Resources.Resources.Tester
        gridCols.ColumnByFieldName("Export").Caption = My.Resources.Resources.Exported
        gridCols.ColumnByFieldName("ScreeningSiteHTID").Caption = My.Resources.Resources.TestFacility
        gridCols.ColumnByFieldName("InstrumentSerial").Caption = My.Resources.Resources.InstrumentSerial
        gridCols.ColumnByFieldName("ProbeSerial").Caption = My.Resources.Resources.ProbeSerial
        gridCols.ColumnByFieldName("FWVersion").Caption = My.Resources.Resources.Version

        ' These columns keep their captions but cannot be added or removed through the
        ' customization form.
        gridCols.ColumnByFieldName("Export").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("ScreeningSiteHTID").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("Stage").OptionsColumn.ShowInCustomizationForm = False
        mygrid.FocusedColumn = gridCols.ColumnByFieldName("TestDate")

        ' Every column and every band gets the same right-click hint.
        For Each item In gridCols
            item.tooltip = tooltip_rc
        Next
        For Each item In gridbands
            item.tooltip = tooltip_rc
        Next

        ' Ear items
        riEar.Items.Add(New ImageComboBoxItem(My.Resources.Resources.Right, "R"c, -1))
        ' Each item maps a stored value to a caption, and -1 means no image. The Char values 'R'
        ' and 'L' must equal the values held in the Ear field.
        riEar.Items.Add(New ImageComboBoxItem(My.Resources.Resources.Left, "L"c, -1))

        ' TestOutcomeImage items
        riOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.PASS, CShort(1), 2))
        ' Values are built as Short with CShort because an item matches a cell only when the two
        ' values are equal, and a boxed Integer is not equal to a boxed Short. PASS (1) shows
        ' image 2 and REFER (0) shows image 0. The negative codes show no image, and -1 shows an
        ' empty caption.
        riOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.REFER, CShort(0), 0))
        riOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.CANNOTOBTAINPRESSURE, CShort(-4), -1))
        riOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.SealError, CShort(-3), -1))
        riOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.BadTest, CShort(-2), -1))
        riOutcome.Items.Add(New ImageComboBoxItem("", CShort(-1), -1))

        ' TestTypeImage items
        riTestTypeImage.Items.Add(New ImageComboBoxItem(My.Resources.Resources.TE, -1, -1))
        ' Test-type code -1 shows the TE caption and 1 shows DP. Codes 2 to 7 show DPHF with a
        ' numeric suffix of code minus one, so code 4 is shown as DPHF3.
        riTestTypeImage.Items.Add(New ImageComboBoxItem(My.Resources.Resources.DP, 1, -1))
        riTestTypeImage.Items.Add(New ImageComboBoxItem(My.Resources.Resources.DPHF & "1", 2, -1))
        riTestTypeImage.Items.Add(New ImageComboBoxItem(My.Resources.Resources.DPHF & "2", 3, -1))
        riTestTypeImage.Items.Add(New ImageComboBoxItem(My.Resources.Resources.DPHF & "3", 4, -1))
        riTestTypeImage.Items.Add(New ImageComboBoxItem(My.Resources.Resources.DPHF & "4", 5, -1))
        riTestTypeImage.Items.Add(New ImageComboBoxItem(My.Resources.Resources.DPHF & "5", 6, -1))
        riTestTypeImage.Items.Add(New ImageComboBoxItem(My.Resources.Resources.DPHF & "6", 7, -1))

        ' Stage items
        Dim rSI As New ImageComboBoxItem(My.Resources.Resources.Inpatient, "I"c, -1)
        Dim rSO As New ImageComboBoxItem(My.Resources.Resources.Outpatient, "O"c, -1)
        ' The same two item objects go into the stage editors of the patients, recent-results and
        ' tests grids, so all three show identical lists.
        riStageEdit.Items.Add(rSI)
        riStageEdit.Items.Add(rSO)
        riStageRecent.Items.Add(rSI)
        riStageRecent.Items.Add(rSO)
        riStageTest.Items.Add(rSI)
        riStageTest.Items.Add(rSO)

        ' sex items
        Dim rS As New ImageComboBoxItem(My.Resources.Resources.FeminineShort, "F"c, -1)
        Dim rSM As New ImageComboBoxItem(My.Resources.Resources.MasculineShort, "M"c, -1)
        riSexPatient.Items.Add(rS)
        riSexPatient.Items.Add(rSM)
        ' A third item with a space value gives a blank caption, so a space stored in the Sex
        ' field displays as empty.
        riSexPatient.Items.Add(New ImageComboBoxItem("", " "c, -1))
        riSexRecentPatient.Items.Add(rS)
        riSexRecentPatient.Items.Add(rSM)
        riSexRecentPatient.Items.Add(New ImageComboBoxItem("", " "c, -1))


        'screening status
        Dim rS0 As New ImageComboBoxItem(My.Resources.Resources.NotScreened, CS_NOT_SCREENED, -1)
        ' Each screening-status item is added to both the patients and the recent-results editors,
        ' so the two lists keep the same order: not screened, in progress, completed, exported.
        riScreeningStateEdit.Items.Add(rS0)
        riScreeningStateRecentEdit.Items.Add(rS0)
        Dim rS1 As New ImageComboBoxItem(My.Resources.Resources.InProgress, CS_IN_PROGRESS, -1)
        riScreeningStateEdit.Items.Add(rS1)
        riScreeningStateRecentEdit.Items.Add(rS1)
        Dim rS2 As New ImageComboBoxItem(My.Resources.Resources.Completed, CS_COMPLETED, -1)
        riScreeningStateEdit.Items.Add(rS2)
        riScreeningStateRecentEdit.Items.Add(rS2)
        Dim rS3 As New ImageComboBoxItem(My.Resources.Resources.Exported, CS_EXPORTED, -1)
        riScreeningStateEdit.Items.Add(rS3)
        riScreeningStateRecentEdit.Items.Add(rS3)

        'nurs_type items
        ' parse nur_type.TXT read types of nursery from it
        Dim nur_typelist As New FileInfo(HTProgramInfoFolder & "\nur_type.TXT")
        ' ParseType1PickList fills this list from nur_type.TXT in the program info folder. CChar
        ' keeps only the first character of each HTCode, so every nursery value stored in the
        ' editors is a single Char.
        Dim itemList As New BindingList(Of NameCodeEntity)
        ParseType1PickList(nur_typelist, itemList)
        For Each nrType As NameCodeEntity In itemList
            Dim myChar As Char = CChar(nrType.HTCode)
            Dim nrRec As New ImageComboBoxItem(nrType.Name, myChar, -1)
            riNurseryPatient.Items.Add(nrRec)
            riNurseryRecentPatient.Items.Add(nrRec)
        Next


        ' Each facility's HTID becomes the stored value. The same item object is added to both the
        ' birth-facility and the test-facility editors.
        Dim hospital_file As New FileInfo(HTProgramInfoFolder & "\hospital.TXT")
        Dim hospitalItemList As New BindingList(Of Facility)
        ParseFacilityPickList(hospital_file, hospitalItemList)
        For Each hospital As Facility In hospitalItemList
            Dim newItem As New ImageComboBoxItem(hospital.FacilityName, hospital.FacilityHTID, -1)
            riBirthFacility.Items.Add(newItem)
            riTestFacility.Items.Add(newItem)
        Next

        ' gridCols is reused for the patients grid; the customization settings below apply only to
        ' this view's columns.
        Dim myView As GridView = DirectCast(GridControl1.MainView, GridView)
        gridCols = myView.Columns
        gridCols.ColumnByFieldName("LastName").Caption = My.Resources.Resources.LastName
        gridCols.ColumnByFieldName("FirstName").Caption = My.Resources.Resources.FirstName
        gridCols.ColumnByFieldName("DateOfBirth").Caption = My.Resources.Resources.DateOfBirth
        gridCols.ColumnByFieldName("Sex").Caption = My.Resources.Resources.Sex
        gridCols.ColumnByFieldName("Doctor").Caption = My.Resources.Resources.Physician
        gridCols.ColumnByFieldName("Stage").Caption = My.Resources.Resources.Stage
        gridCols.ColumnByFieldName("AlternatePatientID").Caption = My.Resources.Resources.AlternatePatienID
        gridCols.ColumnByFieldName("BirthWeight").Caption = My.Resources.Resources.BirthWeight
        gridCols.ColumnByFieldName("MotherFirstName").Caption = My.Resources.Resources.MotherFirstName
        gridCols.ColumnByFieldName("MotherLastName").Caption = My.Resources.Resources.MotherLastName
        gridCols.ColumnByFieldName("MotherMaidenName").Caption = My.Resources.Resources.MotherMaidenName
        gridCols.ColumnByFieldName("MotherDateOfBirth").Caption = My.Resources.Resources.MotherDateOfBirth
        gridCols.ColumnByFieldName("NurseryType").Caption = My.Resources.Resources.NurseryType
        gridCols.ColumnByFieldName("PatientID").Caption = My.Resources.Resources.PatientID
        gridCols.ColumnByFieldName("ScreeningStatus").Caption = My.Resources.Resources.ScreeningStatus
        gridCols.ColumnByFieldName("UserOutcome").Caption = My.Resources.Resources.UserOutcome
        gridCols.ColumnByFieldName("UserOutcomeDate").Caption = My.Resources.Resources.UserOutcomeDate
        gridCols.ColumnByFieldName("HospitalCode").Caption = My.Resources.Resources.BirthFacility
        gridCols.ColumnByFieldName("ScreeningSiteHTID").Caption = My.Resources.Resources.TestFacility
        gridCols.ColumnByFieldName("Stage").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("AlternatePatientID").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("BirthWeight").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("MotherFirstName").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("MotherLastName").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("MotherMaidenName").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("MotherDateOfBirth").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("NurseryType").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("ScreeningStatus").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("UserOutcome").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("UserOutcomeDate").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("HospitalCode").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("ScreeningSiteHTID").OptionsColumn.ShowInCustomizationForm = False

        For Each item In gridCols
            item.tooltip = My.Resources.Resources.RightClickForAdditionalOptions
        Next
        ' Focus starts on the last-name column.
        myView.FocusedColumn = gridCols.ColumnByFieldName("LastName")

        ' The recent-results grid gets the same captions as the patients grid except the
        ' user-outcome and facility columns, which are not set here.
        myView = DirectCast(GridRecentResults.MainView, GridView)
        gridCols = myView.Columns


        gridCols.ColumnByFieldName("LastName").Caption = My.Resources.Resources.LastName
        gridCols.ColumnByFieldName("FirstName").Caption = My.Resources.Resources.FirstName
        gridCols.ColumnByFieldName("DateOfBirth").Caption = My.Resources.Resources.DateOfBirth
        gridCols.ColumnByFieldName("Sex").Caption = My.Resources.Resources.Sex
        gridCols.ColumnByFieldName("Doctor").Caption = My.Resources.Resources.Physician
        gridCols.ColumnByFieldName("Stage").Caption = My.Resources.Resources.Stage
        gridCols.ColumnByFieldName("AlternatePatientID").Caption = My.Resources.Resources.AlternatePatienID
        gridCols.ColumnByFieldName("BirthWeight").Caption = My.Resources.Resources.BirthWeight
        gridCols.ColumnByFieldName("MotherFirstName").Caption = My.Resources.Resources.MotherFirstName
        gridCols.ColumnByFieldName("MotherLastName").Caption = My.Resources.Resources.MotherLastName
        gridCols.ColumnByFieldName("MotherMaidenName").Caption = My.Resources.Resources.MotherMaidenName
        gridCols.ColumnByFieldName("MotherDateOfBirth").Caption = My.Resources.Resources.MotherDateOfBirth
        gridCols.ColumnByFieldName("NurseryType").Caption = My.Resources.Resources.NurseryType
        gridCols.ColumnByFieldName("PatientID").Caption = My.Resources.Resources.PatientID
        gridCols.ColumnByFieldName("ScreeningStatus").Caption = My.Resources.Resources.ScreeningStatus

        gridCols.ColumnByFieldName("Stage").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("AlternatePatientID").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("BirthWeight").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("MotherFirstName").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("MotherLastName").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("MotherMaidenName").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("MotherDateOfBirth").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("NurseryType").OptionsColumn.ShowInCustomizationForm = False
        gridCols.ColumnByFieldName("ScreeningStatus").OptionsColumn.ShowInCustomizationForm = False

        For Each item In gridCols
            item.tooltip = My.Resources.Resources.RightClickForAdditionalOptions
        Next

        ' User-outcome items store one letter each, for example 'M' for missed and 'X' for
        ' follow-up discontinued.
        riUserOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.NTOMissed, "M"c, -1))
        riUserOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.NTORefused, "R"c, -1))
        riUserOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.NTOTransferred, "T"c, -1))
        riUserOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.NTODeceased, "D"c, -1))
        riUserOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.NTOScheduled, "S"c, -1))
        riUserOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.NTOBrokenAppointment, "B"c, -1))
        riUserOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.NTOLocateLost, "L"c, -1))
        riUserOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.NTOFollowUpDiscontinued, "X"c, -1))
        riUserOutcome.Items.Add(New ImageComboBoxItem(My.Resources.Resources.NTONoScrnDX, "E"c, -1))

        'Here's where we restore the grid layouts
        If File.Exists(gridRecentresultsLayoutFileName) Then
            ' Restoring happens after all captions and items are set. It runs only when the XML
            ' file exists, so a first run keeps the settings made above.
            GridRecentResults.MainView.RestoreLayoutFromXml(gridRecentresultsLayoutFileName)
        End If

        If File.Exists(grid1LayoutFileName) Then
            GridControl1.MainView.RestoreLayoutFromXml(grid1LayoutFileName)
        End If

        If File.Exists(bandedGridLayoutFileName) Then
            GridControlTests.MainView.RestoreLayoutFromXml(bandedGridLayoutFileName)
        End If

        myView = DirectCast(GridControl1.MainView, GridView)
        ' A restored layout can carry the filter that was active when it was saved. Clearing all
        ' three filters makes each grid start unfiltered.
        myView.ActiveFilterString = String.Empty

        myView = DirectCast(GridRecentResults.MainView, GridView)
        myView.ActiveFilterString = String.Empty

        mygrid.ActiveFilterString = String.Empty

    End Sub

    ''' <summary>
    ''' Returns the placeholder patient's Oid and the database's GUID through the ByRef parameters.
    ''' Both lookups share one UnitOfWork, which is committed and disposed at the end.
    ''' </summary>
    Private Sub SetupDatabase(ByRef UniqueDatabaseID As Guid, ByRef UnnamedPatientID As Integer)
        Dim criteria As CriteriaOperator
        Dim dataBaseIDsearchstring As String
        Dim placeholderPatient As Patient
        Dim dbID As DatabaseID

        ' FindObject takes the first patient flagged UnNamed. If none exists, one is created and
        ' committed at once, so it is saved before its name is adjusted.
        criteria = CriteriaOperator.Parse("UnNamed = True")
        Dim unitOfwork As New UnitOfWork
        placeholderPatient = DirectCast(unitOfwork.FindObject(GetType(Patient), criteria), Patient)
        If (placeholderPatient Is Nothing) Then
            placeholderPatient = New Patient(unitOfwork)
            placeholderPatient.UnNamed = True
            unitOfwork.CommitChanges()
        End If
        ' In direct-to-printer mode the expected last name is a single space; otherwise it is a
        ' space followed by the localized Unnamed text.
        Dim myString As String = " "
        If Not DirectToPrinter Then
            myString = String.Format(" " & My.Resources.Resources.Unnamed)
        End If
        ' The name is rewritten only when it differs from the mode-dependent value, so the patient
        ' list reloads only on a real change. The new name is committed before the list reloads.
        If placeholderPatient.LastName <> myString Then
            placeholderPatient.LastName = myString
            unitOfwork.CommitChanges()
            ' The patient list is reloaded so its grid shows the committed name.
            XpCollPatients.Reload()

        End If
        UnnamedPatientID = placeholderPatient.Oid


        ' The first DatabaseID record matching this criterion is taken as the database's identity.
        dataBaseIDsearchstring = "UniqueIdentifierID <> 0"
        criteria = CriteriaOperator.Parse(dataBaseIDsearchstring)

        dbID = DirectCast(unitOfwork.FindObject(GetType(DatabaseID), criteria), DatabaseID)
        If dbID Is Nothing Then
            'it is not, so this is the first time this program is run on this computer or 
            'the first time the database is opened with this program
            dbID = New DatabaseID(unitOfwork)
            ' A new record gets a fresh GUID, the brand string and the program build. It is saved
            ' by the final CommitChanges below.
            dbID.UniqueIdentifierID = Guid.NewGuid()
            dbID.Brand = "Contoso Medical"
            dbID.Build = ProgramBuildVersion
            TrcSource.TraceEvent(TraceEventType.Verbose, 4, "dbID created {0} {1} {2}", dbID.UniqueIdentifierID, dbID.Brand, dbID.Build)
        Else
            ' An existing record with an empty brand is not traced. A different brand is traced as
            ' a warning, and the expected brand only as verbose.
            If Not String.IsNullOrEmpty(dbID.Brand) Then
                If dbID.Brand <> "Contoso Medical" Then
                    TrcSource.TraceEvent(TraceEventType.Warning, 4, "This database was created in different brand {0} {1} {2}", dbID.UniqueIdentifierID, dbID.Brand, dbID.Build)
                Else
                    TrcSource.TraceEvent(TraceEventType.Verbose, 4, "dbID found {0} {1} {2}", dbID.UniqueIdentifierID, dbID.Brand, dbID.Build)
                End If
            End If
        End If
        UniqueDatabaseID = dbID.UniqueIdentifierID
        ' This commit is what saves a newly created DatabaseID. The UnitOfWork is disposed right
        ' after, so neither object from it may be used once the method returns.
        unitOfwork.CommitChanges()
        unitOfwork.Dispose()
    End Sub


    ''' <summary>
    ''' Edit and delete are enabled only when exactly one patient row is selected. In that case the
    ''' tests grid is rebound to that patient's tests and the focused test's frequency graphs and
    ''' data are shown; otherwise the frequency display is cleared.
    ''' </summary>
    Private Sub GridView1_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridViewPatients.FocusedRowChanged
        Try
            Dim searchOnNew As Boolean = True

            If GridViewPatients.SelectedRowsCount <> 1 Then
                searchOnNew = False
            End If
            ' Both items are set here first and may be narrowed further down for the placeholder
            ' row.
            iEditPatient.Enabled = searchOnNew
            iDeleteRecords.Enabled = searchOnNew

            If searchOnNew Then
                ' search again by the newly selected object in the patient grid
                Dim patientobject As Patient = DirectCast(GridViewPatients.GetRow(e.FocusedRowHandle), Patient)
                If patientobject IsNot Nothing Then
                    ' The placeholder row cannot be edited or deleted, but its tests still load
                    ' below.
                    If patientobject.Oid = g_NO_NAME_OID Then
                        iEditPatient.Enabled = False
                        iDeleteRecords.Enabled = False
                    End If
                    ' Filters the Patient reference by the focused patient's Oid, so only that
                    ' patient's tests are loaded.
                    Dim BOx1 As New BinaryOperator("Patient", patientobject.Oid, BinaryOperatorType.Equal)
                    ' A new Session per patient gives the tests collection fresh objects. The old
                    ' Session is disposed only after the grid is bound to the new collection, so
                    ' the grid never shows objects from a disposed Session.
                    Dim oldTestsSession As Session = testsGridSession
                    testsGridSession = New Session
                    XpCollTests = New XPCollection(testsGridSession, GetType(Test), BOx1)

                    ' Setting DataSource to Nothing first makes the grid drop the old collection
                    ' before binding the new one. The Finally block ensures EndUpdate still runs
                    ' if binding throws.
                    GridControlTests.BeginUpdate()
                    Try
                        GridControlTests.DataSource = Nothing
                        GridControlTests.DataSource = XpCollTests
                    Finally
                        GridControlTests.EndUpdate()
                    End Try
                    If oldTestsSession IsNot Nothing Then oldTestsSession.Dispose()

                    ' The test shown is whichever row the tests view focuses after rebinding. Exit
                    ' Sub skips CleanUpFrequency, so the graphs just drawn stay visible.
                    If XpCollTests.Count <> 0 Then
                        'automatically select latest test
                        Dim mytest As Test = DirectCast(GridViewTests.GetRow(GridViewTests.FocusedRowHandle), Test)
                        If mytest Is Nothing Then
                            Debug.Print("ewTests.GetRow(GridViewTests.FocusedRowHandle) is nothing")
                        Else
                            ShowFrequencyGraphs(mytest)
                            ShowFrequencyData(MemoFrequencies, mytest)
                            Exit Sub
                        End If
                    End If
                End If
            Else
                ' A multi-row selection enables delete but leaves edit disabled. With no rows
                ' selected, both stay disabled.
                If GridViewPatients.SelectedRowsCount > 1 Then iDeleteRecords.Enabled = True
            End If
            ' Reached when no single patient is selected, when the patient has no tests, or when
            ' no focused test row could be read.
            CleanUpFrequency()
        Catch ex As Exception
            ' Any failure in this handler is logged rather than passed on to the grid's event.
            LogException(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Exclusive IO is released only in direct-to-printer mode and only when it was acquired. The
    ''' form and ribbon layouts are saved only when the culture prefix directory exists. Grid
    ''' layouts, skin settings and registry values are saved in every case.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If DirectToPrinter And Not DTPCouldNotAcquireIO Then
            ReleaseExclusiveIO()
        End If

        If Directory.Exists(CurrentUICulturePrefixDirectory) Then
            LayoutControl1.SaveLayoutToXml(formLayoutFileName)

            ' f4 is used only to print the layout file's full path to the debug output.
            Dim f4 As FileInfo = New FileInfo(formLayoutFileName)
            Debug.Print("Saving to " & f4.FullName)
            RibbonControl.SaveLayoutToXml(ribbonLayoutFileName)
            RibbonControl.Toolbar.SaveLayoutToXml(RibbonToolbarLayoutFileName)

        End If
        ' Saving the grid layouts here is what lets LocalizeViews restore them on the next start.
        GridControlTests.MainView.SaveLayoutToXml(bandedGridLayoutFileName)
        GridControl1.MainView.SaveLayoutToXml(grid1LayoutFileName)
        GridRecentResults.MainView.SaveLayoutToXml(gridRecentresultsLayoutFileName)
        LookAndFeelSettings.Save(skinSettingsFile)

        'we are storing the preference in the registry. 
        'save the export type for next time
        My.Computer.Registry.SetValue(ProductRegistryKey, "ExportType", exportType, RegistryValueKind.DWord)

        ' These preferences are written as DWORD values under the same product key as the export
        ' type.
        My.Computer.Registry.SetValue(ProductRegistryKey, "BoysTownNormsVisibility", BoysTownNormsVisibility, RegistryValueKind.DWord)
        My.Computer.Registry.SetValue(ProductRegistryKey, "PrintOnePerPage", PrintOnePerPage, RegistryValueKind.DWord)
        My.Computer.Registry.SetValue(ProductRegistryKey, "PromptForName", PromptForName, RegistryValueKind.DWord)
        TrcSource.TraceEvent(TraceEventType.Information, 1, "Closing")
        ' Tracing is closed last, so every step above can still write trace events.
        TrcSource.Close()
    End Sub

    Private Sub iExportAllHT_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iExportAllHT.ItemClick
        ' This handler and the one below both call ExportToHiTrack and differ only in the Boolean
        ' they pass: True here, False there.
        ExportToHiTrack(True)
    End Sub

    Private Sub iExportNewHT_ItemClick(sender As Object, e As ItemClickEventArgs) Handles iExportNewHT.ItemClick
        ExportToHiTrack(False)
    End Sub
End Class
