Partial Class frmSubmission
    Inherits DevExpress.XtraEditors.XtraForm

    Public WithEvents OKButton As DevExpress.XtraEditors.SimpleButton
    Public WithEvents ctlWeb As AxDPWEBLib.AxDPWeb
    Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Friend WithEvents ctlImagePreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents btnWebAdvanced As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnWatermarkFont As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lblWatermarkFont As System.Windows.Forms.Label
    Friend WithEvents chkSharpenAdaptive As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkInterpolateLanczos As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkAutoLevel As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkDropShadow As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkMagicColor As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkPortraitMagic As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Public WithEvents chkZIPEmail As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkRemoveWhenZipped As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPassword As DevExpress.XtraEditors.TextEdit
    Public WithEvents chkZIPIncludeWeb As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkZIPFile As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Public WithEvents chkUsePhotoshop As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkRunPhotoshopAction As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblPhotoshopAction As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cConvertLocations As ctlConvertLocations
    Friend WithEvents cmbRawOptions As DevExpress.XtraEditors.ComboBoxEdit
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents barProgress As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents btnGetPhotoshopAction As DevExpress.XtraEditors.SimpleButton
End Class
