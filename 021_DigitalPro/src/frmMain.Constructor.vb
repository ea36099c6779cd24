' Declares the main form's shared fields and its constructor: group and image-list index numbers,
' helper forms created with the form, and a sorted folder cache. The constructor holds
' IsInitializingDP True while InitializeComponent runs, then names the form.
Imports System.Drawing.Printing
Imports LogicNP.FileView
Imports LogicNP.ShellObjects
Imports LogicNP.FolderView
Imports DevExpress.XtraBars
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraPrinting
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec

Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    Public WithEvents menuMain As Windows.Forms.MainMenu

    Dim keywords As New DevExpress.Xpo.XPCollection
    Public UseLayout As String = ""
    Public UserCancel As Boolean = False
    Friend pubImages As New clImgView
    ''' <summary>
    ''' Group numbers run 0 to 5 and are public fields, so other code can change them.
    ''' </summary>
    Public DP_GROUP_SHOOTS As Integer = 0
    Public DP_GROUP_SUBMISSIONS As Integer = 1
    Public DP_GROUP_SEARCHES As Integer = 2
    Public DP_GROUP_BROWSE_IMAGES As Integer = 3
    Public DP_GROUP_ARCHIVES As Integer = 4
    Public DP_GROUP_OFFLINE As Integer = 5
    ''' <summary>
    ''' The image-index values are not consecutive.
    ''' </summary>
    Public dp_IMAGE_INDEX_SHOOTS As Integer = 3
    Public dp_IMAGE_INDEX_SUBMISSIONS As Integer = 2
    Public dp_IMAGE_INDEX_BACKUPS As Integer = 19
    Public dp_IMAGE_INDEX_OFFLINE As Integer = 26
    Public dp_BACKUP_DAYS As Integer = 0
    Dim imgListLock As Object = New Object
    Friend fOffline As New frmOffline
    Friend folderCache As New SortedList
    Friend fStats As New frmStats

    Public Sub New()
        Dim activeImage As Atalasoft.Imaging.AtalaImage
        ' Set before InitializeComponent and cleared last, so it reads True throughout designer
        ' setup.
        IsInitializingDP = True
        InitializeComponent()
        ' The image is created and disposed at once, and no reference to it is kept.
        activeImage = New Atalasoft.Imaging.AtalaImage
        activeImage.Dispose()
        Me.Name = "DigitalPro"
        IsInitializingDP = False
    End Sub

End Class
