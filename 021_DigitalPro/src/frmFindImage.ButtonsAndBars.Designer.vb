Partial Class frmFindImage
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents LayoutControlItem34 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents spinSize As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents layoutSize As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnViewSQL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem35 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnSaveQuery As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem36 As DevExpress.XtraLayout.LayoutControlItem
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnFind As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClear As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDisplay As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnViewCaptions As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents barMgr As DevExpress.XtraBars.BarManager
    Friend WithEvents barStatus As DevExpress.XtraBars.Bar
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents boxPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents chkCategories As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeywords As System.Windows.Forms.CheckBox
    Friend WithEvents ctlCalendarTo As System.Windows.Forms.DateTimePicker
End Class
