Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents btnValidationViewSuspectImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnValidationValidateFileCabinet As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFileCabinetDuplicate As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnValidateValidateNewFilesOnly As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents dockEventLog As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents ControlContainer1 As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents btnWindowEventLog As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents editEventLog As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents btnValidationCancel As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLaunchEditor5 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLaunchEditor6 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLightTableCaptionCompensation As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSkinOffice2010Black As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSkinOffice2010Blue As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSkinOffice2010Silver As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents imagesMisc As DevExpress.Utils.ImageCollection
End Class
