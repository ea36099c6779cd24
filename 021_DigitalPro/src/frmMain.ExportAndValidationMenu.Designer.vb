Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents btnSkinLondonLiquidSky As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSkinPlainBlack As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSkinPlainBlue As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents popupConvertMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents subConvertImages As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnSkinMcSkin As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFindByDate As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemDateEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents BarLargeButtonItem1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSkinSummer As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarLargeButtonItem2 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subExport As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnExportKeywords As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnExportCategories As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnExportImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImportCatalog As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImportCancel As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImportCategoriesFromXML As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImportKeywordsFromXML As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImportImagesFromXML As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnExportCatalog As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnRecentLastWeek As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnRecentLastMonth As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnRecentLastQuarter As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageRearrange As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarSubItem2 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnOnlineHelpImageManagement As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents KeywordReportTree As DevExpress.XtraTreeList.TreeList
    Friend WithEvents treeKeywords As DigitalPro.cSmartTree
    Friend WithEvents barImageVideosMenu As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnImageFilingVideo As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents barImageLessonsMenu As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnImageSubmissionVideo As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageKeywordingVideo As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents gSearches As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents btnSkinDarkroom As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnValidationViewLog As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents menuImageValidation As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnValidationRunReport As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnValidationClearLog As DevExpress.XtraBars.BarLargeButtonItem
End Class
