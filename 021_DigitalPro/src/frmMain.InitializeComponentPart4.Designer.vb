Imports DevExpress.XtraBars

Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))

        '
        'btnReportCategories
        '
        Me.btnReportCategories.Name = "btnReportCategories"
        '
        'btnReportImageDesign
        '
        Me.btnReportImageDesign.Caption = "Custom Design Image Report..."
        Me.btnReportImageDesign.Id = 264
        Me.btnReportImageDesign.Name = "btnReportImageDesign"
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "Recent Activity"
        Me.BarSubItem1.Id = 326
        Me.BarSubItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnRecentLastWeek), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRecentLastMonth), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRecentLastQuarter)})
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'btnRecentLastWeek
        '
        Me.btnRecentLastWeek.Caption = "In the Last Week"
        Me.btnRecentLastWeek.Id = 327
        Me.btnRecentLastWeek.Name = "btnRecentLastWeek"
        Me.btnRecentLastWeek.Tag = "Week"
        '
        'btnRecentLastMonth
        '
        Me.btnRecentLastMonth.Caption = "In the Last Month"
        Me.btnRecentLastMonth.Id = 328
        Me.btnRecentLastMonth.Name = "btnRecentLastMonth"
        Me.btnRecentLastMonth.Tag = "Month"
        '
        'btnRecentLastQuarter
        '
        Me.btnRecentLastQuarter.Caption = "In the Last 90 Days"
        Me.btnRecentLastQuarter.Id = 329
        Me.btnRecentLastQuarter.Name = "btnRecentLastQuarter"
        Me.btnRecentLastQuarter.Tag = "Quarter"
        '
        'subUtilities
        '
        Me.subUtilities.Caption = "Utilities"
        Me.subUtilities.CategoryGuid = New System.Guid("8c6b14c9-00eb-499a-bfc0-463e7c869dc0")
        Me.subUtilities.Hint = "Catalog (Database) Maintenance utilities"
        Me.subUtilities.Id = 225
        Me.subUtilities.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDBCompact), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCatalogUtilitiesOrphans), New DevExpress.XtraBars.LinkPersistInfo(Me.btnUpgradeCatalog), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDBBackup, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDBRestore)})
        Me.subUtilities.Name = "subUtilities"
        '
        'mnuDBCompact
        '
        Me.mnuDBCompact.Caption = "Compact && Repair Catalog Database"
        Me.mnuDBCompact.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.mnuDBCompact.Glyph = CType(resources.GetObject("mnuDBCompact.Glyph"), System.Drawing.Image)
        Me.mnuDBCompact.Id = 226
        Me.mnuDBCompact.Name = "mnuDBCompact"
        Me.mnuDBCompact.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInMenus
        '
        'btnCatalogUtilitiesOrphans
        '
        Me.btnCatalogUtilitiesOrphans.Caption = "Remove / Move Orphaned Entries"
        Me.btnCatalogUtilitiesOrphans.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.btnCatalogUtilitiesOrphans.Id = 249
        Me.btnCatalogUtilitiesOrphans.Name = "btnCatalogUtilitiesOrphans"
        '
        'btnUpgradeCatalog
        '
        Me.btnUpgradeCatalog.Caption = "Update Catalog to Current Version"
        Me.btnUpgradeCatalog.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.btnUpgradeCatalog.Id = 279
        Me.btnUpgradeCatalog.Name = "btnUpgradeCatalog"
        '
        'mnuDBBackup
        '
        Me.mnuDBBackup.Caption = "Backup Catalog Database..."
        Me.mnuDBBackup.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.mnuDBBackup.Id = 227
        Me.mnuDBBackup.Name = "mnuDBBackup"
        '
        'mnuDBRestore
        '
        Me.mnuDBRestore.Caption = "Restore Catalog Database..."
        Me.mnuDBRestore.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.mnuDBRestore.Id = 228
        Me.mnuDBRestore.Name = "mnuDBRestore"
        '
        'subCatalogImport
        '
        Me.subCatalogImport.Caption = "Import"
        Me.subCatalogImport.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subCatalogImport.Hint = "Import an existing keyword list"
        Me.subCatalogImport.Id = 245
        Me.subCatalogImport.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnImportKeywords), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImportCategories), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImportCatalog, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImportCancel), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImportCategoriesFromXML, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImportKeywordsFromXML), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImportImagesFromXML)})
        Me.subCatalogImport.Name = "subCatalogImport"
        '
        'btnImportKeywords
        '
        Me.btnImportKeywords.Caption = "Import Keyword (Tabbed) File"
        Me.btnImportKeywords.CategoryGuid = New System.Guid("6a05b7ed-10e7-4559-bb80-a75bfb512b98")
        Me.btnImportKeywords.Id = 243
        Me.btnImportKeywords.Name = "btnImportKeywords"
        '
        'btnImportCategories
        '
        Me.btnImportCategories.Caption = "Import Category (Tabbed) File"
        Me.btnImportCategories.CategoryGuid = New System.Guid("6a05b7ed-10e7-4559-bb80-a75bfb512b98")
        Me.btnImportCategories.Id = 244
        Me.btnImportCategories.Name = "btnImportCategories"
        '
        'btnImportCatalog
        '
        Me.btnImportCatalog.Caption = "Import Catalog from XML Export File"
        Me.btnImportCatalog.Id = 320
        Me.btnImportCatalog.Name = "btnImportCatalog"
        '
        'btnImportCancel
        '
        Me.btnImportCancel.Caption = "Cancel Import"
        Me.btnImportCancel.Id = 321
        Me.btnImportCancel.Name = "btnImportCancel"
        '
        'btnImportCategoriesFromXML
        '
        Me.btnImportCategoriesFromXML.Caption = "Import Categories from XML Export File"
        Me.btnImportCategoriesFromXML.Id = 323
        Me.btnImportCategoriesFromXML.Name = "btnImportCategoriesFromXML"
        '
        'btnImportKeywordsFromXML
        '
        Me.btnImportKeywordsFromXML.Caption = "Import Keywords from XML Export File"
        Me.btnImportKeywordsFromXML.Id = 324
        Me.btnImportKeywordsFromXML.Name = "btnImportKeywordsFromXML"
        '
        'btnImportImagesFromXML
        '
        Me.btnImportImagesFromXML.Caption = "Import Image Records from XML Export File"
        Me.btnImportImagesFromXML.Id = 325
        Me.btnImportImagesFromXML.Name = "btnImportImagesFromXML"
        '
        'subExport
        '
        Me.subExport.Caption = "Export"
        Me.subExport.Id = 316
        Me.subExport.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnExportCatalog), New DevExpress.XtraBars.LinkPersistInfo(Me.btnExportKeywords, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnExportCategories), New DevExpress.XtraBars.LinkPersistInfo(Me.btnExportImages)})
        Me.subExport.Name = "subExport"
        '
        'btnExportCatalog
        '
        Me.btnExportCatalog.Caption = "Export Catalog to XML"
        Me.btnExportCatalog.Id = 322
        Me.btnExportCatalog.Name = "btnExportCatalog"
        '
        'btnExportKeywords
        '
        Me.btnExportKeywords.Caption = "Export Keywords to XML"
        Me.btnExportKeywords.Id = 317
        Me.btnExportKeywords.Name = "btnExportKeywords"
        '
        'btnExportCategories
        '
        Me.btnExportCategories.Caption = "Export Categories to XML"
        Me.btnExportCategories.Id = 318
        Me.btnExportCategories.Name = "btnExportCategories"
        '
        'btnExportImages
        '
        Me.btnExportImages.Caption = "Export Images to XML"
        Me.btnExportImages.Id = 319
        Me.btnExportImages.Name = "btnExportImages"
        '
        'menuImageValidation
        '
        Me.menuImageValidation.Caption = "Image Validation"
        Me.menuImageValidation.Id = 340
        Me.menuImageValidation.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnValidateValidateNewFilesOnly), New DevExpress.XtraBars.LinkPersistInfo(Me.btnValidationValidateFileCabinet), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFileCabinetDuplicate), New DevExpress.XtraBars.LinkPersistInfo(Me.btnValidationViewLog, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnValidationClearLog), New DevExpress.XtraBars.LinkPersistInfo(Me.btnValidationRunReport, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnValidationViewSuspectImages), New DevExpress.XtraBars.LinkPersistInfo(Me.btnValidationCancel, True)})
        Me.menuImageValidation.Name = "menuImageValidation"
        '
        'btnValidateValidateNewFilesOnly
        '
        Me.btnValidateValidateNewFilesOnly.Caption = "Scan && Checksum New Images in File Cabinet"
        Me.btnValidateValidateNewFilesOnly.Id = 346
        Me.btnValidateValidateNewFilesOnly.Name = "btnValidateValidateNewFilesOnly"
        '
        'btnValidationValidateFileCabinet
        '
        Me.btnValidationValidateFileCabinet.Caption = "Validate Entire File Cabinet"
        Me.btnValidationValidateFileCabinet.Id = 344
        Me.btnValidationValidateFileCabinet.Name = "btnValidationValidateFileCabinet"
        '
        'btnFileCabinetDuplicate
        '
        Me.btnFileCabinetDuplicate.Caption = "Validate && Duplicate File Cabinet"
        Me.btnFileCabinetDuplicate.Id = 345
        Me.btnFileCabinetDuplicate.Name = "btnFileCabinetDuplicate"
        '
        'btnValidationViewLog
        '
        Me.btnValidationViewLog.Caption = "View Validation Log"
        Me.btnValidationViewLog.Id = 339
        Me.btnValidationViewLog.Name = "btnValidationViewLog"
        '
        'btnValidationClearLog
        '
        Me.btnValidationClearLog.Caption = "Clear Validation Log"
        Me.btnValidationClearLog.Id = 342
        Me.btnValidationClearLog.Name = "btnValidationClearLog"
        '
        'btnValidationRunReport
        '
        Me.btnValidationRunReport.Caption = "Report on Suspect Images"
        Me.btnValidationRunReport.Id = 341
        Me.btnValidationRunReport.Name = "btnValidationRunReport"
        '
        'btnValidationViewSuspectImages
        '
        Me.btnValidationViewSuspectImages.Caption = "View Suspect Images"
        Me.btnValidationViewSuspectImages.Id = 343
        Me.btnValidationViewSuspectImages.Name = "btnValidationViewSuspectImages"
        '
        'btnValidationCancel
        '
        Me.btnValidationCancel.Caption = "Cancel Currently Running Validation Tasks"
        Me.btnValidationCancel.Id = 348
        Me.btnValidationCancel.Name = "btnValidationCancel"
        '
        'subWebSites
        '
        Me.subWebSites.Caption = "&Web Sites"
        Me.subWebSites.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subWebSites.Id = 108
        Me.subWebSites.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnDigitalProProductPage), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDigitalProSupportResources), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWildlifeResearchPhotography, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnZalbeZaLLC), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCardinalPhoto), New DevExpress.XtraBars.LinkPersistInfo(Me.btnNikonUSATechSupportSite), New DevExpress.XtraBars.LinkPersistInfo(Me.btnwwwvaltezoorg, True)})
        Me.subWebSites.Name = "subWebSites"
        '
        'btnDigitalProProductPage
        '
        Me.btnDigitalProProductPage.Caption = "DigitalPro Product Page"
        Me.btnDigitalProProductPage.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnDigitalProProductPage.Id = 109
        Me.btnDigitalProProductPage.Name = "btnDigitalProProductPage"
        Me.btnDigitalProProductPage.Tag = "http://www.vendor.example/dp"
        '
        'btnDigitalProSupportResources
        '
        Me.btnDigitalProSupportResources.Caption = "DigitalPro Support Resources"
        Me.btnDigitalProSupportResources.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnDigitalProSupportResources.Id = 110
        Me.btnDigitalProSupportResources.Name = "btnDigitalProSupportResources"
        Me.btnDigitalProSupportResources.Tag = "http://www.vendor.example/tt/index.php"
        '
        'btnWildlifeResearchPhotography
        '
        Me.btnWildlifeResearchPhotography.Caption = "Example Nature Studio"
        Me.btnWildlifeResearchPhotography.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnWildlifeResearchPhotography.Glyph = CType(resources.GetObject("btnWildlifeResearchPhotography.Glyph"), System.Drawing.Image)
        Me.btnWildlifeResearchPhotography.Id = 111
        Me.btnWildlifeResearchPhotography.Name = "btnWildlifeResearchPhotography"
        Me.btnWildlifeResearchPhotography.Tag = "http://www.nature-studio.example"
        '
        'btnZalbeZaLLC
        '
        Me.btnZalbeZaLLC.Caption = "Sample Vendor LLC"
        Me.btnZalbeZaLLC.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnZalbeZaLLC.Id = 112
        Me.btnZalbeZaLLC.Name = "btnZalbeZaLLC"
        Me.btnZalbeZaLLC.Tag = "http://www.vendor.example"
        '
        'btnCardinalPhoto
        '
        Me.btnCardinalPhoto.Caption = "Sample Imaging Studio"
        Me.btnCardinalPhoto.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnCardinalPhoto.Id = 113
        Me.btnCardinalPhoto.Name = "btnCardinalPhoto"
        Me.btnCardinalPhoto.Tag = "http://www.imaging-studio.example"
        '
        'btnNikonUSATechSupportSite
        '
        Me.btnNikonUSATechSupportSite.Caption = "Nikon USA Tech Support Site"
        Me.btnNikonUSATechSupportSite.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnNikonUSATechSupportSite.Id = 114
        Me.btnNikonUSATechSupportSite.ImageIndex = 78
        Me.btnNikonUSATechSupportSite.Name = "btnNikonUSATechSupportSite"
        Me.btnNikonUSATechSupportSite.Tag = "http://www.nikontechusa.com"
        '
        'btnwwwvaltezoorg
        '
        Me.btnwwwvaltezoorg.Caption = "www.camerasite.example"
        Me.btnwwwvaltezoorg.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnwwwvaltezoorg.Id = 116
        Me.btnwwwvaltezoorg.Name = "btnwwwvaltezoorg"
        Me.btnwwwvaltezoorg.Tag = "http://www.camerasite.example"
        '
        'subWindow
        '
        Me.subWindow.Caption = "Window"
        Me.subWindow.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subWindow.Id = 117
        Me.subWindow.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.subWindowList, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowLoad), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowSave), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowSaveAsDefault, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowResetUser), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowReset)})
        Me.subWindow.Name = "subWindow"
        '
        'subWindowList
        '
        Me.subWindowList.Caption = "Show / Hide Windows"
        Me.subWindowList.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.subWindowList.Id = 184
        Me.subWindowList.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowImageInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowHistogram), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowCategories, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowKeywords), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowPreview, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowSBS), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowFC, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowProjects), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowLightTable), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowEventLog)})
        Me.subWindowList.Name = "subWindowList"
        '
        'btnWindowImageInfo
        '
        Me.btnWindowImageInfo.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnWindowImageInfo.Caption = "Image Info Window"
        Me.btnWindowImageInfo.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowImageInfo.Id = 270
        Me.btnWindowImageInfo.Name = "btnWindowImageInfo"
        '
        'btnWindowHistogram
        '
        Me.btnWindowHistogram.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnWindowHistogram.Caption = "Image Histogram"
        Me.btnWindowHistogram.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnWindowHistogram.Id = 278
        Me.btnWindowHistogram.Name = "btnWindowHistogram"
        '
        'btnWindowCategories
        '
        Me.btnWindowCategories.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnWindowCategories.Caption = "Categories Window"
        Me.btnWindowCategories.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowCategories.Id = 271
        Me.btnWindowCategories.Name = "btnWindowCategories"
        '
        'btnWindowKeywords
        '
        Me.btnWindowKeywords.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnWindowKeywords.Caption = "Keyword Window"
        Me.btnWindowKeywords.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowKeywords.Id = 272
        Me.btnWindowKeywords.Name = "btnWindowKeywords"
        '
        'btnWindowPreview
        '
        Me.btnWindowPreview.Caption = "Preview Window"
        Me.btnWindowPreview.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowPreview.Glyph = CType(resources.GetObject("btnWindowPreview.Glyph"), System.Drawing.Image)
        Me.btnWindowPreview.Id = 273
        Me.btnWindowPreview.Name = "btnWindowPreview"
        '
        'btnWindowSBS
        '
        Me.btnWindowSBS.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnWindowSBS.Caption = "Side by Side Preview Window"
        Me.btnWindowSBS.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowSBS.Id = 274
        Me.btnWindowSBS.Name = "btnWindowSBS"
        '
        'btnWindowFC
        '
        Me.btnWindowFC.Caption = "File Cabinet Window"
        Me.btnWindowFC.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowFC.Id = 275
        Me.btnWindowFC.Name = "btnWindowFC"
        Me.btnWindowFC.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInMenus
        '
        'btnWindowProjects
        '
        Me.btnWindowProjects.Caption = "Project Window"
        Me.btnWindowProjects.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowProjects.Id = 276
        Me.btnWindowProjects.Name = "btnWindowProjects"
        Me.btnWindowProjects.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInMenus
        '
        'btnWindowLightTable
        '
        Me.btnWindowLightTable.Caption = "Light Table Window"
        Me.btnWindowLightTable.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowLightTable.Glyph = CType(resources.GetObject("btnWindowLightTable.Glyph"), System.Drawing.Image)
        Me.btnWindowLightTable.Id = 277
        Me.btnWindowLightTable.Name = "btnWindowLightTable"
        Me.btnWindowLightTable.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInMenus
        '
        'btnWindowEventLog
        '
        Me.btnWindowEventLog.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnWindowEventLog.Caption = "Validation and Event Log Window"
        Me.btnWindowEventLog.Id = 347
        Me.btnWindowEventLog.Name = "btnWindowEventLog"
        '
        'btnWindowLoad
        '
        Me.btnWindowLoad.Caption = "Load DigitalPro Layout..."
        Me.btnWindowLoad.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnWindowLoad.Hint = "Load a saved window layout to customize your screen and workflow"
        Me.btnWindowLoad.Id = 163
        Me.btnWindowLoad.Name = "btnWindowLoad"
        '
        'btnWindowSave
        '
        Me.btnWindowSave.Caption = "Save DigitalPro Layout..."
        Me.btnWindowSave.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnWindowSave.Hint = "Save the current window layout for future recall"
        Me.btnWindowSave.Id = 162
        Me.btnWindowSave.Name = "btnWindowSave"
        '
        'btnWindowSaveAsDefault
        '
        Me.btnWindowSaveAsDefault.Caption = "Save Current Layout as User Default"
        Me.btnWindowSaveAsDefault.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnWindowSaveAsDefault.Hint = "Save your current window layout as the default for when DigitalPro is started"
        Me.btnWindowSaveAsDefault.Id = 183
        Me.btnWindowSaveAsDefault.Name = "btnWindowSaveAsDefault"
        '
        'btnWindowResetUser
        '
        Me.btnWindowResetUser.Caption = "Reset to User Default Layout"
        Me.btnWindowResetUser.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnWindowResetUser.Hint = "Restore your current window layout to your saved User Default Layout"
        Me.btnWindowResetUser.Id = 188
        Me.btnWindowResetUser.Name = "btnWindowResetUser"
        '
        'btnWindowReset
        '
        Me.btnWindowReset.Caption = "Reset to Software Default Layout"
        Me.btnWindowReset.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnWindowReset.Hint = "Restore your current window layout to the DigitalPro default layout"
        Me.btnWindowReset.Id = 158
        Me.btnWindowReset.Name = "btnWindowReset"
        '
        'subHelp
        '
        Me.subHelp.Caption = "&Help"
        Me.subHelp.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subHelp.Id = 123
        Me.subHelp.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpContents), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpIndex), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubItem2, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barImageVideosMenu), New DevExpress.XtraBars.LinkPersistInfo(Me.barVideoMenu), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuGettingStartedPDF, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuUserGuidePDF), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpReadMe, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnIHAVELOSTIMAGESONMYCARD, True), New DevExpress.XtraBars.LinkPersistInfo(Me.NaturePhotoResources, True), New DevExpress.XtraBars.LinkPersistInfo(Me.EditorialPhotoResources), New DevExpress.XtraBars.LinkPersistInfo(Me.EventPhotoResources), New DevExpress.XtraBars.LinkPersistInfo(Me.SportsPhotoResources), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpCheckUpdates, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpPurchase), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpAbout)})
        Me.subHelp.Name = "subHelp"
        '
        'btnHelpContents
        '
        Me.btnHelpContents.Caption = "Contents..."
        Me.btnHelpContents.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpContents.Glyph = CType(resources.GetObject("btnHelpContents.Glyph"), System.Drawing.Image)
        Me.btnHelpContents.Id = 124
        Me.btnHelpContents.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F1)
        Me.btnHelpContents.Name = "btnHelpContents"
        '
        'btnHelpIndex
        '
        Me.btnHelpIndex.Caption = "Index..."
        Me.btnHelpIndex.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpIndex.Id = 260
        Me.btnHelpIndex.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F1))
        Me.btnHelpIndex.Name = "btnHelpIndex"
        '
        'BarSubItem2
        '
        Me.BarSubItem2.Caption = "Online Help and Tutorials"
        Me.BarSubItem2.Id = 331
        Me.BarSubItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnOnlineHelpImageManagement)})
        Me.BarSubItem2.Name = "BarSubItem2"
        '
        'btnOnlineHelpImageManagement
        '
        Me.btnOnlineHelpImageManagement.Caption = "Image Management for Photographers"
        Me.btnOnlineHelpImageManagement.Id = 332
        Me.btnOnlineHelpImageManagement.Name = "btnOnlineHelpImageManagement"
        '
        'barImageVideosMenu
        '
        Me.barImageVideosMenu.Caption = "Image Management Videos"
        Me.barImageVideosMenu.Id = 334
        Me.barImageVideosMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageFilingVideo), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageKeywordingVideo), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageSubmissionVideo)})
        Me.barImageVideosMenu.Name = "barImageVideosMenu"
        '
        'btnImageFilingVideo
        '
        Me.btnImageFilingVideo.Caption = "Image Filing Lesson Video"
        Me.btnImageFilingVideo.Id = 335
        Me.btnImageFilingVideo.Name = "btnImageFilingVideo"
        '
        'btnImageKeywordingVideo
        '
        Me.btnImageKeywordingVideo.Caption = "Image Keywording Lesson Video"
        Me.btnImageKeywordingVideo.Id = 337
        Me.btnImageKeywordingVideo.Name = "btnImageKeywordingVideo"
        '
        'btnImageSubmissionVideo
        '
        Me.btnImageSubmissionVideo.Caption = "Stock && Client Image Submission Video"
        Me.btnImageSubmissionVideo.Id = 336
        Me.btnImageSubmissionVideo.Name = "btnImageSubmissionVideo"
        '
        'barVideoMenu
        '
        Me.barVideoMenu.Caption = "Jordan Sample's Online Video Tutorials"
        Me.barVideoMenu.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.barVideoMenu.Id = 290
        Me.barVideoMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosOptions), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosCardLoading), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosLayout), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosEditingImages), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosImageFiling), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosPublish), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosImageFinish)})
        Me.barVideoMenu.Name = "barVideoMenu"
        '
        'btnVideosOptions
        '
        Me.btnVideosOptions.Caption = "DigitalPro Basic Setup..."
        Me.btnVideosOptions.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosOptions.Id = 192
        Me.btnVideosOptions.Name = "btnVideosOptions"
        '
        'btnVideosCardLoading
        '
        Me.btnVideosCardLoading.Caption = "Card / Image UpLoading..."
        Me.btnVideosCardLoading.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosCardLoading.Id = 193
        Me.btnVideosCardLoading.Name = "btnVideosCardLoading"
        '
        'btnVideosLayout
        '
        Me.btnVideosLayout.Caption = "Image Review..."
        Me.btnVideosLayout.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosLayout.Id = 191
        Me.btnVideosLayout.Name = "btnVideosLayout"
        '
        'btnVideosEditingImages
        '
        Me.btnVideosEditingImages.Caption = "Image Editing..."
        Me.btnVideosEditingImages.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosEditingImages.Id = 195
        Me.btnVideosEditingImages.Name = "btnVideosEditingImages"
        '
        'btnVideosImageFiling
        '
        Me.btnVideosImageFiling.Caption = "Intro to Image Tagging..."
        Me.btnVideosImageFiling.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosImageFiling.Id = 196
        Me.btnVideosImageFiling.Name = "btnVideosImageFiling"
        '
        'btnVideosPublish
        '
        Me.btnVideosPublish.Caption = "Image Backup && Validation..."
        Me.btnVideosPublish.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosPublish.Id = 199
        Me.btnVideosPublish.Name = "btnVideosPublish"
        '
        'btnVideosImageFinish
        '
        Me.btnVideosImageFinish.Caption = "...Placeholder..."
        Me.btnVideosImageFinish.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosImageFinish.Id = 197
        Me.btnVideosImageFinish.Name = "btnVideosImageFinish"
        Me.btnVideosImageFinish.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInMenus
        '
        'mnuGettingStartedPDF
        '
        Me.mnuGettingStartedPDF.Caption = "Printable Getting Started Guide PDF"
        Me.mnuGettingStartedPDF.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.mnuGettingStartedPDF.Id = 238
        Me.mnuGettingStartedPDF.Name = "mnuGettingStartedPDF"
        '
        'mnuUserGuidePDF
        '
        Me.mnuUserGuidePDF.Caption = "Printable User's Guide PDF"
        Me.mnuUserGuidePDF.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.mnuUserGuidePDF.Id = 239
        Me.mnuUserGuidePDF.Name = "mnuUserGuidePDF"
        '
        'btnHelpReadMe
        '
        Me.btnHelpReadMe.Caption = "Read Me..."
        Me.btnHelpReadMe.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpReadMe.Glyph = CType(resources.GetObject("btnHelpReadMe.Glyph"), System.Drawing.Image)
        Me.btnHelpReadMe.Id = 126
        Me.btnHelpReadMe.Name = "btnHelpReadMe"
        '
        'btnIHAVELOSTIMAGESONMYCARD
        '
        Me.btnIHAVELOSTIMAGESONMYCARD.Caption = "I HAVE LOST IMAGES ON MY CARD!"
        Me.btnIHAVELOSTIMAGESONMYCARD.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnIHAVELOSTIMAGESONMYCARD.Glyph = CType(resources.GetObject("btnIHAVELOSTIMAGESONMYCARD.Glyph"), System.Drawing.Image)
        Me.btnIHAVELOSTIMAGESONMYCARD.Id = 128
        Me.btnIHAVELOSTIMAGESONMYCARD.Name = "btnIHAVELOSTIMAGESONMYCARD"
        Me.btnIHAVELOSTIMAGESONMYCARD.Tag = "http://www.camerasite.example/products/rescue/photorescue.htm"
        '
        'NaturePhotoResources
        '
        Me.NaturePhotoResources.Caption = "Nature Photo Resources"
        Me.NaturePhotoResources.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.NaturePhotoResources.Id = 200
        Me.NaturePhotoResources.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnBirdFilingGuidelines), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpMammals)})
        Me.NaturePhotoResources.Name = "NaturePhotoResources"
        '
        'btnBirdFilingGuidelines
        '
        Me.btnBirdFilingGuidelines.Caption = "Bird Filing Guidelines"
        Me.btnBirdFilingGuidelines.CategoryGuid = New System.Guid("3ac1d31a-519e-4781-b688-eb38a3fb2d0c")
        Me.btnBirdFilingGuidelines.Id = 129
        Me.btnBirdFilingGuidelines.ImageIndex = 13
        Me.btnBirdFilingGuidelines.Name = "btnBirdFilingGuidelines"
        '
        'btnHelpMammals
        '
        Me.btnHelpMammals.Caption = "Mammal Filing Guidelines"
        Me.btnHelpMammals.CategoryGuid = New System.Guid("3ac1d31a-519e-4781-b688-eb38a3fb2d0c")
        Me.btnHelpMammals.Id = 130
        Me.btnHelpMammals.ImageIndex = 9
        Me.btnHelpMammals.Name = "btnHelpMammals"
        '
        'EditorialPhotoResources
        '
        Me.EditorialPhotoResources.Caption = "Editorial Photo Resources"
        Me.EditorialPhotoResources.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.EditorialPhotoResources.Id = 201
        Me.EditorialPhotoResources.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.EditorialResources)})
        Me.EditorialPhotoResources.Name = "EditorialPhotoResources"
        '
        'EditorialResources
        '
        Me.EditorialResources.Caption = "Editorial Resource List"
        Me.EditorialResources.CategoryGuid = New System.Guid("916ccd48-bb25-425a-8b4f-fb1a81827b0c")
        Me.EditorialResources.Id = 203
        Me.EditorialResources.Name = "EditorialResources"
        Me.EditorialResources.Strings.AddRange(New Object() {"IPTC -- IPTC Subject Codes", "EP -- Editorial Photography Website", "PL -- Suggested Pricing Guidelines for Editorial Photographs", "NPPA -- National Press Photographers Association Website", "AP -- Associated Press Caption Guidelines"})
        '
        'EventPhotoResources
        '
        Me.EventPhotoResources.Caption = "Event / Social Photo Resources"
        Me.EventPhotoResources.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.EventPhotoResources.Id = 205
        Me.EventPhotoResources.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.EventResources)})
        Me.EventPhotoResources.Name = "EventPhotoResources"
        '
        'EventResources
        '
        Me.EventResources.Caption = "Event Photo Resources List"
        Me.EventResources.CategoryGuid = New System.Guid("916ccd48-bb25-425a-8b4f-fb1a81827b0c")
        Me.EventResources.Id = 209
        Me.EventResources.Name = "EventResources"
        Me.EventResources.Strings.AddRange(New Object() {"Wedding & Portrait Photographers International", "Rangefinder Magazine"})
        '
        'SportsPhotoResources
        '
        Me.SportsPhotoResources.Caption = "Sports Photo Resources"
        Me.SportsPhotoResources.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.SportsPhotoResources.Id = 207
        Me.SportsPhotoResources.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SportsResources)})
        Me.SportsPhotoResources.Name = "SportsPhotoResources"
        '
        'SportsResources
        '
        Me.SportsResources.Caption = "Sports Photo Resource List"
        Me.SportsResources.CategoryGuid = New System.Guid("916ccd48-bb25-425a-8b4f-fb1a81827b0c")
        Me.SportsResources.Id = 210
        Me.SportsResources.Name = "SportsResources"
        Me.SportsResources.Strings.AddRange(New Object() {"Sports Shooter Web site"})
        '
        'btnHelpCheckUpdates
        '
        Me.btnHelpCheckUpdates.Caption = "Check for Updates..."
        Me.btnHelpCheckUpdates.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpCheckUpdates.Hint = "Checks to see if a newer version of DigitalPro has been released."
        Me.btnHelpCheckUpdates.Id = 250
        Me.btnHelpCheckUpdates.Name = "btnHelpCheckUpdates"
        '
        'btnHelpPurchase
        '
        Me.btnHelpPurchase.Caption = "Purchase DigitalPro..."
        Me.btnHelpPurchase.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpPurchase.Id = 285
        Me.btnHelpPurchase.Name = "btnHelpPurchase"
        '
        'btnHelpAbout
        '
        Me.btnHelpAbout.Caption = "About..."
        Me.btnHelpAbout.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpAbout.Id = 263
        Me.btnHelpAbout.ImageIndex = 62
        Me.btnHelpAbout.Name = "btnHelpAbout"
        '
        'barStatusBar
        '
        Me.barStatusBar.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.barStatusBar.BarName = "Status Bar"
        Me.barStatusBar.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.barStatusBar.DockCol = 0
        Me.barStatusBar.DockRow = 0
        Me.barStatusBar.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.barStatusBar.FloatLocation = New System.Drawing.Point(0, 644)
        Me.barStatusBar.FloatSize = New System.Drawing.Size(300, 25)
        Me.barStatusBar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.LeftStatus), New DevExpress.XtraBars.LinkPersistInfo(Me.StatusCenter), New DevExpress.XtraBars.LinkPersistInfo(Me.StatusRight)})
        Me.barStatusBar.OptionsBar.AllowQuickCustomization = False
        Me.barStatusBar.OptionsBar.DisableCustomization = True
        Me.barStatusBar.OptionsBar.DrawDragBorder = False
        Me.barStatusBar.OptionsBar.RotateWhenVertical = False
        Me.barStatusBar.OptionsBar.UseWholeRow = True
        Me.barStatusBar.Text = "Status Bar"
        '
        'LeftStatus
        '
        Me.LeftStatus.Caption = "Status && Progress"
        Me.LeftStatus.CategoryGuid = New System.Guid("afc34e58-0b6b-4dfe-95ba-707c6a9d6d03")
        Me.LeftStatus.Id = 141
        Me.LeftStatus.LeftIndent = 10
        Me.LeftStatus.Name = "LeftStatus"
        Me.LeftStatus.RightIndent = 10
        Me.LeftStatus.TextAlignment = System.Drawing.StringAlignment.Near
    End Sub

End Class
