Imports DigitalPro.DigitalImageEditing
Imports DevExpress.XtraEditors.Controls
Imports ICSharpCode.SharpZipLib.Zip
Imports DevExpress.Data.Filtering
Imports LogicNP
Imports Atalasoft.dotImage.Lib
Imports DevExpress.Utils
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraBars
Imports DevExpress.XtraLayout
Imports DevExpress.Data
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraVerticalGrid
Imports DigitalPro.Base
Partial Class frmImageProperties
    Inherits DevExpress.XtraEditors.XtraForm

    Public WithEvents lblLensInfo As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblTone As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblDPI As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblAFSensor As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblFocusMode As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblSharpening As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblColor As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblQuality As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblWB As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblWidth As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblISO As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblAperture As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblFocalLength As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblFlash As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblExposureComp As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblMeteringMode As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblOrigDate As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblCamera As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblEXIFArtist As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblEXIFCopyright As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblEXIFDescription As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblSerialNumber As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblOwner As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblHue As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblEDiff As DevExpress.XtraEditors.TextEdit
    Public WithEvents btnCF As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lblDatum As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblSatelites As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblLatitude As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblLongitude As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblAltitude As DevExpress.XtraEditors.TextEdit
    Public WithEvents _lblComments_24 As System.Windows.Forms.Label
    Public WithEvents btnGPSMapIt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnLiberty As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnIPTCCopy As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnLoadIPTC As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSaveIPTC As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnICCProfile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents layoutData As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem14 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem18 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem19 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem20 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem21 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem22 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem23 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem24 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem25 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup4 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem31 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem35 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem33 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem34 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents gridHistoryControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridHistory As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents lblFullPath As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem41 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup6 As DevExpress.XtraLayout.LayoutControlGroup
End Class
