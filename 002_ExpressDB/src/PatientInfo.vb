' A dialog for entering or editing one patient. It edits the first object in PatientCollection,
' loading its fields into DevExpress editors whose combo items carry single-character codes or
' Physician/Facility objects. Load builds the fixed code lists and calls PopulateControls. The OK
' and Save Another handlers both run ValidateData before SavePatientInformation, which copies the
' editors into a patient fetched or created in its own UnitOfWork and then refreshes MainForm.
' When exportType is HT, the pick lists come from text files in HTProgramInfoFolder and the
' facility fields are saved. Save Another checks the patientSaved flag that the save sets before
' it clears the form for the next entry.
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpo
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
''' <summary>
''' Every handler reads the record under edit again as PatientCollection.Object(0) instead of
''' caching it, so replacing that object (as Save Another does) changes what the next save writes.
''' </summary>
Public Class PatientInfo

    ' Set by SavePatientInformation once the changes are committed.
    Private patientSaved As Boolean = False

    ''' <summary>
    ''' Fills the fixed code lists before PopulateControls sets EditValue, so the stored codes can
    ''' match an item. Any exception is logged and the dialog still opens.
    ''' </summary>
    Private Sub PatientInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            ' Each item pairs a resource caption with a Char value. The editor's EditValue is that
            ' Char, and SavePatientInformation casts it straight back with CType(..., Char).
            SexEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Female, CType("F", Char), -1))
            SexEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Male, CType("M", Char), -1))
            ' The blank item's value is a space, so clearing sex or stage stores " " rather than
            ' leaving the field unset.
            SexEdit.Properties.Items.Add(New ImageComboBoxItem("", CType(" ", Char), -1))

            BirthOrderEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.SingleBaby, CType("S", Char), -1))
            BirthOrderEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.FirstSibling, CType("A", Char), -1))
            BirthOrderEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.SecondOrdinal, CType("B", Char), -1))
            BirthOrderEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Third, CType("C", Char), -1))
            BirthOrderEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Fourth, CType("D", Char), -1))
            BirthOrderEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Fifth, CType("E", Char), -1))
            BirthOrderEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Sixth, CType("F", Char), -1))
            BirthOrderEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Seventh, CType("G", Char), -1))
            BirthOrderEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Eighth, CType("H", Char), -1))

            StageEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Inpatient, CType("I", Char), -1))
            StageEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.Outpatient, CType("O", Char), -1))
            StageEdit.Properties.Items.Add(New ImageComboBoxItem("", CType(" ", Char), -1))

            ' The empty outcome item carries DBNull.Value instead of a Char. ValidateData and
            ' SavePatientInformation both test for DBNull to mean "no outcome", and that is what
            ' clears the outcome and its date on save.
            UserOutcomeEdit.Properties.Items.Add(New ImageComboBoxItem("", DBNull.Value, -1))
            UserOutcomeEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.NTOMissed, CType("M", Char), -1))
            UserOutcomeEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.NTORefused, CType("R", Char), -1))
            UserOutcomeEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.NTOTransferred, CType("T", Char), -1))
            UserOutcomeEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.NTODeceased, CType("D", Char), -1))
            UserOutcomeEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.NTOScheduled, CType("S", Char), -1))
            UserOutcomeEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.NTOBrokenAppointment, CType("B", Char), -1))
            UserOutcomeEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.NTOLocateLost, CType("L", Char), -1))
            UserOutcomeEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.NTOFollowUpDiscontinued, CType("X", Char), -1))
            UserOutcomeEdit.Properties.Items.Add(New ImageComboBoxItem(My.Resources.NTONoScrnDX, CType("E", Char), -1))

            Icon = GetBrandedIcon()

            Dim p As Patient = CType(PatientCollection.Object(0), Patient)
            ' A patient whose display name or ID comes back as the CapitalInvalid resource text is
            ' treated as a new record. Only in that case is the Save Another button shown.
            If MainForm.GetLastNameOrID(p) = My.Resources.CapitalInvalid Then
                'If we get in here, we're adding a new patient record.
                Text = My.Resources.NewPatientInformation
                lciSaveAnother.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Else
                'We're editing an existing patient record
                Text = My.Resources.EditPatientInformation
                lciSaveAnother.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If

            'Populate all the form controls from existing data
            PopulateControls(p)

            'We need this in the load function, not the layout designer until the ComboBoxEdit control resolves a focus event bug
            NewbornGroup.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Catch ex As Exception
            LogException(ex, True)
        End Try

    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton1.Click
        ' Closes without saving. Edits live only in the controls until SavePatientInformation
        ' writes them through a unit of work.
        Dispose()
    End Sub

    ''' <summary>
    ''' DisposeDialog is True from OK, which closes the dialog after a successful save. It is False
    ''' from Save Another, which keeps the dialog open.
    ''' </summary>
    Private Sub SavePatientInformation(DisposeDialog As Boolean, p As Patient)

        Dim uow As UnitOfWork = Nothing
        ' Reset first so that any exception below leaves the flag False and Save Another does not
        ' clear the form.
        patientSaved = False

        Try

            uow = New UnitOfWork()
            Dim o As Patient = Nothing

            ' The patient is looked up by Oid in a fresh unit of work. If no stored object has
            ' that key, a new Patient is created in the same unit of work, so one path serves both
            ' adding and editing.
            o = CType(uow.GetObjectByKey(GetType(Patient), p.Oid), Patient)

            If o Is Nothing Then
                o = New Patient(uow)
            End If

            o.LastName = CType(LastNameTextEdit.EditValue, String)
            o.FirstName = CType(FirstNameTextEdit.EditValue, String)
            o.PatientID = CType(PatientIDTextEdit.EditValue, String)
            ' An empty date editor casts to the default Date (#12:00:00 AM#), which
            ' PopulateControls later shows as blank again.
            o.DateOfBirth = CType(DateOfBirthDateEdit.EditValue, Date)
            o.MotherDateOfBirth = CType(MotherDateOfBirthDateEdit.EditValue, Date)
            o.Sex = CType(SexEdit.EditValue, Char)

            o.Notes = CType(MemoEditNotes.EditValue, String)

            o.MotherLastName = CType(MotherLastNameTextEdit.EditValue, String)
            o.MotherFirstName = CType(MotherFirstNameTextEdit.EditValue, String)
            o.MotherMaidenName = CType(MotherMaidenNameTextEdit.EditValue, String)

            o.AlternatePatientID = CType(AlternatePatientIDTextEdit.EditValue, String)

            o.TimeOfBirth = CType(TimeOfBirthDateEdit.EditValue, Date)

            o.BirthWeight = CType(BirthWeightSpinEdit.EditValue, UInt16)
            o.Stage = CType(StageEdit.EditValue, Char)
            o.MultiCode = CType(BirthOrderEdit.EditValue, Char)
            ' The nursery editor can hold DBNull, which CType to Char would reject, so that case
            ' is mapped to Nothing explicitly.
            If TypeOf (NurseryTypeEdit.EditValue) Is DBNull Then
                o.NurseryType = Nothing
            Else
                o.NurseryType = CType(NurseryTypeEdit.EditValue, Char)
            End If

            ' The physician items hold Physician objects as their values. The blank item holds
            ' Nothing, which clears both the ID and the name.
            Dim op As Physician = CType(physicianEdit.EditValue, Physician)
            If op Is Nothing Then
                o.PhysicianHTID = Nothing
                o.Doctor = Nothing
            Else
                o.PhysicianHTID = op.PhysicianHTID
                o.Doctor = op.PhysicianName
            End If

            ' Choosing an outcome also marks screening as completed. Clearing the outcome blanks
            ' it and its date but leaves ScreeningStatus as it was.
            If UserOutcomeEdit.EditValue Is DBNull.Value Then
                'The user wants to clear the user outcome field
                o.UserOutcomeDate = Nothing
                o.UserOutcome = Nothing
            Else
                o.UserOutcomeDate = CType(UserOutcomeDateDateEdit.EditValue, Date)
                o.UserOutcome = CType(UserOutcomeEdit.EditValue, Char)
                o.ScreeningStatus = CS_COMPLETED
            End If

            ' Facility fields are written only for HT export.
            If exportType = ExportSupported.HT Then
                ' For other export types these editors are hidden and empty, so the stored
                ' hospital and screening-site fields stay as they were.
                Dim f As Facility = CType(BirthFacilityEdit.EditValue, Facility)
                If f Is Nothing Then
                    o.HospitalCode = Nothing
                    o.HospitalName = Nothing
                Else
                    o.HospitalCode = f.FacilityHTID
                    o.HospitalName = f.FacilityName
                End If

                Dim fs As Facility = CType(TestFacilityEdit.EditValue, Facility)
                If fs Is Nothing Then
                    o.ScreeningSiteHTID = Nothing
                    o.ScreeningSiteName = Nothing
                Else
                    o.ScreeningSiteHTID = fs.FacilityHTID
                    o.ScreeningSiteName = fs.FacilityName
                End If
            End If

            ' patientSaved is set and MainForm is reloaded only after the commit succeeds, so the
            ' main grid never shows uncommitted edits.
            uow.CommitChanges()
            patientSaved = True

            MainForm.xpCollPatients.Reload()
            MainForm.RefreshViews()

            If DisposeDialog Then
                Dispose()
            Else
                'We're called from the SaveAnotherButton.Click() event. Don't dispose the dialog. Remain open for more input.
            End If

        Catch ex As Exception
            ' On failure the exception is logged, the dialog stays open with the user's input, and
            ' patientSaved stays False.
            LogException(ex, True)
        Finally
            If uow IsNot Nothing Then
                ' Disposed on both success and failure, so each save holds its own short-lived
                ' unit of work.
                uow.Dispose()
            End If
        End Try

    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click

        ' A failed check has already shown its message, so the dialog simply stays open for
        ' correction.
        If Not ValidateData(CType(PatientCollection.Object(0), Patient)) Then Exit Sub

        SavePatientInformation(True, CType(PatientCollection.Object(0), Patient))

    End Sub

    ''' <summary>
    ''' Runs the checks in order, and the first failure shows a message and returns False. An
    ''' unexpected exception is logged, and the function then ends without a Return, which yields
    ''' False. Trimming writes back into the editors, so the saved values are trimmed too.
    ''' </summary>
    Private Function ValidateData(ThisPatient As Patient) As Boolean

        Try

            ' Example: a last name of "  " trims to empty, and with no patient ID the next check
            ' rejects the record.
            LastNameTextEdit.Text = Trim(LastNameTextEdit.Text)
            FirstNameTextEdit.Text = Trim(FirstNameTextEdit.Text)
            AlternatePatientIDTextEdit.Text = Trim(AlternatePatientIDTextEdit.Text)
            PatientIDTextEdit.Text = Trim(PatientIDTextEdit.Text)

            'Patient must have at least a last name or patient ID
            If LastNameTextEdit.Text.Length = 0 And PatientIDTextEdit.Text.Length = 0 Then
                XtraMessageBox.Show(My.Resources.PleaseEnterAtLeastLastNameOrID, BrandedProductName)
                Return False
            End If

            'Fields must not include double quotation mark characters
            If LastNameTextEdit.Text.Contains("""") Or
                    FirstNameTextEdit.Text.Contains("""") Or
                    AlternatePatientIDTextEdit.Text.Contains("""") Or
                    PatientIDTextEdit.Text.Contains("""") Or
                    LastNameTextEdit.Text.Contains("""") Or
                    MotherLastNameTextEdit.Text.Contains("""") Or
                    MotherFirstNameTextEdit.Text.Contains("""") Or
                    MotherMaidenNameTextEdit.Text.Contains("""") Then

                XtraMessageBox.Show(My.Resources.CharDblQuoteNotAllowed, BrandedProductName)
                Return False

            End If

            'Check to make sure the PatientID isn't already in the database
            If Not String.IsNullOrEmpty(PatientIDTextEdit.Text) Then
                Try
                    ' The query runs in a separate Session and skips deleted rows (GCRecord set).
                    ' A match with the same Oid is the record being edited and is allowed. If the
                    ' query itself fails, the error is logged and validation carries on without
                    ' this check.
                    Dim filter As CriteriaOperator = CriteriaOperator.Parse("PatientID = ? AND GCRecord IS NULL", PatientIDTextEdit.Text)
                    Using s As Session = New Session
                    Dim SpecificPatients As XPCollection = New XPCollection(s, GetType(Patient), filter)
                    For Each p As Patient In SpecificPatients
                        If p.Oid <> ThisPatient.Oid Then
                            XtraMessageBox.Show(Me, String.Format(My.Resources.PatientIDAlreadyExists, p.PatientID, p.LastName, p.FirstName), BrandedProductName)
                            Return False
                        End If
                    Next
                    End Using

                Catch ex As Exception
                    LogException(ex, True)
                End Try
            End If

            ' True means no outcome was chosen, so any outcome date gets cleared. False means an
            ' outcome was chosen, so its date is required and must not be in the future.
            Dim validatethedate As Boolean = True
            'If the user outcome is empty, any outcome date is cleared. Otherwise a not-screened date is required.
            If TypeOf (UserOutcomeEdit.EditValue) IsNot DBNull Then
                Dim userOutcome As Char = CType(UserOutcomeEdit.EditValue, Char)

                ' A space or null character counts as no outcome and is normalised to DBNull.
                ' Example: a patient loaded with UserOutcome " " is saved with the outcome and
                ' date cleared.
                If UserOutcomeEdit.EditValue = " "c Or UserOutcomeEdit.EditValue = ControlChars.NullChar Then
                    UserOutcomeEdit.EditValue = DBNull.Value
                Else
                    validatethedate = False
                End If
            End If

            If validatethedate Then
                If UserOutcomeDateDateEdit.Text.Length > 0 Then

                    'If the user outcome is the not screened null value, clear the user outcome DATE control
                    UserOutcomeDateDateEdit.EditValue = DBNull.Value
                    ' Both EditValue and Text are cleared so the control shows empty and
                    ' SavePatientInformation sees no date.
                    UserOutcomeDateDateEdit.Text = ""
                End If
            Else

                'Validate that there was a date when the patient was not screened.
                If UserOutcomeDateDateEdit.Text.Length = 0 Then
                    XtraMessageBox.Show(My.Resources.EnterNotScreenedDate, BrandedProductName)
                    Return False
                End If

                'Validate that the date the patient was not screened isn't in the future
                Dim uod As Date = CType(UserOutcomeDateDateEdit.EditValue, Date)
                ' Example: a not-screened date of tomorrow is later than Date.Now and is rejected.
                ' Today's date passes.
                If uod > Date.Now Then
                    XtraMessageBox.Show(My.Resources.DateInTheFuture, BrandedProductName)
                    Return False
                End If
            End If

            'Validate that there is a patient date of birth
            If DateOfBirthDateEdit.Text.Length = 0 Then
                ' The date of birth is required only for HT export. With other export types a
                ' blank date passes and is saved as the default Date.
                If exportType = ExportSupported.HT Then
                    XtraMessageBox.Show(My.Resources.EnterDateofBirth, BrandedProductName)
                    Return False
                End If
            Else
                'Validate that the date of birth isn't in the future
                Dim dob As Date = CType(DateOfBirthDateEdit.EditValue, Date)
                If dob > Date.Now Then
                    XtraMessageBox.Show(My.Resources.DateInTheFuture, BrandedProductName)
                    Return False
                End If
            End If

            ' The mother's date of birth is optional in every mode, and only a future date is
            ' rejected.
            If MotherDateOfBirthDateEdit.Text.Length <> 0 Then
                'Validate that the mother's date of birth isn't in the future
                Dim mdob As Date = CType(MotherDateOfBirthDateEdit.EditValue, Date)
                If mdob > Date.Now Then
                    XtraMessageBox.Show(My.Resources.DateInTheFuture, BrandedProductName)
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            LogException(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Saves without closing, then readies the form for the next patient. The form is cleared only
    ''' when patientSaved confirms the commit, so a failed save keeps the user's input on screen.
    ''' </summary>
    Private Sub SaveAnotherButton_Click(sender As Object, e As EventArgs) Handles SaveAnotherButton.Click
        Try

            Dim p As Patient = CType(PatientCollection.Object(0), Patient)

            If Not ValidateData(p) Then Exit Sub
            SavePatientInformation(False, CType(PatientCollection.Object(0), Patient))
            If Not patientSaved Then Exit Sub

            ' The saved patient is swapped out of PatientCollection so that the next save works on
            ' a fresh object instead of overwriting the one just stored.
            PatientCollection.Remove(p)
            p = New Patient
            PatientCollection.Add(New Patient)
            ' The controls are refilled from a blank Patient, which also rebuilds the pick lists.
            PopulateControls(p)

            'Make sure to select the first tab page if not already selected
            TabbedControlGroup1.SelectedTabPageIndex = 0
            ' Also clears the layout selection inside the patient group, so the form starts fresh
            ' at the top.
            PatientGroup.ClearSelection()

            'leave the data entry form open

        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Copies a patient into the editors and rebuilds the physician, facility and nursery lists for
    ''' the current export type. Default dates and a zero weight are shown as empty. The stored
    ''' physician and nursery code are matched against the lists by value and selected.
    ''' </summary>
    Private Sub PopulateControls(pat As Patient)

        ' cp is always a new object, so the later IsNot Nothing tests always pass. Matching
        ' depends only on foundPhys.
        Dim cp As Physician = New Physician
        cp.PhysicianName = pat.Doctor
        cp.PhysicianHTID = pat.PhysicianHTID

        Dim bf As Facility = New Facility
        bf.FacilityName = pat.HospitalName
        bf.FacilityHTID = pat.HospitalCode

        Dim sf As Facility = New Facility
        sf.FacilityName = pat.ScreeningSiteName
        sf.FacilityHTID = pat.ScreeningSiteHTID


        Dim cnt As NameCodeEntity = New NameCodeEntity
        ' The stored Char is turned into a string so it can be compared with the HTCode of the
        ' pick-list entries.
        cnt.HTCode = CType(pat.NurseryType, String)

        UserOutcomeEdit.EditValue = pat.UserOutcome

        ' #12:00:00 AM# is the default Date value, which SavePatientInformation stores for an
        ' empty date editor, so it is treated here as "no date".
        If pat.UserOutcomeDate <> #12:00:00 AM# Then
            UserOutcomeDateDateEdit.EditValue = pat.UserOutcomeDate
        Else
            UserOutcomeDateDateEdit.EditValue = Nothing
        End If

        MotherLastNameTextEdit.EditValue = pat.MotherLastName
        MotherFirstNameTextEdit.EditValue = pat.MotherFirstName
        MotherMaidenNameTextEdit.EditValue = pat.MotherMaidenName

        AlternatePatientIDTextEdit.EditValue = pat.AlternatePatientID

        If pat.TimeOfBirth <> #12:00:00 AM# Then
            TimeOfBirthDateEdit.EditValue = pat.TimeOfBirth
        Else
            TimeOfBirthDateEdit.EditValue = Nothing
        End If

        ' A weight of 0 is shown as an empty spin editor rather than as 0.
        If pat.BirthWeight <> 0 Then
            BirthWeightSpinEdit.EditValue = pat.BirthWeight
        Else
            BirthWeightSpinEdit.EditValue = Nothing
        End If

        StageEdit.EditValue = pat.Stage
        BirthOrderEdit.EditValue = pat.MultiCode

        NurseryTypeEdit.EditValue = pat.NurseryType

        Dim foundPhys As Boolean = False
        Dim foundNT As Boolean = False
        Dim index As Integer = -1

        ' The lists are cleared on every call, because Save Another calls this again and items
        ' would otherwise pile up.
        physicianEdit.Properties.Items.Clear()

        NurseryTypeEdit.Properties.Items.Clear()
        TestFacilityEdit.Properties.Items.Clear()
        BirthFacilityEdit.Properties.Items.Clear()

        ' Outside HT export the facility and nursery rows are hidden, and physicians come from
        ' PhysicianCollection after an empty first item.
        If exportType <> ExportSupported.HT Then

            lciBirthFacility.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            lciTestFacility.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            lciNurseryType.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

            physicianEdit.Properties.Items.Clear()
            physicianEdit.Properties.Items.Add(New ImageComboBoxItem("", Nothing, -1))

            For Each dbp As Physician In PhysicianCollection
                index = physicianEdit.Properties.Items.Add(New ImageComboBoxItem(dbp.PhysicianName, dbp, -1))
                If cp IsNot Nothing And foundPhys = False Then
                    ' A physician matches only when both the name and the HTID equal the stored
                    ' values, and the first match wins.
                    If dbp.PhysicianName = cp.PhysicianName And dbp.PhysicianHTID = cp.PhysicianHTID Then
                        physicianEdit.SelectedIndex = index
                        foundPhys = True
                    End If
                End If
            Next

        Else

            ' Both facility editors are filled from the same HOSPITAL.TXT file, each given the
            ' facility stored for that role.
            Dim htf As FileInfo = New FileInfo(HTProgramInfoFolder & "\HOSPITAL.TXT")
            SetFacilityDropDown(bf, htf, BirthFacilityEdit)
            SetFacilityDropDown(sf, htf, TestFacilityEdit)

            Dim htd As FileInfo = New FileInfo(HTProgramInfoFolder & "\PEDNAMES.TXT")
            Dim lstPhysicians As BindingList(Of Physician) = New BindingList(Of Physician)
            ' For HT export the physician list is read from PEDNAMES.TXT, and no empty item is
            ' added in this branch.
            ParsePhysicianPickList(htd, lstPhysicians)

            For Each p As Physician In lstPhysicians
                index = physicianEdit.Properties.Items.Add(New ImageComboBoxItem(p.PhysicianName, p, -1))
                If cp IsNot Nothing And foundPhys = False Then
                    If p.PhysicianName = cp.PhysicianName And p.PhysicianHTID = cp.PhysicianHTID Then
                        physicianEdit.SelectedIndex = index
                        foundPhys = True
                    End If
                End If
            Next

            Dim htnt As FileInfo = New FileInfo(HTProgramInfoFolder & "\nur_type.TXT")
            Dim lstNurseryTypes As BindingList(Of NameCodeEntity) = New BindingList(Of NameCodeEntity)
            ParseType1PickList(htnt, lstNurseryTypes)
            ' An entity with no values set is appended so the user can pick Unknown.
            lstNurseryTypes.Add(New NameCodeEntity)  'Add an Unknown option in the dropdown.

            Dim c As Char
            For Each n As NameCodeEntity In lstNurseryTypes
                ' Each entity's HTCode is cast to a Char, which becomes the item value that
                ' SavePatientInformation casts back for NurseryType.
                c = CType(n.HTCode, Char)
                index = NurseryTypeEdit.Properties.Items.Add(New ImageComboBoxItem(n.Name, c, -1))
                If foundNT = False Then
                    ' The first entry whose HTCode string equals the stored nursery code is
                    ' selected.
                    If n.HTCode = cnt.HTCode Then
                        NurseryTypeEdit.SelectedIndex = index
                        foundNT = True
                    End If
                End If
            Next

        End If

        ' If no list entry matched, the stored physician is appended and selected so that saving
        ' keeps it. For a patient with no physician this adds a blank item whose Physician has no
        ' name or ID, and saving it writes Nothing to both fields.
        If foundPhys = False And cp IsNot Nothing Then
            index = physicianEdit.Properties.Items.Add(New ImageComboBoxItem(cp.PhysicianName, cp, -1))
            physicianEdit.SelectedIndex = index
        End If

        ' Name, ID, dates, sex and notes are set last, after the lists, and do not depend on any
        ' list contents.
        LastNameTextEdit.EditValue = pat.LastName
        FirstNameTextEdit.EditValue = pat.FirstName
        PatientIDTextEdit.EditValue = pat.PatientID

        If pat.DateOfBirth <> #12:00:00 AM# Then
            DateOfBirthDateEdit.EditValue = pat.DateOfBirth
        Else
            DateOfBirthDateEdit.EditValue = Nothing
        End If

        If pat.MotherDateOfBirth <> #12:00:00 AM# Then
            MotherDateOfBirthDateEdit.EditValue = pat.MotherDateOfBirth
        Else
            MotherDateOfBirthDateEdit.EditValue = Nothing
        End If

        ' This sets the stored code, which shows as a selection only if it matches one of the
        ' items added in PatientInfo_Load.
        SexEdit.EditValue = pat.Sex

        MemoEditNotes.EditValue = pat.Notes

    End Sub

End Class
