Partial Class frmFindImage
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents LayoutControlItem34 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents spinSize As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents layoutSize As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnViewSQL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem35 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnSaveQuery As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem36 As DevExpress.XtraLayout.LayoutControlItem
End Class
