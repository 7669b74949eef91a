<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PhysicianInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PhysicianInfo))
        Dim GridLevelNode2 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.DataNavigatorTesters = New DevExpress.XtraEditors.DataNavigator()
        Me.XpCollTesters = New DevExpress.Xpo.XPCollection(Me.components)
        Me.gridTesters = New DevExpress.XtraGrid.GridControl()
        Me.gridViewTesters = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colTesterName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riTesterName = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.DataNavigatorPhysicians = New DevExpress.XtraEditors.DataNavigator()
        Me.XpCollPhysicians = New DevExpress.Xpo.XPCollection(Me.components)
        Me.GridPhysicians = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PhysicianName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riTextMax30 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layoutPhysicianNavigator = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layoutTesterNavigator = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.XpCollTesters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridTesters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewTesters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riTesterName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XpCollPhysicians, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridPhysicians, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riTextMax30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutPhysicianNavigator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutTesterNavigator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.Controls.Add(Me.Label1)
        Me.LayoutControl1.Controls.Add(Me.SimpleButton1)
        Me.LayoutControl1.Controls.Add(Me.DataNavigatorTesters)
        Me.LayoutControl1.Controls.Add(Me.gridTesters)
        Me.LayoutControl1.Controls.Add(Me.DataNavigatorPhysicians)
        Me.LayoutControl1.Controls.Add(Me.GridPhysicians)
        resources.ApplyResources(Me.LayoutControl1, "LayoutControl1")
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(136, 400, 250, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'SimpleButton1
        '
        resources.ApplyResources(Me.SimpleButton1, "SimpleButton1")
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.StyleController = Me.LayoutControl1
        '
        'DataNavigatorTesters
        '
        Me.DataNavigatorTesters.DataSource = Me.XpCollTesters
        resources.ApplyResources(Me.DataNavigatorTesters, "DataNavigatorTesters")
        Me.DataNavigatorTesters.Name = "DataNavigatorTesters"
        Me.DataNavigatorTesters.ShowToolTips = True
        Me.DataNavigatorTesters.StyleController = Me.LayoutControl1
        '
        'XpCollTesters
        '
        Me.XpCollTesters.DeleteObjectOnRemove = True
        Me.XpCollTesters.ObjectType = GetType(ExpressDB.NameCodeEntity)
        '
        'gridTesters
        '
        Me.gridTesters.AllowDrop = True
        Me.gridTesters.DataSource = Me.XpCollTesters
        GridLevelNode2.RelationName = "Level1"
        Me.gridTesters.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode2})
        resources.ApplyResources(Me.gridTesters, "gridTesters")
        Me.gridTesters.MainView = Me.gridViewTesters
        Me.gridTesters.Name = "gridTesters"
        Me.gridTesters.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riTesterName})
        Me.gridTesters.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewTesters})
        '
        'gridViewTesters
        '
        Me.gridViewTesters.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colTesterName})
        Me.gridViewTesters.GridControl = Me.gridTesters
        Me.gridViewTesters.Name = "gridViewTesters"
        Me.gridViewTesters.OptionsCustomization.AllowGroup = False
        Me.gridViewTesters.OptionsCustomization.AllowQuickHideColumns = False
        Me.gridViewTesters.OptionsMenu.EnableColumnMenu = False
        Me.gridViewTesters.OptionsView.ShowGroupPanel = False
        Me.gridViewTesters.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.colTesterName, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'colTesterName
        '
        resources.ApplyResources(Me.colTesterName, "colTesterName")
        Me.colTesterName.ColumnEdit = Me.riTesterName
        Me.colTesterName.FieldName = "Name"
        Me.colTesterName.Name = "colTesterName"
        '
        'riTesterName
        '
        resources.ApplyResources(Me.riTesterName, "riTesterName")
        Me.riTesterName.MaxLength = 30
        Me.riTesterName.Name = "riTesterName"
        '
        'DataNavigatorPhysicians
        '
        Me.DataNavigatorPhysicians.DataSource = Me.XpCollPhysicians
        resources.ApplyResources(Me.DataNavigatorPhysicians, "DataNavigatorPhysicians")
        Me.DataNavigatorPhysicians.Name = "DataNavigatorPhysicians"
        Me.DataNavigatorPhysicians.ShowToolTips = True
        Me.DataNavigatorPhysicians.StyleController = Me.LayoutControl1
        '
        'XpCollPhysicians
        '
        Me.XpCollPhysicians.DeleteObjectOnRemove = True
        Me.XpCollPhysicians.ObjectType = GetType(ExpressDB.Physician)
        '
        'GridPhysicians
        '
        Me.GridPhysicians.DataSource = Me.XpCollPhysicians
        resources.ApplyResources(Me.GridPhysicians, "GridPhysicians")
        Me.GridPhysicians.MainView = Me.GridView1
        Me.GridPhysicians.Name = "GridPhysicians"
        Me.GridPhysicians.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riTextMax30})
        Me.GridPhysicians.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.PhysicianName})
        Me.GridView1.GridControl = Me.GridPhysicians
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsCustomization.AllowGroup = False
        Me.GridView1.OptionsCustomization.AllowQuickHideColumns = False
        Me.GridView1.OptionsMenu.EnableColumnMenu = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'PhysicianName
        '
        resources.ApplyResources(Me.PhysicianName, "PhysicianName")
        Me.PhysicianName.ColumnEdit = Me.riTextMax30
        Me.PhysicianName.FieldName = "PhysicianName"
        Me.PhysicianName.Name = "PhysicianName"
        '
        'riTextMax30
        '
        resources.ApplyResources(Me.riTextMax30, "riTextMax30")
        Me.riTextMax30.MaxLength = 30
        Me.riTextMax30.Name = "riTextMax30"
        '
        'LayoutControlGroup1
        '
        resources.ApplyResources(Me.LayoutControlGroup1, "LayoutControlGroup1")
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.layoutPhysicianNavigator, Me.LayoutControlItem3, Me.layoutTesterNavigator, Me.LayoutControlItem5, Me.EmptySpaceItem1, Me.EmptySpaceItem2, Me.EmptySpaceItem3, Me.LayoutControlItem2})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(543, 452)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.GridPhysicians
        resources.ApplyResources(Me.LayoutControlItem1, "LayoutControlItem1")
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(262, 295)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'layoutPhysicianNavigator
        '
        Me.layoutPhysicianNavigator.Control = Me.DataNavigatorPhysicians
        resources.ApplyResources(Me.layoutPhysicianNavigator, "layoutPhysicianNavigator")
        Me.layoutPhysicianNavigator.Location = New System.Drawing.Point(0, 295)
        Me.layoutPhysicianNavigator.Name = "layoutPhysicianNavigator"
        Me.layoutPhysicianNavigator.Size = New System.Drawing.Size(262, 23)
        Me.layoutPhysicianNavigator.TextSize = New System.Drawing.Size(0, 0)
        Me.layoutPhysicianNavigator.TextToControlDistance = 0
        Me.layoutPhysicianNavigator.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.gridTesters
        resources.ApplyResources(Me.LayoutControlItem3, "LayoutControlItem3")
        Me.LayoutControlItem3.Location = New System.Drawing.Point(262, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(261, 295)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'layoutTesterNavigator
        '
        Me.layoutTesterNavigator.Control = Me.DataNavigatorTesters
        resources.ApplyResources(Me.layoutTesterNavigator, "layoutTesterNavigator")
        Me.layoutTesterNavigator.Location = New System.Drawing.Point(262, 295)
        Me.layoutTesterNavigator.Name = "layoutTesterNavigator"
        Me.layoutTesterNavigator.Size = New System.Drawing.Size(261, 23)
        Me.layoutTesterNavigator.TextSize = New System.Drawing.Size(0, 0)
        Me.layoutTesterNavigator.TextToControlDistance = 0
        Me.layoutTesterNavigator.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.SimpleButton1
        resources.ApplyResources(Me.LayoutControlItem5, "LayoutControlItem5")
        Me.LayoutControlItem5.Location = New System.Drawing.Point(456, 406)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(67, 26)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        resources.ApplyResources(Me.EmptySpaceItem1, "EmptySpaceItem1")
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(252, 318)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 114)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        resources.ApplyResources(Me.EmptySpaceItem2, "EmptySpaceItem2")
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(262, 406)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(194, 26)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        resources.ApplyResources(Me.EmptySpaceItem3, "EmptySpaceItem3")
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(262, 318)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(261, 88)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.Label1
        resources.ApplyResources(Me.LayoutControlItem2, "LayoutControlItem2")
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 318)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(252, 114)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'PhysicianInfo
        '
        Me.AcceptButton = Me.SimpleButton1
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "PhysicianInfo"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.XpCollTesters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridTesters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewTesters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riTesterName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XpCollPhysicians, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridPhysicians, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riTextMax30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutPhysicianNavigator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutTesterNavigator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents GridPhysicians As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents XpCollPhysicians As DevExpress.Xpo.XPCollection
    Friend WithEvents PhysicianName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DataNavigatorPhysicians As DevExpress.XtraEditors.DataNavigator
    Friend WithEvents layoutPhysicianNavigator As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents XpCollTesters As DevExpress.Xpo.XPCollection
    Friend WithEvents DataNavigatorTesters As DevExpress.XtraEditors.DataNavigator
    Friend WithEvents gridTesters As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridViewTesters As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colTesterName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layoutTesterNavigator As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents riTextMax30 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents riTesterName As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
End Class
