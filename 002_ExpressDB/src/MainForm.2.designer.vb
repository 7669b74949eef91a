Partial Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Friend WithEvents RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents sharedImageCollection1 As DevExpress.Utils.SharedImageCollection
    Friend WithEvents iOpen As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iNew As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iSave As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iPrint As DevExpress.XtraBars.BarButtonItem
    Private WithEvents appMenu As DevExpress.XtraBars.Ribbon.ApplicationMenu
    Friend WithEvents iAssignToPatient As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iResults As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iNames As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iPhysicians As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iReportHeaders As DevExpress.XtraBars.BarButtonItem
    Private WithEvents imgIXTADOR As DevExpress.Utils.ImageCollection
    Private WithEvents ribbonStatusBar As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents iCommPort As DevExpress.XtraBars.BarEditItem
    Friend WithEvents iExportNewHT As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iExportAllHT As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iExportNewOZ As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iExportAllOZ As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iHelpAbout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iAddTests As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents iSetLanguage As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RibbonGalleryBarItem1 As DevExpress.XtraBars.RibbonGalleryBarItem
    Friend WithEvents ribPageHome As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ribGrpPrint As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ribGrpEdit As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ribGrpTransfer As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup8 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ribPageExport As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents ribGrpExportOZ As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents tmrTransferInitiator As System.Windows.Forms.Timer
    Friend WithEvents XpCollPatients As DevExpress.Xpo.XPCollection
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridControlTests As DevExpress.XtraGrid.GridControl
    Friend WithEvents SplitterItem1 As DevExpress.XtraLayout.SplitterItem
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ChartDPTE As DevExpress.XtraCharts.ChartControl
    Friend WithEvents TabbedControlGroup1 As DevExpress.XtraLayout.TabbedControlGroup
    Friend WithEvents LayoutControlGroup5 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItemDPTE As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup4 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents GridViewPatients As DevExpress.XtraGrid.Views.Grid.GridView

End Class
