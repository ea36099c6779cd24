' Draws and handles the small status icons (glyphs) on light-table cells, and deletes selected
' images. PaintGlyphs reads an image's metadata and the glyph settings and calls PaintGlyph once
' per icon to show. PaintGlyph calls the list control's SetCellGlyph under a lock on the shared
' image list, dropping the request when the supplied generation is rejected. GlyphHit maps a
' clicked glyph number to a properties tab, popup, dialog or menu. DeleteCollection confirms a
' deletion, then removes each image from the collections and, depending on display mode and the
' user's choice, from disk along with its sidecars and raw companions.
Imports DigitalPro
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports LogicNP.ShellObjects
Imports RalroMex.DP
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports System
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing

Namespace Global.DigitalPro
Partial Friend Class clImgView

    'XPO Variables
    '*********Meta Search variables


    '*//--Performance


    Enum GlyphNumber As Short
        ''' <summary>
        ''' These values are passed straight to SetCellGlyph as the glyph index, so each member must
        ''' match the icon the list control shows for that index.
        ''' </summary>
        glyph_exif = 18
        glyph_iptc = 17
        glyph_gps = 10
        glyph_log = 11
        glyph_flash = 15
        glyph_ecomp = 14
        glyph_tone = 13
        glyph_audio = 9
        glyph_raw = 8
        glyph_stack = 2
        glyph_low_tone = 21
        glyph_no_exif = 26
        glyph_xmp_sidecar = 12
        glyph_xmp_segment = 20
        glyph_offline = 6
        glyph_keywords = 16
    End Enum

    ''' <summary>
    ''' Numbered sort choices. Numbers 0 to 3 pair name and date in ascending and descending order;
    ''' later values add capture date, priority, file type, camera and file-creation orders.
    ''' </summary>
    Public Enum SortOrderValue
        SORT_NAME_ASCENDING = 0
        SORT_NAME_DESCENDING = 1
        SORT_DATE_ASCENDING = 2
        SORT_DATE_DESCENDING = 3
        SORT_CAPTURE_DESCENDING = 4
        SORT_CAPTURE_ASCENDING = 5
        SORT_PRIORITY_DESCENDING = 6
        SORT_FILE_TYPE_DESCENDING = 7
        SORT_CAMERA = 8
        FileCreatedNew = 9
        FileCreatedOld = 10
    End Enum

    ''' <summary>
    ''' Each glyph is switched on with iOnOff = 1; no path here turns a glyph off. Nothing is
    ''' painted for a missing image, a negative cell, or an image whose Meta is not loaded.
    ''' </summary>
    Friend Sub PaintGlyphs(ByVal myGeneration As Integer, ByVal iCell As Short, ByVal tmpImage As clImage)

        If tmpImage Is Nothing Then Exit Sub
        If iCell < 0 Then Exit Sub

        Dim Meta As imageDB.ImageMetaData

        Try
            If tmpImage.Meta Is Nothing = False Then
                Meta = tmpImage.Meta

                ' When the EXIF setting is off, the Else branch paints glyph_no_exif whatever
                ' HasEXIF is.
                If dpAppSettings.bGlyphEXIF AndAlso Meta.HasEXIF = True Then
                    PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_exif, 1)
                Else
                    PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_no_exif, 1)
                End If

                ' XMP dates are Date values, so comparing with Nothing tests against the default
                ' date; the sidecar and segment glyphs appear only when those dates were actually
                ' set.
                If dpAppSettings.bGlyphXMP = True AndAlso _
                    Meta.XMP.XMPFileDateUTC <> Nothing Then _
                    PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_xmp_sidecar, 1)
                If dpAppSettings.bGlyphXMP = True AndAlso _
                    Meta.XMP.XMPSegmentDate <> Nothing Then _
                    PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_xmp_segment, 1)

                ' The IPTC glyph depends on the setting alone and is not checked against the
                ' metadata.
                If dpAppSettings.bGlyphIPTC = True Then PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_iptc, 1)

                If dpAppSettings.bGlyphKeywords = True AndAlso Meta.Keywords.Count > 0 Then PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_keywords, 1)

                ' A failure in any check from here on is logged for this cell and skips the
                ' remaining checks, while glyphs already painted above stay.
                Try
                    If File.Exists(tmpImage.sFullPath) = False Then PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_offline, 1)

                    If dpAppSettings.bGlyphGPS = True AndAlso tmpImage.Meta.GPS.HasGPS = True Then PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_gps, 1)

                    If dpAppSettings.bGlyphLog = True Then
                        If Not Meta.EventLog Is Nothing AndAlso Meta.EventLog.Count > 0 Then PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_log, 1)
                    End If

                    If dpAppSettings.bGlyphStack = True Then
                        If Not mvar_StackArray Is Nothing AndAlso mvar_StackArray.IsImageStacked(tmpImage) = True Then PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_stack, 1)
                    End If

                    If dpAppSettings.bGlyphFlash = True AndAlso Meta.HasEXIF = True AndAlso Meta.EXIF.FlashUsed = True Then PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_flash, 1)

                    ' The ElseIf means at most one tone glyph is drawn: "high" wins, "low" gets
                    ' the low-tone glyph, and any other tone draws neither.
                    If dpAppSettings.bGlyphTone = True AndAlso Meta.HasEXIF = True AndAlso LCase(Meta.EXIF.Tone) = "high" Then
                        PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_tone, 1)
                    ElseIf dpAppSettings.bGlyphTone = True AndAlso Meta.HasEXIF = True AndAlso LCase(tmpImage.Meta.EXIF.Tone) = "low" Then
                        PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_low_tone, 1)
                    End If

                    ' Exposure compensation counts as set only when both numerator and denominator
                    ' are nonzero, so 0/1 and 1/0 both leave the glyph off.
                    If dpAppSettings.bGlyphEComp = True AndAlso Meta.HasEXIF = True _
                        AndAlso Meta.EXIF.EComp.Numerator <> 0 AndAlso tmpImage.Meta.EXIF.EComp.Denominator <> 0 Then
                        PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_ecomp, 1)
                    End If

                    ' HasAudio and HasRaw report a companion file as a string; any non-empty value
                    ' turns the glyph on.
                    If dpAppSettings.bGlyphAudio = True AndAlso tmpImage.HasAudio <> "" Then PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_audio, 1)

                    If dpAppSettings.bGlyphRaw = True AndAlso tmpImage.HasRaw(False) <> "" Then PaintGlyph(myGeneration, iCell, GlyphNumber.glyph_raw, 1)

                Catch ex As Exception
                    dpEx(ex, "Failed displaying glyph for cell: " & iCell, False)
                End Try
            Else
                dpLog("no glyphs for: " & iCell.ToString, "", False)
            End If
        Catch ex As Exception
            dpEx(ex, "Failed Painting glyph for cell: " & iCell, False)
        End Try

    End Sub

    ''' <summary>
    ''' Both branches paint only when MyGeneration is negative or BackgroundCode.CheckLTGeneration
    ''' accepts it, so a negative generation skips that check entirely.
    ''' </summary>
    Friend Sub PaintGlyph(ByVal MyGeneration As Integer, ByVal iCell As Short, _
                ByVal eGlyph As GlyphNumber, ByVal iOnOff As Short)

        Try
            If ImgList.InvokeRequired Then

                ' Static locals are set up once per instance, and each call builds its own
                ' parameter array.
                Static _type As Type = ImgList.GetType
                Static _methodInfo As Reflection.MethodInfo = _type.GetMethod("SetCellGlyph")
                ' The array is sized from the method's own parameter count, and the first four
                ' slots are filled as cell, on/off state, then the glyph value twice, matching the
                ' direct call in the Else branch.
                Dim _params() As Object = New Object(_methodInfo.GetParameters.Length - 1) {}

                _params(0) = iCell
                _params(1) = iOnOff
                _params(2) = eGlyph
                _params(3) = eGlyph

                If MyGeneration < 0 OrElse BackgroundCode.CheckLTGeneration(MyGeneration) Then
                    ' Only the InvokeRequired path checks visibility; for a hidden list it logs
                    ' and skips the call.
                    If ImgList.Visible = True Then
                        ' Locking fMain.pubImages.ImgList serialises glyph updates with any other
                        ' code that locks the same list object.
                        SyncLock fMain.pubImages.ImgList
                            _methodInfo.Invoke(ImgList, _params)
                        End SyncLock
                    Else
                        dpLog("Error setting Glyph in Invisible LT: " & iCell.ToString, "", True)
                    End If
                End If
            Else
                If MyGeneration < 0 OrElse BackgroundCode.CheckLTGeneration(MyGeneration) Then
                    SyncLock fMain.pubImages.ImgList
                        ImgList.SetCellGlyph(iCell, iOnOff, eGlyph, eGlyph)
                    End SyncLock
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to paint glyph on cell: " & iCell.ToString, False)
        End Try

    End Sub

    ''' <summary>
    ''' The integer from the list control is cast to GlyphNumber; unlisted values fall to Case Else
    ''' and open the first properties tab.
    ''' </summary>
    Friend Sub GlyphHit(ByVal fOwner As frmMain, ByVal iGlyph As Integer)
        Select Case CType(iGlyph, GlyphNumber)
            Case GlyphNumber.glyph_exif
                ' DisplayPropsForm indices used here are 0 for EXIF, 1 for XMP and IPTC, 2 for GPS
                ' and 3 for the event log.
                fOwner.DisplayPropsForm(0)

            Case GlyphNumber.glyph_xmp_sidecar, GlyphNumber.glyph_iptc, GlyphNumber.glyph_xmp_segment
                fOwner.DisplayPropsForm(1)

            Case GlyphNumber.glyph_keywords
                Try
                    Cursor.Current = Cursors.WaitCursor
                    Dim iFirstCell As Short

                    ' The popup always describes the first selected cell, looked up in
                    ' ImgCollection through the cell's user string.
                    iFirstCell = ImgList.FirstSelectedCell
                    Dim imgEntry As clImage
                    imgEntry = ImgCollection.Item(ImgList.GetCellUserString(iFirstCell))

                    If Not imgEntry Is Nothing Then
                        ' Metadata is loaded from the database session before reading keywords, so
                        ' the list reflects stored keywords rather than whatever was cached on the
                        ' entry.
                        imgEntry.MetaLoad(DPDB.dbSession, False, True, False, False)


                        If Not imgEntry.Meta Is Nothing Then
                            Dim sKeywords As String = "Image has keywords: "

                            ' Each keyword goes on its own line after a fixed heading, separated
                            ' by carriage returns.
                            For Each k As imageDB.Keyword In imgEntry.Meta.Keywords
                                sKeywords &= vbCr & k.KeywordName
                            Next

                            Dim popup As LogicNP.ShellObjects.ShellPopup
                            popup = fOwner.cLightTable.imagePopup.CreatePopup

                            With popup
                                .ActiveShowTime = 3000
                                .AnimationStyle = LogicNP.ShellObjects.AnimStyles.None
                                .VisualStyle = LogicNP.ShellObjects.VisualStyles.Default
                                .Left = Cursor.Position.X
                                ' The height allows 8 pixels per keyword plus three lines of
                                ' margin; for example, 2 keywords give (2 + 3) * 8 = 40.
                                .Height = (imgEntry.Meta.Keywords.Count + 3) * 8
                                ' The top is clamped so the popup's bottom stays on the primary
                                ' monitor: with a 1080-high screen and a 40-high popup, a cursor
                                ' at Y 1070 gives Top = 1040, while Y 1000 stays 1000.
                                .Top = Math.Min(Cursor.Position.Y, SystemInformation.PrimaryMonitorSize.Height - .Height)
                                .TextString = sKeywords
                                .TextHAlign = LogicNP.ShellObjects.HAlignments.Near
                                .TextVAlign = LogicNP.ShellObjects.VAlignments.Near
                                ' The image path is stored on the popup so the "Copy Keywords"
                                ' link handler can tell which image it belongs to.
                                .UserData = imgEntry.sFullPath
                                .LinkString = "Copy Keywords"
                                .Show()
                            End With

                        End If

                    End If

                Catch ex As Exception
                    dpEx(ex, "Failed to display current images on Light Table Browser", True)
                Finally
                    Cursor.Current = Cursors.Default
                End Try


            Case GlyphNumber.glyph_stack
                'Stack Browser Call
                'Get first selected image cell
                Try
                    Cursor.Current = Cursors.WaitCursor
                    Dim iFirstCell As Short

                    iFirstCell = ImgList.FirstSelectedCell


                    Dim imgEntry As clImage
                    imgEntry = ImgCollection.Item(ImgList.GetCellUserString(iFirstCell))

                    'build collection of one image
                    If Not imgEntry Is Nothing Then
                        ' The stack browser opens only when the first selected image has a
                        ' non-null stack list, and it runs modally until closed.
                        Dim arStack As SortedList = mvar_StackArray.GetStackedImages(imgEntry.sFullPath, False)

                        If Not arStack Is Nothing Then
                            With New frmImageSorter
                                .Init(arStack, frmImageSorter.SorterStyle.SORTER_USES_STACKVIEW)
                                .ShowDialog()
                            End With
                        End If
                    End If
                Catch ex As Exception
                    dpEx(ex, "Failed to display current images on Light Table Browser", True)
                Finally
                    Cursor.Current = Cursors.Default
                End Try

            Case GlyphNumber.glyph_gps
                fOwner.DisplayPropsForm(2)

            Case GlyphNumber.glyph_log
                fOwner.DisplayPropsForm(3)

            Case GlyphNumber.glyph_audio
                ' Audio plays for every selected image in the main form's shared image view, not
                ' just the clicked cell.
                Dim selImages As New dpImages
                fMain.pubImages.GetSelected(selImages, False)
                PlayAudio(selImages)
            Case GlyphNumber.glyph_raw
                ' The raw menu opens at the current mouse position rather than at the cell.
                fMain.cLightTable.PopupRawMenu.ShowPopup(Control.MousePosition)
            Case Else
                fOwner.DisplayPropsForm(0)
        End Select

    End Sub

    ''' <summary>
    ''' Unlike the glyph handlers, this gathers the selection from this instance's own GetSelected,
    ''' and the empty first argument goes to EditRaw unchanged.
    ''' </summary>
    Private Sub SelectedEditRaw()
        Dim selImages As New dpImages
        GetSelected(selImages, False)
        EditRaw("", selImages)
    End Sub

    Private Sub SelectedPlayAudio()
        Dim selImages As New dpImages
        GetSelected(selImages, False)
        PlayAudio(selImages)
    End Sub

    ''' <summary>
    ''' Returns True when the selection is empty or a Folder-mode confirmation is declined, and
    ''' False after a cancelled dialog, a completed deletion, a Nothing entry in the list or an
    ''' unhandled error.
    ''' </summary>
    Friend Function DeleteCollection(ByRef cTmpImages As dpImages, _
                                          ByRef bRecycle As Boolean, Optional ByVal bRawOnly As Boolean = False) As Boolean



        Dim imgEntry As clImage = Nothing

        Dim bFlagAsCataloged As Boolean


        Dim iContinue As Integer
        Dim sFileList, sFiles As String

        sFileList = ""
        sFiles = ""

        Try
            ' An empty collection only shows a message and reports True without touching any file.
            If cTmpImages.Count = 0 Then
                XtraMessageBox.Show("No images selected, so none to delete")

                Return True
            End If

            'Catalog Control
            'what is displayed in the image control is always the catalog

            'Loop through list and build up string of files to delete
            For Each imgEntry In cTmpImages
                ' A Nothing entry stops the whole operation before any prompt, returning the
                ' default False.
                If imgEntry Is Nothing Then
                    Exit Function
                End If
                sFileList = sFileList & imgEntry.sTitle & ", "
                sFiles = sFiles & imgEntry.sFullPath & ControlChars.NullChar
            Next

            ' The extra NullChar leaves the path list double-null terminated, with each path
            ' already followed by its own NullChar.
            sFiles = sFiles & ControlChars.NullChar

            Dim rtn As System.Windows.Forms.DialogResult
            'Pop up message on override or not
            If displayMode = "Folder" Then
                Dim iNoDeleteConfirm As Integer
                Dim sReq As String
                ' A nonzero no_delete_confirm setting makes the answer Yes without asking; Val
                ' turns a missing or non-numeric setting into 0, which keeps the prompt.
                iNoDeleteConfirm = Val(dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "no_delete_confirm", ""))

                sReq = ""
                If bRawOnly = True Then
                    sReq = " the raw images for "
                Else
                    sReq = ""
                End If

                If bRecycle = True Then
                    If iNoDeleteConfirm = 0 Then

                        rtn = XtraMessageBox.Show("Do you want to move " & sReq & Str(cTmpImages.Count) _
                                            & " images to the Recycle Bin?  They are: " & sFileList, "Confirm Delete", MessageBoxButtons.YesNo)
                    Else
                        rtn = DialogResult.Yes
                    End If

                Else

                    If iNoDeleteConfirm = 0 Then
                        rtn = XtraMessageBox.Show(("Do you wish to delete " & sReq & Str(cTmpImages.Count) _
                                            & " images? They are: " & sFileList), "Confirm Delete", MessageBoxButtons.YesNo)
                    Else
                        rtn = DialogResult.Yes
                    End If

                End If

                ' In Folder mode the user never chooses between view-only and file removal, so the
                ' files are always removed.
                bFlagAsCataloged = True

            Else
                'Pop up dialog to determine if we want to just remove from light table or delete from durable storage

                Dim tmpDel As New dpConfirmDelete
                ' View-only removal is preselected, so accepting the dialog unchanged only takes
                ' images off the light table.
                tmpDel.radioViewOnly.Checked = True

                rtn = tmpDel.ShowDialog(fMain)

                ' OK is turned into Yes so both modes share the Yes test below; any other result
                ' besides Cancel falls through as not Yes and returns True.
                If rtn = DialogResult.OK Then rtn = DialogResult.Yes

                If rtn = DialogResult.Cancel Then
                    tmpDel.Dispose()
                    Return False
                End If

                If tmpDel.radioViewAndFile.Checked = True Then
                    bFlagAsCataloged = True
                Else
                    bFlagAsCataloged = False
                End If

                tmpDel.Dispose()
            End If

            If rtn = DialogResult.Yes Then

                Dim cImg As clImage = Nothing

                'Dispose of all of these one by one
                For Each imgEntry In cTmpImages
                    gStats.ImageDelete(True)

                    Try
                        ' The collection is looked up by path so the shared instance is removed;
                        ' if the lookup fails or finds nothing, the entry passed in is used
                        ' instead.
                        cImg = ImgCollection.Item(imgEntry.sFullPath)
                    Catch ex As Exception
                        dpEx(ex, "Failed to find " & imgEntry.sFullPath & " for deletion", False)
                        cImg = Nothing
                    End Try

                    If cImg Is Nothing Then cImg = imgEntry

                    ' The path check stops the loop from acting on a different image than the one
                    ' requested; a mismatch only shows an error, and the metadata cleanup below
                    ' still runs.
                    If Not cImg Is Nothing AndAlso cImg.sFullPath = imgEntry.sFullPath Then
                        ' For a view-only removal in Virtual mode, the metadata is dropped from
                        ' the catalog collection and saved, so the catalog keeps a record while
                        ' the file stays on disk.
                        If displayMode = "Virtual" AndAlso bFlagAsCataloged = False Then
                            If Not cImg.Meta Is Nothing Then
                                dpLog("Delete Selected: Before Removing from Catalog Collection", "", False)
                                catalogCollection.Remove(cImg.Meta)
                                cImg.MetaSave(True)
                                dpLog("Delete Selected: After Removing from Catalog", "", False)

                            End If
                        End If

                        '--Remove from collection
                        dpLog("Delete Selected: Before removing from ImgCollection", "", False)
                        ImgCollection.Remove(cImg.sFullPath)
                        dpLog("Delete Selected: After removing from ImgCollection", "", False)

                        Try
                            ' The shared collection is cleared separately only when this view
                            ' holds a different collection object, and errors here are ignored so
                            ' the delete carries on.
                            If ImgCollection Is fMain.pubImages.ImgCollection = False Then
                                dpLog("Delete Selected: Before removing from Pubimages ImgCollection", "", False)
                                fMain.pubImages.ImgCollection.Remove(cImg.sFullPath)
                                dpLog("Delete Selected: After removing from Pubimages ImgCollection", "", False)
                            End If
                        Catch

                        End Try

                        dpLog("Delete Selected: Before DELETE FILE", "", False)

                        '--Delete the Image and update cache
                        If displayMode = "Folder" OrElse bFlagAsCataloged Then
                            ' With bRawOnly set, the main file is neither deleted nor cleaned up;
                            ' only the sidecar and raw steps below touch the disk.
                            If bRawOnly = False Then
                                imgEntry.DeleteFile(bRecycle)

                                dpLog("Delete Selected: Before Cleanup", "", False)
                                ' A zero return from DeleteCleanup triggers a status refresh with
                                ' no argument.
                                iContinue = imgEntry.DeleteCleanup(imgEntry.sFullPath, False, True)

                                If iContinue = 0 Then
                                    dpImaging.UpdateStatus(Nothing)
                                End If


                            End If
                        Else
                            dpLog("Delete Selected: Before Cleanup", "", False)
                            ' For a view-only removal, DeleteCleanup is called with its flags
                            ' reversed and the file itself is left in place.
                            iContinue = imgEntry.DeleteCleanup(imgEntry.sFullPath, True, False)
                        End If


                        dpLog("Delete Selected: After DELETE FILE", "", False)

                        If displayMode = "Folder" OrElse bFlagAsCataloged Then
                        imgEntry.DeleteSideCars(bRecycle)

                        If dpAppSettings.bJPEGRaw = True Then
                            Dim sRawFileName As String

                            ' The raw companion is found by HasRaw, then recycled or deleted
                            ' according to bRecycle, and only if it still exists.
                            sRawFileName = imgEntry.HasRaw(False)

                            If sRawFileName <> "" Then
                                dpLog("Delete Selected: Before DELETE/RECYCLE RAW", "", False)
                                If bRecycle = True AndAlso File.Exists(sRawFileName) Then
                                    fileRecycle(sRawFileName, False)
                                ElseIf File.Exists(sRawFileName) Then
                                    File.Delete(sRawFileName)
                                End If
                                dpLog("Delete Selected: After DELETE/RECYCLE RAW", "", False)
                            End If
                        End If
                        End If

                    Else
                        XtraMessageBox.Show("Serious Error:  Tried to delete " & cImg.sFullPath & " when meant to delete " & imgEntry.sFullPath)
                    End If
                    dpLog("Delete Selected: Before DELETE META", "", False)
                    ' Every processed entry, even one that failed the path check, has its metadata
                    ' deleted and its Meta reference cleared.
                    If Not imgEntry.Meta Is Nothing Then
                        imgEntry.Meta.CleanDelete(True)
                    End If
                    imgEntry.Meta = Nothing
                    dpLog("Delete Selected: After DELETE META", "", False)
                Next

                If displayMode = "Folder" OrElse bFlagAsCataloged Then
                    If Not FileFolder Is Nothing Then
                        BackgroundCode.backSetStatus("Images Deleted.  Displaying: " & FileFolder.Name, "", "", False, False)
                    Else
                        BackgroundCode.backSetStatus("Images Deleted.", "", "", False, False)
                    End If
                    ' imgEntry now holds the last image in the loop, so DeletedImage gets that
                    ' path with -1.
                    DeletedImage(imgEntry.sFullPath, -1)
                    Return False
                End If

            Else
                ' A No answer leaves every file and collection untouched and reports True.
                Return True
            End If

        Catch ex As Exception
            dpEx(ex, "Unhandled error in Delete with file " & imgEntry.sFullPath, True)

        End Try

    End Function


End Class
End Namespace
