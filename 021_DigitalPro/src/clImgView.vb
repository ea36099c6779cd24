' Manages a thumbnail grid of images: it holds the image collection and the grid control, reorders
' the collection by camera, file date or priority, builds cell captions from rating, file name and
' EXIF metadata, and pushes bitmaps and selections into the grid. Each sort copies the current
' images into an ArrayList, sorts it with a comparer, renumbers each image from 1 into a new
' dpImages, records the sort order and redisplays the result. Cell-level calls all go through
' ImgList, so it must be assigned before SelectCells, GetImageObject, SetBitmap, SafeSetCell or
' the scroll methods run. GetImageObject finds a cell's image through the cell's user string,
' which SafeSetCell keeps intact whenever a cell is redrawn.
Option Strict Off
Option Explicit On

Imports System.IO
Imports DevExpress.XtraEditors
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging
Imports System.Linq
Imports System.Collections.Generic

Partial Friend Class clImgView
    Inherits Object


    ' Holds the list of images for the current collection being displayed
    ' Holds bindings between criteria collection and control that uses it

    ' Settings for whether or not to show the captions

    Friend Property imageCollection() As DevExpress.Xpo.XPCollection
        Get
            Return p_Images
        End Get
        Set(ByVal Value As DevExpress.Xpo.XPCollection)
            p_Images = Value
        End Set
    End Property



    ''' <summary>
    ''' Fixed layout values for the slide grid: spacing between slides, a preferred grid of 5 across
    ''' by 4 down, the smallest slide size allowed, and the margins and cell border around each
    ''' slide.
    ''' </summary>
    Private Const gDesiredHorizontalSpacing As Short = 3 'This is a contant so that all other
    Private Const gDesiredVerticalSpacing As Short = 3   'settings can be stated in terms of it.
    Private Const gDesiredSlidesWide As Short = 5
    Private Const gDesiredSlidesHigh As Short = 4
    Private Const gMinSlideWidth As Short = 128
    Private Const gMinSlideHeight As Short = 84
    Private Const gSlideEdges As Short = 30
    Private Const gSlideTopBottom As Short = 25
    Private Const SCROLL_BAR_WIDTH As Short = 20
    Private gSlideBackground As Integer 'Backgound color for slide tiles; used as inside border color
    Private mvarCalcCols As Integer     'Derived: Number of Columns displayed by ShowSlides
    Private mvarVertical As Integer     'Derived: Slide height--excluding location text.
    Private mvarHorizontal As Integer   'Derived: Slide width
    Private Const cCellBorder As Short = 3
    Private mvarpDefImages As dpImages
    Private mvarpRawImages As dpImages

    Private m_mainform As frmMain

    Private mvarimgList As AxIMGLISTLib.AxImgList 'Local copy


    ''' <summary>
    ''' The grid control that every cell and scroll method in this class calls; none of them check
    ''' it for Nothing.
    ''' </summary>
    Friend Property ImgList() As AxIMGLISTLib.AxImgList
        Get
            Return mvarimgList
        End Get
        Set(ByVal value As AxIMGLISTLib.AxImgList)
            mvarimgList = value
        End Set
    End Property
    Private mvarFileFolder As DirectoryInfo 'local copy
    Private mvarProofProfile As String

    Friend Property proofProfile() As String
        Get
            Return mvarProofProfile
        End Get
        Set(ByVal value As String)
            mvarProofProfile = value
        End Set
    End Property


    Friend catalogCollection As DevExpress.Xpo.XPCollection

    Private aDirectory() As IO.FileSystemInfo
    Private aFilesOnly As IO.FileSystemInfo
    Private aFiles() As IO.FileInfo

    Public Property FileFolder() As DirectoryInfo
        Get
            ' Both branches return the stored folder, which is Nothing until the setter has been
            ' called.
            If IsReference(mvarFileFolder) Then
                FileFolder = mvarFileFolder
            Else
                FileFolder = mvarFileFolder
            End If
        End Get
        Set(ByVal Value As DirectoryInfo)
            If IsReference(Value) Then
                mvarFileFolder = Value
            Else
                mvarFileFolder = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A currentPath of Nothing also compares equal to "" here, so an unset path is skipped just
    ''' like an empty one; RunFolder only runs when DirectoryPathOkay also accepts the path.
    ''' </summary>
    Friend Sub ExploreFolder()
        If currentPath <> "" AndAlso dpUtil.Files.DirectoryPathOkay(currentPath) Then
            RunFolder(currentPath)
        End If
    End Sub

    'Not just capture content - store some metadate for all images for fast access
    ' Holds hash of all metadata images for this collection


    Private Const HDR_FRAME_INTERVAL As Integer = 5
    Private Keywords As DevExpress.Xpo.XPCollection

    ''' <summary>
    ''' Read lazily from the dynamic "ShowExtension" setting, defaulting to "1": Val of the stored
    ''' text above 0 gives True, so "1" shows extensions while "0" or non-numeric text hides them.
    ''' The setter leaves the init flag alone, so a value assigned before the first read is replaced
    ''' by the stored setting on that read.
    ''' </summary>
    Friend Property ShowFileExtensions() As Boolean
        Get
            'Init from dynamic data variable;
            If Not mvar_ExtensionsInit Then
                If Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "ShowExtension", "1")) > 0 Then
                    mvar_ShowFileExtensions = True
                Else
                    mvar_ShowFileExtensions = False
                End If
            End If
            mvar_ExtensionsInit = True

            ShowFileExtensions = mvar_ShowFileExtensions
        End Get
        Set(ByVal Value As Boolean)
            mvar_ShowFileExtensions = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns False when no stack array exists; otherwise the stack array decides.
    ''' </summary>
    Friend Function IsImageStacked(ByVal tImage As clImage) As Boolean
        If Not mvar_StackArray Is Nothing AndAlso mvar_StackArray.IsImageStacked(tImage) Then
            Return True
        Else
            Return False
        End If
    End Function



    ''' <summary>
    ''' Sorts the images held by fMain.pubImages by camera in ascending order and redisplays them;
    ''' the wait cursor is restored in Finally even when the sort or the display throws.
    ''' </summary>
    Friend Sub SortByCamera()
        Const bDebug As Boolean = False
        Const cName As String = SolutionNamespace & clCodeName & "SortByCamera"
        Dim al As ArrayList
        Dim curImages As dpImages
        Dim iCount As Integer
        Dim tImage As clImage

        Try
            Cursor.Current = Cursors.WaitCursor
            ' The ArrayList holds its own ordering of the images, so sorting it leaves the order
            ' of the source collection untouched until DisplayCollection is given the rebuilt set.
            al = New ArrayList(CType(fMain.pubImages.ImgCollection, System.Collections.ICollection))
            al.Sort(New compareCamera(Windows.Forms.SortOrder.Ascending))

            ' Numbering starts at 1, so three sorted images get lIndex 1, 2 and 3 in their new
            ' order; the same index later appears in captions when ratings are off.
            iCount = 1 'prevent O index
            curImages = New dpImages
            For Each tImage In al
                tImage.lIndex = iCount
                curImages.Add(tImage)
                iCount = iCount + 1
            Next tImage

            fMain.SetMainStatus("Sorting...", "", "")
            'UPGRADE_WARNING: Couldn't resolve default property of object .SortOrder. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            fMain.sortTable(SortOrderValue.SORT_CAMERA, False)
            ' The sort order is recorded on pubImages before display, so the shown collection and
            ' its stated order agree.
            fMain.pubImages.SortOrder = SortOrderValue.SORT_CAMERA
            fMain.pubImages.DisplayCollection(curImages, 0, False)

        Catch eX As Exception
            dpEx(eX, "Failed to find image items", True)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as SortByCamera but ordered by file date in the given direction, and without
    ''' the wait cursor.
    ''' </summary>
    Friend Sub SortByDate(ByVal Direction As SortOrder)
        Const bDebug As Boolean = False
        Const cName As String = SolutionNamespace & clCodeName & "SortByDate"
        Dim al As ArrayList
        Dim curImages As dpImages
        Dim iCount As Integer
        Dim tImage As clImage

        Try
            al = New ArrayList(CType(fMain.pubImages.ImgCollection, System.Collections.ICollection))
            al.Sort(New compareFileDate(Direction))

            iCount = 1 'prevent O index
            curImages = New dpImages
            For Each tImage In al
                tImage.lIndex = iCount
                curImages.Add(tImage)
                iCount = iCount + 1
            Next tImage

            fMain.SetMainStatus("Sorting...", "", "")
            ' Only Ascending and Descending are handled; for SortOrder.None neither the table nor
            ' SortOrder is updated, yet the images are still renumbered and redisplayed in the
            ' comparer's order.
            Select Case Direction
                Case Windows.Forms.SortOrder.Ascending
                    fMain.sortTable(SortOrderValue.SORT_DATE_ASCENDING, False)
                    fMain.pubImages.SortOrder = SortOrderValue.SORT_DATE_ASCENDING
                Case Windows.Forms.SortOrder.Descending
                    fMain.sortTable(SortOrderValue.SORT_DATE_DESCENDING, False)
                    fMain.pubImages.SortOrder = SortOrderValue.SORT_DATE_DESCENDING
            End Select

            fMain.pubImages.DisplayCollection(curImages, 0, False)

        Catch eX As Exception
            dpEx(eX, "Failed to find image items", True)
        End Try
    End Sub


    ''' <summary>
    ''' Unlike the other sorts, this one works on this instance's ImgCollection and displays through
    ''' its own DisplayCollection; the "SortByCatalog" warning dialog appears only when its bShow
    ''' flag is set, and Cancel stops the sort entirely.
    ''' </summary>
    Friend Sub SortByPriority()
        Dim bContinue As Boolean = True
        Using warn As New frmWarning("SortByCatalog")
            If Not warn Is Nothing Then
                If warn.bShow Then
                    If warn.ShowDialog(fMain) = DialogResult.Cancel Then bContinue = False
                End If
            End If
        End Using

        If bContinue Then
            Dim al As ArrayList
            Dim curImages As dpImages
            Dim iCount As Integer
            Dim tImage As clImage

            Try
                al = New ArrayList(Me.ImgCollection)
                ' The wait dialog is shown only while the comparer runs and is disposed in the
                ' inner Finally; a failure in the sort is logged without stopping, and renumbering
                ' continues over the list in whatever order it then holds.
                Dim pleaseWait As New DevExpress.Utils.WaitDialogForm("to update priorities for images.", "Checking Catalog for Priorities", New System.Drawing.Size(500, 50))
                Try
                    pleaseWait.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
                    pleaseWait.Show()
                    al.Sort(New comparePriority)
                Catch eX As Exception
                    dpEx(eX, "Failed to sort by priority.", False)
                Finally
                    pleaseWait.Dispose()
                End Try

                iCount = 1 'prevent O index
                curImages = New dpImages
                For Each tImage In al
                    tImage.lIndex = iCount
                    curImages.Add(tImage)
                    iCount = iCount + 1
                Next tImage

                fMain.SetMainStatus("Sorting...", "", "")
                'UPGRADE_WARNING: Couldn't resolve default property of object .SortOrder. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                fMain.sortTable(SortOrderValue.SORT_PRIORITY_DESCENDING, False)
                ' Priority sorting is always recorded as descending, matching the value passed to
                ' sortTable just above.
                SortOrder = SortOrderValue.SORT_PRIORITY_DESCENDING
                DisplayCollection(curImages, 0, False)

            Catch eX As Exception
                dpEx(eX, "Failed to find image items", True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds "prefix name". The prefix is a five-character rating mark when ratings are displayed
    ''' and metadata exists, otherwise Str of lIndex, which carries a leading space; for example
    ''' rating 3 gives "***   IMG_01.jpg" and index 7 with ratings off gives " 7 IMG_01.jpg".
    ''' </summary>
    Public Function MakeCaption(ByRef cell As Integer, ByRef tmpImage As clImage) As String
        Const bDebug As Boolean = False
        Const cName As String = SolutionNamespace & clCodeName & "MakeCaption"
        Dim bOriginal As Boolean
        Dim CaptionText As String

        CaptionText = "     "

        ' Val turns a non-numeric rating into 0, so it shows " --- ", while values outside 0 to 5
        ' such as 6 or -1 show " low ".
        If dpAppSettings.bDisplayRatings AndAlso Not tmpImage.Meta Is Nothing Then
            If Not tmpImage.Meta Is Nothing Then
                ' global insert of rating in front of caption string
                Select Case Val(tmpImage.Meta.Rating)
                    Case 0 : CaptionText = " --- "
                    Case 5 : CaptionText = "*****"
                    Case 4 : CaptionText = "**** "
                    Case 3 : CaptionText = "***  "
                    Case 2 : CaptionText = "**   "
                    Case 1 : CaptionText = "*    "
                    Case Else : CaptionText = " low "
                End Select
            Else
                CaptionText = " ... "
            End If
        Else
            ' Also reached when ratings are enabled but the image has no metadata, so the caption
            ' falls back to the index.
            CaptionText = Str(tmpImage.lIndex)
        End If

        If bDebug Then dpLog("Before Checking real filename", "", False)
        Dim aInfo() As String = Nothing
        Try
            ' The title is used as a search pattern in the image's own folder, top level only, so
            ' the caption can show the name exactly as it exists on disk. A title of Nothing makes
            ' GetFiles throw; that is logged and aInfo stays Nothing.
            If Directory.Exists(Path.GetDirectoryName(tmpImage.sFullPath)) Then
                aInfo = Directory.GetFiles(Path.GetDirectoryName(tmpImage.sFullPath), _
                                           tmpImage.sTitle, SearchOption.TopDirectoryOnly)
            End If
            If bDebug Then dpLog("After Checking real filename", "", False)
        Catch ex As Exception
            dpEx(ex, "Failed to enumerate directory for: " & tmpImage.sFullPath, False)
        End Try

        ' The title is filled in from the full path only after the disk lookup, so on this call a
        ' missing title is matched by the fallback below rather than by the lookup.
        If tmpImage.sTitle Is Nothing OrElse tmpImage.sTitle = "" Then
            tmpImage.sTitle = Path.GetFileName(tmpImage.sFullPath)
        End If

        MakeCaption = tmpImage.sTitle
        ' The first match wins; when a title holding wildcards matches several files, only
        ' aInfo(0) is used, shown with or without its extension per ShowFileExtensions.
        If Not aInfo Is Nothing AndAlso aInfo.Length > 0 Then
            If Me.ShowFileExtensions Then
                MakeCaption = Path.GetFileName(aInfo(0))
            Else
                MakeCaption = Path.GetFileNameWithoutExtension(aInfo(0))
            End If
        End If

        MakeCaption = CaptionText & " " & MakeCaption
    End Function
    ''' <summary>
    ''' Starts from MakeCaption and appends further lines, each separated by vbCr and each included
    ''' only when ShowCaption allows that key, in the fixed order date/size, capture date, exposure,
    ''' compensation/flash and camera.
    ''' </summary>
    Public Function MakeCaptionLong(ByVal cell As Integer, ByVal tmpimage As clImage) As String
        Const bDebug As Boolean = False
        Const cName As String = SolutionNamespace & clCodeName & "MakeCaptionLong"
        Dim CaptionLine1 As String
        Dim CaptionLine2 As String
        Dim CaptionLine3 As String
        Dim CaptionLine4 As String
        Dim sData As String
        Dim ModemodelName As String
        Dim FileDate As Date = Nothing

        MakeCaptionLong = ""
        Try
            ' update filemodifieddata if needed
            MakeCaptionLong = MakeCaption(cell, tmpimage)
            If ShowCaption("DateSize") Then
                If IO.File.Exists(tmpimage.sFullPath) Then
                    Dim fi As New FileInfo(tmpimage.sFullPath)
                    ' With no metadata or no stored modification time, the date and size come
                    ' straight from the file system; otherwise they come from the stored UTC time
                    ' and length.
                    If tmpimage.Meta Is Nothing OrElse tmpimage.Meta.FileModifiedUTC = Nothing Then
                        MakeCaptionLong &= vbCr & fi.LastWriteTime.ToString("M/dd/yy HH:mm:ss") & " " & Format(fi.Length, "###,###,###") & " bytes"
                    ElseIf Not tmpimage.Meta Is Nothing Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object tmpImage.Meta.FileModifiedUTC. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        FileDate = tmpimage.Meta.FileModifiedUTC
                        Dim LocalFDate As Date = Now()
                        ' A stored date that is not later than the default Date leaves the current
                        ' time in place of a file date.
                        If FileDate > Nothing Then LocalFDate = FileDate.ToLocalTime
                        'UPGRADE_WARNING: Couldn't resolve default property of object tmpImage.Meta.FileLength. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        MakeCaptionLong &= vbCr & LocalFDate.ToString("M/dd/yy HH:mm:ss") & " " & Format(tmpimage.Meta.FileLength, "#,###,###,###,###") & " bytes"
                    End If
                End If
            End If

            ' build up extra lines of information
            If ShowCaption("CaptureDate") Then
                If Not tmpimage.Meta Is Nothing AndAlso tmpimage.Meta.HasEXIF Then
                    MakeCaptionLong &= vbCr & "Capture: " & tmpimage.Meta.CaptureDate.ToString
                End If
            End If
            If ShowCaption("ApertureShutter") Then
                sData = ""
                ' The exposure line is added only when the shutter speed or f-stop has a non-zero
                ' denominator, and ISO is appended only when it is positive.
                If Not tmpimage.Meta Is Nothing AndAlso tmpimage.Meta.HasEXIF AndAlso (tmpimage.Meta.EXIF.ShutterSpeed.Denominator > 0 OrElse tmpimage.Meta.EXIF.FStop.Denominator > 0) Then
                    If tmpimage.Meta.EXIF.ISO > 0 Then
                        sData = ", ISO: " & tmpimage.Meta.EXIF.ISO.ToString
                    End If
                    MakeCaptionLong &= vbCr & displayNormalRational(tmpimage.Meta.EXIF.ShutterSpeed) & "s, f " & displayNormalRational(tmpimage.Meta.EXIF.FStop) & sData
                End If
            End If
            If ShowCaption("Compensation") Then
                ' Get Camera compensation
                If Not tmpimage.Meta Is Nothing AndAlso tmpimage.Meta.HasEXIF() Then
                    ModemodelName = ""
                    ' A zero numerator means no exposure compensation was recorded, shown as "no
                    ' comp"; the flash text is appended after it only when FlashUsed is set.
                    If Not tmpimage.Meta.EXIF.EComp.Numerator = 0 Then
                        ModemodelName = "Comp: " & displayNormalRational(tmpimage.Meta.EXIF.EComp)
                    Else
                        ModemodelName = "no comp"
                    End If

                    sData = ""
                    If tmpimage.Meta.EXIF.FlashUsed Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object tmpImage.Meta. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        sData = ", Flash: " & displayNikonFlash(tmpimage.Meta)
                    End If
                    MakeCaptionLong &= vbCr & ModemodelName & sData
                End If
            End If
            If ShowCaption("Camera") Then
                If Not tmpimage.Meta Is Nothing AndAlso tmpimage.Meta.HasEXIF Then
                    CaptionLine2 = ""
                    'UPGRADE_WARNING: Couldn't resolve default property of object tmpImage.Meta. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    CaptionLine2 = tmpimage.Meta.EXIF.Model
                    If Not tmpimage.Meta.EXIF.SerialNumberString Is Nothing AndAlso tmpimage.Meta.EXIF.SerialNumberString <> "" Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object tmpImage.Meta. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        CaptionLine2 = CaptionLine2 & ", SN: " & tmpimage.Meta.EXIF.SerialNumberString
                    End If
                    ' A model of Nothing also compares equal to "" here, so a camera without a
                    ' model or serial adds no line.
                    If CaptionLine2 <> "" Then
                        MakeCaptionLong &= vbCr & CaptionLine2
                    End If
                End If
            End If

        Catch eX As Exception
            ' Any failure, including one raised inside MakeCaption, returns only the lines built
            ' so far, which is an empty string if MakeCaption itself threw.
            dpEx(eX, "Failed to set caption lines with exif data", False)
            Return MakeCaptionLong
        End Try
        Return MakeCaptionLong


    End Function

    ''' <summary>
    ''' Pending changes are saved first, then the selection is applied, mSelectedImages is refreshed
    ''' from the grid and the light table is notified. Any exception is logged and the function
    ''' returns False, the default for an unassigned Boolean result.
    ''' </summary>
    Friend Function SelectCells(ByVal CellNumber As Short, ByVal CellValue As Short, Optional ByVal bClear As Boolean = False) As Boolean
        Try
            fMain.SaveChanges()
            If bClear Then
                ' Called only when bClear is set, before the requested cell selection is applied.
                ImgList.SelectCell(-1, 0)
            End If
            Dim bSelected As Boolean = ImgList.SelectCell(CellNumber, CellValue)
            GetSelected(mSelectedImages, False)
            fMain.cLightTable.DoSelectionChanged(ImgList, False)
            SelectCells = bSelected
        Catch eX As Exception
            dpEx(eX, "Failed to select cells", False)
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' The cell's user string serves as the key into ImgCollection. Nothing is returned for a cell
    ''' outside 0 to Count-1, for a cell with an empty user string, and for any exception during the
    ''' lookup.
    ''' </summary>
    Friend Function GetImageObject(ByVal cell As Integer) As clImage
        'Avoid retrieving desired object, by simple index number,  from hidden images list
        ' since hidden image list contains database object and is not synchronized to any local table.
        Const bDebug As Boolean = False
        Const cName As String = SolutionNamespace & clCodeName & "GetImageObject"
        Dim image As clImage = Nothing
        Dim CatchStr As String

        Try
            'UPGRADE_WARNING: Couldn't resolve default property of object Me.ImgCollection(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If cell > -1 And cell < ImgCollection.Count Then

                CatchStr = BackgroundCode.backGetCellUserString(ImgList, cell)
                If CatchStr Is Nothing OrElse CatchStr = "" Then
                    Return Nothing
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object Me.ImgCollection(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    image = Me.ImgCollection.Item(CatchStr)
                End If

            End If
            Return image

        Catch eX As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Gathers the cell's image, its existing user data and its long caption before converting the
    ''' AtalaImage, so the redrawn cell keeps its data and gets a fresh caption.
    ''' </summary>
    Friend Function SetBitmap(ByRef cell As Integer, ByRef ctlImage As Atalasoft.Imaging.AtalaImage) As Boolean
        Const bDebug As Boolean = False
        Const cName As String = SolutionNamespace & clCodeName & "SetBitmap"
        Dim atalaBitmap As System.Drawing.Bitmap
        Dim newBitmapHandle As Integer
        Dim currentUserData As Integer
        Dim currentCaption As String
        Dim tmpImage As clImage

        Try
            ' When no image maps to the cell, tmpImage is Nothing; MakeCaption then throws, and
            ' MakeCaptionLong's handler turns that into an empty caption instead of stopping
            ' SetBitmap.
            tmpImage = GetImageObject(cell)
            'UPGRADE_WARNING: Couldn't resolve default property of object ImgList.GetCellUserData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            currentUserData = BackgroundCode.backGetCellUserData(ImgList, cell)
            'UPGRADE_WARNING: Couldn't resolve default property of object MakeCaptionLong(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            currentCaption = MakeCaptionLong(cell, tmpImage)

            atalaBitmap = ctlImage.ToBitmap
            ' The bitmap gets an Int32 handle in the shared handle table, and the caller has to free it
            ' with DeleteObject.
            newBitmapHandle = Atalasoft.Imaging.HBitmapTable.Add(atalaBitmap)
            dpLog(String.Format("==SetBitmap #: {0} to: {1}", cell, newBitmapHandle), "", False)
            'UPGRADE_WARNING: Couldn't resolve default property of object ImgList.SetCell(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object newBitmapHandle. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            SafeSetCell(CShort(cell), newBitmapHandle, currentCaption, currentUserData)
            ' The handle is released within this same call, so it is no longer valid once
            ' SafeSetCell has returned.
            DeleteObject(newBitmapHandle)
        Catch eX As Exception
            dpEx(eX, "Error setting bitmap for cell: " & CStr(cell), True)
        End Try

        Exit Function

    End Function

    ''' <summary>
    ''' A non-empty UserString replaces the stored key, while an empty one keeps the key already on
    ''' the cell; either way the key is written back after SetCell, so GetImageObject still resolves
    ''' the cell afterwards.
    ''' </summary>
    Friend Sub SafeSetCell(ByVal Cell As Integer, ByVal hBitmap As Integer, ByVal Caption As String, ByVal UserData As Integer, Optional ByVal UserString As String = "")
        ' We do not care about the userstring.
        ' userstring is filled in by TFC after true dimension is determined
        ' So now we read the userstring, set the cell, then restore the userstring.
        Dim currentCellString As String

        If UserString = "" Then
            currentCellString = ImgList.GetCellUserString(Cell)
        Else
            currentCellString = UserString
        End If

        ImgList.SetCell(Cell, hBitmap, Caption, UserData)
        ImgList.SetCellUserString(Cell, currentCellString)
    End Sub

    ''' <summary>
    ''' The scroll helpers pass fixed codes to ScrollView: 0 for top, 1 for bottom, 2 for page up
    ''' and 3 for page down.
    ''' </summary>
    Friend Sub ScrollBottom()
        ImgList.ScrollView(1)
    End Sub

    Friend Sub ScrollTop()
        ImgList.ScrollView(0)
    End Sub

    Friend Sub ScrollPageDown()
        ImgList.ScrollView(3)
    End Sub

    Friend Sub ScrollPageUp()
        ImgList.ScrollView(2)
    End Sub


End Class
