' Declares the controls and state fields of an image properties form built on a DevExpress
' XtraForm, whose constructor creates the controls through InitializeComponent.
Partial Friend Class frmImageProperties
    Inherits DevExpress.XtraEditors.XtraForm

#Region "   Variables"
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnApply As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnPrevious As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnNext As DevExpress.XtraEditors.SimpleButton
    Public WithEvents CancelButton_Renamed As DevExpress.XtraEditors.SimpleButton
    Public WithEvents OKButton As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' A Windows Forms timer raises its Tick event on the UI thread, so its handlers can touch the
    ''' controls directly.
    ''' </summary>
    Public WithEvents ctlImageTimer As System.Windows.Forms.Timer
    Public WithEvents lblImageNumber As System.Windows.Forms.Label
    Public WithEvents lblImageName As System.Windows.Forms.Label
    ''' <summary>
    ''' The VB6 compatibility LabelArray groups several labels under one name, addressed by index
    ''' like a VB6 control array.
    ''' </summary>
    Public WithEvents lblComments As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Friend WithEvents ctlImagePreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Public WithEvents lblShutterSpeed As DevExpress.XtraEditors.TextEdit
    Public WithEvents lblNR As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblDistance As DevExpress.XtraEditors.TextEdit
    Private bChanged As Boolean

    Private pImageFileName As String
    Private pImage As clImage
    ''' <summary>
    ''' Created at declaration, so it is never Nothing; the SortedList keeps its entries ordered by
    ''' key.
    ''' </summary>
    Private propsCollection As SortedList = New SortedList
    Private bSelectedMode As Boolean
    Private lCurImageIndex As Integer
    Private lCurImage As Integer
    Private ctlEdited As System.Windows.Forms.Control
    Private bEditing As Boolean
    Private bEdited As Boolean
    Private mvar_Tab As Short
    Private initialMetaData As imageDB.ImageMetaData
#End Region

#Region "   Constructors"
    ''' <summary>
    ''' InitializeComponent must run first, because until it does the control fields are Nothing.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub
#End Region

End Class
