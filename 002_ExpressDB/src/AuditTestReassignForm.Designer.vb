<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuditTestReassignForm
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
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.XpCollAuditTestOwnerChange = New DevExpress.Xpo.XPCollection(Me.components)
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colUserID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colChangeDateTime = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTestDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colOldLastName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colOldFirstName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colOldPatientID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colNewLastName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colNewFirstName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colNewPatientID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riDateTime = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollAuditTestOwnerChange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.Controls.Add(Me.SimpleButton1)
        Me.LayoutControl1.Controls.Add(Me.GridControl1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(905, 329)
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(86, 22)
        Me.SimpleButton1.StyleController = Me.LayoutControl1
        Me.SimpleButton1.Text = "Close"
        '
        'GridControl1
        '
        Me.GridControl1.DataSource = Me.XpCollAuditTestOwnerChange
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riDateTime})
        Me.GridControl1.Size = New System.Drawing.Size(881, 279)
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'XpCollAuditTestOwnerChange
        '
        Me.XpCollAuditTestOwnerChange.BindingBehavior = DevExpress.Xpo.CollectionBindingBehavior.AllowNone
        Me.XpCollAuditTestOwnerChange.ObjectType = GetType(ExpressDB.AuditTestOwnerChange)
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colUserID, Me.colChangeDateTime, Me.colTestDate, Me.colOldLastName, Me.colOldFirstName, Me.colOldPatientID, Me.colNewLastName, Me.colNewFirstName, Me.colNewPatientID})
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.Editable = False
        Me.GridView1.OptionsCustomization.AllowFilter = False
        Me.GridView1.OptionsCustomization.AllowGroup = False
        Me.GridView1.OptionsCustomization.AllowQuickHideColumns = False
        Me.GridView1.OptionsDetail.EnableMasterViewMode = False
        Me.GridView1.OptionsMenu.EnableGroupPanelMenu = False
        Me.GridView1.OptionsSelection.UseIndicatorForSelection = False
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        Me.GridView1.OptionsFilter.AllowAutoFilterConditionChange = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridView1.OptionsView.ShowDetailButtons = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'colUserID
        '
        Me.colUserID.Caption = "User"
        Me.colUserID.FieldName = "UserID"
        Me.colUserID.Name = "colUserID"
        Me.colUserID.OptionsColumn.AllowFocus = False
        Me.colUserID.Visible = True
        Me.colUserID.VisibleIndex = 0
        '
        'colChangeDateTime
        '
        Me.colChangeDateTime.Caption = "Date and time of change"
        Me.colChangeDateTime.ColumnEdit = Me.riDateTime
        Me.colChangeDateTime.FieldName = "ChangeDateTime"
        Me.colChangeDateTime.Name = "colChangeDateTime"
        Me.colChangeDateTime.OptionsColumn.AllowFocus = False
        Me.colChangeDateTime.Visible = True
        Me.colChangeDateTime.VisibleIndex = 1
        '
        'colTestDate
        '
        Me.colTestDate.Caption = "Test date and time"
        Me.colTestDate.ColumnEdit = Me.riDateTime
        Me.colTestDate.FieldName = "Test.TestDate"
        Me.colTestDate.Name = "colTestDate"
        Me.colTestDate.OptionsColumn.AllowFocus = False
        Me.colTestDate.Visible = True
        Me.colTestDate.VisibleIndex = 2
        '
        'colOldLastName
        '
        Me.colOldLastName.Caption = "Old last name"
        Me.colOldLastName.FieldName = "OldPatient.LastName"
        Me.colOldLastName.Name = "colOldLastName"
        Me.colOldLastName.OptionsColumn.AllowFocus = False
        Me.colOldLastName.Visible = True
        Me.colOldLastName.VisibleIndex = 3
        '
        'colOldFirstName
        '
        Me.colOldFirstName.Caption = "Old first name"
        Me.colOldFirstName.FieldName = "OldPatient.FirstName"
        Me.colOldFirstName.Name = "colOldFirstName"
        Me.colOldFirstName.OptionsColumn.AllowFocus = False
        Me.colOldFirstName.Visible = True
        Me.colOldFirstName.VisibleIndex = 4
        '
        'colOldPatientID
        '
        Me.colOldPatientID.Caption = "Old patient ID"
        Me.colOldPatientID.FieldName = "OldPatient.PatientID"
        Me.colOldPatientID.Name = "colOldPatientID"
        Me.colOldPatientID.OptionsColumn.AllowFocus = False
        Me.colOldPatientID.Visible = True
        Me.colOldPatientID.VisibleIndex = 5
        '
        'colNewLastName
        '
        Me.colNewLastName.Caption = "New last name"
        Me.colNewLastName.FieldName = "NewPatient.LastName"
        Me.colNewLastName.Name = "colNewLastName"
        Me.colNewLastName.OptionsColumn.AllowFocus = False
        Me.colNewLastName.Visible = True
        Me.colNewLastName.VisibleIndex = 6
        '
        'colNewFirstName
        '
        Me.colNewFirstName.Caption = "New first name"
        Me.colNewFirstName.FieldName = "NewPatient.FirstName"
        Me.colNewFirstName.Name = "colNewFirstName"
        Me.colNewFirstName.OptionsColumn.AllowFocus = False
        Me.colNewFirstName.Visible = True
        Me.colNewFirstName.VisibleIndex = 7
        '
        'colNewPatientID
        '
        Me.colNewPatientID.Caption = "New patient ID"
        Me.colNewPatientID.FieldName = "NewPatient.PatientID"
        Me.colNewPatientID.Name = "colNewPatientID"
        Me.colNewPatientID.OptionsColumn.AllowFocus = False
        Me.colNewPatientID.Visible = True
        Me.colNewPatientID.VisibleIndex = 8
        '
        'riDateTime
        '
        Me.riDateTime.Mask.EditMask = "G"
        Me.riDateTime.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime
        Me.riDateTime.Name = "riDateTime"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.EmptySpaceItem1})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(905, 329)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.GridControl1
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(885, 283)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.SimpleButton1
        Me.LayoutControlItem2.Location = New System.Drawing.Point(795, 283)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(90, 26)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(90, 26)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(90, 26)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 283)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(795, 26)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'AuditTestReassignForm
        '
        Me.AcceptButton = Me.SimpleButton1
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.SimpleButton1
        Me.ClientSize = New System.Drawing.Size(905, 329)
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "AuditTestReassignForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Test owner changes"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollAuditTestOwnerChange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents XpCollAuditTestOwnerChange As DevExpress.Xpo.XPCollection
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colUserID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colChangeDateTime As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTestDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colOldLastName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colOldFirstName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colOldPatientID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colNewLastName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colNewFirstName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colNewPatientID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents riDateTime As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
End Class
