Imports DevExpress.XtraEditors
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Effects
Imports Atalasoft.Imaging.ImageProcessing.Color
Imports Atalasoft.Imaging.Codec

Partial Class frmConvertRaw
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents GroupControl5 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkInterpolateLanczos As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkSharpenAdaptive As DevExpress.XtraEditors.CheckEdit
    Public WithEvents txtSharpenThreshhold As DevExpress.XtraEditors.TextEdit
    Public WithEvents txtSharpenRadius As DevExpress.XtraEditors.TextEdit
    Public WithEvents txtSharpenAmount As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblSharpening As System.Windows.Forms.Label
    Public WithEvents lblThreshhold As System.Windows.Forms.Label
    Public WithEvents lblRadius As System.Windows.Forms.Label
    Public WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents GroupControl6 As DevExpress.XtraEditors.GroupControl
    Public WithEvents chkPortraitMagic As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkMagicColor As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkConvertsRGB As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkPhotoInfo As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkDropShadow As DevExpress.XtraEditors.CheckEdit
    Public WithEvents lblWatermarkFont As System.Windows.Forms.Label
    Public WithEvents btnWatermarkFont As DevExpress.XtraEditors.SimpleButton
    Public WithEvents txtWatermark As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblWatermark As System.Windows.Forms.Label
    Public WithEvents lstFileFormats As DevExpress.XtraEditors.ListBoxControl
End Class
