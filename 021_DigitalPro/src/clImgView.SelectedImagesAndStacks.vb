' Runs actions on the light table's current selection (tagging, mailing, event recording,
' deleting, rotating and stacking), and also sets up and refreshes the view itself. Most selection
' actions first gather the selected images through GetSelected into a temporary collection and
' report any error through DP.dpEx instead of throwing. DisplayCollection swaps in a new
' ImgCollection and calls ReDisplay, which aborts background light-table work, filters raw/JPEG
' pairs, counts images that meet the priority filter and hands off to DisplayCreatedCollection.
' Stacking changes go through StackImageCollection, which updates and saves mvar_StackArray and
' then reloads the folder or repaints cells. Reads and writes of the image list control are
' wrapped in SyncLock on fMain.pubImages.ImgList.
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Collections.Generic
Imports System.Linq
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Atalasoft
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports Atalasoft.Imaging.WinControls
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Partial Friend Class clImgView
    Private foo As New Dictionary(Of String, Boolean)
    ''' <summary>
    ''' Maps each caption field name to whether it is shown; Class_Initialize_Renamed fills it with
    ''' Title on and the other five fields off.
    ''' </summary>
    Friend ShowCaption As New Dictionary(Of String, Boolean)
    Friend mSelectedImages As New DP.dpImages
    ''' <summary>
    ''' Images are taken out of this collection by UnHideImage, which removes them by full path.
    ''' </summary>
    Private hiddenCollection As New DP.dpImages
    Private hashCollection As New DP.dpImages
    ''' <summary>
    ''' The collection currently on the light table; DisplayCollection replaces it, and
    ''' RotateSelected looks images up in it by each cell's user string.
    ''' </summary>
    Friend ImgCollection As New DP.dpImages
    Private mvar_ShowFileExtensions As Boolean = True
    Private mvar_ExtensionsInit As Boolean = False
    ''' <summary>
    ''' Passes the selected images, the value and the keyword to dpImaging.MakePriority; failures
    ''' are reported rather than raised to the caller.
    ''' </summary>
    Friend Sub TagSelected(ByVal iValue As Integer, ByVal sKeyword As String)
        Try
            Dim tmpCollection As New DP.dpImages
            GetSelected(tmpCollection, False)
            dpImaging.MakePriority(tmpCollection, iValue, sKeyword)
            tmpCollection = Nothing
        Catch Excep As Exception
            DP.dpEx(Excep, "Tagging selected cells", True)
        End Try
    End Sub
    Friend Function FirstSelectedCell() As Integer
        FirstSelectedCell = ImgList.FirstSelectedCell()
    End Function
    ''' <summary>
    ''' With bClear True the view is redisplayed with priority filter 0 (no filtering); otherwise it
    ''' uses filter 1 through ShowAllMarked.
    ''' </summary>
    Friend Sub DisplayPriority(ByVal bClear As Boolean)
        Static bDisplayPriority As Boolean
        If bClear = True Then
            bDisplayPriority = False
            Call ShowAllMarked(0)
        Else
            bDisplayPriority = True
            Call ShowAllMarked(1)

        End If
    End Sub
    Friend Sub MailSelected()
        Try
            ' A SortedList is gathered here instead of a dpImages, because that is the type handed
            ' to ImageMailer.
            Dim tmpImages As New SortedList
            GetSelected(tmpImages, False)
            Dim ThisImage As New DigitalPro.dpUtil.ImageMailer(tmpImages)
            ThisImage.MailImages()
            tmpImages = Nothing
        Catch Excep As Exception
            DP.dpEx(Excep, "Mailing selected cells", True)
        End Try
    End Sub
    Friend Sub RecordSelected()
        Try
            Dim tmpCollection As New DP.dpImages
            Dim ThisEvent As frmEvent
            GetSelected(tmpCollection, False)
            ' Images is assigned before init() runs, and ShowDialog blocks until the event form is
            ' closed.
            ThisEvent = New frmEvent
            ThisEvent.Images = tmpCollection
            ThisEvent.init()
            ThisEvent.ShowDialog()
            tmpCollection = Nothing
        Catch Excep As Exception
            DP.dpEx(Excep, "Creating Event for selected images", True)
        End Try
    End Sub
    ''' <summary>
    ''' GetSelected returns a cell index; a negative value skips deletion entirely. When
    ''' DeleteCollection returns False and the list still has more than that many cells, the view
    ''' moves to that index and selects it. For example, cells 0–9 with iSelect 4 give a jump to
    ''' cell 4.
    ''' </summary>
    Friend Sub DeleteSelected(ByVal bRecycle As Boolean, Optional ByVal bRawOnly As Boolean = False)
        Dim tmpCollection As New DP.dpImages
        Try
            Dim bDeleted As Boolean
            Dim iSelect As Integer
            Cursor.Current = Cursors.WaitCursor
            DP.dpLog("Delete Selected: BEGIN", "", False)
            ' The remembered last cell is cleared before the selection is read, so nothing refers
            ' to a cell that is about to go away.
            fMain.cLightTable.clearLastCell()
            iSelect = GetSelected(tmpCollection, True)
            DP.dpLog("Delete Selected: Got Selected", "", False)
            If iSelect >= 0 Then
                Try
                    bDeleted = DeleteCollection(tmpCollection, bRecycle, bRawOnly)
                Catch Excep As Exception
                    DP.dpEx(Excep, "Failed to delete collection", False)
                Finally
                    ' Redraw is turned back on here whether or not DeleteCollection throws.
                    ImgList.EnableRedraw = True
                End Try
                DP.dpLog("Delete Selected: Deleted Collection with Recycle: ", bRecycle.ToString, False)
                If Not bDeleted Then
                    If ImgList.CellTotal > iSelect Then
                        ImgList.GoToCell(iSelect)
                        DP.dpLog("Delete Selected: Befor Goto Cell", "", False)
                        SelectCells(iSelect, 1, False)
                    End If
                    DP.dpLog("Delete Selected: After Goto Cell", "", False)
                    DP.dpLog("Delete Selected: After Selection Changed", "", False)


                End If
            End If
        Catch excep As Exception
            DP.dpEx(excep, "Deleting selected files.", True)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Rotates each selected image: 90 or -270 turn right, 270 or -90 turn left, and 180 turns
    ''' over. For each image it loads the saved preview (or, if there is none, the cell's bitmap),
    ''' rotates the main preview when that image is loaded there, saves the rotated preview, updates
    ''' the rotation tag, then scales the result to the cell and repaints it.
    ''' </summary>
    Public Sub RotateSelected(ByVal degrees As Integer)
        Dim tmpCollection As New DP.dpImages
        Dim iBitmap As Integer
        Dim ThisWS As New dpWorkspace
        Dim ThisExif As New DPEXIFLib.DPEXIFCtrl
        Dim VisibleRowCount As Integer
        Dim ThisImage As clImage
        Dim CellImage As clImage
        Dim NewTag As New System.Text.StringBuilder
        Dim PreviewFileName As String
        Dim RepaintReturn As Integer
        ' Rotation is refused up front while histograms are on; no image is touched.
        If FormState.gHistograms Then
            XtraMessageBox.Show("Can't rotate images while Histograms are turned on (yet).  Sorry")
            Exit Sub
        End If
        Dim GenericProof As dpImaging.DisplayInfo
        GenericProof.outputType = ""
        Try

            GetSelected(tmpCollection, False)
            For Each ThisImage In tmpCollection
                ' A Nothing entry stops the whole method, not just this image.
                If ThisImage Is Nothing Then Exit Sub
                ' The display index is used as the cell number for every later cell lookup and
                ' repaint in this pass.
                VisibleRowCount = ThisImage.lDisplayIndex
                ThisImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                PreviewFileName = dpImaging.PreviewPath(ThisImage.sFullPath)
                If PreviewFileName <> "" AndAlso System.IO.File.Exists(PreviewFileName) Then
                    ThisWS = New dpWorkspace
                    Dim AtalaError As Integer = ThisWS.Load(PreviewFileName, JpegScaleFactor.None)
                    ' Zero from Load means the preview loaded; any other value shows a
                    ' message and the image is skipped.
                    If AtalaError = Nothing Then
                    Else
                        XtraMessageBox.Show("Unable to load preview to rotate image")
                        Continue For
                    End If
                Else
                    ' With no preview file, the cell's own bitmap is rotated instead. If that cell
                    ' holds no image, Exit For ends the loop for all remaining selected images.
                    SyncLock (fMain.pubImages.ImgList)
                        If ImgList.HasImage(VisibleRowCount) Then
                            iBitmap = ImgList.GetCellBitmap(VisibleRowCount)
                            ThisWS = New dpWorkspace(iBitmap)
                        Else
                            Exit For
                        End If
                    End SyncLock
                End If
                If ThisImage.sFullPath = fMain.sImageFileLoaded Then
                    Try
                        If dpImaging.IsValid(fMain.comImagePreview.Image) Then
                            ' The main preview turns by 360 - degrees: 90 becomes 270, and -90
                            ' becomes 450.
                            fMain.comImagePreview.ApplyCommand(New RotateCommand(360 - degrees, ImageProcessing.InterpolationMode.Bicubic))
                        End If
                    Catch Excep As Exception
                        DP.dpEx(Excep, "Unable to rotate main preview", True)
                    End Try

                End If
                Try
                    ' Any degree value outside these five leaves the workspace unrotated.
                    Select Case degrees
                        Case 90, -270
                            ThisWS.ApplyCommand(New RotateCommand(-90, ImageProcessing.InterpolationMode.Bicubic))
                        Case 270, -90
                            ThisWS.ApplyCommand(New RotateCommand(-270, ImageProcessing.InterpolationMode.Bicubic))
                        Case 180
                            ThisWS.ApplyCommand(New RotateCommand(180, ImageProcessing.InterpolationMode.Bicubic))
                    End Select
                Catch Excep As Exception
                    DP.dpEx(Excep, "Rotating the image control", True)
                End Try
                'Rotate preview
                Try
                    ' With an empty preview path nothing is saved, so only the cell bitmap
                    ' reflects the rotation. The JPEG encoder is given 40.
                    If PreviewFileName <> "" Then
                        ThisWS.Save(PreviewFileName, New JpegEncoder(40))
                    End If
                    ' The rotation tag is only recomputed for 90, -90 and 180. Turning right from 270
                    ' or -90, or left from 90 or -270, resets it to 0. Otherwise it moves by 90,
                    ' e.g. 180 turned right becomes 270 and 0 turned left becomes -90.
                    Select Case degrees
                        Case 90 'To Right
                            If ThisImage.Meta.Rotation = 270 Or ThisImage.Meta.Rotation = -90 Then
                                NewTag = New System.Text.StringBuilder("0")
                            Else
                                NewTag = New System.Text.StringBuilder(Str(ThisImage.Meta.Rotation + 90))
                            End If
                        Case -90    'To Left
                            If ThisImage.Meta.Rotation = 90 Or ThisImage.Meta.Rotation = -270 Then
                                NewTag = New System.Text.StringBuilder("0")
                            Else
                                NewTag = New System.Text.StringBuilder(Str(ThisImage.Meta.Rotation - 90))
                            End If
                        Case 180
                            NewTag = New System.Text.StringBuilder(Str((ThisImage.Meta.Rotation + 180) Mod 360))
                    End Select
                    ' Str puts a leading space before non-negative numbers, and Val parses past
                    ' it, so " 270" is written as 270.
                    ThisImage.WriteTag(2, Val(NewTag.ToString), "", True, False)
                Catch Excep As Exception
                    DP.dpEx(Excep, "Error saving rotated preview: " & PreviewFileName, True)
                End Try
                'Rotate image and write new bitmap to cell
                dpImaging.BitmapSizeToFit(ThisWS, ImgList.CellWidth, ImgList.CellHeight, True, True, dpImaging.imageType.dp_image_half, "")
                iBitmap = dpImaging.HBitmap(ThisWS)
                ThisWS.Image.Dispose()
                ThisWS.Dispose()
                ' The cell's user string is the key into ImgCollection, giving the clImage that
                ' PaintCell draws glyphs for.
                Dim ThisCaption As String = BackgroundCode.backGetCellUserString(ImgList, VisibleRowCount)
                CellImage = ImgCollection(ThisCaption)
                Dim NewProofProfile As dpImaging.DisplayInfo
                NewProofProfile.inputProfile = DP.dpAppSettings.sICC_WORKING
                NewProofProfile.outputProfile = DP.dpAppSettings.sICC_MONITOR
                NewProofProfile.proofProfile = ""
                Try
                    RepaintReturn = iBitmap
                    If RepaintReturn <> 0 Then
                        PaintCell(VisibleRowCount, RepaintReturn, CellImage, 0, True)
                    Else
                        PaintCell(VisibleRowCount, iBitmap, CellImage, 0, True)
                    End If
                Catch Excep As Exception
                    DP.dpEx(Excep, "Error replacing rotated cell", True)
                End Try
            Next
        Catch Excep As Exception
            DP.dpEx(Excep, "Error in Rotating Selected items", True)
        End Try
    End Sub
    ''' <summary>
    ''' Dictionary.Add throws on a duplicate key, so this may run only once per instance; New is
    ''' where it is called.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Dim tmpMsg As String = "before creating the scripting dictionary"
        resCode.tracePrint(tmpMsg)
        ImgCollection = New DP.dpImages
        With ShowCaption
            .Add("Title", True)
            .Add("DateSize", False)
            .Add("CaptureDate", False)
            .Add("ApertureShutter", False)
            .Add("Compensation", False)
            .Add("Camera", False)
        End With
    End Sub
    ''' <summary>
    ''' Errors during setup are reported and swallowed, so the object is still created even if
    ''' initialisation fails.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Try
            Call Class_Initialize_Renamed()
        Catch Excep As Exception
            DP.dpEx(Excep, "Error creating new image view class.", True)
        End Try
    End Sub
    ''' <summary>
    ''' Attaches the image list control and applies the light-table colours, caption font and
    ''' caption line count from settings. Colours are stored as OLE colour numbers, and RGB defaults
    ''' are used when no setting exists.
    ''' </summary>
    Friend Sub BindToDisplay(ByRef ctlImageList As AxIMGLISTLib.AxImgList, ByVal fMain As frmMain)
        Dim gBackground As Integer, gTextColor As Integer
        Dim gBGcolor As String

        Try
            ImgList = ctlImageList
            ' RGB(128,128,128) gives 8421504. Str adds a leading space to it, which Val later
            ' ignores.
            gSlideBackground = RGB(128, 128, 128)
            gBGcolor = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Colors", "light_table", Str(gSlideBackground))
            SyncLock (fMain.pubImages.ImgList)
                Try
                    ImgList.AsynchCellRequests = True
                Catch Excep As Exception
                    DP.dpEx(Excep, "Setting async", True)
                End Try
                ' Setting CellTotal to 0 empties the control before the new appearance is applied.
                ImgList.CellTotal = 0
                Dim CaptionLines As Integer = Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "LightTable-CaptionLines", "1"))
                ' Only 0–10 caption lines are accepted; for example 12 falls back to 1. Val
                ' returns 0 for non-numeric text, and 0 is accepted.
                If CaptionLines <= 10 AndAlso CaptionLines >= 0 Then
                    fMain.cLightTable.CaptionLines = CaptionLines
                Else
                    fMain.cLightTable.CaptionLines = 1
                End If
                If DP.dpAppSettings.LTFont Is Nothing = False Then
                    ImgList.CaptionFont = DP.dpAppSettings.LTFont.Name
                    ImgList.CaptionFontSize = DP.dpAppSettings.LTFont.Size
                Else
                    ImgList.CaptionFont = "Microsoft San Serif"
                    ImgList.CaptionFontSize = 8
                End If
                ' FromOle reads the number as 0x00BBGGRR, the same order RGB builds, so stored
                ' values map back to the same colour.
                ImgList.BackgroundColor = ColorTranslator.FromOle(Val(gBGcolor))
                Dim gSLTcolor As String
                gBackground = RGB(250, 250, 225)
                gSLTcolor = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Colors", "light_table_select", gBackground.ToString)
                ImgList.SelectColor = ColorTranslator.FromOle(Val(gSLTcolor))
                Dim gTXTcolor As String
                gTextColor = RGB(0, 0, 0)
                gTXTcolor = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Colors", "light_table_font", gTextColor.ToString)
                ImgList.ForegroundColor = ColorTranslator.FromOle(Val(gTXTcolor))
            End SyncLock
            fMain.FixLAF()
            m_mainform = fMain
        Catch Excep As Exception
            DP.dpEx(Excep, "Error Binding image view to display.", True)
        End Try
    End Sub
    ''' <summary>
    ''' Redisplays the current collection with the given priority filter, using the application's
    ''' update-priority flag.
    ''' </summary>
    Friend Function ShowAllMarked(Optional ByVal iPriority As Integer = 1) As Short
        Try
            Call ReDisplay(iPriority, DP.dpAppSettings.bUpdatePriority)
        Catch Excep As Exception
            DP.dpEx(Excep, "Error showing all marked images.", True)
        End Try
    End Function

    ''' <summary>
    ''' Pending changes are saved and light-table filters cleared before the collection is swapped.
    ''' With ClearFolder False, the current folder and path are kept.
    ''' </summary>
    Friend Sub DisplayCollection(ByVal cDisplay As DP.dpImages, Optional ByVal iPriority As Integer = 0, Optional ByVal ClearFolder As Boolean = True)
        fMain.SaveChanges()
        fMain.cLightTable.ClearFilters()
        ImgCollection = cDisplay
        If ClearFolder = True Then
            FileFolder = Nothing
            currentPath = ""
        End If
        ReDisplay(iPriority, DP.dpAppSettings.bUpdatePriority)
    End Sub
    ''' <summary>
    ''' The filter is stored in iPriorityFilter before any work starts, so it is set even if the
    ''' redisplay is abandoned.
    ''' </summary>
    Private Sub ReDisplay(ByVal iPriority As Integer, ByVal UpdatePriority As Boolean)
        iPriorityFilter = iPriority
        Try
            Dim iFiltered As Integer = 0
            Cursor.Current = Cursors.WaitCursor
            fMain.cLightTable.clearLastCell()
            ' Background loading is aborted and a generation number taken. If CheckLTGeneration
            ' later returns False, a newer display has started, and this pass exits without
            ' displaying.
            BackgroundCode.backgroundLightTableAbort()
            Dim LTGen As Integer = BackgroundCode.GetLTGeneration()
            DP.dpLog("Before Filter out raw for Collection", "", False)
            ' Raw/JPEG filtering changes ImgCollection before images are counted, so the count
            ' reflects the filtered set.
            FilterOutRawJPEG(ImgCollection)
            DP.dpLog("After Filter out raw for Collection", "", False)
            Dim iUnstacked As Integer
            If iPriority > 0 Then
                Dim dlgPriority As New DevExpress.Utils.WaitDialogForm("Checking priorities / Cataloging images")
                Try
                    dlgPriority.AutoScaleMode = AutoScaleMode.Font
                    For Each tmpImage As clImage In ImgCollection
                        ' Hidden images are always counted, and the others only when their
                        ' priority reaches the filter. For example, 10 images where 3 have
                        ' priority 2 or more and 1 lower one is hidden give iFiltered 4 for filter
                        ' 2.
                        If tmpImage.bHide = True OrElse iPriority = 0 OrElse tmpImage.Priority(True, UpdatePriority) >= iPriority Then
                            iFiltered = iFiltered + 1
                        End If
                        dlgPriority.Text = "Checking: " & tmpImage.sTitle & " cell: " & tmpImage.lIndex.ToString
                        ' DoEvents keeps the wait dialog responsive, but it also lets another
                        ' redisplay begin, which is why the generation is checked right after.
                        DP.dpDoEvents()
                        If BackgroundCode.CheckLTGeneration(LTGen) = False Then
                            Exit Sub
                        End If
                    Next
                Catch Excep As Exception
                    DP.dpEx(Excep, "Failed to re-calculate priorities for images", False)
                Finally
                    dlgPriority.Dispose()
                    ' Set in Finally, so the count reached so far is still used after an
                    ' exception. The early Exit Sub also passes through here.
                    iUnstacked = iFiltered
                End Try
            Else
                ' With no priority filter, every image in the collection is counted.
                iUnstacked = ImgCollection.Count
            End If
            DisplayCreatedCollection(ImgCollection, Nothing, iPriority, iUnstacked)
        Catch Excep As Exception
            DP.dpEx(Excep, "Error displaying collection.", True)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#Region "Re-Sort Collection"

    Public Function ReSortDisplay(ByVal NewSort As SortOrderValue) As Boolean
        Dim iFiltered As Integer = 0
        Try
            Cursor.Current = Cursors.WaitCursor
            fMain.cLightTable.clearLastCell()
            BackgroundCode.backgroundLightTableAbort()
            Dim LTGen As Integer = BackgroundCode.GetLTGeneration()
            ' The current collection is redrawn with priority 0 and a count of -1; the background
            ' abort and cleared last cell match ReDisplay.
            DisplayCreatedCollection(ImgCollection, Nothing, 0, -1)
        Catch Excep As Exception
            DP.dpEx(Excep, "Error displaying collection.", True)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

