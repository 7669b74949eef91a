' Imports patient rows from a spreadsheet into the XPO database. BuildListOfEligibleColumns reads
' the Patient table schema and keeps the columns that have a localized name, storing them in
' EligibleColumnList. BuildListOfSpreadshetColumns turns the header row into
' ImportSpreadsheetColumn entries that remember their cell index. CheckHeaderItems matches headers
' to eligible columns, lets the user adjust the matches in ImportColumSelector, loads the
' physician pick list when needed, and insists on LastName or PatientID. CreatePatientFromRow then
' validates each data row against those mappings and builds a Patient in the given unit of work.
' The methods share the SpreadsheetColumns, LastColumnIndex, physicianList, physiciansPickList and
' ImportedPatientIDs fields, so they must run in this order.
Imports System.IO
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports CommonResources
Imports DevExpress.Spreadsheet
Imports DevExpress.Xpo.DB.Exceptions
Imports DevExpress.XtraEditors.Repository
Imports System.Drawing

Partial Public Class Spreadsheet : Inherits DevExpress.XtraEditors.XtraForm

#Region "Members"

    ''' <summary>
    ''' Groups a pass count, a refer count and a total test count into one object.
    ''' </summary>
    Private Class TestStatistics

        Public PassCount As Integer

        Public ReferCount As Integer

        Public TotalTests As Integer

    End Class

#End Region

#Region "Column mapping based on type among other things"

#End Region

#Region "Spreadsheet import"


#Region "Building list of eligible columns"

    ' List of columns we accept to import

    ''' <summary>
    ''' This builds a list of columns which can be imported and they can be mapped
    ''' with engligh/french
    ''' </summary>
    ''' <param name="ExcelFilePath"></param>
    Private Sub BuildListOfEligibleColumns(ByVal ExcelFilePath As String)

        ' Get list of columns
        Dim dataLayer As SimpleDataLayer = XpoDefault.DataLayer
        ' The schema comes from the connection provider of the default XPO data layer, so the
        ' columns are those of the bound database and not of the spreadsheet file.
        Dim provider As DB.AccessConnectionProvider = dataLayer.ConnectionProvider
        ' Only one table name is requested, so the first element is the Patient table if it
        ' exists.
        Dim tables = provider.GetStorageTables(New String() {"Patient"})
        Dim patientTable As DevExpress.Xpo.DB.DBTable = tables(0)
        If patientTable Is Nothing Then
            Throw New Exception($"Patient table not found in {ExcelFilePath}")
        End If

        ' Create list of tables
        Dim ListOfLoacalizedColumns As New Dictionary(Of String, String)

        ' Add all patient field names with localization
        ListOfLoacalizedColumns.Add("LastName", My.Resources.LastName)
        ListOfLoacalizedColumns.Add("FirstName", My.Resources.FirstName)
        ListOfLoacalizedColumns.Add("PatientID", My.Resources.PatientID)
        ListOfLoacalizedColumns.Add("DateOfBirth", My.Resources.DateOfBirth)
        ListOfLoacalizedColumns.Add("Sex", My.Resources.Sex)
        ListOfLoacalizedColumns.Add("Notes", My.Resources.History)
        ListOfLoacalizedColumns.Add("Doctor", My.Resources.Physician)

        ' Iterating the table's columns rather than the dictionary means the eligible list follows
        ' the table's column order. Dictionary entries with no matching DB column are dropped
        ' without notice.
        Dim EligibleColumns = patientTable.Columns

        ' The list is rebuilt on each call, so columns from a previous import do not carry over.
        EligibleColumnList = New List(Of ImportEligibleDBColumn)

        Dim ColName As String
        For Each db_Column In EligibleColumns

            ColName = Nothing
            ' The dictionary uses the default case-sensitive comparer, so the DB column name must
            ' match the key exactly.
            If ListOfLoacalizedColumns.TryGetValue(db_Column.Name, ColName) Then

                Dim newcol As New ImportEligibleDBColumn
                newcol.LocalizedName = ColName
                newcol.Name = db_Column.Name
                ' Type and size are carried along because MapHeaderToDBColumn derives the expected
                ' cell type and length limit from them.
                newcol.ColumnType = db_Column.ColumnType
                newcol.Size = db_Column.Size
                EligibleColumnList.Add(newcol)

            End If
        Next

    End Sub

