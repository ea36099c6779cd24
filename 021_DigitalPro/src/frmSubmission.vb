' Declares the fields of a DevExpress form: group controls, check boxes, text edits, list and
' combo boxes and buttons, plus private state for cancelling, run status, action names, web
' options, an image collection and a watermark font and color. The constructor sets
' IsInitializingDP before InitializeComponent builds the controls and clears it afterwards.
' Dispose releases the components container and then hands off to the base form.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System
Imports DevExpress.Utils
Partial Friend Class frmSubmission
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' True only between the two assignments in New, which is the time InitializeComponent runs,
    ''' and False from then on.
    ''' </summary>
    Private IsInitializingDP As Boolean

    ''' <summary>
    ''' Container that Dispose releases; it may be Nothing, so Dispose checks it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' The WithEvents declarations let Handles clauses in this class attach to these controls'
    ''' events once the fields are assigned.
    ''' </summary>
    Public WithEvents btnStop As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lblProgress As System.Windows.Forms.Label
    Public WithEvents Frame6 As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnSaveSubmission As DevExpress.XtraEditors.SimpleButton
    Public WithEvents cmbSubmissions As DevExpress.XtraEditors.ComboBoxEdit
    Public WithEvents Frame5 As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lstWebTemplates As DevExpress.XtraEditors.ComboBoxEdit
    Public WithEvents txtColumns As DevExpress.XtraEditors.TextEdit
    Public WithEvents txtRows As DevExpress.XtraEditors.TextEdit
    Public WithEvents chkPreview As DevExpress.XtraEditors.CheckEdit
    Public WithEvents txtThumbnailSize As DevExpress.XtraEditors.TextEdit
    Public WithEvents _btnFolderLocation_2 As DevExpress.XtraEditors.SimpleButton
    Public WithEvents chkWebPages As DevExpress.XtraEditors.CheckEdit
    Public WithEvents lblColumns As System.Windows.Forms.Label
    Public WithEvents lblRows As System.Windows.Forms.Label
    Public WithEvents lblThumbnailSize As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Frame4 As DevExpress.XtraEditors.GroupControl
    Public WithEvents txtWatermark As DevExpress.XtraEditors.TextEdit
    Public WithEvents chkConvertsRGB As DevExpress.XtraEditors.CheckEdit
    Public WithEvents txtSharpenThreshhold As DevExpress.XtraEditors.TextEdit
    Public WithEvents txtSharpenRadius As DevExpress.XtraEditors.TextEdit
    Public WithEvents chkConvertFormat As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkDPI As DevExpress.XtraEditors.CheckEdit
    Public WithEvents txtMaxSize As DevExpress.XtraEditors.TextEdit
    Public WithEvents chkResize As DevExpress.XtraEditors.CheckEdit
    Public WithEvents lstFileFormats As DevExpress.XtraEditors.ListBoxControl
    Public WithEvents txtDPI As DevExpress.XtraEditors.TextEdit
    Public WithEvents chkConvert As DevExpress.XtraEditors.CheckEdit
    Public WithEvents txtSharpenAmount As DevExpress.XtraEditors.TextEdit
    Public WithEvents chkPhotoInfo As DevExpress.XtraEditors.CheckEdit
    Public WithEvents lblWatermark As System.Windows.Forms.Label
    Public WithEvents lblSharpening As System.Windows.Forms.Label
    Public WithEvents lblThreshhold As System.Windows.Forms.Label
    Public WithEvents lblRadius As System.Windows.Forms.Label
    Public WithEvents lblAmount As System.Windows.Forms.Label
    Public WithEvents lblPixels As System.Windows.Forms.Label
    Public WithEvents Frame2 As DevExpress.XtraEditors.GroupControl
    Public WithEvents CancelButton_Renamed As DevExpress.XtraEditors.SimpleButton

	Private pWebOptions As frmWebGallery.WebGalleryOptions
	
	Private mvarCollection As DP.dpImages
	
	'Boolean to track if cancel button has been pressed
	Private bCancel As Boolean
	
	'Boolean to track if conversion is occurring
	Private bRunning As Boolean
	
	'String to hold Action Set
	Private psRunActionSet As String
	'String to hold Action Name
	Private psRunAction As String

    Private p_WatermarkFont As System.Drawing.Font
    Private p_WatermarkFontColor As System.Drawing.Color


    ''' <summary>
    ''' The order matters: the flag is raised first so that anything firing while
    ''' InitializeComponent creates and sets up controls sees it as True.
    ''' </summary>
    Public Sub New()
        IsInitializingDP = True
        InitializeComponent()
        IsInitializingDP = False
    End Sub

    ''' <summary>
    ''' The components container is released only when Disposing is True, meaning an explicit
    ''' Dispose call rather than finalization; the base Dispose is called in both cases so the
    ''' form's own resources are freed.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

End Class