#End Region

    Friend Sub UnHideImage(ByVal tImage As clImage)
        ' Removal is keyed by the image's full path.
        hiddenCollection.Remove(tImage.sFullPath)
    End Sub

    ''' <summary>
    ''' The loop exits right after the removal, so enumeration does not continue over the changed
    ''' collection.
    ''' </summary>
    Friend Sub UnHideImage(ByVal sImageName As String)
        For Each ThisImage As clImage In hiddenCollection
            If ThisImage.sFullPath = sImageName Then
                UnHideImage(ThisImage)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Stacking builds one ImageStack from the collection with SelectedImage as its choice, then
    ''' adds it. Unstacking clears IsStacked, unhides each image and removes the stack whose top
    ''' image name equals that image's title. The stack list is saved either way. Afterwards,
    ''' unstacking reloads the folder, while stacking repaints the top image and removes the other
    ''' members' cells.
    ''' </summary>
    Friend Sub StackImageCollection(ByVal tmpCollection As DP.dpImages, ByVal bStack As Boolean, ByVal SelectedImage As String)
        Try
            Dim tmpStack As ImageStack = Nothing
            Dim FirstImage As clImage = Nothing
            If bStack Then
                tmpStack = New ImageStack(tmpCollection, SelectedImage)
                mvar_StackArray.Add(tmpStack)
            Else
                For Each ThisImage As clImage In tmpCollection
                    If FirstImage Is Nothing Then
                        FirstImage = ThisImage
                    End If
                    ThisImage.IsStacked = False
                    UnHideImage(ThisImage)
                    Dim StackBeingDeleted As ImageStack = Nothing
                    ' Stacks are matched by title, not by full path, and only the first match is
                    ' taken.
                    For Each ThisStack As ImageStack In mvar_StackArray.ourFolderInfo.StackArray
                        If ThisStack.TopImageName = ThisImage.sTitle Then
                            StackBeingDeleted = ThisStack
                            Exit For
                        End If
                    Next
                    mvar_StackArray.Remove(StackBeingDeleted)
                Next
            End If
            mvar_StackArray.Save()
            If bStack = False Then
                DisplayFolder("", True, False, False)
                DP.dpDoEvents()
                ' FirstImage comes from the loop above; the callers shown pass only non-empty
                ' collections, so it is set.
                GotoImage(FirstImage.sTitle, "Contains")
            Else
                For Each ThisImage As clImage In tmpCollection
                    ' Only the stack's top image keeps its cell and gets fresh glyphs; every other
                    ' member's cells are removed from the display.
                    If tmpStack Is Nothing OrElse tmpStack.TopImageName = ThisImage.sTitle Then
                        RepaintAllDisplayed(ThisImage)
                    Else
                        Me.DeleteAllDisplayed(ThisImage.sFullPath)
                    End If
                Next
            End If
        Catch Excep As Exception
            DP.dpEx(Excep, "Failed to create Stack from Image Collection", False)
        End Try
    End Sub
    ''' <summary>
    ''' Only the "HDR" mode does anything. Selected images are grouped into brackets: an image with
    ''' zero exposure compensation starts a group. Later images join it when they have non-zero
    ''' compensation, the same camera model and a capture time within 5 seconds of the group's first
    ''' image. Groups of two or more are stacked. For example, A(0, t=0), B(+1, t=2), C(-1, t=3)
    ''' stack together; D(0, t=10) followed by E(+1, t=20) gives two single-image groups, and
    ''' neither is stacked.
    ''' </summary>
    Friend Sub AutoStackImages(ByVal Mode As String)
        Dim iSelect As Integer = 0
        Dim tmpCollection As New DP.dpImages
        Try
            iSelect = GetSelected(tmpCollection, False)
            If tmpCollection Is Nothing = True Or tmpCollection.Count <= 0 Then
                XtraMessageBox.Show("No images to stack.")
                Exit Sub
            End If
        Catch Excep As Exception
            DP.dpEx(Excep, "Failed to Auto Stack Images", False)
        End Try
        If Mode = "HDR" Then
            Dim Hold As New DP.dpImages
            Dim holdMode As String = "FirstImage"
            Dim sHoldCamera As String = ""
            Dim HoldDate As Date = Now
            For Each ThisImage As clImage In tmpCollection
                ThisImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                If Not ThisImage.Meta Is Nothing Then
                    ' Before any group has started, images with non-zero compensation are skipped;
                    ' this branch does nothing.
                    If holdMode = "FirstImage" AndAlso ThisImage.Meta.EXIF.EComp.Numerator <> 0 Then
                    ElseIf holdMode = "OtherImages" AndAlso ThisImage.Meta.EXIF.EComp.Numerator <> 0 AndAlso sHoldCamera = ThisImage.Meta.EXIF.Model AndAlso Math.Abs(ThisImage.Meta.CaptureDate.Subtract(HoldDate).Ticks) < New TimeSpan(0, 0, 5).Ticks Then
                        Hold.Add(ThisImage)
                    ElseIf holdMode = "OtherImages" AndAlso ThisImage.Meta.EXIF.EComp.Numerator = 0 Then
                        If Hold.Count > 1 Then
                            StackImageCollection(Hold, True, "")
                        End If
                        Hold = New DP.dpImages
                        Hold.Add(ThisImage)
                        holdMode = "OtherImages"
                        sHoldCamera = ThisImage.Meta.EXIF.Model
                        HoldDate = ThisImage.Meta.CaptureDate
                    Else
                        If Hold.Count > 1 Then
                            StackImageCollection(Hold, True, "")
                        End If
                        Hold = New DP.dpImages
                        Hold.Add(ThisImage)
                        holdMode = "OtherImages"
                        sHoldCamera = ThisImage.Meta.EXIF.Model
                        HoldDate = ThisImage.Meta.CaptureDate
                    End If
                End If
            Next
            ' The last open group is stacked here, since the loop only stacks a group when a new
            ' one begins.
            If holdMode = "OtherImages" AndAlso Hold Is Nothing = False AndAlso Hold.Count > 1 Then
                'Last group of images = bracket
                If Hold.Count > 1 Then
                    StackImageCollection(Hold, True, "")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gathers the selection and passes it to StackImageCollection; an empty selection shows a
    ''' message and changes nothing.
    ''' </summary>
    Friend Sub StackImages(ByVal bStack As Boolean, ByVal SelectedImage As String)
        Dim iSelect As Integer = 0
        Dim tmpCollection As New DP.dpImages
        Try
            iSelect = GetSelected(tmpCollection, False)
            If tmpCollection Is Nothing = True Or tmpCollection.Count <= 0 Then
                XtraMessageBox.Show("No images to stack.")
                Exit Sub
            End If
            StackImageCollection(tmpCollection, bStack, SelectedImage)
        Catch Excep As Exception
            DP.dpEx(Excep, "Failed to stack selected images", False)
        End Try
    End Sub

    ''' <summary>
    ''' Scans cells from last to first under the list lock and repaints glyphs only for the first
    ''' match, which is the highest-numbered cell showing this path.
    ''' </summary>
    Friend Function RepaintAllDisplayed(ByVal tImage As clImage) As Integer
        Dim i As Integer
        SyncLock (fMain.pubImages.ImgList)
            Try
                For i = fMain.pubImages.ImgList.CellTotal - 1 To 0 Step -1
                    If ImgList.GetCellUserString(i) = tImage.sFullPath Then
                        PaintGlyphs(-1, i, tImage)
                        Exit For
                    End If
                Next

            Catch excep As Exception
                DP.dpEx(excep, String.Format("Failed in Delete all displayed for: {0}", i), False)
            End Try
        End SyncLock
    End Function
End Class
