Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents btnToolsDeliveryMemo As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnToolsTravelReturn As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCatalogOfflineMediaforArchiving As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnToolsOptions As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnToolsClearPreviewCache As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subWebSites As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnDigitalProProductPage As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnDigitalProSupportResources As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnWildlifeResearchPhotography As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnZalbeZaLLC As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCardinalPhoto As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnwwwvaltezoorg As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnNikonUSATechSupportSite As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnwwwnikondigitalorg As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subWindow As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnWindowReset As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subHelp As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnHelpContents As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelpReadMe As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnIHAVELOSTIMAGESONMYCARD As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBirdFilingGuidelines As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelpMammals As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents LeftStatus As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents StatusCenter As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents StatusRight As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents btnLoadCard As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Sep1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents Sep2 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLexarMedia As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelpIndex As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelpSearch As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents Sep3 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCascade1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnTileHorizontal1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnTileVertical1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnArrangeIcons1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelpAbout As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents cmdDeleteProject As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subProjectMenu As DevExpress.XtraBars.BarSubItem
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList

End Class