#End Region

#Region "Building list of spreadsheet columns"

    ' List of column headers in the spreadsheet

    Private Function BuildListOfSpreadshetColumns(ByVal ExcelRow As Row) As List(Of ImportSpreadsheetColumn)

        ' Collects one entry per non-empty header cell, in left-to-right order.
        Dim spreadsheetColumn As List(Of ImportSpreadsheetColumn) = New List(Of ImportSpreadsheetColumn)
        Dim NonEmptyColumnCount As Integer = 0
        Dim SpreadsheetHeaderErrors As New List(Of String)

        ' Looking on the first row for header definitions, must be text only and non empty
        For ColIndex = 0 To LastColumnIndex
            Dim ci As Cell = ExcelRow(ColIndex)
            ' Blank header cells are skipped, so gaps between headers are allowed. For example,
            ' headers only in A and C produce entries with Index 0 and 2.
            If Not ci.Value.IsEmpty Then

                NonEmptyColumnCount += 1
                ' Data found
                Dim ic As New ImportSpreadsheetColumn

                ' Check if column name is text
                If (ci.Value.Type <> CellValueType.Text) Then
                    ' A non-text header is recorded as an error but still added, so every bad
                    ' header is reported before the throw below.
                    SpreadsheetHeaderErrors.Add(String.Format(My.Resources.ImportHeaderShouldBeTextValue, ExcelRow(ColIndex).GetReferenceA1))
                End If

                ' get column name and corresponding DB column name
                ic.UserSuppliedColumnName = ci.DisplayText.Trim
                ' Index keeps the real column position, which CreatePatientFromRow uses to find
                ' the mapping for each data cell.
                ic.Index = ColIndex

                spreadsheetColumn.Add(ic)

            End If

        Next

        ' If we have nazy column name throw an exception
        If (NonEmptyColumnCount > 0) Then

            ' We have non empty columns
            If (SpreadsheetHeaderErrors.Count > 0) Then

                Dim ErrMsg As String = String.Empty
                ' At most five errors are shown: with 7 errors, Math.Min(6, 4) limits the loop to
                ' indices 0 through 4.
                For Index = 0 To Math.Min(SpreadsheetHeaderErrors.Count - 1, 4)
                    ErrMsg += SpreadsheetHeaderErrors(Index) & vbCrLf
                Next Index
                Throw New Exception(ErrMsg)

            End If

            Return spreadsheetColumn
        End If

        ' Nothing is returned when the header row is entirely empty, so callers must check for it
        ' before using the list.
        Return Nothing

    End Function

    ''' <summary>
    ''' ShCol is a reference object, so the assignments below change the caller's instance. ByRef
    ''' additionally lets the caller's variable be replaced.
    ''' </summary>
    Public Shared Sub MapHeaderToDBColumn(ByRef ShCol As ImportSpreadsheetColumn, ByVal ElCol As ImportEligibleDBColumn)

        ShCol.ColumnName = ElCol.Name
        ShCol.LocalizedName = ElCol.LocalizedName
        ' DB types map to cell types as String to Text, DateTime to DateTime and Int32 to Numeric.
        ' Any other DB type becomes Unknown, which CreatePatientFromRow reports as an internal
        ' error.
        Select Case ElCol.ColumnType
            Case DB.DBColumnType.String
                ShCol.Type = CellValueType.Text
            Case DB.DBColumnType.DateTime
                ShCol.Type = CellValueType.DateTime
            Case DB.DBColumnType.Int32
                ShCol.Type = CellValueType.Numeric
            Case Else
                ShCol.Type = CellValueType.Unknown
        End Select
        ' Stage cells hold a full localized word that is later stored as one character, so the DB
        ' length is not copied. The length check in CreatePatientFromRow only applies when Size is
        ' greater than zero.
        If ShCol.ColumnName <> "Stage" Then
            ShCol.Size = ElCol.Size
        End If

    End Sub

    ''' <summary>
    ''' This method verify that each header item are known to the system, otherwise
    ''' the user is requested to make the proper type conversion
    ''' </summary>
    ''' <param name="SpreadsheetColumns"></param>
    ''' <param name="EligibleColumnList"></param>
    ''' <returns></returns>
    Private Function CheckHeaderItems(ByVal SpreadsheetColumns As List(Of ImportSpreadsheetColumn),
                                      ByVal EligibleColumnList As List(Of ImportEligibleDBColumn)) As Boolean

        ' Automatic pass that pre-fills each header's mapping before the user sees the dialog.
        For Each SpColumn In SpreadsheetColumns

            ' First we check for exact matching (name and type)
            ' If a match is found, fill the column name and db column type
            ' else flag as non matching (exact matching false)
            For Each DBColumn In EligibleColumnList
                ' The comparison ignores case, and the first eligible column whose localized name
                ' matches wins. Headers with no match keep an empty ColumnName.
                If String.Compare(SpColumn.UserSuppliedColumnName, DBColumn.LocalizedName, True) = 0 Then
                    MapHeaderToDBColumn(SpColumn, DBColumn)
                    Exit For
                End If
            Next

        Next

        Dim newform As New ImportColumSelector

        ' Set eligible columns list
        For Each col In EligibleColumnList

            ' The dialog list shows ImportEligibleDBColumn.ToString, which is the localized name.
            newform.LBDBItems.Items.Add(col)

        Next

        ' Nothing is preselected so the user has to pick a DB column explicitly.
        newform.LBDBItems.SelectedIndex = -1

        ' Set spreadsheet columns list
        newform.ColumnMappingsList = New ColumnMappings(Of ImportSpreadsheetColumn)
        For Each SpColumn In SpreadsheetColumns

            newform.ColumnMappingsList.Add(SpColumn)

        Next

        ' Cancelling the dialog aborts the whole check before any further validation.
        If newform.ShowDialog <> DialogResult.OK Then
            Return False
        End If

        Dim NotRecognizedHeaderItems As New List(Of String)

        ' Counts how many columns map to LastName or PatientID. Either one is enough to continue.
        Dim RequiredFieldCount As Integer = 0
        For Each SpColumn In SpreadsheetColumns
            If String.IsNullOrEmpty(SpColumn.ColumnName) Then
                NotRecognizedHeaderItems.Add(SpColumn.UserSuppliedColumnName)
            Else
                Select Case SpColumn.ColumnName
                    ' The physician pick list is loaded only when a column maps to PhysicianHTID.
                    ' It fills physiciansPickList and physicianList, which CreatePatientFromRow
                    ' uses for lookups and error messages.
                    Case "PhysicianHTID"
                        physiciansPickList = New FileInfo(HTProgramInfoFolder & "\PEDNAMES.TXT")
                        If Not physiciansPickList.Exists Then
                            XtraMessageBox.Show(String.Format(My.Resources.HTPhysiciansPickListFileNotFound, physiciansPickList.FullName),
                                                BrandedProductName)
                            ' Returning here stops the loop, so columns after this one are not
                            ' examined.
                            Return False
                        Else
                            Try

                                ' Parse doctors from the pick list file
                                ParsePhysicianPickList(physiciansPickList, physicianList)
                                ' An empty pick list would make every PhysicianHTID cell fail, so
                                ' the import stops here instead.
                                If physicianList.Count = 0 Then
                                    XtraMessageBox.Show(
                                        String.Format(My.Resources.HTPhysiciansPickListempty,
                                                      physiciansPickList.FullName), BrandedProductName)
                                    Return False
                                End If

                            Catch ex As Exception
                                ' Any exception raised while reading or parsing the pick list is
                                ' shown with its message and ends the import.
                                XtraMessageBox.Show(
                                    String.Format(My.Resources.HTPhysiciansPickListNotAvailable,
                                                  ex.Message), BrandedProductName)
                                ' Pedname.txt is not available from OxProg / HTProgram
                                Return False
                            End Try
                        End If
                    Case "LastName", "PatientID"
                        RequiredFieldCount += 1
                End Select

            End If

        Next

        ' If we have non recognized items we display them in a list giving the user the opportunity to
        ' interrupt the process
        If NotRecognizedHeaderItems.Count > 0 Then

            ' Joins the unrecognized headers into one line each for the confirmation message.
            Dim ColList As String = String.Empty
            For Index = 0 To NotRecognizedHeaderItems.Count - 1
                ColList += NotRecognizedHeaderItems(Index) & vbCrLf
            Next Index

            ' Choosing OK continues the import, and those columns are ignored when rows are read.
            If XtraMessageBox.Show(
                    String.Format(My.Resources.ImportUnrecognizedColumns, ColList), BrandedProductName,
                    MessageBoxButtons.OKCancel) = DialogResult.Cancel Then
                Return False
            End If

        End If

        ' If no required items raise an exception
        If RequiredFieldCount = 0 Then
            ' This runs after the unrecognized-columns prompt, so a user can confirm that prompt
            ' and still get this exception when neither LastName nor PatientID is mapped.
            Throw New Exception(
                String.Format(My.Resources.ImportRequiredItemsMissing, My.Resources.LastName, My.Resources.PatientID))
        End If

        Return True

    End Function

#End Region

#Region "Creating individual patient from spreadsheet data"

    ''' <summary>
    ''' This routine converts data from Excel to Patient data member and make sure
    ''' the format is correct i.e. numbers if expected are indeed numbers. It flags
    ''' any number too large compared to specification.
    ''' </summary>
    ''' <param name="ExcelRow"></param>
    ''' <param name="Errors"></param>
    ''' <param name="uow"></param>
    ''' <returns></returns>
    Private Function CreatePatientFromRow(ByVal ExcelRow As Row,
                                          ByVal Errors As List(Of String),
                                          ByRef uow As UnitOfWork) As Patient

        ' The two UserOutcome flags are compared at the end so that an outcome and its date are
        ' given together or not at all.
        Dim UserOutcomeDateFlag As Boolean = False
        Dim UserOutcomeFlag As Boolean = False
        ' Counts non-empty cells so a blank row can be told apart from a rejected one. A blank row
        ' returns Nothing without adding errors.
        Dim NotEmptyCellCnt As Integer = 0
        ' The patient is created lazily, so a row with no usable values creates no object in the
        ' unit of work.
        Dim PatientToImport As Patient = Nothing
        ' BlockImport is row-wide: once set, later cells are still validated so every error is
        ' reported, but no further values are stored.
        Dim BlockImport As Boolean = False
        Dim LastName As String = Nothing
        Dim PatientID As String = Nothing
        Dim physicianName As String = Nothing
        Dim ErrorCol As Integer = 0

        ' Columns data for the row
        Dim CurrentColumnData As Cell
        ' ErrorCol is the cell index and also supplies the A1 reference in error messages.
        For ErrorCol = 0 To LastColumnIndex

            CurrentColumnData = ExcelRow(ErrorCol)
            Dim SpreadsheetColumn As ImportSpreadsheetColumn = Nothing
            Dim cellValue As Object = Nothing
            If Not CurrentColumnData.Value.IsEmpty Then

                NotEmptyCellCnt += 1

                ' Get spreadsheet column for the current cell
                For Each Col In SpreadsheetColumns
                    If Col.Index = ErrorCol Then
                        SpreadsheetColumn = Col
                        Exit For
                    End If
                Next

                ' Cells under blank headers or unmapped headers are ignored without error.
                If SpreadsheetColumn Is Nothing Then
                    Continue For
                ElseIf SpreadsheetColumn.ColumnName Is Nothing Then
                    Continue For
                End If

                Dim TypeMatch As Boolean = True
                ' Does the type match the required spreadsheet column type?
                If SpreadsheetColumn.Type <> CurrentColumnData.Value.Type Then
                    If SpreadsheetColumn.ColumnName = "PatientID" Or
                            SpreadsheetColumn.ColumnName = "AlternatePatientID" Then
                        If CurrentColumnData.Value.Type <> CellValueType.Text And
                            CurrentColumnData.Value.Type <> CellValueType.Numeric Then
                            TypeMatch = False
                        End If
                    Else
                        TypeMatch = False
                    End If
                    ' The message names the expected and actual cell types. The loop continues so
                    ' the rest of the row is still checked.
                    If TypeMatch = False Then
                        Errors.Add(String.Format(My.Resources.ImportInvalidType,
                                                 ExcelRow(ErrorCol).GetReferenceA1,
                                                 SpreadsheetColumn.Type, CurrentColumnData.Value.Type))
                        BlockImport = True
                    End If
                End If

                If TypeMatch Then
                    If SpreadsheetColumn.Type = CellValueType.Text Then
                        ' note value could be set to empty string but not nothing
                        Dim cellTextValue As String = Nothing
                        If CurrentColumnData.Value.TextValue IsNot Nothing Then
                            cellTextValue = CurrentColumnData.Value.TextValue.Trim
                        End If
                        If SpreadsheetColumn.ColumnName = "PatientID" Or
                                SpreadsheetColumn.ColumnName = "AlternatePatientID" Then
                            If cellTextValue Is Nothing Then
                                ' Authorize numbers (with no decimals) to be converted to PatientID
                                Try
                                    ' Convert.ToInt64 rounds to the nearest integer, with ties
                                    ' going to the even value: 12345 becomes "12345" and 123.6
                                    ' becomes "124". Values outside the Int64 range throw and are
                                    ' reported as too large.
                                    Dim cle As Int64 = Convert.ToInt64(CurrentColumnData.Value.NumericValue)
                                    cellTextValue = cle.ToString
                                Catch ex As Exception
                                    Errors.Add(String.Format(My.Resources.ImportNumberTooLarge,
                                                             ExcelRow(ErrorCol).GetReferenceA1,
                                                             SpreadsheetColumn.LocalizedName))
                                    BlockImport = True
                                    ' Skips storing this cell; BlockImport already prevents the
                                    ' row from being imported.
                                    Continue For
                                End Try

                            End If
                        End If
                        ' The limit applies only when Size is greater than zero. For example, with
                        ' Size 20 a 25-character name is rejected.
                        If cellTextValue.Length > CDbl(SpreadsheetColumn.Size) And CDbl(SpreadsheetColumn.Size) > 0 Then
                            ' MultiCode and UserOutcome get a message listing their allowed
                            ' values, because over-long text there means an unrecognized code
                            ' rather than a length problem.
                            If SpreadsheetColumn.ColumnName = "MultiCode" Then
                                Errors.Add(String.Format(My.Resources.ImportUnrecognizedOneCharValue,
                                                         ExcelRow(ErrorCol).GetReferenceA1, cellTextValue,
                                                         AllowedMultiCodeValues))
                            ElseIf SpreadsheetColumn.ColumnName = "UserOutcome" Then
                                Errors.Add(String.Format(My.Resources.ImportUnrecognizedOneCharValue,
                                                         ExcelRow(ErrorCol).GetReferenceA1, cellTextValue,
                                                         AllowedUserOutcomeValues))
                            Else
                                Errors.Add(String.Format(My.Resources.ImportSizeTooLarge,
                                                         ExcelRow(ErrorCol).GetReferenceA1, cellTextValue.Length,
                                                         SpreadsheetColumn.Size))
                            End If
                            BlockImport = True
                        Else
                            ' The trimmed text is the default value. LastName and PatientID are
                            ' also kept for the key and duplicate checks after the loop.
                            cellValue = cellTextValue
                            If SpreadsheetColumn.ColumnName = "LastName" Then
                                LastName = cellTextValue
                            ElseIf SpreadsheetColumn.ColumnName = "PatientID" Then
                                PatientID = cellTextValue
                            ElseIf SpreadsheetColumn.ColumnName = "Sex" Then

                                ' The cell is upper-cased and then compared exactly with the
                                ' localized short forms. The stored value is the Char F or M
                                ' whatever the UI language.
                                Dim GenderString As String = cellTextValue.ToUpper
                                If GenderString = My.Resources.FeminineShort Then
                                    cellValue = "F"c
                                ElseIf GenderString = My.Resources.MasculineShort Then
                                    cellValue = "M"c
                                Else
                                    Errors.Add(String.Format(My.Resources.ImportOnlyAOrBallowed,
                                                             ExcelRow(ErrorCol).GetReferenceA1, cellValue,
                                                             My.Resources.FeminineShort, My.Resources.MasculineShort))
                                    BlockImport = True
                                End If
                            ElseIf SpreadsheetColumn.ColumnName = "Stage" Then
                                If (String.Compare(cellTextValue, [My].Resources.Inpatient, True) = 0) Then
                                    cellValue = "I"c
                                ElseIf (String.Compare(cellTextValue, [My].Resources.Outpatient, True) = 0) Then
                                    cellValue = "O"c
                                ElseIf cellTextValue.Length = 0 Then
                                    ' Spreadsheet cell empty so we skip it
                                    Continue For
                                Else
                                    Errors.Add(String.Format(My.Resources.ImportOnlyAOrBallowed,
                                                             ExcelRow(ErrorCol).GetReferenceA1, cellValue,
                                                             My.Resources.Inpatient, My.Resources.Outpatient))
                                    BlockImport = True
                                End If
                            ElseIf SpreadsheetColumn.ColumnName = "MultiCode" Then
                                ' Only the first character of the upper-cased text is stored once
                                ' AllowedMultiCodeValues accepts the text.
                                If AllowedMultiCodeValues.Contains(cellTextValue.ToUpper()) = False Then
                                    Errors.Add(String.Format(My.Resources.ImportUnrecognizedOneCharValue,
                                                             ExcelRow(ErrorCol).GetReferenceA1, cellTextValue,
                                                             AllowedMultiCodeValues))
                                    BlockImport = True
                                ElseIf String.IsNullOrEmpty(cellTextValue) Then
                                    cellValue = Nothing
                                Else
                                    Dim MultiCodeChars() = cellTextValue.ToUpper.ToCharArray
                                    cellValue = MultiCodeChars(0)
                                End If
                            ElseIf SpreadsheetColumn.ColumnName = "UserOutcome" Then
                                ' Same handling as MultiCode. Setting UserOutcomeFlag records that
                                ' an outcome was given, for the pairing check at the end.
                                If AllowedUserOutcomeValues.Contains(cellTextValue.ToUpper()) = False Then
                                    Errors.Add(String.Format(My.Resources.ImportUnrecognizedOneCharValue,
                                                             ExcelRow(ErrorCol).GetReferenceA1, cellTextValue,
                                                             AllowedUserOutcomeValues))
                                    BlockImport = True
                                ElseIf String.IsNullOrEmpty(cellTextValue) Then
                                    cellValue = Nothing
                                Else
                                    Dim UserOutcomeChars() = cellTextValue.ToUpper.ToCharArray
                                    cellValue = UserOutcomeChars(0)
                                    UserOutcomeFlag = True
                                End If
                            ElseIf SpreadsheetColumn.ColumnName = "PhysicianHTID" Then
                                ' The HT ID must equal a pick-list entry exactly, including case.
                                ' The matched name is kept so the Doctor member can be filled as
                                ' well.
                                Dim found As Boolean = False
                                For Each Phys In physicianList
                                    If cellTextValue = Phys.PhysicianHTID Then
                                        physicianName = Phys.PhysicianName
                                        found = True
                                        Exit For
                                    End If
                                Next
                                If Not found Then
                                    Errors.Add(String.Format(My.Resources.HTPhysicianIDNotFound, cellTextValue,
                                                             ExcelRow(ErrorCol).GetReferenceA1,
                                                             physiciansPickList.FullName))
                                    BlockImport = True
                                End If
                            End If
                        End If
                    ElseIf SpreadsheetColumn.Type = CellValueType.DateTime Then
                        ' An empty date compares equal to Nothing, which is Date.MinValue, and is
                        ' left unset.
                        Dim cellDateTimeValue As Date = CurrentColumnData.Value.DateTimeValue
                        If cellDateTimeValue = Nothing Then
                            ' Date is empty so we don't convert it
                        ElseIf cellDateTimeValue > Date.Now Then
                            Errors.Add(String.Format(My.Resources.ImportDateInTheFuture, cellDateTimeValue,
                                                     ExcelRow(ErrorCol).GetReferenceA1))
                            BlockImport = True
                        Else
                            cellValue = cellDateTimeValue
                            If SpreadsheetColumn.ColumnName = "UserOutcomeDate" Then
                                UserOutcomeDateFlag = True
                            End If
                        End If

                    ElseIf SpreadsheetColumn.Type = CellValueType.Numeric Then
                        ' Numeric values arrive as Double and are stored as Double unless the
                        ' column is BirthWeight.
                        cellValue = CurrentColumnData.Value.NumericValue
                        ' Check for birth weight
                        If SpreadsheetColumn.ColumnName = "BirthWeight" Then
                            ' Birth weight uses the minimum and maximum of the manual-entry spin
                            ' editor, so imported and typed values share one range. In-range
                            ' values are rounded to UInt16.
                            Dim minBW As Integer = Convert.ToInt32(PatientInfo.BirthWeightSpinEdit.Properties.MinValue)
                            Dim maxBW As Integer = Convert.ToInt32(PatientInfo.BirthWeightSpinEdit.Properties.MaxValue)
                            If cellValue < minBW Or cellValue > maxBW Then
                                Errors.Add(String.Format(My.Resources.ImportBirthWeightError,
                                                         cellValue, ExcelRow(ErrorCol).GetReferenceA1, minBW, maxBW))
                                BlockImport = True
                            Else
                                cellValue = Convert.ToUInt16(CurrentColumnData.Value.NumericValue)
                            End If
                        End If
                    Else
                        ' Reached for mappings of type Unknown, i.e. DB columns that are not
                        ' string, date or Int32.
                        Errors.Add(
                            String.Format("Internal error: unsupported data type in cell {0} content '{1}'",
                                          ExcelRow(ErrorCol).GetReferenceA1,
                                          CurrentColumnData.DisplayText))
                        BlockImport = True
                    End If
                End If

                ' If we pass the type check we can now create the member
                If BlockImport = False Then
                    ' we have a value so create patient if it has not yet been created and set value
                    If PatientToImport Is Nothing Then
                        ' The new Patient belongs to the caller's unit of work, and saving depends
                        ' on that unit of work being committed.
                        PatientToImport = New Patient(uow)
                    End If

                    ' Set value
                    PatientToImport.SetMemberValue(SpreadsheetColumn.ColumnName, cellValue)

                    ' Physician is found both in HTProgram and oxprog, has to be handled here
                    If SpreadsheetColumn.ColumnName = "PhysicianHTID" Then
                        If Not physicianName Is Nothing Then
                            ' PhysicianHTID also fills Doctor with the name found in the pick
                            ' list.
                            PatientToImport.SetMemberValue("Doctor", physicianName)
                        End If
                    End If

                End If

                ' Test for pure empty lines mays come from spreadsheet truncated lines
            End If
        Next

        ' if block not set and we have fields in the current row we do additional tests
        If BlockImport = False And NotEmptyCellCnt > 0 Then

            ' If there is no patient ID or no last name we don't import but we can have both
            If String.IsNullOrEmpty(LastName) And String.IsNullOrEmpty(PatientID) Then
                ' A row needs at least LastName or PatientID. ExcelRow.Heading identifies the row
                ' in the message.
                Errors.Add(String.Format(My.Resources.ImportKeyDataMissing, ExcelRow.Heading))
                BlockImport = True
            Else

                ' Test for duplicates
                Try
                    ' Check duplicates for patientID
                    If Not String.IsNullOrEmpty(PatientID) Then
                        ' The GCRecord IS NULL condition excludes soft-deleted patients, so their
                        ' IDs can be reused.
                        Dim PatientIDCriteria As CriteriaOperator =
                            CriteriaOperator.Parse("PatientID = ? AND GCRecord IS NULL", PatientID)
                        ' Retrieve patient ID and last name
                        Using PatientIDSession As New Session()
                        ' A separate Session reads only what is stored in the database, not the
                        ' uncommitted patients in the caller's unit of work.
                        Dim PatientIDSL As XPCollection = New XPCollection(PatientIDSession, GetType(Patient),
                                                                           PatientIDCriteria)
                        For Each ptF As Patient In PatientIDSL
                            ' Any stored patient with this ID other than the one being built is a
                            ' conflict.
                            If ptF.Oid <> PatientToImport.Oid Then
                                Errors.Add(String.Format(My.Resources.ImportPatientIDAlreadyExists,
                                                         ExcelRow.Heading, ptF.PatientID, ptF.LastName, ptF.FirstName))
                                BlockImport = True
                            End If
                        Next
                        End Using

                        ' Now test with all previously imported patient ID
                        If ImportedPatientIDs.Contains(PatientID) Then
                            Errors.Add(String.Format(My.Resources.ImportPatientIDDuplicatedInSpreadsheet,
                                                     ExcelRow.Heading, PatientID))
                            BlockImport = True
                        Else
                            ImportedPatientIDs.Add(PatientID)
                        End If

                    End If

                Catch ex As Exception
                    ' A failure while querying blocks the row instead of ending the whole import.
                    LogException(ex, True)
                    BlockImport = True
                End Try
            End If
        End If

        ' Xor is true when exactly one of the two was supplied. For example, an outcome without an
        ' outcome date is rejected, while both or neither pass.
        If UserOutcomeFlag Xor UserOutcomeDateFlag Then
            Errors.Add(String.Format(My.Resources.ImportUserOutcomeAndDate, ExcelRow.Heading))
            BlockImport = True
        End If

        ' Blank rows and rejected rows both return Nothing. Callers can tell them apart by whether
        ' Errors grew.
        If BlockImport Then
            PatientToImport = Nothing
        End If

        Return PatientToImport

    End Function

#End Region

#End Region

End Class

''' <summary>
''' This describe a DB column that can potentially be imported
''' BD column used directly to allow a DB column mapping in cases
''' where the languages don't match
''' </summary>
Public Class ImportEligibleDBColumn
    Inherits DB.DBColumn

    ''' <summary>
    ''' Holds the localized header text. ToString returns it, so lists such as the column selector
    ''' display it in place of the DB name.
    ''' </summary>
    Public Shadows LocalizedName As String

    Public Overrides Function ToString() As String
        Return LocalizedName
    End Function

End Class
