Option Strict Off
Option Explicit On

Imports DigitalPro
Imports System.Data.SqlClient
Imports System.IO
Imports RalroMex.dpUtils
Imports RalroMex.dpCommon
Imports RalroMex.dpConvert
Imports RalroMex.dpImageTypes
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.AdvancedFilters
Imports SetupAutomation.SetupAutomation
Imports System.Windows.Forms

Namespace Global.RalroMex
''' <summary>
''' Main File Conversion Form
''' </summary>

Partial Friend Class frmConvertRaw
    Inherits DevExpress.XtraEditors.XtraForm

    Friend bCancel As Boolean = False

    Friend Images As DP.dpImages
    Private pConvert As Submissions.DP_Submission_Settings
    Private psRunActionSet As String
    Private psRunAction As String
    Private ConvertedImageFolder As String
    Private p_WatermarkFont As System.Drawing.Font
    Private p_WatermarkFontColor As System.Drawing.Color
    ''' <summary>
    ''' This stays Nothing until web gallery options are assigned, so code reading it must allow for
    ''' Nothing.
    ''' </summary>
    Private pWebOptions As frmWebGallery.WebGalleryOptions = Nothing

#Region " Designer "

    ' Constructor.  Sets default values from settings.
    Public Sub New()
        ' This must run first because the controls and their names only exist after it, so the
        ' loop and defaults below would otherwise find nothing or hit Nothing.
        Me.InitializeComponent()

        Dim sVal As String
        ' Me.Controls holds only the form's direct children, so check boxes placed inside group
        ' controls or wizard pages are not visited here and keep their designer state unless they
        ' are set elsewhere.
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is DevExpress.XtraEditors.CheckEdit Then
                ' The key is the control name plus "_Checked", so renaming a check box orphans its
                ' saved value and it falls back to "False".
                sVal = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, Me.Name, ctrl.Name & "_Checked", "False")
                ' CBool accepts "True" or "False" in any case, or a number where zero is False;
                ' any other stored text throws InvalidCastException and stops the form from being
                ' constructed.
                DirectCast(ctrl, DevExpress.XtraEditors.CheckEdit).Checked = CBool(sVal)
            End If
        Next

        ' These calls run after the loop, so any value they assign to these three boxes replaces
        ' the one the loop just set.
        DP.GetDefault(Me.chkResize, "")
        DP.GetDefault(Me.chkSampleImage, "")
        DP.GetDefault(Me.chkFirstImage, "")

        DP.GetDefault(Me.txtDPI, "300")
        DP.GetDefault(Me.txtMaxSize, "2000")
        DP.GetDefault(Me.txtJPEGQuality, "10")

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit Dispose; when called from a
        ' finalizer other managed objects may already be gone, so only the base call runs.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These fields are declared WithEvents so handlers elsewhere in this partial class can attach
    ''' with Handles clauses; renaming a field breaks those clauses.
    ''' </summary>
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' This is an ActiveX wrapper, so the form hosting it must be created on an STA thread.
    ''' </summary>
    Friend WithEvents ctlWeb As AxDPWEBLib.AxDPWeb
    Public WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnSaveSubmission As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupControl7 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ctlPreviewImage As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents btnDisplayImages As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents wizConvertRaw As ActiproSoftware.Wizard.Wizard
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pgWelcome As ActiproSoftware.Wizard.WizardWelcomePage
    Friend WithEvents pgImages As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgOptions As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgGo As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgEnd As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtJPEGQuality As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblJPEGQuality As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cmbUnits As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtDPI As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtMaxSize As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkResize As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents ctlProgress As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents lblDest As System.Windows.Forms.Label
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents cConvertLocations As ctlConvertLocations
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Frame5 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkConvertFormat As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents pgConversionEngine As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents WizardPage1 As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgWebZipOptions As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Frame4 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnWebAdvanced As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtColumns As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtRows As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkPreview As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtThumbnailSize As DevExpress.XtraEditors.TextEdit
    Friend WithEvents _btnFolderLocation_2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkWebPages As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblColumns As System.Windows.Forms.Label
    Friend WithEvents lblRows As System.Windows.Forms.Label
    Friend WithEvents lblThumbnailSize As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblSummaryMisc As System.Windows.Forms.Label
    Friend WithEvents lblSummaryOptions As System.Windows.Forms.Label
    Friend WithEvents lblSummaryEngine As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupBox3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkFirstImage As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkSampleImage As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkUsePhotoshop As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkRunPhotoshopAction As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblPhotoshopAction As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnGetPhotoshopAction As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextBox2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CheckEdit1 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TextBox3 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SimpleButton3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CheckEdit2 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupControl4 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkZIPEmail As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkRemoveWhenZipped As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkZIPIncludeWeb As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkZIPFile As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupControl5 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkInterpolateLanczos As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkSharpenAdaptive As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtSharpenThreshhold As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtSharpenRadius As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtSharpenAmount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblSharpening As System.Windows.Forms.Label
    Friend WithEvents lblThreshhold As System.Windows.Forms.Label
    Friend WithEvents lblRadius As System.Windows.Forms.Label
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents GroupControl6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkPortraitMagic As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkMagicColor As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkConvertsRGB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkPhotoInfo As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkDropShadow As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnWatermarkFont As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtWatermark As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblWatermark As System.Windows.Forms.Label
#End Region

#Region " Phase 1 "

    Private DoingConversion As Boolean = False

#End Region

End Class

End Namespace
