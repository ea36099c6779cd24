' Declares the controls and state of a DevExpress user control named ImageGallery, which is built
' around an ActiveX image list and a toolbar whose items are named for priority, sorting,
' rotating, layout, editing and deleting images. The constructor calls InitializeComponent, so the
' child controls exist before the control is used. Dispose frees the shared components container,
' then hands off to the base class. The remaining fields are flags and indexes that the rest of
' the partial class reads and writes.
Imports DP.DPLocalization.Localization
Imports System.Drawing
Imports Atalasoft.Imaging
Imports Microsoft.VisualBasic
Imports DigitalPro.ConsoleCompatibility
Imports System.Security.AccessControl
Imports NSShared.utils.NETWrapper

Partial Class ImageGallery
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Declarations"
    ''' <summary>
    ''' Holds components that need disposing along with the control. It stays Nothing until
    ''' something is added, which is why Dispose tests it first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Private copiedKeywords As DevExpress.Xpo.XPCollection
    ''' <summary>
    ''' With WithEvents, any handler declared with a Handles clause is attached when the field is
    ''' assigned and detached when the field is reassigned or cleared.
    ''' </summary>
    Friend WithEvents barLightTable As DevExpress.XtraBars.Bar
    Friend WithEvents barMgr As DevExpress.XtraBars.BarManager
    Friend WithEvents PersistentRepository1 As DevExpress.XtraEditors.Repository.PersistentRepository
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents LTCommands As DevExpress.XtraBars.Bar
    ''' <summary>
    ''' ActiveX image list, used through the interop wrapper class AxImgList.
    ''' </summary>
    Friend WithEvents ImgList As AxIMGLISTLib.AxImgList
    Friend WithEvents btnShowSelected As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subPriority As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    ''' <summary>
    ''' There are six priority buttons, numbered 00 to 05, and they are declared out of numeric
    ''' order.
    ''' </summary>
    Friend WithEvents btnPriority01 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority02 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents RepositoryItemColorEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents btnPriority03 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority04 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority05 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority00 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortAZ As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortZA As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnShowPriority As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subSortDate As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnSortDateNewest As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortOldestFirst As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortPriority As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit

    ''' <summary>
    ''' A BarEditItem places an editor inside the bar instead of a plain button.
    ''' </summary>
    Friend WithEvents btnGoto As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemLookUpEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents listLargeImages As System.Windows.Forms.ImageList
    Friend WithEvents subRotate As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnRotateLeft As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnRotateRight As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents subLayout As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnLayoutSlide5 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutSlide4 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutPanorama As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutFixed200 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutThumbnails As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutSlideVerticalWide As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutSlideVertical As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageDelete As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor2 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor3 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor4 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subEdit As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnEditEditorDefault As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents popupLTMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents subImageMenu As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnImageEditRawDefault As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subEditRaw As DevExpress.XtraBars.BarSubItem
    Dim pMouse As DP.MouseLocation
    ''' <summary>
    ''' Friend access lets other code in the same assembly set or clear this flag. It starts False,
    ''' meaning no caption edit is pending.
    ''' </summary>
    Friend CaptionEdited As Boolean = False
    ''' <summary>
    ''' Works the same way as CaptionEdited, but for keywords.
    ''' </summary>
    Friend KeywordEdited As Boolean = False
    ''' <summary>
    ''' Starts at one caption line, not zero, so the default shows a single line.
    ''' </summary>
    Dim mvar_CaptionLines As Integer = 1
    ''' <summary>
    ''' No initializer, so it starts at the Integer default of 0. Unlike lastCell, 0 does not mean
    ''' no index.
    ''' </summary>
    Dim glIndex As Integer
    ''' <summary>
    ''' Registry subkey path under which the toolbar layout is saved per user. It ends in a
    ''' backslash so value or subkey names can be appended without adding a separator. Changing any
    ''' part of this path, including its number, means layouts saved under the old path are no
    ''' longer found and users get the default layout again.
    ''' </summary>
    ''' <summary>
    ''' -1 is never a valid cell index, so it stands for no cell yet. The first comparison against a
    ''' real index therefore always differs.
    ''' </summary>
    Dim lastCell As Integer = -1
    ''' <summary>
    ''' Nothing means no image has been recorded as selected yet.
    ''' </summary>
    Dim SelectedImage As String = Nothing
    ''' <summary>
    ''' Starts False, so no new-value processing is marked as under way when the control is created.
    ''' </summary>
    Dim InProcessNewValue As Boolean = False

#End Region

    ''' <summary>
    ''' InitializeComponent must run before the control is used, so that the WithEvents fields are
    ''' assigned and their handlers attached.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True for an explicit Dispose call and False when the finalizer runs.
        ' Managed objects such as the container are released only in the first case.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whether disposing is True or False, so the base control always releases its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
