Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking

Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents dockMiscPanel As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents btnWindowImageInfo As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnWindowCategories As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnWindowKeywords As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnWindowPreview As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnWindowSBS As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnWindowFC As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnWindowProjects As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnWindowLightTable As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnWindowHistogram As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnUpgradeCatalog As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents ctlImageProps As ctlImageProperties
    Friend WithEvents CtlImageProperties1 As ctlImageProperties
    Friend WithEvents btnSkinImaginary As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSkinMoneyTwins As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSkinLilian As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents lafDefault As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents btnLightTableCaptionCaptureDate As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLightTableCaptionCamera As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelpPurchase As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSkinBlack As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnSkinBlue As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents ctlBrowseImages As ctlFileCabinet
    Friend WithEvents ctlFileImages As ctlFileCabinet
    Friend WithEvents barVideoMenu As DevExpress.XtraBars.BarSubItem
    Friend WithEvents RepositoryItemTextEdit5 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents btnVideosEditingImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosImageFinish As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSubmitCopyright As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCreateWebGallery As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCreateContactSheet As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCreatePDFPresentation As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnRunPhotoshopScript As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnRunPhotoshopAction As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSubmitWizard As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSkinSilver As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSkinXmas2008 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSkinValentine As DevExpress.XtraBars.BarLargeButtonItem
End Class
