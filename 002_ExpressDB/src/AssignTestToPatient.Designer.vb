<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssignTestToPatient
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AssignTestToPatient))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.OKButton = New DevExpress.XtraEditors.SimpleButton()
        Me.GridControlUnsassignedTests = New DevExpress.XtraGrid.GridControl()
        Me.XpCollNoNameResults = New DevExpress.Xpo.XPCollection(Me.components)
        Me.GridViewUnassignedTests = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colTestDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riDateTime = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.colTestNumber = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTester = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colProtocolName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colEar = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colInstrumentSerial = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colProbeSerial = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTestOutcome = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riOutcome = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.GridControlPatients = New DevExpress.XtraGrid.GridControl()
        Me.XpCollPatients = New DevExpress.Xpo.XPCollection(Me.components)
        Me.GridViewPatients = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colLastName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFirstName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDateOfBirth = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPatientID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SplitterItem1 = New DevExpress.XtraLayout.SplitterItem()
        Me.SimpleLabelItem1 = New DevExpress.XtraLayout.SimpleLabelItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.GridControlUnsassignedTests, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollNoNameResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewUnassignedTests, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riOutcome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlPatients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollPatients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewPatients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleLabelItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.Controls.Add(Me.btnCancel)
        Me.LayoutControl1.Controls.Add(Me.OKButton)
        Me.LayoutControl1.Controls.Add(Me.GridControlUnsassignedTests)
        Me.LayoutControl1.Controls.Add(Me.GridControlPatients)
        resources.ApplyResources(Me.LayoutControl1, "LayoutControl1")
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(507, 193, 250, 537)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.StyleController = Me.LayoutControl1
        '
        'OKButton
        '
        resources.ApplyResources(Me.OKButton, "OKButton")
        Me.OKButton.Name = "OKButton"
        Me.OKButton.StyleController = Me.LayoutControl1
        '
        'GridControlUnsassignedTests
        '
        Me.GridControlUnsassignedTests.DataSource = Me.XpCollNoNameResults
        resources.ApplyResources(Me.GridControlUnsassignedTests, "GridControlUnsassignedTests")
        Me.GridControlUnsassignedTests.MainView = Me.GridViewUnassignedTests
        Me.GridControlUnsassignedTests.Name = "GridControlUnsassignedTests"
        Me.GridControlUnsassignedTests.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riOutcome, Me.riDateTime})
        Me.GridControlUnsassignedTests.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewUnassignedTests})
        '
        'XpCollNoNameResults
        '
        Me.XpCollNoNameResults.DisplayableProperties = "Ear;TestType;TestOutcome;TestDate;ProtocolName;Result;Tester;InstrumentSerial;Pr" & _
    "obeSerial;TestNumber"
        Me.XpCollNoNameResults.LoadingEnabled = False
        Me.XpCollNoNameResults.ObjectType = GetType(ExpressDB.Test)
        '
        'GridViewUnassignedTests
        '
        Me.GridViewUnassignedTests.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colTestDate, Me.colTestNumber, Me.colTester, Me.colProtocolName, Me.colEar, Me.colInstrumentSerial, Me.colProbeSerial, Me.colTestOutcome})
        Me.GridViewUnassignedTests.GridControl = Me.GridControlUnsassignedTests
        Me.GridViewUnassignedTests.Name = "GridViewUnassignedTests"
        Me.GridViewUnassignedTests.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridViewUnassignedTests.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridViewUnassignedTests.OptionsBehavior.Editable = False
        Me.GridViewUnassignedTests.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.Click
        Me.GridViewUnassignedTests.OptionsBehavior.ReadOnly = True
        Me.GridViewUnassignedTests.OptionsCustomization.AllowFilter = False
        Me.GridViewUnassignedTests.OptionsCustomization.AllowGroup = False
        Me.GridViewUnassignedTests.OptionsCustomization.AllowQuickHideColumns = False
        Me.GridViewUnassignedTests.OptionsDetail.EnableMasterViewMode = False
        Me.GridViewUnassignedTests.OptionsMenu.EnableGroupPanelMenu = False
        Me.GridViewUnassignedTests.OptionsSelection.MultiSelect = True
        Me.GridViewUnassignedTests.OptionsView.EnableAppearanceEvenRow = True
        Me.GridViewUnassignedTests.OptionsView.ShowAutoFilterRow = True
        Me.GridViewUnassignedTests.OptionsFilter.AllowAutoFilterConditionChange = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridViewUnassignedTests.OptionsView.ShowDetailButtons = False
        Me.GridViewUnassignedTests.OptionsView.ShowGroupPanel = False
        '
        'colTestDate
        '
        Me.colTestDate.ColumnEdit = Me.riDateTime
        Me.colTestDate.FieldName = "TestDate"
        Me.colTestDate.Name = "colTestDate"
        Me.colTestDate.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colTestDate, "colTestDate")
        '
        'riDateTime
        '
        resources.ApplyResources(Me.riDateTime, "riDateTime")
        Me.riDateTime.Mask.MaskType = CType(resources.GetObject("riDateTime.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        Me.riDateTime.Name = "riDateTime"
        '
        'colTestNumber
        '
        resources.ApplyResources(Me.colTestNumber, "colTestNumber")
        Me.colTestNumber.ColumnEdit = Me.riDateTime
        Me.colTestNumber.FieldName = "TestNumber"
        Me.colTestNumber.Name = "colTestNumber"
        Me.colTestNumber.OptionsColumn.AllowEdit = False
        Me.colTestNumber.OptionsColumn.AllowFocus = False
        '
        'colTester
        '
        Me.colTester.FieldName = "Tester"
        Me.colTester.Name = "colTester"
        Me.colTester.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colTester, "colTester")
        '
        'colProtocolName
        '
        Me.colProtocolName.FieldName = "ProtocolName"
        Me.colProtocolName.Name = "colProtocolName"
        Me.colProtocolName.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colProtocolName, "colProtocolName")
        '
        'colEar
        '
        Me.colEar.FieldName = "Ear"
        Me.colEar.Name = "colEar"
        Me.colEar.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colEar, "colEar")
        '
        'colInstrumentSerial
        '
        resources.ApplyResources(Me.colInstrumentSerial, "colInstrumentSerial")
        Me.colInstrumentSerial.FieldName = "InstrumentSerial"
        Me.colInstrumentSerial.Name = "colInstrumentSerial"
        Me.colInstrumentSerial.OptionsColumn.AllowFocus = False
        '
        'colProbeSerial
        '
        resources.ApplyResources(Me.colProbeSerial, "colProbeSerial")
        Me.colProbeSerial.FieldName = "ProbeSerial"
        Me.colProbeSerial.Name = "colProbeSerial"
        Me.colProbeSerial.OptionsColumn.AllowFocus = False
        '
        'colTestOutcome
        '
        Me.colTestOutcome.ColumnEdit = Me.riOutcome
        Me.colTestOutcome.FieldName = "TestOutcome"
        Me.colTestOutcome.Name = "colTestOutcome"
        Me.colTestOutcome.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colTestOutcome, "colTestOutcome")
        '
        'riOutcome
        '
        resources.ApplyResources(Me.riOutcome, "riOutcome")
        Me.riOutcome.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("riOutcome.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.riOutcome.Name = "riOutcome"
        '
        'GridControlPatients
        '
        Me.GridControlPatients.AllowDrop = True
        Me.GridControlPatients.DataSource = Me.XpCollPatients
        resources.ApplyResources(Me.GridControlPatients, "GridControlPatients")
        Me.GridControlPatients.MainView = Me.GridViewPatients
        Me.GridControlPatients.Name = "GridControlPatients"
        Me.GridControlPatients.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewPatients})
        '
        'XpCollPatients
        '
        Me.XpCollPatients.BindingBehavior = DevExpress.Xpo.CollectionBindingBehavior.AllowNone
        Me.XpCollPatients.DisplayableProperties = "LastName;FirstName;DateOfBirth;PatientID"
        Me.XpCollPatients.LoadingEnabled = False
        Me.XpCollPatients.ObjectType = GetType(ExpressDB.Patient)
        '
        'GridViewPatients
        '
        Me.GridViewPatients.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colLastName, Me.colFirstName, Me.colDateOfBirth, Me.colPatientID})
        Me.GridViewPatients.GridControl = Me.GridControlPatients
        Me.GridViewPatients.Name = "GridViewPatients"
        Me.GridViewPatients.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridViewPatients.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridViewPatients.OptionsBehavior.Editable = False
        Me.GridViewPatients.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.Click
        Me.GridViewPatients.OptionsCustomization.AllowFilter = False
        Me.GridViewPatients.OptionsCustomization.AllowGroup = False
        Me.GridViewPatients.OptionsCustomization.AllowQuickHideColumns = False
        Me.GridViewPatients.OptionsMenu.EnableGroupPanelMenu = False
        Me.GridViewPatients.OptionsView.ShowAutoFilterRow = True
        Me.GridViewPatients.OptionsFilter.AllowAutoFilterConditionChange = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridViewPatients.OptionsView.ShowGroupPanel = False
        Me.GridViewPatients.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.colLastName, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'colLastName
        '
        Me.colLastName.FieldName = "LastName"
        Me.colLastName.Name = "colLastName"
        Me.colLastName.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colLastName, "colLastName")
        '
        'colFirstName
        '
        Me.colFirstName.FieldName = "FirstName"
        Me.colFirstName.Name = "colFirstName"
        Me.colFirstName.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colFirstName, "colFirstName")
        '
        'colDateOfBirth
        '
        Me.colDateOfBirth.FieldName = "DateOfBirth"
        Me.colDateOfBirth.Name = "colDateOfBirth"
        Me.colDateOfBirth.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colDateOfBirth, "colDateOfBirth")
        '
        'colPatientID
        '
        Me.colPatientID.FieldName = "PatientID"
        Me.colPatientID.Name = "colPatientID"
        Me.colPatientID.OptionsColumn.AllowFocus = False
        resources.ApplyResources(Me.colPatientID, "colPatientID")
        '
        'LayoutControlGroup1
        '
        resources.ApplyResources(Me.LayoutControlGroup1, "LayoutControlGroup1")
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.LayoutControlItem3, Me.EmptySpaceItem1, Me.LayoutControlItem1, Me.SplitterItem1, Me.SimpleLabelItem1, Me.LayoutControlItem4})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(774, 444)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.GridControlUnsassignedTests
        resources.ApplyResources(Me.LayoutControlItem2, "LayoutControlItem2")
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(485, 398)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.OKButton
        resources.ApplyResources(Me.LayoutControlItem3, "LayoutControlItem3")
        Me.LayoutControlItem3.Location = New System.Drawing.Point(677, 398)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(77, 26)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        resources.ApplyResources(Me.EmptySpaceItem1, "EmptySpaceItem1")
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(326, 398)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(257, 26)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.GridControlPatients
        resources.ApplyResources(Me.LayoutControlItem1, "LayoutControlItem1")
        Me.LayoutControlItem1.Location = New System.Drawing.Point(490, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(264, 398)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'SplitterItem1
        '
        Me.SplitterItem1.AllowHotTrack = True
        resources.ApplyResources(Me.SplitterItem1, "SplitterItem1")
        Me.SplitterItem1.Location = New System.Drawing.Point(485, 0)
        Me.SplitterItem1.Name = "SplitterItem1"
        Me.SplitterItem1.Size = New System.Drawing.Size(5, 398)
        '
        'SimpleLabelItem1
        '
        Me.SimpleLabelItem1.AllowHotTrack = False
        resources.ApplyResources(Me.SimpleLabelItem1, "SimpleLabelItem1")
        Me.SimpleLabelItem1.Location = New System.Drawing.Point(0, 398)
        Me.SimpleLabelItem1.Name = "SimpleLabelItem1"
        Me.SimpleLabelItem1.Size = New System.Drawing.Size(326, 26)
        Me.SimpleLabelItem1.TextSize = New System.Drawing.Size(107, 13)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.btnCancel
        resources.ApplyResources(Me.LayoutControlItem4, "LayoutControlItem4")
        Me.LayoutControlItem4.Location = New System.Drawing.Point(583, 398)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(94, 26)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'AssignTestToPatient
        '
        Me.AcceptButton = Me.OKButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = My.MySettings.Default.AssignTestToPatientSize
        Me.Controls.Add(Me.LayoutControl1)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("ClientSize", My.MySettings.Default, "AssignTestToPatientSize", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "AssignTestToPatientLocation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Location = My.MySettings.Default.AssignTestToPatientLocation
        Me.MinimizeBox = False
        Me.Name = "AssignTestToPatient"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.GridControlUnsassignedTests, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollNoNameResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewUnassignedTests, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riOutcome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlPatients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollPatients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewPatients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleLabelItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents OKButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GridControlUnsassignedTests As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewUnassignedTests As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridControlPatients As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewPatients As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents XpCollNoNameResults As DevExpress.Xpo.XPCollection
    Friend WithEvents colTestDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTester As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colProtocolName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colEar As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colInstrumentSerial As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colProbeSerial As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents XpCollPatients As DevExpress.Xpo.XPCollection
    Friend WithEvents colLastName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colFirstName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDateOfBirth As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPatientID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SplitterItem1 As DevExpress.XtraLayout.SplitterItem
    Friend WithEvents SimpleLabelItem1 As DevExpress.XtraLayout.SimpleLabelItem
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents colTestOutcome As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents riOutcome As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents colTestNumber As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents riDateTime As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
End Class
