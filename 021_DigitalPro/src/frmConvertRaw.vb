' Declares a DevExpress form that holds image-conversion state (images, submission settings,
' action names, watermark font and colour, web gallery options) and the designer-created labels,
' buttons, preview viewer and wizard pages. The constructor builds the controls and then restores
' each top-level check box's saved checked state from dynamic settings before applying defaults to
' several named controls. Dispose releases the designer component container before the base form.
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

Namespace Global.DigitalPro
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
    Private pWebOptions As frmWebGallery.WebGalleryOptions = Nothing

#Region " Designer "

    ' Constructor.  Sets default values from settings.
    Public Sub New()
        ' This has to run first, because the loop below walks Me.Controls, which stays empty until
        ' the designer code adds the controls.
        Me.InitializeComponent()

        Dim sVal As String
        ' Only direct children of the form are visited, so check boxes nested inside group
        ' controls or wizard pages are not restored by this loop.
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is DevExpress.XtraEditors.CheckEdit Then
                ' The setting is looked up under the form's name with the key built from the
                ' control name, for example chkResize gives "chkResize_Checked", and falls back to
                ' "False" when nothing is stored.
                sVal = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, Me.Name, ctrl.Name & "_Checked", "False")
                ' CBool accepts text such as "True" or "False" or a number, and any other stored
                ' text raises an InvalidCastException.
                DirectCast(ctrl, DevExpress.XtraEditors.CheckEdit).Checked = CBool(sVal)
            End If
        Next

        DP.GetDefault(Me.chkResize, "")
        DP.GetDefault(Me.chkSampleImage, "")
        DP.GetDefault(Me.chkFirstImage, "")

        DP.GetDefault(Me.txtDPI, "300")
        DP.GetDefault(Me.txtMaxSize, "2000")
        DP.GetDefault(Me.txtJPEGQuality, "10")

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The components field is assigned only by designer code, so this check avoids a
            ' NullReferenceException when it was never set.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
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
#End Region

#Region " Phase 1 "

    Private DoingConversion As Boolean = False

#End Region

End Class

End Namespace
