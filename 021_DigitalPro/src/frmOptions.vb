' Declares the controls and form-level state of an options dialog built on a DevExpress XtraForm.
' Text boxes hold a user's name, business, address and contact details, and group controls and tab
' pages arrange folder, editor, ICC profile and display settings. Check and spin editors hold
' on/off and numeric choices, and an ActiveX sync control is hosted beside them. The WithEvents
' declarations let handlers in other parts of this partial class attach through Handles clauses.
' The private fields keep the folder paths and cache size that their own comments call original,
' plus three flags.
#Region "Imports"

Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.Drawing

#End Region

Partial Friend Class frmOptions
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Container of the kind the designer pattern uses for non-visual components such as the
    ''' tooltip below.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' This is the only field here declared Public; the others are Friend, so it alone is reachable
    ''' from outside the assembly.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Friend makes each control reachable from any code in the same assembly, and WithEvents lets
    ''' methods bind to its events with Handles.
    ''' </summary>
    Friend WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtZipCode As System.Windows.Forms.TextBox
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents txtBusinessName As System.Windows.Forms.TextBox
    Friend WithEvents txtCopyrightString As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtStreetAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The numeric suffixes are part of each name only; these are separate fields, not an array, so
    ''' code that walks them must name each one.
    ''' </summary>
    Friend WithEvents _lblArray_9 As System.Windows.Forms.Label
    Friend WithEvents _lblArray_8 As System.Windows.Forms.Label
    Friend WithEvents _lblArray_7 As System.Windows.Forms.Label
    Friend WithEvents _lblArray_0 As System.Windows.Forms.Label
    Friend WithEvents _lblArray_1 As System.Windows.Forms.Label
    Friend WithEvents _lblArray_2 As System.Windows.Forms.Label
    Friend WithEvents _ctlFrames_0 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents _tbsOptions_TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents _btnDefaultFolder_3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmbMultiDrive As System.Windows.Forms.ComboBox
    Friend WithEvents _lblArray_12 As System.Windows.Forms.Label
    Friend WithEvents _lblArray_11 As System.Windows.Forms.Label
    Friend WithEvents _ctlFrames_1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents _tbsOptions_TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Frame7 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtNEFEditorLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnNEFEditorLocation As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' WinForms radio buttons that share a container are mutually exclusive, so if these three
    ''' share one, which of them is checked encodes a single choice.
    ''' </summary>
    Friend WithEvents _optNEFEditor_0 As System.Windows.Forms.RadioButton
    Friend WithEvents _optNEFEditor_1 As System.Windows.Forms.RadioButton
    Friend WithEvents _optNEFEditor_2 As System.Windows.Forms.RadioButton
    Friend WithEvents _Label1_1 As System.Windows.Forms.Label
    Friend WithEvents Frame8 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents _tbsOptions_TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents chkIPTCUrgency As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkIgnoreTHM As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblTimerAdvance As System.Windows.Forms.Label
    Friend WithEvents lblZoom As System.Windows.Forms.Label
    Friend WithEvents Frame3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents _tbsOptions_TabPage3 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Each _btnICCProfile_N lines up with _lblICCFile_N by suffix, and most with _lblICCProfile_N;
    ''' that link is by name only, so keep the suffixes matched when adding or renaming one.
    ''' </summary>
    Friend WithEvents _btnICCProfile_9 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chk1DProfile As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents _lblICCFile_9 As System.Windows.Forms.Label
    Friend WithEvents Frame1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents _btnICCProfile_7 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents _lblICCFile_7 As System.Windows.Forms.Label
    Friend WithEvents _lblICCFile_6 As System.Windows.Forms.Label
    Friend WithEvents _lblICCProfile_7 As System.Windows.Forms.Label
    Friend WithEvents _lblICCProfile_6 As System.Windows.Forms.Label
    Friend WithEvents Frame6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents _btnICCProfile_5 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkD1Profile As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents _btnICCProfile_2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents _lblICCFile_5 As System.Windows.Forms.Label
    Friend WithEvents _lblICCProfile_5 As System.Windows.Forms.Label
    Friend WithEvents _lblICCFile_2 As System.Windows.Forms.Label
    Friend WithEvents Frame5 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkNEFLinear As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents _btnICCProfile_8 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents _btnICCProfile_4 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents _btnICCProfile_1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents _btnICCProfile_0 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents _lblICCFile_8 As System.Windows.Forms.Label
    Friend WithEvents _lblICCProfile_8 As System.Windows.Forms.Label
    Friend WithEvents _lblICCFile_4 As System.Windows.Forms.Label
    Friend WithEvents _lblICCProfile_4 As System.Windows.Forms.Label
    Friend WithEvents _lblICCFile_1 As System.Windows.Forms.Label
    Friend WithEvents _lblICCFile_0 As System.Windows.Forms.Label
    Friend WithEvents txtJobTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtTelWork As System.Windows.Forms.TextBox
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents lblURL As System.Windows.Forms.Label
    Friend WithEvents txtCreatorEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblCreatorEmail As System.Windows.Forms.Label
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    ''' <summary>
    ''' A single FolderBrowserDialog instance keeps its SelectedPath between calls to ShowDialog, so
    ''' a later browse starts from the folder last picked.
    ''' </summary>
    Friend WithEvents fldBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblWorkingDirectory As System.Windows.Forms.Label
    Friend WithEvents btnBrowseWorkingDirectory As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkGeneratePreviewsDuringLoad As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkDisplayRatings As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkDisableUpdate As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkSplitPrintJobs As DevExpress.XtraEditors.CheckEdit
    ''' <summary>
    ''' A SpinEdit reports its Value as Decimal, so storing a day count in an Integer needs an
    ''' explicit conversion.
    ''' </summary>
    Friend WithEvents numberBackupDays As DevExpress.XtraEditors.SpinEdit
    ''' <summary>
    ''' Despite the txt prefix this is a Label, so the user cannot type a path into it; it only
    ''' shows text that code assigns.
    ''' </summary>
    Friend WithEvents txtEditorLocation6 As System.Windows.Forms.Label
    Friend WithEvents lblEdit6 As System.Windows.Forms.Label
    Friend WithEvents txtEditorName6 As System.Windows.Forms.TextBox
    Friend WithEvents btnEditorLocation6 As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' Same Label-not-TextBox split as editor 6: the name field is editable, the location is
    ''' display only.
    ''' </summary>
    Friend WithEvents txtEditorLocation5 As System.Windows.Forms.Label
    Friend WithEvents lblEditor5 As System.Windows.Forms.Label
    Friend WithEvents txtEditorName5 As System.Windows.Forms.TextBox
    Friend WithEvents btnEditorLocation5 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnValidateAdvancedOptions As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' A project control type rather than a framework one; its behavior comes from its own class.
    ''' </summary>
    Friend WithEvents ctlFileCabinetLocation As ctlFolderPair
    Friend WithEvents GroupControl4 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents _btnDefaultFolder_2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents _btnDefaultFolder_1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblDefaultSubmissions As System.Windows.Forms.Label
    Friend WithEvents lblDefaultShoots As System.Windows.Forms.Label
    Friend WithEvents _lblArray_10 As System.Windows.Forms.Label
    Friend WithEvents _lblArray_6 As System.Windows.Forms.Label
    ''' <summary>
    ''' The Ax prefix marks a Windows Forms wrapper around an ActiveX control, which requires the
    ''' form to run on a single-threaded apartment thread.
    ''' </summary>
    Friend WithEvents ctlSync As AxDPSYNCLib.AxDPSync
    Friend WithEvents chkXMPWriteSidecars As DevExpress.XtraEditors.CheckEdit
#End Region

#Region "Class level variables"

    ''' <summary>
    ''' VB initializes Boolean fields to False, so until code sets these three the form counts as
    ''' not initializing, not active and with no directory change.
    ''' </summary>
    Private bInitializing As Boolean '-Are we initializing part of this form.
    Private bActive As Boolean '-Is this form the active from?
    Private bWarnDir As Boolean '-Has the user changed their working directory?
    ''' <summary>
    ''' Dim at class level declares a Private field; String fields start as Nothing, not an empty
    ''' string, so comparisons must allow for Nothing.
    ''' </summary>
    Dim sOriginalWorkingDir As String '-What was the original root directory selected by the user?
    Dim sOriginalShootDir As String '-What is the original shoot directory?
    Dim sOriginalSubmissionDir As String '-What is the original submission directory?
    Dim sOriginalOfflineDir As String '-What is the original offline directory?
    ''' <summary>
    ''' Starts at 0 until code records the cache size.
    ''' </summary>
    Dim pOriginalCacheSize As Integer '-What is the current size of the preview cache?
    ''' <summary>
    ''' A DevExpress XPO collection of persistent objects; it is never assigned in these
    ''' declarations, so it stays Nothing until other code creates it.
    ''' </summary>
    Dim priorities As DevExpress.Xpo.XPCollection

#End Region

End Class
