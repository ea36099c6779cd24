' Shows the images picked in the main window's image list one at a time, as a preview and
' slideshow. The user can move next and previous by key, mouse wheel, toolbar or timer, and can
' set priorities, rotate, delete, zoom to actual pixels and compare two images side by side.
' Launch fills previewCollection and shows the starting image. Each move updates lCurImage and
' tCurrentImage, then calls previewDisplayImage and previewSetStatus. It then asks BackgroundCode
' to preload the neighbouring image, so the next previewDisplayImage can take it from the
' background cache instead of loading from disk. Init restores the layout and sets
' DP.dpSetModal(True); the Closing handler saves the layout and sets it back to False.
Option Strict Off
Option Explicit On

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.Codec

''' <summary>
''' Holds the preview state in fields: the collection being browsed, the position in it, and the
''' timer, zoom and comparison flags. The key, toolbar and mouse handlers all change that shared
''' state through NextImage, PreviousImage and previewDisplayImage.
''' </summary>
Friend Class frmImagePreview
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Zero-based position in previewCollection of the image on screen. Every handler passes it to
    ''' previewCollection.Item. NextImage sets it to -1 for a moment when the timer wraps to the
    ''' first image.
    ''' </summary>
    Private lCurImage As Integer
    ''' <summary>
    ''' Set from the lIndex of the shown clImage whenever navigation or deletion changes the current
    ''' image.
    ''' </summary>
    Private lCurImageIndex As Integer
    ''' <summary>
    ''' Full path of the shown image. Navigation, Launch and previewDisplayImage (after SelectImage)
    ''' keep it in step with tCurrentImage.
    ''' </summary>
    Private lCurImagePath As String
    ''' <summary>
    ''' True only when Launch was called with two or more selected cells; previewCollection then
    ''' holds just the selection instead of the whole list.
    ''' </summary>
    Private bSelectedMode As Boolean
    ''' <summary>
    ''' The list being browsed, owned by this form. Launch clears and rebuilds it, and the delete
    ''' handler removes the deleted entry so that lCurImage stays aligned with it.
    ''' </summary>
    Private previewCollection As New DP.dpImages

    ''' <summary>
    ''' Toggle state of btnZoomActual. previewDisplayImage and ResetZoom set it back to False, so
    ''' every newly shown image starts at best fit.
    ''' </summary>
    Private Zoomed As Boolean = False

    ''' <summary>
    ''' Launch sets this to the start index plus one.
    ''' </summary>
    Private pCacheImage As Integer
    ''' <summary>
    ''' Compared with the neighbour's path before a preload is requested, and passed with it to
    ''' backgroundCreateLoadImageThread; a match skips the request.
    ''' </summary>
    Private cCacheImageName As String

    '  attributes for current item camera shooting data / coordinate data
    Private tCurrentImage As clImage

    ''' <summary>
    ''' Set after the Next toolbar button's press handler has advanced the image.
    ''' </summary>
    Private bIgnoreNextClick As Boolean
    ''' <summary>
    ''' Set after the Previous toolbar button's press handler has stepped back.
    ''' </summary>
    Private bIgnorePreviousClick As Boolean
    ''' <summary>
    ''' True while the auto-advance timer is on. It makes NextImage wrap to the first image instead
    ''' of stopping at the last one, and the T key uses it to toggle.
    ''' </summary>
    Private bTimer As Boolean
    ''' <summary>
    ''' Tracks the state set by Fullscreen. The Escape handler checks WindowState instead.
    ''' </summary>
    Private bFullscreen As Boolean


    ''' <summary>
    ''' Longest time, in milliseconds, that previewDisplayImage waits for the background loader to
    ''' finish the image it is about to show (5000 ms = 5 s).
    ''' </summary>
    Private Const dp_BACKGROUND_LOAD_DELAY As Integer = 5000

    ''' <summary>
    ''' Registry key from which Init restores the toolbar layout of barMGR and under which the
    ''' Closing handler saves it.
    ''' </summary>
    Private DP_PREVIEW_REGISTRY_PATH As String = "Software\ZalbeZa\DigitalPro\PreviewLayout6005\"

    '  comparison / keeper stuff
    Private Const DP_KEEPER_TEXT As String = "Keeper: "
    ''' <summary>
    ''' Prefix for the left panel caption; SetSlideshowImageCaption adds the current title to it,
    ''' while DP_KEEPER_TEXT prefixes the right panel.
    ''' </summary>
    Private Const DP_SLIDESHOWCAPTION_TEXT As String = "Slideshow: "
    ''' <summary>
    ''' The image shown in the compare viewer. SetKeeper sets it, ZoomToActual reloads it at full
    ''' size and ctlCompareViewer_KeyDown changes its priority.
    ''' </summary>
    Private tComparisonImage As clImage

    ''' <summary>
    ''' InitializeComponent creates the designer controls; every other member touches them, so it
    ''' has to run first.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Gets a displayable image by one of three routes. If the background loader already holds this
    ''' path, its image is cloned. If it is about to load this path, the method waits up to 5 s and
    ''' then uses the cache if the path matches. Otherwise the preview is loaded from file into a
    ''' local dpWorkspace. Afterwards it selects the image in the main list, paints the priority
    ''' colour and updates the caption.
    ''' </summary>
    Private Overloads Sub previewDisplayImage(ByVal tmpImage As clImage, ByVal tmpPreview As WorkspaceViewer)
        '  displays the image

        Dim bLoaded As Boolean
        ' Return code of LoadFile; any nonzero value is treated as a failed load.
        Dim lStatus As Integer
        ' Describes the output target for LoadFile; only outputType is filled in, set to
        ' "Monitor".
        Dim udtDisplay As dpImaging.DisplayInfo

        '  workspace for loading the image
        Dim tempWorkspace As New dpWorkspace

        '  set zoom attributes
        Zoomed = False
        ' Clears zoom state before loading, so a new image never inherits Unzoom from the previous
        ' one.
        btnZoomActual.Down = False
        btnZoomActual.Caption = "Zoom"

        ' A Nothing image leaves the viewer as it was; only the zoom reset above has taken effect.
        If tmpImage Is Nothing Then
        Else
            ' Exceptions from any route below go to DP.dpEx; the Finally block puts the cursor
            ' back in every case.
            Try
                '  set to fit window
                ctlImageViewer.AutoZoom = AutoZoomMode.BestFit

                ' ensure we can see the cursor
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                DP.dpLog("Begin display image for: ", tmpImage.sFullPath, True)

                ' Loads the metadata first, because PaintSelected reads the image's priority at
                ' the end of this method.
                tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)

                '  load the preview image
                With udtDisplay
                    .outputType = "Monitor"
                End With
                If (dpIsTEST()) Then
                    DP.dpLog("Begin getimagecurrent check image for: ", tmpImage.sFullPath, True)
                End If
                ' A miss happens when the background loader holds no image or a different one. For
                ' example, if the cache holds image B while image C is requested, this branch is
                ' taken.
                If BackgroundCode.backGetImageCurrent() Is Nothing OrElse BackgroundCode.backGetImageCurrent() <> tmpImage.sFullPath Then
                    '  background didn't load current image

                    If Me Is resCode.fMain.fImagePreview AndAlso BackgroundCode.backGetImageDesired() = tmpImage.sFullPath Then
                        '  and it's about to load the current one

                        BackgroundCode.zBackLoaded.Reset()
                        ' Waiting is only worth it when this form is the main window's preview
                        ' form and the loader's desired path is this image; the event is reset
                        ' first so a signal left from an earlier load cannot end the wait early.
                        If (dpIsTEST()) Then
                            DP.dpLog("Begin wait one for: ", tmpImage.sFullPath, True)
                        End If
                        ' The path is checked again before waiting, because the loader may have
                        ' finished between the first check and the Reset. WaitOne(5000, False)
                        ' returns False on timeout, and the second Reset leaves the event cleared
                        ' for the next wait.
                        bLoaded = BackgroundCode.backGetImageCurrent() = tmpImage.sFullPath OrElse BackgroundCode.zBackLoaded.WaitOne(dp_BACKGROUND_LOAD_DELAY, False)
                        BackgroundCode.zBackLoaded.Reset()
                        If (dpIsTEST()) Then
                            DP.dpLog("After returned: " & bLoaded.ToString & " from wait one for: ", tmpImage.sFullPath, True)
                        End If

                        ' A signal alone is not enough, because the loader may have finished a
                        ' different image; the cache is used only when the path also matches.
                        If bLoaded AndAlso BackgroundCode.backGetImageCurrent() = tmpImage.sFullPath Then
                            '   go the cache method and everything will be OK
                            bLoaded = True
                        Else
                            '  So wait didn't work, or wrong image loaded
                            '  and get it now
                            bLoaded = False
                            If (dpIsTEST()) Then
                                DP.dpLog("Failed wait test with current: " & BackgroundCode.backGetImageCurrent() & " and desired: " & tmpImage.sFullPath, "", True)
                            End If
                        End If
                    Else
                        '   it's not about to load it, so we have to load manually here
                        bLoaded = False
                    End If

                    ' Manual route, used when there was no pending background load or the wait
                    ' failed or timed out.
                    If Not bLoaded Then
                        '   load failed via the background, so do it manually here
                        If (dpIsTEST()) Then
                            DP.dpLog("About to Load image: ", tmpImage.sFullPath, True)
                        End If
                        ' Only three classifications are acted on: dp_image loads the preview,
                        ' dp_show hands the file to DP.RunFile and leaves the viewer unchanged,
                        ' and dp_ignore returns at once.
                        Select Case dpImaging.IsImageFile(tmpImage.sFullPath)
                            Case dpImaging.eImageType.dp_image
                                lStatus = tmpImage.LoadFile(tempWorkspace, -1, dpImaging.imageType.dp_image_preview, udtDisplay, False, False, Nothing, False)
                                If (dpIsTEST()) Then
                                    DP.dpLog("After Load image: ", tmpImage.sFullPath, True)
                                End If
                                ' On failure the method returns before PaintSelected and the
                                ' caption update, so the viewer keeps the previous image while
                                ' lCurImage already points at the new one.
                                If lStatus <> 0 Then
                                    '  could not load preview for some reason
                                    DP.dpError("Loading Slideshow image: " & tmpImage.sFullPath & ", code: " & lStatus.ToString)
                                    Exit Sub
                                End If
                            Case dpImaging.eImageType.dp_show
                                DP.RunFile(tmpImage.sFullPath, False, Nothing, AppWinStyle.NormalFocus)
                                Exit Sub
                            Case dpImaging.eImageType.dp_ignore
                                ' Do nothing ... more sophisticated message could be displayed here

                                Exit Sub
                        End Select
                        '   and display it
                        Try
                            ' An invalid workspace image is not assigned, so the viewer keeps what
                            ' it showed.
                            If tempWorkspace.Image.IsValid Then
                                tmpPreview.Image = tempWorkspace.ImageClone
                            End If
                        Catch ex As Exception
                            '   check for SRGB
                            If tempWorkspace.Image.ColorProfile Is Nothing Then
                                ' If the assignment throws and the image has no colour profile,
                                ' sRGB is assigned and the assignment retried once; if a profile
                                ' exists, the exception is swallowed and the viewer keeps its
                                ' previous image.
                                tempWorkspace.AssignSRGB(False)
                                tmpPreview.Image = tempWorkspace.ImageClone
                            End If

                        End Try
                    Else
                        '  Just copy it from the cache, it's already loaded
                        If (dpIsTEST()) Then
                            DP.dpLog("About to set cache image: ", tmpImage.sFullPath, True)
                        End If
                        ' The wait succeeded and the path matches; sRGB is assigned to the cached
                        ' workspace before its image is handed to the viewer.
                        BackgroundCode.backGetImageBitmap.AssignSRGB(False) ' cause it to show up better
                        tmpPreview.Image = BackgroundCode.backGetImageBitmap.ImageClone
                    End If
                Else
                    '  back grounded loaded the current image correctly, just copy it over
                    If (dpIsTEST()) Then
                        DP.dpLog("About to call 2nd cache image: ", tmpImage.sFullPath, True)
                    End If
                    ' Fast route: the loader had already finished this exact path before the
                    ' method was called.
                    Dim ai As AtalaImage = BackgroundCode.backGetImageBitmap().Image
                    If ai IsNot Nothing AndAlso ai.IsValid Then
                        Try
                            ' AtalaImage.Clone gives the viewer its own image object, separate
                            ' from the loader's cached one; a failure is only passed to DP.dpEx
                            ' and the viewer keeps its old image.
                            tmpPreview.Image = CType(ai.Clone(), AtalaImage)
                        Catch ex1 As Exception
                            DP.dpEx(ex1, "Can't update from background load of: " & tmpImage.sFullPath, False)
                        End Try
                        tmpPreview.Visible = True
                        tmpPreview.Refresh()
                    Else
                        ' The cached image was empty or invalid even though the path matched, so
                        ' the preview is loaded directly; the status is not checked on this route.
                        lStatus = tmpImage.LoadFile(tempWorkspace, -1, dpImaging.imageType.dp_image_preview, udtDisplay, False, False, Nothing, False)
                        tmpPreview.Image = tempWorkspace.ImageClone
                    End If
                End If

                '  highlight border for selected images
                If lCurImage >= 0 Then
                    ' lCurImage is negative only during a timer wrap, in which case the main list
                    ' selection and lCurImagePath are not updated.
                    If (dpIsTEST()) Then
                        DP.dpLog("About to call SelectImage", "", True)
                    End If
                    resCode.fMain.pubImages.SelectImage(tmpImage, True, True)
                    lCurImagePath = tmpImage.sFullPath
                End If
                ' Runs on every route that did not return early, so the status bar colour and
                ' panel caption always match the image just shown.
                PaintSelected(tmpImage)
                SetSlideshowImageCaption()

            Catch ex As Exception
                DP.dpEx(ex, "Loading Slideshow Image: " & tmpImage.sFullPath, False)
            Finally
                '  restore the cursor
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Turns the image's priority into a colour through dpImaging.previewDrawSelected and applies
    ''' it to the status bar, the sbPriorityColor item and, optionally, the viewer background. It
    ''' also sets btnBarSelect to match. The Static locals keep their values across calls on the
    ''' same form instance.
    ''' </summary>
    Private Sub PaintSelected(ByVal tImage As clImage)

        ' bDoPaintBackground records that the configuration has been read, so AppSettings is read
        ' at most once per form instance; bSetBackground holds the result.
        Static bDoPaintBackground As Boolean = False
        Static bSetBackground As Boolean = False
        Dim tColor As Color
        '  set the priority color
        tColor = dpImaging.previewDrawSelected(CInt(tImage.Priority))

        DP.dpLog("Finished drawing selected for: ", tImage.sFullPath)

        '  set the status bar
        Me.barMGR.StatusBar.Appearance.BackColor = tColor
        Static tConfigValues() As String

        If Not bDoPaintBackground Then
            ' Reads appSettings key "paint_preview_background". A missing key, or any value other
            ' than exactly "True" or "False" (compared case-sensitively), leaves bSetBackground
            ' False.
            tConfigValues = System.Configuration.ConfigurationManager.AppSettings.GetValues("paint_preview_background")
            If tConfigValues Is Nothing OrElse tConfigValues(0) Is Nothing Then
            ElseIf tConfigValues(0) = "True" Then
                bSetBackground = True
            ElseIf tConfigValues(0) = "False" Then
                bSetBackground = False
            End If
            bDoPaintBackground = True
        End If
        ' When background painting is off, the viewer keeps its existing BackColor whatever the
        ' priority.
        If bSetBackground Then
            ctlImageViewer.BackColor = tColor
        End If

        Me.sbPriorityColor.EditValue = tColor

        ' Any nonzero priority shows the select button as pressed; priority 0 releases it.
        If tImage.Meta.Priority <> 0 Then
            btnBarSelect.Down = True
        Else
            btnBarSelect.Down = False
        End If
    End Sub

    ''' <summary>
    ''' Rotates the shown image in the viewer for instant feedback. It then rotates the preview file
    ''' on disk, updates the image's rotation tag and calls RotateAllDisplayed. The rotate toolbar
    ''' button passes -90 and the right-rotate button passes 90.
    ''' </summary>
    Private Sub previewRotate(ByVal lAmount As Integer)
        '  rotate one single image, and redisplay it.
        '  this is for immediate feedback, not propagated to other windows

        '  set up tag arrays and variables
        Dim tmpImage As clImage
        Dim lStatus As Integer
        Dim lRotation As Integer
        Dim sRotation As String

        Dim strPath As String

        Try

            ' rotate through atala
            Select Case lAmount
                ' The viewer turns only for 90, 270 or -90; any other amount leaves the display
                ' alone but still goes through the file and tag steps below.
                Case 90
                    ctlImageViewer.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(90))
                Case 270, -90
                    ctlImageViewer.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(-90))
                Case Else
            End Select

            '  get the DB image from the display collection
            tmpImage = previewCollection.Item(lCurImage)
            ' With no image at lCurImage the method returns, but the viewer has already rotated.
            If tmpImage Is Nothing Then
                ' no image
                Exit Sub
            Else
                tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Rotating preview image", False)
            Exit Sub
        End Try

        Try
            '  get path to the preview file
            strPath = dpImaging.PreviewPath(tmpImage.sFullPath)
            ' lStatus becomes -10 only when FileRotate throws. An empty preview path or a missing
            ' file leaves it at 0, so the tag is still updated.
            If strPath <> "" Then
                If System.IO.File.Exists(strPath) Then

                    '  save the rotated image
                    Try
                        dpImaging.FileRotate(strPath, lAmount, dpImaging.gPreviewFormat, 70)
                    Catch ex As Exception
                        lStatus = -10
                    End Try

                End If

            End If

            '  check error (file not there or failed rotate operation)
            If lStatus <> 0 Then
                ' After the message, RotateAllDisplayed below still runs.
                DevExpress.XtraEditors.XtraMessageBox.Show("Error saving rotated preview: " & strPath)
            Else
                '  update tags
                If lAmount = -90 Then
                    '  rotate both image and thumbnail right by 90
                    If tmpImage.Meta.Rotation = -90 Or tmpImage.Meta.Rotation = 270 Then
                        ' Stepping -90 adds 90 to the stored rotation and wraps 270 (or -90) back
                        ' to 0. For example, 0 becomes 90, 90 becomes 180, 180 becomes 270, and
                        ' 270 becomes 0.
                        sRotation = "0"
                    Else
                        sRotation = Str(tmpImage.Meta.Rotation + 90)
                    End If
                Else
                    '  rotate both image and thumbnail left by 90
                    If tmpImage.Meta.Rotation = -90 Or tmpImage.Meta.Rotation = 270 Then
                        ' Any other amount subtracts 90, with 270 or -90 mapped to 180. For
                        ' example, 0 becomes -90, 180 becomes 90, and 270 becomes 180.
                        sRotation = "180"
                    Else
                        sRotation = Str(tmpImage.Meta.Rotation - 90)
                    End If
                End If

                ' Str puts a leading space before positive numbers (" 90"); Val ignores it and
                ' CInt gives the Integer that is written as the tag.
                lRotation = CInt(Val(sRotation))
                '  write the rotation tag
                tmpImage.WriteTag(2, lRotation, "", True, False)

            End If

            ' Passes the original lAmount, not the computed tag value, on to the main image list.
            resCode.fMain.pubImages.RotateAllDisplayed(tmpImage, lAmount)

        Catch ex As Exception
            DP.dpEx(ex, "Updating rotation of preview image", False)
        End Try

    End Sub

    ''' <summary>
    ''' Toggles the Static iZoomState between 0 and 1. On the step from 1 back to 0 it reads the
    ''' MagGlassZoom setting (default "250") into a local.
    ''' </summary>
    Private Sub btnZoom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Static iZoomState As Short
        If iZoomState = 0 Then
            iZoomState = 1
        Else
            Dim zoomable As Integer = CInt(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "MagGlassZoom", Format(250, "")))
            iZoomState = 0
        End If
    End Sub

    ''' <summary>
    ''' The Static bPATest flag keeps ticks from re-entering. A tick that arrives while NextImage is
    ''' still running, for instance while its message box pumps messages, does nothing instead of
    ''' starting a second advance.
    ''' </summary>
    Private Sub ctlImageTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlImageTimer.Tick
        Static bPATest As Boolean

        If bPATest Then
        Else
            bPATest = True
            NextImage()
            bPATest = False
        End If


    End Sub

    Private Sub frmImagePreview_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
        ' Dividing KeyData by &H10000 moves the modifier bits down: Shift gives 1, Control gives
        ' 2, Alt gives 4, and combinations add up.
        Dim Shift As Integer = (eventArgs.KeyData \ &H10000)

        Try
            Select Case KeyCode
                ' PageDown, Right, Down and N all advance; the four opposite keys go back.
                Case System.Windows.Forms.Keys.PageDown, System.Windows.Forms.Keys.Right, System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.N
                    NextImage()
                    eventArgs.Handled = True
                Case System.Windows.Forms.Keys.PageUp, System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.P
                    PreviousImage()
                    eventArgs.Handled = True
                Case System.Windows.Forms.Keys.R
                    ' R goes through the same handler as the rotate toolbar button, so it always
                    ' rotates by -90.
                    Me.btnBarRotate_ItemClick(btnBarRotate, New DevExpress.XtraBars.ItemClickEventArgs(btnBarRotate, btnBarRotate.Links(0)))
                    eventArgs.Handled = True
                Case System.Windows.Forms.Keys.Delete
                    btnBarDelete_ItemClick(btnBarDelete, New DevExpress.XtraBars.ItemClickEventArgs(btnBarDelete, btnBarDelete.Links(0)))
                    eventArgs.Handled = True
                ' S toggles between priority 5 and 0 depending on whether btnBarSelect is pressed,
                ' repaints, then moves to the next image. DP.oImmediateImage holds the image for
                ' the operation and is cleared afterwards.
                Case System.Windows.Forms.Keys.S
                    '  select / unselect an image
                    DP.oImmediateImage = previewCollection.Item(lCurImage)
                    ' get clImage for current image
                    Dim tptColor As System.Drawing.Color
                    tptColor = Nothing

                    If DP.oImmediateImage Is Nothing Then
                        ' no image
                        Exit Sub
                    End If

                    If Not btnBarSelect.Down AndAlso Not DP.oImmediateImage Is Nothing Then
                        '  select it

                        btnBarSelect.Down = True
                        DP.oImmediateImage.MakePriority(5, "", True)
                        PaintSelected(DP.oImmediateImage)
                    Else
                        '  unselect it
                        btnBarSelect.Down = False
                        DP.oImmediateImage.MakePriority(0, "", True)
                        PaintSelected(DP.oImmediateImage)
                    End If
                    NextImage()

                    ' clear the tImage variable
                    DP.oImmediateImage = Nothing
                    eventArgs.Handled = True
                ' From a maximized window, Escape first turns the timer off and leaves fullscreen,
                ' so a second Escape is needed to close the form. SetTimer(False) also shows its
                ' message box each time.
                Case System.Windows.Forms.Keys.Escape
                    ' close the form
                    '  disable fullscreen mode first if necessary
                    If Me.WindowState = FormWindowState.Maximized Then
                        Me.SetTimer(False)
                        Me.Fullscreen(False)
                    Else
                        Me.Close()
                    End If

                    eventArgs.Handled = True
                Case System.Windows.Forms.Keys.F
                    Me.Fullscreen(True)
                    eventArgs.Handled = True
                ' T toggles the timer by flipping on bTimer; each change shows the interval
                ' message from SetTimer.
                Case System.Windows.Forms.Keys.T
                    If Me.bTimer = False Then
                        Me.SetTimer(True)
                    Else
                        Me.SetTimer(False)
                    End If
                    eventArgs.Handled = True
                ' E acts only with Ctrl held; Shift chooses the first Edit flag. Without Ctrl the
                ' key is just marked as handled.
                Case System.Windows.Forms.Keys.E
                    If eventArgs.Control Then
                        ' do the edit
                        DP.oImmediateImage = previewCollection.Item(lCurImage)
                        ' get clImage for current image

                        If DP.oImmediateImage Is Nothing Then
                            ' no image
                            eventArgs.Handled = True
                            Exit Sub
                        Else
                            Dim bControl As Boolean = False
                            ' bControl reflects the live Ctrl state read from My.Computer.Keyboard
                            ' when the key is handled, not the state stored in the event
                            ' arguments.
                            If My.Computer.Keyboard.CtrlKeyDown = True Then
                                bControl = True
                            End If
                            If eventArgs.Shift Then
                                DP.oImmediateImage.Edit("", True, False, bControl, False)
                            Else
                                DP.oImmediateImage.Edit("", False, False, bControl, False)
                            End If

                        End If
                    End If
                    eventArgs.Handled = True
                ' Z zooms to actual pixels. Unlike btnZoomActual, it leaves Zoomed and the button
                ' caption unchanged, so the next button click still zooms in instead of restoring.
                Case System.Windows.Forms.Keys.Z
                    ' set to actual pixel size
                    DP.oImmediateImage = previewCollection.Item(lCurImage)
                    ' get clImage for current image

                    If DP.oImmediateImage Is Nothing Then
                        ' no image
                        eventArgs.Handled = True
                        Exit Sub
                    End If
                    Me.Cursor = Cursors.WaitCursor
                    ZoomToActual()
                    Me.Cursor = Cursors.Default

                    eventArgs.Handled = True
            End Select
        Catch ex As Exception
            DP.dpEx(ex, "Error handling keydown in preview form", False)
        End Try

    End Sub

    ''' <summary>
    ''' Works on DP.oImmediateImage, so both callers set it first. It loads the full-resolution
    ''' image, not the preview, and shows it at zoom 1, centred, with the pan tool. When the compare
    ''' panel is visible and a comparison image exists, that image gets the same treatment. Any
    ''' nonzero LoadFile status leaves the matching viewer unchanged.
    ''' </summary>
    Private Sub ZoomToActual()
        ' Zoom chosen monitor image to actual size
        Dim lStatus As Integer
        Dim udtDisplay As dpImaging.DisplayInfo
        Dim ourWorkspace, compareWorkspace As dpWorkspace

        udtDisplay = New dpImaging.DisplayInfo

        ourWorkspace = New dpWorkspace
        lStatus = DP.oImmediateImage.LoadFile(ourWorkspace, -1, dpImaging.imageType.dp_image_full, udtDisplay, False, False, Nothing, False)
        If lStatus = 0 Then
            ' AutoDispose is switched on for the main viewer only, just before its image is
            ' replaced.
            ctlImageViewer.AutoDispose = True
            ctlImageViewer.AutoZoom = AutoZoomMode.None
            ctlImageViewer.MouseTool = MouseToolType.Pan
            ctlImageViewer.Zoom = 1
            ctlImageViewer.Centered = True
            ctlImageViewer.Image = CType(ourWorkspace.Image.Clone, AtalaImage)
            ctlImageViewer.Refresh()
        End If

        compareWorkspace = New dpWorkspace
        If Not tComparisonImage Is Nothing AndAlso ctlCompareViewer.Visible Then
            ' The same udtDisplay is reused for the comparison load.
            lStatus = tComparisonImage.LoadFile(compareWorkspace, -1, dpImaging.imageType.dp_image_full, udtDisplay, False, False, Nothing, False)
            If lStatus = 0 Then
                ctlCompareViewer.AutoZoom = AutoZoomMode.None
                ctlCompareViewer.MouseTool = MouseToolType.Pan
                ctlCompareViewer.Image = compareWorkspace.Image
                ctlCompareViewer.Zoom = 1
                ctlCompareViewer.Centered = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form before Launch shows images. It restores the toolbar layout and window
    ''' position, labels the priority and editor buttons, applies colour management and the
    ''' magnifier to both viewers, hides the compare panel and sets modal state. Each block has its
    ''' own catch, so one failure does not stop the rest.
    ''' </summary>
    Public Sub Init()

        Try
            Me.AllowFormSkin = True
            '  Set Up for buttons
            Try
                ' Restore failures are only passed to DP.dpEx; the default layout from the
                ' designer stays.
                Me.barMGR.RestoreFromRegistry(DP_PREVIEW_REGISTRY_PATH)

                '   make sure it matches the current skin
                DP.SetSkin("")

            Catch ex As Exception
                '  just continue on 
                DP.dpEx(ex, "Failed to load preview layout")
            End Try
            FormState.LoadWindowPosition(Me, False)

            sbStatus.Manager = Me.barMGR
            sbStatus.Visible = True

            ' Each caption is the priority number plus the database label for that level, for
            ' example "3 - " followed by the label of IM_PRIORITY_3; level 0 reads "Clear - ".
            btnPriority0.Caption = "Clear - " & CType(DP.DPDB.priorities.Object(imageDB.PRIORITIES.IM_NORMAL_P), imageDB.Priority).Label
            btnPriority1.Caption = "1 - " & CType(DP.DPDB.priorities.Object(imageDB.PRIORITIES.IM_PRIORITY_1), imageDB.Priority).Label
            btnPriority2.Caption = "2 - " & CType(DP.DPDB.priorities.Object(imageDB.PRIORITIES.IM_PRIORITY_2), imageDB.Priority).Label
            btnPriority3.Caption = "3 - " & CType(DP.DPDB.priorities.Object(imageDB.PRIORITIES.IM_PRIORITY_3), imageDB.Priority).Label
            btnPriority4.Caption = "4 - " & CType(DP.DPDB.priorities.Object(imageDB.PRIORITIES.IM_PRIORITY_4), imageDB.Priority).Label
            btnPriority5.Caption = "5 - " & CType(DP.DPDB.priorities.Object(imageDB.PRIORITIES.IM_PRIORITY_5), imageDB.Priority).Label
            btnPriority6.Caption = "6 - " & CType(DP.DPDB.priorities.Object(imageDB.PRIORITIES.IM_PRIORITY_6), imageDB.Priority).Label
            btnPriority7.Caption = "7 - " & CType(DP.DPDB.priorities.Object(imageDB.PRIORITIES.IM_PRIORITY_7), imageDB.Priority).Label
            btnPriority8.Caption = "8 - " & CType(DP.DPDB.priorities.Object(imageDB.PRIORITIES.IM_PRIORITY_8), imageDB.Priority).Label
            btnPriority9.Caption = "9 - " & CType(DP.DPDB.priorities.Object(imageDB.PRIORITIES.IM_PRIORITY_9), imageDB.Priority).Label

            Try
                ' Normal and raw editor buttons share names: slot n of both rows shows the name
                ' from GetEditorName(n), for n from 1 to 6.
                Me.btnEditEditor1.Caption = PSUtil.PS.GetEditorName(1)
                Me.btnEditEditor2.Caption = PSUtil.PS.GetEditorName(2)
                Me.btnEditEditor3.Caption = PSUtil.PS.GetEditorName(3)
                Me.btnEditEditor4.Caption = PSUtil.PS.GetEditorName(4)
                Me.btnEditEditor5.Caption = PSUtil.PS.GetEditorName(5)
                Me.btnEditEditor6.Caption = PSUtil.PS.GetEditorName(6)

                Me.btnEditRawEditor1.Caption = PSUtil.PS.GetEditorName(1)
                Me.btnEditRawEditor2.Caption = PSUtil.PS.GetEditorName(2)
                Me.btnEditRawEditor3.Caption = PSUtil.PS.GetEditorName(3)
                Me.btnEditRawEditor4.Caption = PSUtil.PS.GetEditorName(4)
                Me.btnEditRawEditor5.Caption = PSUtil.PS.GetEditorName(5)
                Me.btnEditRawEditor6.Caption = PSUtil.PS.GetEditorName(6)
            Catch ex As Exception
                DP.dpEx(ex, "Failed to set editor names")
            End Try

            '   color management
            Select Case DP.dpAppSettings.sColorCorrect
                Case "Off"
                    ctlImageViewer.ColorManage = False
                Case "ICC"
                    With Me.ctlImageViewer
                        .ColorManage = True
                        .RenderingIntent = Atalasoft.Imaging.ColorManagement.RenderingIntent.RelativeColorimetric
                        .DisplayProfile = Atalasoft.Imaging.ColorManagement.ColorProfile.GetProfileFromScreen()
                    End With

                Case "Proof"
                    With Me.ctlImageViewer
                        .ColorManage = True
                        .RenderingIntent = Atalasoft.Imaging.ColorManagement.RenderingIntent.RelativeColorimetric
                        .DisplayProfile = Atalasoft.Imaging.ColorManagement.ColorProfile.GetProfileFromScreen()
                    End With
                Case Else
                    ctlImageViewer.ColorManage = False
            End Select

            Me.TopMost = False
            Try
                ' Both viewers start with the magnifier as their mouse tool; ctlCompareViewer
                ' later copies ColorManage from the main viewer when comparison is switched on.
                SetMagnifier(Me.ctlImageViewer)
                SetMagnifier(Me.ctlCompareViewer)
            Catch ex As Exception
                DP.dpEx(ex, "Error setting magnifier")
            End Try

            ' Comparison starts hidden with only the slideshow panel showing;
            ' btnCompare_DownChanged switches both panels on.
            Me.ctlSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
            ' Paired with DP.dpSetModal(False) in the Closing handler.
            DP.dpSetModal(True)

        Catch ex As Exception
            DP.dpEx(ex, "Error loading image previewer", True)
        End Try
    End Sub

    ''' <summary>
    ''' Reads MagGlassZoom as a percentage, falling back to 250 outside 101 to 2000. The lens is
    ''' 300×200 pixels with Zoom = percentage / 100: a setting of 400 gives 4.0, and a setting of 50
    ''' falls back to 250, giving 2.5. Setting the mouse tool here replaces the Pan tool set by
    ''' ZoomToActual.
    ''' </summary>
    Private Sub SetMagnifier(ByVal myViewer As Atalasoft.Imaging.WinControls.WorkspaceViewer)
        Dim lMagZoom As Integer
        '  get the magnifier zoom setting
        lMagZoom = Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "MagGlassZoom", Format(250, "")))
        If lMagZoom < 101 Or lMagZoom > 2000 Then
            lMagZoom = 250
        End If
        myViewer.Magnifier.Size = New System.Drawing.Size(300, 200)
        myViewer.Magnifier.Zoom = lMagZoom / 100
        myViewer.MouseTool = Atalasoft.Imaging.WinControls.MouseToolType.Magnifier
    End Sub

    'UPGRADE_NOTE: Sub was upgraded to Sub Launch. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="EA87D3FC-72BF-47B0-9EFD-B7DEB2A8E33C"'
    Friend Sub Launch()
        ' build collection of images

        '  locate the image in the loaded images
        Dim lCell As Integer
        ' Launch builds previewCollection from the main list's selection, finds the starting image
        ' by path, shows it with its status, then restores and activates the form. Any exception
        ' goes to DP.dpEx with the True flag.
        Dim newImage As clImage
        Dim lIndex As Integer
        Dim sDBPath As String
        Dim lCurrentImageIndex As Integer

        Try
            Dim prevState As FormWindowState

            With previewCollection
                If previewCollection.Count > 0 Then
                    previewCollection.Clear()
                End If
            End With

            ' Holding the lock on ImgList keeps the selection count and cell reads consistent with
            ' other code that locks the same list.
            SyncLock resCode.fMain.pubImages.ImgList
                lCell = resCode.fMain.pubImages.ImgList.NumSelectedCells()
                previewCollection.Clear()
                ' No selection loads the whole list starting at cell 0. One selected cell loads
                ' the whole list starting at that cell's index. Several selected cells load only
                ' the selection, starting at 0. For example, 3 of 20 cells selected gives 3 items
                ' with lCurImage = 0.
                Select Case lCell
                    Case 0
                        '  add the entire collection
                        sDBPath = resCode.fMain.pubImages.ImgList.GetCellUserString(0)
                        lCurrentImageIndex = 0
                        resCode.fMain.pubImages.GetAll(previewCollection, True)
                        bSelectedMode = False
                    Case 1
                        sDBPath = resCode.fMain.pubImages.ImgList.GetCellUserString(resCode.fMain.pubImages.ImgList.FirstSelectedCell)
                        lCurrentImageIndex = resCode.fMain.pubImages.ImgList.FirstSelectedCell()
                        resCode.fMain.pubImages.GetAll(previewCollection, True)
                        ' Used the getAll() rather than the getSelected() function to fix bug where it would open the preview of the item in the display that didn't equal lCurImage and show you 'the wrong one'.
                        bSelectedMode = False

                    Case Else
                        '  add only the selected ones
                        sDBPath = resCode.fMain.pubImages.ImgList.GetCellUserString(resCode.fMain.pubImages.ImgList.FirstSelectedCell)
                        lCurrentImageIndex = 0
                        resCode.fMain.pubImages.GetSelected(previewCollection, False)
                        bSelectedMode = True

                End Select
            End SyncLock

            ' set to the current index

            tCurrentImage = previewCollection.Item(sDBPath)
            ' The starting path is looked up by key; if it is not in the collection, the form is
            ' never shown.
            If tCurrentImage Is Nothing Then
                DP.dpLog("Unable to display image preview", "", True)
                Exit Sub
            End If


            ' For a single selection this is the cell index, so the "# n of m" caption counts from
            ' the selected cell's position in the whole list.
            lCurImage = lCurrentImageIndex

            lCurImagePath = tCurrentImage.sFullPath


            '  change the 'color' of the image background
            '  based on priority stuff
            previewDisplayImage(tCurrentImage, ctlImageViewer)
            ' Fills the title and the shooting-data status item for the starting image.
            previewSetStatus(tCurrentImage)

            Try


                ' lIndex is still 0 here, so pCacheImage becomes the start index plus one whenever
                ' the start index is inside the collection; errors in this block are ignored.
                If previewCollection.Count > lCurrentImageIndex Then
                    newImage = previewCollection.Item(lCurrentImageIndex)

                    If lIndex = 0 Then
                        pCacheImage = lCurrentImageIndex + 1
                    End If
                End If
            Catch ex As Exception
            End Try
            '  activate
            Dim intWidth, intHeight As Integer
            intWidth = Me.Width
            intHeight = Me.Height
            If Me.Width <> intWidth OrElse Me.Height <> intHeight Then
                Me.Width = intWidth
                Me.Height = intHeight
            End If
            ' A minimized form is restored to Normal before it is brought to the front, activated
            ' and shown.
            prevState = Me.WindowState
            If prevState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            End If
            Me.BringToFront()
            Me.Activate()
            Me.Show()
        Catch ex As Exception
            DP.dpEx(ex, "Launching image preview", True)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the tags and turns them into shooting-data text with exifCode.exifShowInfo. A nonzero
    ''' MetaLoad result shows a fixed message instead. The title is set to "Viewing: &lt;title&gt;,
    ''' # k of n": for example, lCurImage 0 in a collection of 12 gives "# 1 of 12"; Trim removes
    ''' the leading space that Str adds.
    ''' </summary>
    Private Sub previewSetStatus(ByVal ourImage As clImage)
        Dim lRtn As Integer
        Dim lcnt As Integer
        Dim strInfo As String

        Try

            ' get the tags
            lRtn = ourImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)

            If lRtn = 0 Then
                strInfo = exifCode.exifShowInfo(ourImage.Meta, False)
            Else
                '  no tags were loaded
                strInfo = "No shooting data found"
            End If

            '  total count of images
            lcnt = previewCollection.Count
            Me.Text = "Viewing: " & ourImage.sTitle & ", # " & Trim(Str(lCurImage + 1)) & " of " & Trim(Str(lcnt))
            sbImageInfo.Caption = strInfo
        Catch ex As Exception
            DP.dpEx(ex, "Setting status in image preview", True)

        End Try

    End Sub

    '  turn fullscreen mode on / off
    Friend Sub Fullscreen(ByRef bOn As Boolean)
        ' True gives a borderless maximized window with the status bar and toolbar hidden; False
        ' restores a sizable Normal window with both shown again.
        If bOn Then
            '  set to fullscreen
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

            Me.WindowState = Windows.Forms.FormWindowState.Maximized
            bFullscreen = True
            sbStatus.Visible = False
            barButtons.Visible = False
        Else
            '  set to normal
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.WindowState = Windows.Forms.FormWindowState.Normal
            sbStatus.Visible = True
            barButtons.Visible = True
            bFullscreen = False
        End If

    End Sub

    '  turn on / off timer
    Friend Sub SetTimer(ByRef bOn As Boolean)

        ' get the duration (10 is default)
        Dim lDuration As Integer = CInt(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "SlideShowTimerAdvance", CDec(10).ToString))

        ' The duration comes from SlideShowTimerAdvance in seconds, default "10". A setting of 10
        ' gives an Interval of 10000 ms. A non-numeric setting makes CInt throw before the timer
        ' changes. A message box is shown on every call, whether on or off.
        If bOn Then
            '  turn the timer on
            DevExpress.XtraEditors.XtraMessageBox.Show(String.Format("Turning auto-display timer on. Interval is {0} seconds per image.", Str(lDuration)))
            bTimer = True
            ctlImageTimer.Enabled = True

            ' Milliseconds, so seconds*1000
            ctlImageTimer.Interval = lDuration * 1000
        Else
            '  turn the timer off
            DevExpress.XtraEditors.XtraMessageBox.Show("Turning auto-display timer off.")
            bTimer = False
            ctlImageTimer.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Deletes only the current image through the main list. It removes that image from
    ''' previewCollection and shows whatever has moved into the same slot, preloading the one after
    ''' it. If the last image was deleted, the form closes.
    ''' </summary>
    Private Sub btnBarDelete_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarDelete.ItemClick

        '  temporary collection for deleting
        Dim tImages As New DP.dpImages

        Dim lStatus As Boolean = False
        Dim tImage2 As clImage = Nothing

        Try
            DP.dpCursorWait()

            '  add the current image
            tImages.Add(previewCollection.Item(lCurImage))

            ' make our change
            lStatus = resCode.fMain.pubImages.DeleteCollection(tImages, DP.dpAppSettings.bUseRecycleBin, False)

            ' A True result from DeleteCollection means the delete failed, so previewCollection
            ' and the display stay as they were.
            If lStatus Then
                '  problem deleting
                Exit Sub
            End If

            ' remove the deleted image
            previewCollection.RemoveAt(lCurImage)

            ' code to get next clImage to display
            If lCurImage <= previewCollection.Count - 1 Then

                tCurrentImage = previewCollection.Item(lCurImage)

                lCurImagePath = tCurrentImage.sFullPath
                ' set the next image to cache (the one after the current index)
                If previewCollection.Count > lCurImage + 1 Then
                    tImage2 = previewCollection.Item(lCurImage + 1)
                Else
                    tImage2 = Nothing
                End If
                lCurImageIndex = tCurrentImage.lIndex

                previewDisplayImage(tCurrentImage, ctlImageViewer)
                previewSetStatus(tCurrentImage)

                Dim sDBPath As String = Nothing
                If tImage2 Is Nothing Then
                Else
                    sDBPath = tImage2.sFullPath
                    ' A preload is requested only for a non-empty path that differs from
                    ' cCacheImageName, and only by the main window's preview form.
                    If sDBPath = "" OrElse cCacheImageName = sDBPath Then
                        '  no cache, or it was already loaded
                    Else
                        'load next image for display
                        If Me Is resCode.fMain.fImagePreview Then
                            BackgroundCode.backgroundCreateLoadImageThread(cCacheImageName, sDBPath)
                        End If
                        tImage2 = Nothing
                    End If
                End If
            Else

                DevExpress.XtraEditors.XtraMessageBox.Show("Last image in slideshow")
                Me.Close()

            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error Deleting Image", False)
        Finally
            DP.dpCursorNormal()
            ' Released in Finally, so both the failure exit and the normal path clear the local
            ' collection.
            tImages = Nothing
        End Try

    End Sub

    Private Sub btnBarRotate_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarRotate.ItemClick
        previewRotate(-90)
    End Sub

    Private Sub btnBarRotateRight_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarRotateRight.ItemClick
        previewRotate(90)
    End Sub

    ''' <summary>
    ''' Turns on fullscreen, then the timer; the timer's message box therefore appears over the
    ''' fullscreen window.
    ''' </summary>
    Private Sub btnStartSlideshow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStartSlideshow.ItemClick
        Me.Fullscreen(True)
        Me.SetTimer(True)
    End Sub

    ''' <summary>
    ''' Shared by all ten priority buttons; each button's Tag, converted with CShort, is the
    ''' priority to set. With no image at lCurImage, the priority is applied to the main list's
    ''' selection through TagSelected; otherwise it is set on the current image and the colour is
    ''' repainted.
    ''' </summary>
    Private Sub btnPriority0_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPriority4.ItemClick, btnPriority5.ItemClick, btnPriority0.ItemClick, btnPriority3.ItemClick, btnPriority2.ItemClick, btnPriority1.ItemClick, btnPriority6.ItemClick, btnPriority7.ItemClick, btnPriority8.ItemClick, btnPriority9.ItemClick
        '  set the priority of the current image
        Dim lImage As Integer
        Dim tptColor As System.Drawing.Color
        tptColor = Nothing

        Try
            DP.oImmediateImage = previewCollection.Item(lCurImage)
            ' get clImage for current image

            lImage = CShort(e.Item.Tag)

            If DP.oImmediateImage Is Nothing Then
                '  We're in 'slideshow' mode
                resCode.fMain.pubImages.TagSelected(lImage, "")
            Else
                '  single image mode
                DP.oImmediateImage.MakePriority(lImage, "", True)
                PaintSelected(DP.oImmediateImage)
            End If

        Catch ex As Exception
            DP.dpEx(ex, "In Priority set via Button", False)
        End Try

    End Sub

    ''' <summary>
    ''' Steps back one image and preloads the one before it. At index 0 nothing changes and no
    ''' message appears, although the zoom is still reset.
    ''' </summary>
    Private Sub PreviousImage()

        Dim tImage As clImage = Nothing

        Dim lMax As Integer


        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        lMax = previewCollection.Count
        ResetZoom()


        Dim sDBPath As String
        '  prepare to go to previous image
        If lCurImage > 0 Then
            lCurImage = lCurImage - 1
            '  make the old image current
            If Not previewCollection.Item(lCurImage) Is Nothing Then
                tCurrentImage = previewCollection.Item(lCurImage)
                lCurImagePath = tCurrentImage.sFullPath
                lCurImageIndex = tCurrentImage.lIndex
                ' display just the selected image
                previewDisplayImage(tCurrentImage, ctlImageViewer)


                ' The neighbour to preload is found only when the new position is above 0, so
                ' moving to the first image requests no preload.
                If 0 < lCurImage Then
                    tImage = previewCollection.Item(lCurImage - 1)
                End If
                previewSetStatus(tCurrentImage)

            End If
        End If


        '  load the one before that
        If tImage Is Nothing Then
        Else
            sDBPath = tImage.sFullPath
            ' Skips the request when the path is empty or matches cCacheImageName, and only the
            ' main window's preview form starts a loader thread.
            If sDBPath = "" OrElse cCacheImageName = sDBPath Then
                '  no cache, or it was already loaded
            Else
                'load next image for display
                If Me Is resCode.fMain.fImagePreview Then
                    BackgroundCode.backgroundCreateLoadImageThread(cCacheImageName, sDBPath)
                End If
            End If
            tImage = Nothing
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Responds to ItemPress rather than ItemClick, so the step happens when the button is pressed.
    ''' </summary>
    Private Sub btnBarPrevious_ItemPress(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarPrevious.ItemPress
        PreviousImage()
        bIgnorePreviousClick = True
    End Sub

    ''' <summary>
    ''' Returns the viewer to best fit with the magnifier tool and the "Zoom" caption, undoing
    ''' ZoomToActual; every navigation step calls it first.
    ''' </summary>
    Private Sub ResetZoom()

        ctlImageViewer.AutoZoom = AutoZoomMode.BestFit

        SetMagnifier(ctlImageViewer)

        btnZoomActual.Caption = "Zoom"
        Zoomed = False

    End Sub

    ''' <summary>
    ''' Advances one image and preloads the one after it. At the end it wraps to the first image
    ''' when the timer is on, and otherwise shows a message and stays put.
    ''' </summary>
    Private Sub NextImage()

        ' lNestLevel counts how deep the wrap recursion goes. With an empty collection and the
        ' timer on, -1 < -1 is always false, so each call resets to -1 and recurses until the
        ' depth reaches 10, then unwinds.
        Static lNestLevel As Integer

        Dim tImage As clImage = Nothing

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ResetZoom()

        lNestLevel = lNestLevel + 1
        Dim sDBPath As String
        '   still images
        If lCurImage < (previewCollection.Count - 1) Then

            lCurImage = lCurImage + 1
            ' A Nothing entry at the new position shows a message, but lCurImage has already moved
            ' onto it.
            If Not previewCollection.Item(lCurImage) Is Nothing Then
                tCurrentImage = previewCollection.Item(lCurImage)
                lCurImagePath = tCurrentImage.sFullPath


                '  if the count is reduced, set next sImage to nothing
                If previewCollection.Count > lCurImage + 1 Then
                    tImage = previewCollection.Item(lCurImage + 1)
                Else
                    tImage = Nothing
                End If
                lCurImageIndex = tCurrentImage.lIndex


                previewDisplayImage(tCurrentImage, ctlImageViewer)

                lCurImagePath = tCurrentImage.sFullPath

                previewSetStatus(tCurrentImage)
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show("Image deleted.  Try the next one")
            End If
        Else
            '  check for end of slideshow
            If bTimer Then
                '  go to the first one
                lCurImage = -1


                '  safety net
                If lNestLevel < 10 Then
                    NextImage()
                End If
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show("Last image in slideshow")
            End If
        End If
        ' Decremented before the preload block; each recursive frame runs that block, but only the
        ' frame that actually advanced has a candidate.
        lNestLevel = lNestLevel - 1


        '  load the one after that
        If tImage Is Nothing Then

        Else
            sDBPath = tImage.sFullPath
            If sDBPath = "" OrElse cCacheImageName = sDBPath Then
                '  no cache, or it was already loaded
            Else
                'load next image for display
                If Me Is resCode.fMain.fImagePreview Then
                    BackgroundCode.backgroundCreateLoadImageThread(cCacheImageName, sDBPath)
                End If
                tImage = Nothing
            End If
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub btnBarNext_ItemPress(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarNext.ItemPress
        NextImage()
        bIgnoreNextClick = True
    End Sub

    ''' <summary>
    ''' Turns off the timer flag and clears the background loader's desired and current paths, so a
    ''' later previewDisplayImage cannot match against images left over from this session. It then
    ''' saves the window position and toolbar layout and undoes the modal state set in Init.
    ''' </summary>
    Private Sub frmImagePreview_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        bTimer = False
        BackgroundCode.backClearImageDesired()
        BackgroundCode.backClearImageCurrent()
        FormState.SaveWindowPosition(Me)
        barMGR.SaveToRegistry(DP_PREVIEW_REGISTRY_PATH)
        DP.dpLog("After saving window location for slideshow", "", True)
        DP.dpSetModal(False)
        DP.oImmediateImage = Nothing
    End Sub

    ''' <summary>
    ''' btnBarSelect acts as a toggle: when it is up, the current image gets priority 0, and when it
    ''' is down it gets 5. setNull is always True, so the ElseIf just tests for Down.
    ''' </summary>
    Private Sub btnBarSelect_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarSelect.ItemClick

        Dim setNull As Boolean = True
        Try

            DP.oImmediateImage = previewCollection.Item(lCurImage)
            ' get clImage for current image
            If DP.oImmediateImage Is Nothing Then
                ' no image
                Exit Sub
            End If

            If Not btnBarSelect.Down Then
                '  unselect

                DP.oImmediateImage.MakePriority(0, "", True)
                PaintSelected(DP.oImmediateImage)
            ElseIf btnBarSelect.Down = setNull Then
                ' select

                DP.oImmediateImage.MakePriority(5, "", True)
                PaintSelected(DP.oImmediateImage)
            End If

            ' clear the tImage variable
            DP.oImmediateImage = Nothing
        Catch ex As Exception
            DP.dpEx(ex, "In Button Bar Select", False)
        End Try

    End Sub

    '  handle mouse wheel
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A negative delta (wheel rolled toward the user) advances; any other delta, including
        ' zero, steps back.
        If e.Delta < 0 Then
            NextImage()
        Else
            PreviousImage()
        End If
    End Sub

    Private Sub ctlImageViewer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlImageViewer.MouseDown
        ' The Static bLocalGuard ignores a mouse-down that arrives while an earlier one is still
        ' being handled, for instance while the popup is open.
        Static bLocalGuard As Boolean = False
        Dim sendingWorkspace As WorkspaceViewer

        sendingWorkspace = sender

        If bLocalGuard Then
        Else
            bLocalGuard = True
            Try
                If e.Button = System.Windows.Forms.MouseButtons.Right Then

                    Try
                        ' A right click makes the current image the immediate image before showing
                        ' popupImageMenu at the click point converted to screen coordinates.
                        DP.oImmediateImage = previewCollection.Item(lCurImage)

                        Dim tempPt As System.Drawing.Point = Nothing
                        tempPt = ctlImageViewer.PointToScreen(New System.Drawing.Point(e.X, e.Y))

                        Me.popupImageMenu.ShowPopup(tempPt)

                    Catch ex1 As Exception

                        DP.dpEx(ex1, "In mouse down event for image viewer", False)
                    Finally
                    End Try

                End If
            Catch ex As Exception
                DP.dpEx(ex, "Error in Mouse Down", True)
            Finally
                bLocalGuard = False
            End Try
        End If

    End Sub

    '  zoom the image to its actual pixels
    Private Sub btnZoomActual_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnZoomActual.ItemClick

        ' Toggles between actual pixels and best fit for the current image. Zooming in calls
        ' ZoomToActual. Zooming out resets the zoom and reloads the preview through
        ' previewDisplayImage, which also re-selects the image in the main list. Zoomed goes back
        ' to False when anything throws.
        DP.oImmediateImage = previewCollection.Item(lCurImage)

        ' get clImage for current image
        If DP.oImmediateImage Is Nothing Then
            ' no image
        Else
            Try
                Me.Cursor = Cursors.WaitCursor

                ' we set Zoomed to false in NextImage() and PreviousImage() so this one reads backwards, too esoteric here ...
                If Zoomed = False Then
                    ZoomToActual()
                    btnZoomActual.Caption = "Unzoom"
                    Zoomed = True
                Else
                    ResetZoom()
                    SetMagnifier(ctlImageViewer)
                    previewDisplayImage(DP.oImmediateImage, ctlImageViewer)
                    btnZoomActual.Caption = "Zoom"
                    Zoomed = False
                End If

                Me.Cursor = Cursors.Default
            Catch ex As Exception
                DP.dpEx(ex, "Failed to Zoom image", False)
                Zoomed = False
            End Try
        End If
    End Sub

    Private Sub btnEditEditor1_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditEditor1.ItemClick, btnEditEditor2.ItemClick, btnEditEditor3.ItemClick, btnEditEditor4.ItemClick, btnEditEditor5.ItemClick, btnEditEditor6.ItemClick, btnEditRawEditor1.ItemClick, btnEditRawEditor2.ItemClick, btnEditRawEditor3.ItemClick, btnEditRawEditor4.ItemClick, btnEditRawEditor5.ItemClick, btnEditRawEditor6.ItemClick
        Dim bRaw As Boolean

        Dim btn As DevExpress.XtraBars.BarLargeButtonItem
        Dim strEditor As String
        Try
            ' Shared by all twelve editor buttons. Tags 0, 1, 10 and 11 map to editor 1; otherwise
            ' tag n and 10+n map to editor n. A tag of 10 or more marks a raw edit: tag 13, for
            ' example, opens editor 3 as raw.
            btn = e.Item
            strEditor = ""
            '  set the editor
            Select Case CInt(btn.Tag)
                Case 0, 1, 10, 11
                    ' The editor path is used only if the file exists; otherwise an empty string
                    ' is passed on.
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(1)) Then
                        strEditor = PSUtil.PS.GetEditorLocation(1)
                    End If
                Case 2, 12
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(2)) Then
                        strEditor = PSUtil.PS.GetEditorLocation(2)
                    End If
                Case 3, 13
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(3)) Then
                        strEditor = PSUtil.PS.GetEditorLocation(3)
                    End If
                Case 4, 14
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(4)) Then
                        strEditor = PSUtil.PS.GetEditorLocation(4)
                    End If
                Case 5, 15
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(5)) Then
                        strEditor = PSUtil.PS.GetEditorLocation(5)
                    End If
                Case 6, 16
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(6)) Then
                        strEditor = PSUtil.PS.GetEditorLocation(6)
                    End If
            End Select

            '  set the 'raw' var
            If CInt(btn.Tag) >= 10 Then
                bRaw = True
            Else
                bRaw = False
            End If

            ' Edits the main list's selection, not necessarily the image shown in this form.
            resCode.fMain.pubImages.EditSelected(strEditor, False, bRaw, False, False)

        Catch ex As Exception
            DP.dpEx(ex, "Failed to launch editor", False)
        End Try

    End Sub

    Private Sub btnCompare_DownChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCompare.DownChanged
        Try
            Dim btn As DevExpress.XtraBars.BarButtonItem
            btn = sender
            ' Switching on copies the current image into the compare viewer and shows both panels
            ' split at half the container width, using integer division (1201 px gives 600). It
            ' also makes the Keep button visible. Switching off hides the compare viewer and the
            ' caption and shows the Keep button only while customizing.
            If btn.Down = True Then
                '  turn on the feed image appearance and image
                ctlCompareViewer.ColorManage = ctlImageViewer.ColorManage
                ctlCompareViewer.Visible = True
                SetKeeper()
                SetSlideshowImageCaption()

                Me.ctlSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both
                ctlSplitContainer.SplitterPosition = ctlSplitContainer.Width \ 2
                With btnKeepImage
                    .Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                End With

                '  show the caption of the slideshow panel while comparing
                Me.ctlSplitContainer.Panel1.ShowCaption = True

            Else
                ctlCompareViewer.Visible = False

                '  hide the caption of the slideshow panel
                Me.ctlSplitContainer.Panel1.ShowCaption = False

                Me.ctlSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
                With btnKeepImage
                    .Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
                End With
            End If


        Catch ex As Exception
            DP.dpEx(ex, "Failed to get button press", False)
        End Try

    End Sub

    Private Sub btnKeepImage_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnKeepImage.ItemClick
        ' leave the active image in place ... and set its comparison image
        SetKeeper()
    End Sub

    ''' <summary>
    ''' Clones the main viewer's current image into the compare viewer. The comparison image and the
    ''' right panel caption change only when tCurrentImage is set; otherwise the previous
    ''' tComparisonImage stays.
    ''' </summary>
    Private Sub SetKeeper()
        ' copy the current image to the comparison window and put its image's title in the comparison box's group panel
        ctlCompareViewer.Image = CType(ctlImageViewer.Image.Clone(), AtalaImage)
        If Not tCurrentImage Is Nothing Then
            Me.ctlSplitContainer.Panel2.Text = DP_KEEPER_TEXT & tCurrentImage.sTitle
            tComparisonImage = tCurrentImage
        End If

    End Sub

    ' the slideshow is operating
    Private Sub SetSlideshowImageCaption()
        ' Leaves the caption unchanged when no image is current.
        If Not tCurrentImage Is Nothing Then Me.ctlSplitContainer.Panel1.Text = DP_SLIDESHOWCAPTION_TEXT & tCurrentImage.sTitle
    End Sub

    ''' <summary>
    ''' Handles only S, which toggles the comparison image between priority 5 and 0 and does not
    ''' move the slideshow. The toggle direction follows btnBarSelect, which reflects the main
    ''' image, and PaintSelected then paints the status bar with the comparison image's colour.
    ''' Other keys stay unhandled.
    ''' </summary>
    Private Sub ctlCompareViewer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ctlCompareViewer.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
        Dim Shift As Integer = (e.KeyData \ &H10000)
        Dim tptColor As System.Drawing.Color
        Try
            Select Case KeyCode
                Case System.Windows.Forms.Keys.S
                    '  select / unselect an image
                    If tComparisonImage Is Nothing Then
                        ' do nothing
                        e.Handled = False
                        Exit Sub
                    End If

                    ' get clImage for current image
                    tptColor = Nothing

                    If Not btnBarSelect.Down AndAlso Not tComparisonImage Is Nothing Then
                        '  select it

                        btnBarSelect.Down = True
                        tComparisonImage.MakePriority(5, "", True)
                        PaintSelected(tComparisonImage)
                    Else
                        '  unselect it
                        btnBarSelect.Down = False
                        tComparisonImage.MakePriority(0, "", True)
                        PaintSelected(tComparisonImage)
                    End If

                    e.Handled = True

                Case Else
                    e.Handled = False
            End Select
        Catch ex As Exception
            DP.dpEx(ex, "Failed to set priority of comparison image", False)

        End Try

    End Sub

   End Class
