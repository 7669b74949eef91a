<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PatientInfo
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PatientInfo))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.SaveAnotherButton = New DevExpress.XtraEditors.SimpleButton()
        Me.OKButton = New DevExpress.XtraEditors.SimpleButton()
        Me.CancelButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.DataLayoutControl1 = New DevExpress.XtraDataLayout.DataLayoutControl()
        Me.DataLayoutControl2 = New DevExpress.XtraDataLayout.DataLayoutControl()
        Me.TestFacilityEdit = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.BirthFacilityEdit = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.UserOutcomeEdit = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.physicianEdit = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.NurseryTypeEdit = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.StageEdit = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.BirthOrderEdit = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.SexEdit = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.MemoEditNotes = New DevExpress.XtraEditors.MemoEdit()
        Me.LastNameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.FirstNameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.DateOfBirthDateEdit = New DevExpress.XtraEditors.DateEdit()
        Me.PatientIDTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.AlternatePatientIDTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.MotherLastNameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.MotherMaidenNameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.MotherFirstNameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.UserOutcomeDateDateEdit = New DevExpress.XtraEditors.DateEdit()
        Me.BirthWeightSpinEdit = New DevExpress.XtraEditors.SpinEdit()
        Me.TimeOfBirthDateEdit = New DevExpress.XtraEditors.TimeEdit()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.TabbedControlGroup1 = New DevExpress.XtraLayout.TabbedControlGroup()
        Me.PatientGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.ItemForLastName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ItemForDateOfBirth = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ItemForFirstName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ItemForPatientID = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.itemPhysician = New DevExpress.XtraLayout.LayoutControlItem()
        Me.NewbornGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.ItemForMotherLastName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ItemForMotherFirstName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ItemForTimeOfBirth = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ItemForMotherMaidenName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ItemForAlternatePatientID = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ItemForBirthWeight = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ItemForStage = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciNurseryType = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciBirthFacility = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTestFacility = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ItemForUserOutcomeDate = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciSaveAnother = New DevExpress.XtraLayout.LayoutControlItem()
        Me.MotherDateOfBirthDateEdit = New DevExpress.XtraEditors.DateEdit()
        Me.ItemForMotherDOB = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PatientCollection = New DevExpress.Xpo.XPCollection(Me.components)
        Me.PhysicianCollection = New DevExpress.Xpo.XPCollection(Me.components)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.DataLayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DataLayoutControl1.SuspendLayout()
        CType(Me.DataLayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DataLayoutControl2.SuspendLayout()
        CType(Me.TestFacilityEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BirthFacilityEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserOutcomeEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.physicianEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NurseryTypeEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StageEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BirthOrderEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SexEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MemoEditNotes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LastNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FirstNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateOfBirthDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateOfBirthDateEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PatientIDTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AlternatePatientIDTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MotherLastNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MotherMaidenNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MotherFirstNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserOutcomeDateDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserOutcomeDateDateEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BirthWeightSpinEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeOfBirthDateEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabbedControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PatientGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForLastName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForDateOfBirth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForFirstName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForPatientID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itemPhysician, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewbornGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForMotherLastName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForMotherFirstName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForTimeOfBirth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForMotherMaidenName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForAlternatePatientID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForBirthWeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForStage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciNurseryType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciBirthFacility, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTestFacility, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForUserOutcomeDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSaveAnother, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MotherDateOfBirthDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MotherDateOfBirthDateEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemForMotherDOB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PatientCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PhysicianCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.Controls.Add(Me.SaveAnotherButton)
        Me.LayoutControl1.Controls.Add(Me.OKButton)
        Me.LayoutControl1.Controls.Add(Me.CancelButton1)
        Me.LayoutControl1.Controls.Add(Me.DataLayoutControl1)
        resources.ApplyResources(Me.LayoutControl1, "LayoutControl1")
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(117, 42, 250, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        '
        'SaveAnotherButton
        '
        Me.SaveAnotherButton.AutoWidthInLayoutControl = True
        resources.ApplyResources(Me.SaveAnotherButton, "SaveAnotherButton")
        Me.SaveAnotherButton.Name = "SaveAnotherButton"
        Me.SaveAnotherButton.StyleController = Me.LayoutControl1
        '
        'OKButton
        '
        Me.OKButton.AutoWidthInLayoutControl = True
        resources.ApplyResources(Me.OKButton, "OKButton")
        Me.OKButton.Name = "OKButton"
        Me.OKButton.StyleController = Me.LayoutControl1
        '
        'CancelButton1
        '
        Me.CancelButton1.AutoWidthInLayoutControl = True
        Me.CancelButton1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.CancelButton1, "CancelButton1")
        Me.CancelButton1.Name = "CancelButton1"
        Me.CancelButton1.StyleController = Me.LayoutControl1
        '
        'DataLayoutControl1
        '
        Me.DataLayoutControl1.AllowCustomization = False
        Me.DataLayoutControl1.Controls.Add(Me.DataLayoutControl2)
        resources.ApplyResources(Me.DataLayoutControl1, "DataLayoutControl1")
        Me.DataLayoutControl1.Name = "DataLayoutControl1"
        Me.DataLayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1164, 323, 250, 275)
        Me.DataLayoutControl1.Root = Me.Root
        '
        'DataLayoutControl2
        '
        Me.DataLayoutControl2.AllowCustomization = False
        Me.DataLayoutControl2.Controls.Add(Me.MotherDateOfBirthDateEdit)
        Me.DataLayoutControl2.Controls.Add(Me.TestFacilityEdit)
        Me.DataLayoutControl2.Controls.Add(Me.BirthFacilityEdit)
        Me.DataLayoutControl2.Controls.Add(Me.UserOutcomeEdit)
        Me.DataLayoutControl2.Controls.Add(Me.physicianEdit)
        Me.DataLayoutControl2.Controls.Add(Me.NurseryTypeEdit)
        Me.DataLayoutControl2.Controls.Add(Me.StageEdit)
        Me.DataLayoutControl2.Controls.Add(Me.BirthOrderEdit)
        Me.DataLayoutControl2.Controls.Add(Me.SexEdit)
        Me.DataLayoutControl2.Controls.Add(Me.MemoEditNotes)
        Me.DataLayoutControl2.Controls.Add(Me.LastNameTextEdit)
        Me.DataLayoutControl2.Controls.Add(Me.FirstNameTextEdit)
        Me.DataLayoutControl2.Controls.Add(Me.DateOfBirthDateEdit)
        Me.DataLayoutControl2.Controls.Add(Me.PatientIDTextEdit)
        Me.DataLayoutControl2.Controls.Add(Me.AlternatePatientIDTextEdit)
        Me.DataLayoutControl2.Controls.Add(Me.MotherLastNameTextEdit)
        Me.DataLayoutControl2.Controls.Add(Me.MotherMaidenNameTextEdit)
        Me.DataLayoutControl2.Controls.Add(Me.MotherFirstNameTextEdit)
        Me.DataLayoutControl2.Controls.Add(Me.UserOutcomeDateDateEdit)
        Me.DataLayoutControl2.Controls.Add(Me.BirthWeightSpinEdit)
        Me.DataLayoutControl2.Controls.Add(Me.TimeOfBirthDateEdit)
        resources.ApplyResources(Me.DataLayoutControl2, "DataLayoutControl2")
        Me.DataLayoutControl2.Name = "DataLayoutControl2"
        Me.DataLayoutControl2.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(0, 235, 426, 648)
        Me.DataLayoutControl2.Root = Me.LayoutControlGroup2
        '
        'TestFacilityEdit
        '
        resources.ApplyResources(Me.TestFacilityEdit, "TestFacilityEdit")
        Me.TestFacilityEdit.Name = "TestFacilityEdit"
        Me.TestFacilityEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("TestFacilityEdit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.TestFacilityEdit.StyleController = Me.DataLayoutControl2
        '
        'BirthFacilityEdit
        '
        resources.ApplyResources(Me.BirthFacilityEdit, "BirthFacilityEdit")
        Me.BirthFacilityEdit.Name = "BirthFacilityEdit"
        Me.BirthFacilityEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("BirthFacilityEdit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.BirthFacilityEdit.StyleController = Me.DataLayoutControl2
        '
        'UserOutcomeEdit
        '
        resources.ApplyResources(Me.UserOutcomeEdit, "UserOutcomeEdit")
        Me.UserOutcomeEdit.Name = "UserOutcomeEdit"
        Me.UserOutcomeEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("UserOutcomeEdit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.UserOutcomeEdit.StyleController = Me.DataLayoutControl2
        '
        'physicianEdit
        '
        resources.ApplyResources(Me.physicianEdit, "physicianEdit")
        Me.physicianEdit.Name = "physicianEdit"
        Me.physicianEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("physicianEdit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.physicianEdit.StyleController = Me.DataLayoutControl2
        '
        'NurseryTypeEdit
        '
        resources.ApplyResources(Me.NurseryTypeEdit, "NurseryTypeEdit")
        Me.NurseryTypeEdit.Name = "NurseryTypeEdit"
        Me.NurseryTypeEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("NurseryTypeEdit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.NurseryTypeEdit.StyleController = Me.DataLayoutControl2
        '
        'StageEdit
        '
        resources.ApplyResources(Me.StageEdit, "StageEdit")
        Me.StageEdit.Name = "StageEdit"
        Me.StageEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("StageEdit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.StageEdit.StyleController = Me.DataLayoutControl2
        '
        'BirthOrderEdit
        '
        resources.ApplyResources(Me.BirthOrderEdit, "BirthOrderEdit")
        Me.BirthOrderEdit.Name = "BirthOrderEdit"
        Me.BirthOrderEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("BirthOrderEdit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.BirthOrderEdit.StyleController = Me.DataLayoutControl2
        '
        'SexEdit
        '
        resources.ApplyResources(Me.SexEdit, "SexEdit")
        Me.SexEdit.Name = "SexEdit"
        Me.SexEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("SexEdit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.SexEdit.StyleController = Me.DataLayoutControl2
        '
        'MemoEditNotes
        '
        resources.ApplyResources(Me.MemoEditNotes, "MemoEditNotes")
        Me.MemoEditNotes.Name = "MemoEditNotes"
        Me.MemoEditNotes.Properties.MaxLength = 1000
        Me.MemoEditNotes.StyleController = Me.DataLayoutControl2
        '
        'LastNameTextEdit
        '
        resources.ApplyResources(Me.LastNameTextEdit, "LastNameTextEdit")
        Me.LastNameTextEdit.Name = "LastNameTextEdit"
        Me.LastNameTextEdit.Properties.MaxLength = 30
        Me.LastNameTextEdit.Properties.NullValuePrompt = resources.GetString("LastNameTextEdit.Properties.NullValuePrompt")
        Me.LastNameTextEdit.Properties.NullValuePromptShowForEmptyValue = CType(resources.GetObject("LastNameTextEdit.Properties.NullValuePromptShowForEmptyValue"), Boolean)
        Me.LastNameTextEdit.StyleController = Me.DataLayoutControl2
        '
        'FirstNameTextEdit
        '
        resources.ApplyResources(Me.FirstNameTextEdit, "FirstNameTextEdit")
        Me.FirstNameTextEdit.Name = "FirstNameTextEdit"
        Me.FirstNameTextEdit.Properties.MaxLength = 30
        Me.FirstNameTextEdit.StyleController = Me.DataLayoutControl2
        '
        'DateOfBirthDateEdit
        '
        resources.ApplyResources(Me.DateOfBirthDateEdit, "DateOfBirthDateEdit")
        Me.DateOfBirthDateEdit.Name = "DateOfBirthDateEdit"
        Me.DateOfBirthDateEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("DateOfBirthDateEdit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.DateOfBirthDateEdit.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DateOfBirthDateEdit.StyleController = Me.DataLayoutControl2
        '
        'PatientIDTextEdit
        '
        resources.ApplyResources(Me.PatientIDTextEdit, "PatientIDTextEdit")
        Me.PatientIDTextEdit.Name = "PatientIDTextEdit"
        Me.PatientIDTextEdit.Properties.MaxLength = 30
        Me.PatientIDTextEdit.Properties.NullValuePrompt = resources.GetString("PatientIDTextEdit.Properties.NullValuePrompt")
        Me.PatientIDTextEdit.Properties.NullValuePromptShowForEmptyValue = CType(resources.GetObject("PatientIDTextEdit.Properties.NullValuePromptShowForEmptyValue"), Boolean)
        Me.PatientIDTextEdit.StyleController = Me.DataLayoutControl2
        '
        'AlternatePatientIDTextEdit
        '
        resources.ApplyResources(Me.AlternatePatientIDTextEdit, "AlternatePatientIDTextEdit")
        Me.AlternatePatientIDTextEdit.Name = "AlternatePatientIDTextEdit"
        Me.AlternatePatientIDTextEdit.Properties.MaxLength = 30
        Me.AlternatePatientIDTextEdit.StyleController = Me.DataLayoutControl2
        '
        'MotherLastNameTextEdit
        '
        resources.ApplyResources(Me.MotherLastNameTextEdit, "MotherLastNameTextEdit")
        Me.MotherLastNameTextEdit.Name = "MotherLastNameTextEdit"
        Me.MotherLastNameTextEdit.StyleController = Me.DataLayoutControl2
        '
        'MotherMaidenNameTextEdit
        '
        resources.ApplyResources(Me.MotherMaidenNameTextEdit, "MotherMaidenNameTextEdit")
        Me.MotherMaidenNameTextEdit.Name = "MotherMaidenNameTextEdit"
        Me.MotherMaidenNameTextEdit.StyleController = Me.DataLayoutControl2
        '
        'MotherFirstNameTextEdit
        '
        resources.ApplyResources(Me.MotherFirstNameTextEdit, "MotherFirstNameTextEdit")
        Me.MotherFirstNameTextEdit.Name = "MotherFirstNameTextEdit"
        Me.MotherFirstNameTextEdit.StyleController = Me.DataLayoutControl2
        '
        'UserOutcomeDateDateEdit
        '
        resources.ApplyResources(Me.UserOutcomeDateDateEdit, "UserOutcomeDateDateEdit")
        Me.UserOutcomeDateDateEdit.Name = "UserOutcomeDateDateEdit"
        Me.UserOutcomeDateDateEdit.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.UserOutcomeDateDateEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("UserOutcomeDateDateEdit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.UserOutcomeDateDateEdit.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.UserOutcomeDateDateEdit.StyleController = Me.DataLayoutControl2
        '
        'BirthWeightSpinEdit
        '
        resources.ApplyResources(Me.BirthWeightSpinEdit, "BirthWeightSpinEdit")
        Me.BirthWeightSpinEdit.Name = "BirthWeightSpinEdit"
        Me.BirthWeightSpinEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.BirthWeightSpinEdit.Properties.IsFloatValue = False
        Me.BirthWeightSpinEdit.Properties.Mask.EditMask = resources.GetString("BirthWeightSpinEdit.Properties.Mask.EditMask")
        Me.BirthWeightSpinEdit.Properties.MaxValue = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.BirthWeightSpinEdit.Properties.MinValue = New Decimal(New Integer() {300, 0, 0, 0})
        Me.BirthWeightSpinEdit.StyleController = Me.DataLayoutControl2
        '
        'TimeOfBirthDateEdit
        '
        resources.ApplyResources(Me.TimeOfBirthDateEdit, "TimeOfBirthDateEdit")
        Me.TimeOfBirthDateEdit.Name = "TimeOfBirthDateEdit"
        Me.TimeOfBirthDateEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.TimeOfBirthDateEdit.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.[Default]
        Me.TimeOfBirthDateEdit.Properties.Mask.EditMask = resources.GetString("TimeOfBirthDateEdit.Properties.Mask.EditMask")
        Me.TimeOfBirthDateEdit.StyleController = Me.DataLayoutControl2
        '
        'LayoutControlGroup2
        '
        resources.ApplyResources(Me.LayoutControlGroup2, "LayoutControlGroup2")
        Me.LayoutControlGroup2.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup2.GroupBordersVisible = False
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.TabbedControlGroup1})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup2.Name = "Root"
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(649, 345)
        Me.LayoutControlGroup2.TextVisible = False
        '
        'TabbedControlGroup1
        '
        resources.ApplyResources(Me.TabbedControlGroup1, "TabbedControlGroup1")
        Me.TabbedControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.TabbedControlGroup1.Name = "TabbedControlGroup1"
        Me.TabbedControlGroup1.SelectedTabPage = Me.PatientGroup
        Me.TabbedControlGroup1.SelectedTabPageIndex = 0
        Me.TabbedControlGroup1.Size = New System.Drawing.Size(629, 325)
        Me.TabbedControlGroup1.TabPages.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.PatientGroup, Me.NewbornGroup})
        '
        'PatientGroup
        '
        Me.PatientGroup.AllowDrawBackground = False
        resources.ApplyResources(Me.PatientGroup, "PatientGroup")
        Me.PatientGroup.GroupBordersVisible = False
        Me.PatientGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.ItemForLastName, Me.ItemForDateOfBirth, Me.ItemForFirstName, Me.ItemForPatientID, Me.LayoutControlItem5, Me.LayoutControlItem6, Me.EmptySpaceItem1, Me.itemPhysician})
        Me.PatientGroup.Location = New System.Drawing.Point(0, 0)
        Me.PatientGroup.Name = "PatientGroup"
        Me.PatientGroup.Size = New System.Drawing.Size(605, 279)
        '
        'ItemForLastName
        '
        Me.ItemForLastName.Control = Me.LastNameTextEdit
        resources.ApplyResources(Me.ItemForLastName, "ItemForLastName")
        Me.ItemForLastName.Location = New System.Drawing.Point(0, 0)
        Me.ItemForLastName.Name = "ItemForLastName"
        Me.ItemForLastName.Size = New System.Drawing.Size(312, 24)
        Me.ItemForLastName.TextSize = New System.Drawing.Size(111, 13)
        '
        'ItemForDateOfBirth
        '
        Me.ItemForDateOfBirth.Control = Me.DateOfBirthDateEdit
        resources.ApplyResources(Me.ItemForDateOfBirth, "ItemForDateOfBirth")
        Me.ItemForDateOfBirth.Location = New System.Drawing.Point(0, 48)
        Me.ItemForDateOfBirth.Name = "ItemForDateOfBirth"
        Me.ItemForDateOfBirth.Size = New System.Drawing.Size(312, 24)
        Me.ItemForDateOfBirth.TextSize = New System.Drawing.Size(111, 13)
        '
        'ItemForFirstName
        '
        Me.ItemForFirstName.Control = Me.FirstNameTextEdit
        resources.ApplyResources(Me.ItemForFirstName, "ItemForFirstName")
        Me.ItemForFirstName.Location = New System.Drawing.Point(335, 0)
        Me.ItemForFirstName.MinSize = New System.Drawing.Size(159, 24)
        Me.ItemForFirstName.Name = "ItemForFirstName"
        Me.ItemForFirstName.Size = New System.Drawing.Size(270, 24)
        Me.ItemForFirstName.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.ItemForFirstName.TextSize = New System.Drawing.Size(111, 13)
        '
        'ItemForPatientID
        '
        Me.ItemForPatientID.Control = Me.PatientIDTextEdit
        resources.ApplyResources(Me.ItemForPatientID, "ItemForPatientID")
        Me.ItemForPatientID.Location = New System.Drawing.Point(0, 24)
        Me.ItemForPatientID.Name = "ItemForPatientID"
        Me.ItemForPatientID.Size = New System.Drawing.Size(312, 24)
        Me.ItemForPatientID.TextSize = New System.Drawing.Size(111, 13)
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.MemoEditNotes
        resources.ApplyResources(Me.LayoutControlItem5, "LayoutControlItem5")
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 72)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(605, 207)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(111, 13)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.SexEdit
        resources.ApplyResources(Me.LayoutControlItem6, "LayoutControlItem6")
        Me.LayoutControlItem6.Location = New System.Drawing.Point(335, 48)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(270, 24)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(111, 13)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        resources.ApplyResources(Me.EmptySpaceItem1, "EmptySpaceItem1")
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(312, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(23, 72)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'itemPhysician
        '
        Me.itemPhysician.Control = Me.physicianEdit
        resources.ApplyResources(Me.itemPhysician, "itemPhysician")
        Me.itemPhysician.Location = New System.Drawing.Point(335, 24)
        Me.itemPhysician.Name = "itemPhysician"
        Me.itemPhysician.Size = New System.Drawing.Size(270, 24)
        Me.itemPhysician.TextSize = New System.Drawing.Size(111, 13)
        '
        'NewbornGroup
        '
        Me.NewbornGroup.AllowDrawBackground = False
        resources.ApplyResources(Me.NewbornGroup, "NewbornGroup")
        Me.NewbornGroup.GroupBordersVisible = False
        Me.NewbornGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.ItemForMotherLastName, Me.ItemForMotherFirstName, Me.ItemForTimeOfBirth, Me.ItemForMotherMaidenName, Me.ItemForAlternatePatientID, Me.ItemForBirthWeight, Me.LayoutControlItem7, Me.ItemForStage, Me.lciNurseryType, Me.EmptySpaceItem3, Me.lciBirthFacility, Me.lciTestFacility, Me.ItemForUserOutcomeDate, Me.LayoutControlItem8, Me.ItemForMotherDOB})
        Me.NewbornGroup.Location = New System.Drawing.Point(0, 0)
        Me.NewbornGroup.Name = "NewbornGroup"
        Me.NewbornGroup.Size = New System.Drawing.Size(605, 279)
        '
        'ItemForMotherLastName
        '
        Me.ItemForMotherLastName.Control = Me.MotherLastNameTextEdit
        resources.ApplyResources(Me.ItemForMotherLastName, "ItemForMotherLastName")
        Me.ItemForMotherLastName.Location = New System.Drawing.Point(0, 0)
        Me.ItemForMotherLastName.Name = "ItemForMotherLastName"
        Me.ItemForMotherLastName.Size = New System.Drawing.Size(288, 24)
        Me.ItemForMotherLastName.TextSize = New System.Drawing.Size(111, 13)
        '
        'ItemForMotherFirstName
        '
        Me.ItemForMotherFirstName.Control = Me.MotherFirstNameTextEdit
        resources.ApplyResources(Me.ItemForMotherFirstName, "ItemForMotherFirstName")
        Me.ItemForMotherFirstName.Location = New System.Drawing.Point(320, 0)
        Me.ItemForMotherFirstName.Name = "ItemForMotherFirstName"
        Me.ItemForMotherFirstName.Size = New System.Drawing.Size(285, 24)
        Me.ItemForMotherFirstName.TextSize = New System.Drawing.Size(111, 13)
        '
        'ItemForTimeOfBirth
        '
        Me.ItemForTimeOfBirth.Control = Me.TimeOfBirthDateEdit
        resources.ApplyResources(Me.ItemForTimeOfBirth, "ItemForTimeOfBirth")
        Me.ItemForTimeOfBirth.Location = New System.Drawing.Point(0, 72)
        Me.ItemForTimeOfBirth.Name = "ItemForTimeOfBirth"
        Me.ItemForTimeOfBirth.Size = New System.Drawing.Size(288, 24)
        Me.ItemForTimeOfBirth.TextSize = New System.Drawing.Size(111, 13)
        '
        'ItemForMotherMaidenName
        '
        Me.ItemForMotherMaidenName.Control = Me.MotherMaidenNameTextEdit
        resources.ApplyResources(Me.ItemForMotherMaidenName, "ItemForMotherMaidenName")
        Me.ItemForMotherMaidenName.Location = New System.Drawing.Point(0, 24)
        Me.ItemForMotherMaidenName.Name = "ItemForMotherMaidenName"
        Me.ItemForMotherMaidenName.Size = New System.Drawing.Size(288, 24)
        Me.ItemForMotherMaidenName.TextSize = New System.Drawing.Size(111, 13)
        '
        'ItemForAlternatePatientID
        '
        Me.ItemForAlternatePatientID.Control = Me.AlternatePatientIDTextEdit
        resources.ApplyResources(Me.ItemForAlternatePatientID, "ItemForAlternatePatientID")
        Me.ItemForAlternatePatientID.Location = New System.Drawing.Point(320, 24)
        Me.ItemForAlternatePatientID.Name = "ItemForAlternatePatientID"
        Me.ItemForAlternatePatientID.Size = New System.Drawing.Size(285, 24)
        Me.ItemForAlternatePatientID.TextSize = New System.Drawing.Size(111, 13)
        '
        'ItemForBirthWeight
        '
        Me.ItemForBirthWeight.Control = Me.BirthWeightSpinEdit
        resources.ApplyResources(Me.ItemForBirthWeight, "ItemForBirthWeight")
        Me.ItemForBirthWeight.Location = New System.Drawing.Point(0, 96)
        Me.ItemForBirthWeight.Name = "ItemForBirthWeight"
        Me.ItemForBirthWeight.Size = New System.Drawing.Size(288, 24)
        Me.ItemForBirthWeight.TextSize = New System.Drawing.Size(111, 13)
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.BirthOrderEdit
        resources.ApplyResources(Me.LayoutControlItem7, "LayoutControlItem7")
        Me.LayoutControlItem7.Location = New System.Drawing.Point(320, 96)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(285, 24)
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(111, 13)
        '
        'ItemForStage
        '
        Me.ItemForStage.Control = Me.StageEdit
        resources.ApplyResources(Me.ItemForStage, "ItemForStage")
        Me.ItemForStage.Location = New System.Drawing.Point(0, 120)
        Me.ItemForStage.Name = "ItemForStage"
        Me.ItemForStage.Size = New System.Drawing.Size(288, 159)
        Me.ItemForStage.TextSize = New System.Drawing.Size(111, 13)
        '
        'lciNurseryType
        '
        Me.lciNurseryType.Control = Me.NurseryTypeEdit
        resources.ApplyResources(Me.lciNurseryType, "lciNurseryType")
        Me.lciNurseryType.Location = New System.Drawing.Point(320, 168)
        Me.lciNurseryType.Name = "lciNurseryType"
        Me.lciNurseryType.Size = New System.Drawing.Size(285, 111)
        Me.lciNurseryType.TextSize = New System.Drawing.Size(111, 13)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        resources.ApplyResources(Me.EmptySpaceItem3, "EmptySpaceItem3")
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(288, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(32, 279)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciBirthFacility
        '
        Me.lciBirthFacility.Control = Me.BirthFacilityEdit
        resources.ApplyResources(Me.lciBirthFacility, "lciBirthFacility")
        Me.lciBirthFacility.Location = New System.Drawing.Point(320, 120)
        Me.lciBirthFacility.Name = "lciBirthFacility"
        Me.lciBirthFacility.Size = New System.Drawing.Size(285, 24)
        Me.lciBirthFacility.TextSize = New System.Drawing.Size(111, 13)
        '
        'lciTestFacility
        '
        Me.lciTestFacility.Control = Me.TestFacilityEdit
        resources.ApplyResources(Me.lciTestFacility, "lciTestFacility")
        Me.lciTestFacility.Location = New System.Drawing.Point(320, 144)
        Me.lciTestFacility.Name = "lciTestFacility"
        Me.lciTestFacility.Size = New System.Drawing.Size(285, 24)
        Me.lciTestFacility.TextSize = New System.Drawing.Size(111, 13)
        '
        'ItemForUserOutcomeDate
        '
        Me.ItemForUserOutcomeDate.Control = Me.UserOutcomeDateDateEdit
        resources.ApplyResources(Me.ItemForUserOutcomeDate, "ItemForUserOutcomeDate")
        Me.ItemForUserOutcomeDate.Location = New System.Drawing.Point(320, 48)
        Me.ItemForUserOutcomeDate.Name = "ItemForUserOutcomeDate"
        Me.ItemForUserOutcomeDate.Size = New System.Drawing.Size(285, 24)
        Me.ItemForUserOutcomeDate.TextSize = New System.Drawing.Size(111, 13)
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.UserOutcomeEdit
        resources.ApplyResources(Me.LayoutControlItem8, "LayoutControlItem8")
        Me.LayoutControlItem8.Location = New System.Drawing.Point(320, 72)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(285, 24)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(111, 13)
        '
        'Root
        '
        resources.ApplyResources(Me.Root, "Root")
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2})
        Me.Root.Location = New System.Drawing.Point(0, 0)
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(673, 369)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.DataLayoutControl2
        resources.ApplyResources(Me.LayoutControlItem2, "LayoutControlItem2")
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(388, 214)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(653, 349)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlGroup1
        '
        resources.ApplyResources(Me.LayoutControlGroup1, "LayoutControlGroup1")
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.EmptySpaceItem2, Me.lciSaveAnother})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(697, 419)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.DataLayoutControl1
        resources.ApplyResources(Me.LayoutControlItem1, "LayoutControlItem1")
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(412, 238)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(677, 373)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.CancelButton1
        resources.ApplyResources(Me.LayoutControlItem3, "LayoutControlItem3")
        Me.LayoutControlItem3.Location = New System.Drawing.Point(608, 373)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(69, 26)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.SupportHorzAlignment
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.OKButton
        resources.ApplyResources(Me.LayoutControlItem4, "LayoutControlItem4")
        Me.LayoutControlItem4.Location = New System.Drawing.Point(501, 373)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(107, 26)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.SupportHorzAlignment
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        resources.ApplyResources(Me.EmptySpaceItem2, "EmptySpaceItem2")
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 373)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(370, 26)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciSaveAnother
        '
        Me.lciSaveAnother.Control = Me.SaveAnotherButton
        resources.ApplyResources(Me.lciSaveAnother, "lciSaveAnother")
        Me.lciSaveAnother.Location = New System.Drawing.Point(370, 373)
        Me.lciSaveAnother.Name = "lciSaveAnother"
        Me.lciSaveAnother.Size = New System.Drawing.Size(131, 26)
        Me.lciSaveAnother.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.SupportHorzAlignment
        Me.lciSaveAnother.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSaveAnother.TextToControlDistance = 0
        Me.lciSaveAnother.TextVisible = False
        '
        'MotherDateOfBirthDateEdit
        '
        resources.ApplyResources(Me.MotherDateOfBirthDateEdit, "MotherDateOfBirthDateEdit")
        Me.MotherDateOfBirthDateEdit.Name = "MotherDateOfBirthDateEdit"
        Me.MotherDateOfBirthDateEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("DateEdit2.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.MotherDateOfBirthDateEdit.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("DateEdit2.Properties.CalendarTimeProperties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.MotherDateOfBirthDateEdit.StyleController = Me.DataLayoutControl2
        '
        'ItemForMotherDOB
        '
        Me.ItemForMotherDOB.Control = Me.MotherDateOfBirthDateEdit
        resources.ApplyResources(Me.ItemForMotherDOB, "ItemForMotherDOB")
        Me.ItemForMotherDOB.Location = New System.Drawing.Point(0, 48)
        Me.ItemForMotherDOB.Name = "ItemForMotherDOB"
        Me.ItemForMotherDOB.Size = New System.Drawing.Size(288, 24)
        Me.ItemForMotherDOB.TextSize = New System.Drawing.Size(111, 13)
        '
        'PatientCollection
        '
        Me.PatientCollection.LoadingEnabled = False
        Me.PatientCollection.ObjectType = GetType(ExpressDB.Patient)
        '
        'PhysicianCollection
        '
        Me.PhysicianCollection.ObjectType = GetType(ExpressDB.Physician)
        '
        'PatientInfo
        '
        Me.AcceptButton = Me.OKButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelButton1
        Me.ControlBox = False
        Me.Controls.Add(Me.LayoutControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "PatientInfo"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.DataLayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DataLayoutControl1.ResumeLayout(False)
        CType(Me.DataLayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DataLayoutControl2.ResumeLayout(False)
        CType(Me.TestFacilityEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BirthFacilityEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserOutcomeEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.physicianEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NurseryTypeEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StageEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BirthOrderEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SexEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MemoEditNotes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LastNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FirstNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateOfBirthDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateOfBirthDateEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PatientIDTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AlternatePatientIDTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MotherLastNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MotherMaidenNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MotherFirstNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserOutcomeDateDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserOutcomeDateDateEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BirthWeightSpinEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeOfBirthDateEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabbedControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PatientGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForLastName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForDateOfBirth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForFirstName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForPatientID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itemPhysician, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewbornGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForMotherLastName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForMotherFirstName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForTimeOfBirth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForMotherMaidenName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForAlternatePatientID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForBirthWeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForStage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciNurseryType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciBirthFacility, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTestFacility, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForUserOutcomeDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSaveAnother, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MotherDateOfBirthDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MotherDateOfBirthDateEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemForMotherDOB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PatientCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PhysicianCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents DataLayoutControl1 As DevExpress.XtraDataLayout.DataLayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents DataLayoutControl2 As DevExpress.XtraDataLayout.DataLayoutControl
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LastNameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents FirstNameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DateOfBirthDateEdit As DevExpress.XtraEditors.DateEdit
    Friend WithEvents PatientIDTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents AlternatePatientIDTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents MotherLastNameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents MotherMaidenNameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents MotherFirstNameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents UserOutcomeDateDateEdit As DevExpress.XtraEditors.DateEdit
    Friend WithEvents BirthWeightSpinEdit As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents TabbedControlGroup1 As DevExpress.XtraLayout.TabbedControlGroup
    Friend WithEvents NewbornGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents ItemForBirthWeight As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ItemForMotherFirstName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ItemForMotherLastName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ItemForMotherMaidenName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ItemForUserOutcomeDate As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ItemForTimeOfBirth As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PatientGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents ItemForLastName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ItemForAlternatePatientID As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ItemForFirstName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ItemForDateOfBirth As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ItemForPatientID As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents OKButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CancelButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PatientCollection As DevExpress.Xpo.XPCollection
    Friend WithEvents MemoEditNotes As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SexEdit As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TimeOfBirthDateEdit As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents BirthOrderEdit As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents StageEdit As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents ItemForStage As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents NurseryTypeEdit As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents lciNurseryType As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents physicianEdit As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents itemPhysician As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PhysicianCollection As DevExpress.Xpo.XPCollection
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents UserOutcomeEdit As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents BirthFacilityEdit As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents lciBirthFacility As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TestFacilityEdit As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents lciTestFacility As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SaveAnotherButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lciSaveAnother As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents MotherDateOfBirthDateEdit As DevExpress.XtraEditors.DateEdit
    Friend WithEvents ItemForMotherDOB As DevExpress.XtraLayout.LayoutControlItem
End Class
