' Handles the main form's menu, toolbar and preview events for the catalog database, reports, help
' links and the image preview. Most handlers pass straight to shared helpers such as pubImages,
' DP.DPDB, dpImaging, webBrowseURL and SetSkin. Failures are reported through dpEx and not
' rethrown. The largest piece is SaveChanges, which reads the checked nodes in the keyword and
' category trees and the light table caption, and applies them to each image in
' pubImages.mSelectedImages. It saves each changed image's metadata and, when IPTC sync is on,
' writes it back into the file. SaveChanges runs whenever the form loses focus, so edits are
' committed without a separate save command.
Imports Atalasoft
Imports Atalasoft.Utils
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.Codec.Jpeg
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Timers
Imports System.Windows.Forms

Imports DevExpress.Data.Filtering
Imports DevExpress.Xpo
Imports DevExpress.XtraEditors
Imports DevExpress.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid


Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Launch non-modal internet tools"
    ''' <summary>
    ''' Maps the clicked entry's position in the list to a fixed web address; an index with no Case
    ''' opens nothing, so reordering the list's strings changes which site each entry opens.
    ''' </summary>
    Private Sub EditorialResources_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditorialResources.ItemClick
        Dim resourceList As DevExpress.XtraBars.BarListItem = e.Item
        Select Case resourceList.ItemIndex
            Case 0              'IPTC Org
                webBrowseURL("http://www.iptc.org")
            Case 1              'Editorial Photo
                webBrowseURL("http://www.editorialphoto.com/")
            Case 2              'Editorial Rate
                webBrowseURL("http://www.editorialphoto.com/resources/estimator/")
            Case 3              'NPPA
                webBrowseURL("http://www.nppa.org")
            Case 4              'AP Style Book
                webBrowseURL("http://www.apstylebook.com/")
        End Select
    End Sub

    ''' <summary>
    ''' Only entry 0 has a site; any other index is ignored.
    ''' </summary>
    Private Sub SportsResources_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles SportsResources.ItemClick
        Dim resourceList As DevExpress.XtraBars.BarListItem = e.Item
        Select Case resourceList.ItemIndex
            Case 0              'Sports Shooter
                webBrowseURL("http://www.sportsshooter.com")
        End Select
    End Sub


    ''' <summary>
    ''' Uses the same index-to-site mapping as the editorial list, here with two entries.
    ''' </summary>
    Private Sub EventResources_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            EventResources.ItemClick
        ' The local reuses the control's name and hides it inside this method; it holds the
        ' clicked item taken from e.
        Dim EventResources As DevExpress.XtraBars.BarListItem = e.Item
        Select Case EventResources.ItemIndex
            Case 0          'WPPI
                webBrowseURL("http://www.wppinow.com")
            Case 1          'Rangefinder
                webBrowseURL("http://www.rangefindermag.com/")
        End Select
    End Sub
#End Region
#Region "Menu code for shortcut buttons"
    ''' <summary>
    ''' Delegates to the image view, which acts on its own current selection.
    ''' </summary>
    Private Sub btnRecordEvent_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRecordEvent.ItemClick
        pubImages.RecordSelected()
    End Sub

#End Region 'Menu code for shortcut buttons
#Region "Sort Order"

    ''' <summary>
    ''' Both sort buttons pass a fixed descending order and the same True flag to sortTable.
    ''' </summary>
    Private Sub btnSortPriority_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles btnSortPriority.ItemClick
        sortTable(clImgView.SortOrderValue.SORT_PRIORITY_DESCENDING, True)
    End Sub

    Private Sub btnSortCaptureDate_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles btnSortCaptureDate.ItemClick
        sortTable(clImgView.SortOrderValue.SORT_CAPTURE_DESCENDING, True)
    End Sub

#End Region 'Sort Order

#Region "Image Properties Form"
    ''' <summary>
    ''' Shows the image properties dialog modally, opened on tab iTab. A fresh frmImageProperties is
    ''' built on each call, and the instance kept in m_ImageProperties from the previous call is
    ''' disposed first, so only one is held at a time.
    ''' </summary>
    Friend Sub DisplayPropsForm(ByVal iTab As Integer)
        Try
            bBackgroundDisplay = False
            If Not m_ImageProperties Is Nothing Then
                m_ImageProperties.Dispose()
            End If
            m_ImageProperties = New frmImageProperties
            ' A failure in Init or SetTab is logged and the dialog is still shown, so a bad tab
            ' index does not block the viewer.
            Try
                m_ImageProperties.Init()
                m_ImageProperties.SetTab(iTab)
            Catch ex As Exception
                dpEx(ex, "Error initializing image property viewer.", False)
            End Try
            ' If the preview holds no valid image, a blank 100 x 100 24-bit image is assigned so
            ' the viewer has something to draw.
            If Not dpImaging.IsValid(m_ImageProperties.ctlImagePreview.Image) Then
                m_ImageProperties.ctlImagePreview.Image = New AtalaImage(100, 100, Atalasoft.Imaging.PixelFormat.Pixel24bppBgr)
            End If
            ' ShowDialog blocks until the dialog closes; the form stays in m_ImageProperties
            ' afterwards and is disposed on the next call.
            m_ImageProperties.ShowDialog(Me)
        Catch ex As Exception
            dpEx(ex, "Error launching image property viewer.", False)
        End Try
    End Sub
#End Region
    '
    '************************************************
    ' BEGIN DATABASE MAINTENANCE CODE
    '************************************************
    '
    '************************************************
    ' Menu item to Compact and Repair the current 
    ' database
    '************************************************

    Private Sub mnuDBCompact_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            mnuDBCompact.ItemClick
        ' Compact and repair is handed to clDB as a single step.
        clDB.CompactAndRepair()
    End Sub

    ''' <summary>
    ''' Resets the low-light alert button each time the preview image is replaced, so an alert
    ''' raised for the previous image is not left showing.
    ''' </summary>
    Private Sub comImagePreview_ImageChanged(ByVal sender As Object, ByVal e As Atalasoft.Imaging.ImageEventArgs) Handles _
            comImagePreview.ImageChanged
        'config low light alert
        fMain.btnShowPreviewwithonly4stopsofLight.Reset()
    End Sub

    Private Sub comImagePreview_MouseMovePixel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
            comImagePreview.MouseMovePixel
        ' Static keeps the flag between calls, so a pixel event that arrives while the previous
        ' one is still running returns at once instead of stacking eye-dropper updates.
        Static fMovePixelBusy As Boolean
        If fMovePixelBusy Then      'skip out if still processing a previous call
            Return
        End If
        fMovePixelBusy = True
        Try        'Update Image Preview Tree
            If Not e Is Nothing Then
                ' Only plain moves sample the pixel; moves with a mouse button held (drags) are
                ' ignored.
                If e.Button = Windows.Forms.MouseButtons.None Then          'This is a regular move (not drag).
                    If bPreviewOkay AndAlso Not (sender Is Nothing) Then    'We have an image!
                        dpEyeDropper(CType(sender, Atalasoft.Imaging.WinControls.WorkspaceViewer), e.X, e.Y)
                    End If
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Failure updating EyeDropper", False)
        Finally
            ' The flag is cleared in Finally so an exception in the eye dropper does not leave the
            ' handler blocked for good.
            fMovePixelBusy = False
        End Try
    End Sub

    '************************************************
    ' Menu item to Back up the current database
    '************************************************
    Private Sub mnuDBBackup_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
        mnuDBBackup.ItemClick
        ' Backup and restore are handed entirely to DP.DPDB.
        DP.DPDB.dbBackup()
    End Sub
    Private Sub mnuDBRestore_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
        mnuDBRestore.ItemClick
        DP.DPDB.dbRestore()
    End Sub

    'Reports
    Private Sub btnReportEvents_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            btnReportEvents.ItemClick
        ' Builds the report from every DPEvent object. Reading Count fills the collection, and an
        ' empty result shows a message instead of an empty preview.
        Dim Rpt As rptEventList = New rptEventList
        Try
            Dim xColl As XPCollection = New XPCollection(GetType(imageDB.DPEvent))
            If xColl.Count > 0 Then
                Rpt.SetCollection(xColl)
                Rpt.CreateDocument()
                Rpt.ShowPreview()
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show("No image events to report on.")
            End If
        Catch ex As Exception
            dpEx(ex, "Failure creating event report", True)
        End Try
    End Sub
    'Reports
    Private Sub btnReportEventList_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            btnReportEventList.ItemClick
        ' Follows the same flow as the events report above, but uses the rptEventLists layout and
        ' its own empty message.
        Dim Rpt As rptEventLists = New rptEventLists
        Try
            Dim xColl As XPCollection = New XPCollection(GetType(imageDB.DPEvent))
            If xColl.Count > 0 Then
                Rpt.SetCollection(xColl)
                Rpt.CreateDocument()
                Rpt.ShowPreview()
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show("No events to report on.")
            End If
        Catch ex As Exception
            dpEx(ex, "Failure creating event report", True)
        End Try
    End Sub

#Region "Setup Wizard Form"

    ''' <summary>
    ''' The setup form is disposed as soon as its modal session ends.
    ''' </summary>
    Private Sub btnRunSetupWizard_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
        btnRunSetupWizard.ItemClick
        Dim setupForm As New frmSetup
        setupForm.ShowDialog()
        setupForm.Dispose()
    End Sub

#End Region
#Region "Turn on JPEGRaw Views"
    Private Sub btnViewJPEGRAW_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            btnViewJPEGRAW.ItemClick
        ' Copies the button's Down state straight into bJPEGRaw, then redisplays the current
        ' folder so the view reflects the new setting.
        If CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem).Down Then
            dpAppSettings.bJPEGRaw = True
        Else
            dpAppSettings.bJPEGRaw = False
        End If
        pubImages.DisplayFolder("", True, False, True)
    End Sub
#End Region

    ''' <summary>
    ''' Any loss of focus on the main form commits pending keyword, category and caption edits.
    ''' </summary>
    Private Sub frmMain_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        SaveChanges()
    End Sub

    ''' <summary>
    ''' Applies pending edits from treeKeywords, treeCategories and the light table to each selected
    ''' image. Checked tree nodes are gathered once into temp lists. For each image, a fresh copy of
    ''' those lists is reconciled against the image's current keywords and categories: matched
    ''' entries that are unchecked are removed, other matches stay, and checked entries not yet on
    ''' the image are added. Changed images are saved to the database, and also written to the file
    ''' when IPTC sync allows.
    ''' </summary>
    Friend Sub SaveChanges()
        ' This Static flag blocks re-entry, for example a focus change raised by the wait or
        ' warning dialogs while a save is under way.
        Static fSaveChangeBusy As Boolean
        If fSaveChangeBusy Then
            Return
        End If

        ' Handle category and keyword updates - If the Keyword Tree has changed (checkbox event)
        If Not treeKeywords.Edited AndAlso Not treeCategories.Edited AndAlso Not cLightTable.IsEdited() Then
            'nothing changed
            Exit Sub
        Else
            fSaveChangeBusy = True
            Dim bUpdateKeywordsChanged As Boolean = False
            Dim bUpdateCategoryChanged As Boolean = False
            Dim bIPTCWriteRequired As Boolean = False
            Dim arrKeywords As SortedList = Nothing
            Dim arrKeywordsTemp As New SortedList()
            Dim arrCategories As SortedList = Nothing
            Dim arrCategoriesTemp As New SortedList()
            Dim bimageChange As Boolean     'Flag if any metadata change has taken place
            bimageChange = False

            ' Update Selected Images
            Dim newKeys As SortedList = Nothing
            Dim bNoChecks As Boolean = False
            ' GetChecked fills bNoChecks through its argument. A non-Nothing result means the
            ' keyword list changed; each node's check state is copied onto its keyword object,
            ' keyed by KeywordName.
            newKeys = treeKeywords.GetChecked(True, bNoChecks, False)
            If Not (newKeys Is Nothing) Then
                For Each kwInfo As cTree.TreeNodeInfo In newKeys.Values
                    Dim keyword As imageDB.Keyword = kwInfo.NodeObject
                    keyword.Checked = kwInfo.Checked
                    arrKeywordsTemp.Add(keyword.KeywordName, keyword)
                Next
                bUpdateKeywordsChanged = True
            Else
                If bNoChecks Then              'NoChecks was set which stops keywords coming out even though changed
                    bUpdateKeywordsChanged = True           'So delete.
                End If
            End If

            ' bNoChecks is reset so the keyword result does not carry into the category check.
            ' Categories are keyed by FullPath, not by name, so two categories with the same leaf
            ' name under different parents stay distinct.
            bNoChecks = False
            newKeys = treeCategories.GetChecked(True, bNoChecks, False)
            If Not (newKeys Is Nothing) Then
                For Each catInfo As cTree.TreeNodeInfo In newKeys.Values
                    Dim cat As imageDB.Category = catInfo.NodeObject
                    cat.Checked = catInfo.Checked
                    arrCategoriesTemp.Add(cat.FullPath, cat)
                Next
                bUpdateCategoryChanged = True
            Else
                If bNoChecks Then              'NoChecks was set which stops keywords coming out even though changed
                    bUpdateCategoryChanged = True           'So delete.
                End If
            End If


            ' The wait dialog is created before the loop and reused for every image; its caption
            ' is changed per image when files are written.
            Dim g As DevExpress.Utils.WaitDialogForm = New DevExpress.Utils.WaitDialogForm("Saving Changes", "Image Data Save", New Size(500, 50))
            g.AutoSize = True
            g.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowOnly
            Dim f As frmWarning = Nothing
            Try
                ' A file write is needed only if either tree reports an IPTC edit or the light
                ' table was edited.
                If treeKeywords.IPTCEdited OrElse _
                    treeCategories.IPTCEdited OrElse _
                        cLightTable.IsEdited Then

                    bIPTCWriteRequired = True
                End If

                dpLog("SaveChanges UpdateKey: " & bUpdateKeywordsChanged.ToString _
                    & " ::UpdateCat: " & bUpdateCategoryChanged.ToString _
                    & " ::IPTCKey: " & treeKeywords.IPTCEdited.ToString _
                    & " ::IPTCCat: " & treeCategories.IPTCEdited.ToString, "", False)

                Cursor.Current = Cursors.WaitCursor
                ' Each selected image is handled in turn. A failure inside the per-image file
                ' write is logged by the inner Catch and the loop goes on. Any other exception
                ' ends the whole loop through the outer Catch.
                For Each mySelectImg As clImage In pubImages.mSelectedImages
                    'Caption updated in image preview? Update and write XMP (and other) settings
                    ' Copy the data and perform updates on the copy (In case the operation is canceled).
                    dpUtil.Utility.CopySortedList(arrCategoriesTemp, arrCategories)
                    ' Fresh copies are needed for each image because the reconcile loop below
                    ' removes the entries it matches; reusing one list would hand the next image a
                    ' list already stripped by the previous one.
                    dpUtil.Utility.CopySortedList(arrKeywordsTemp, arrKeywords)
                    bimageChange = False
                    'Ensure metadata is loaded before update
                    If ((mySelectImg.Meta Is Nothing)) Then
                        ' MetaLoad runs only when Meta is Nothing, because every step below
                        ' dereferences mySelectImg.Meta.
                        mySelectImg.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                    End If
                    If bUpdateKeywordsChanged Then
                        ' Add and / or remove selected Keywords
                        If (mySelectImg.Meta.Keywords.Count > 0) Then
                            Dim deletekw As imageDB.Keyword
                            ' Count down because entries are removed by index inside the loop,
                            ' and counting up would skip the item after each removal. A
                            ' keyword on the image that is in arrKeywords stays unless unchecked, and is dropped
                            ' from arrKeywords so it is not added again; one that is not in
                            ' arrKeywords is removed from the image.
                            For count As Integer = (mySelectImg.Meta.Keywords.Count - 1) To 0 Step -1
                                deletekw = CType(mySelectImg.Meta.Keywords.Object(count), imageDB.Keyword)
                                ' Example: the tree has "Sport" unchecked and "Race" checked, and
                                ' the image has "Sport". "Sport" is found and is unchecked, so it
                                ' is removed from the image and dropped from arrKeywords. "Race"
                                ' is left in arrKeywords and is added below.
                                If Not arrKeywords Is Nothing AndAlso arrKeywords.ContainsKey(deletekw.KeywordName) Then       ' Image has keyword, but it is already known, so it does not need to be added
                                    Dim keptkw As imageDB.Keyword = arrKeywords.Item(deletekw.KeywordName)
                                    If (keptkw.Checked = CheckState.Unchecked) Then
                                        mySelectImg.Meta.Keywords.Remove(deletekw)
                                        deletekw.Save()
                                        bimageChange = True
                                    End If
                                    arrKeywords.Remove(deletekw.KeywordName)
                                Else            'this is a keyword to delete
                                    If Not arrKeywords Is Nothing Then
                                        Dim delkeyword As imageDB.Keyword = arrKeywords.Item(deletekw.KeywordName)
                                        If Not (delkeyword Is Nothing) Then
                                            If (delkeyword.Checked = CheckState.Unchecked) Then
                                                mySelectImg.Meta.Keywords.Remove(mySelectImg.Meta.Keywords.Object(count))
                                            End If
                                            deletekw.Save()
                                            bimageChange = True
                                        Else
                                            mySelectImg.Meta.Keywords.Remove(deletekw)
                                            deletekw.Save()
                                            bimageChange = True
                                        End If
                                    Else                'arrKeywords is Nothing so remaining entries are to delete
                                        mySelectImg.Meta.Keywords.Remove(deletekw)
                                        deletekw.Save()
                                        bimageChange = True
                                    End If
                                End If
                            Next
                        End If
                        ' After reconciliation, arrKeywords holds only entries the image did not
                        ' already have. Of these, only the ones marked Checked are added; entries
                        ' in any other check state are ignored.
                        If Not arrKeywords Is Nothing AndAlso arrKeywords.Count > 0 Then
                            For Each KWObj As imageDB.Keyword In arrKeywords.Values
                                If KWObj.Checked = CheckState.Checked Then
                                    mySelectImg.Meta.AddKeyword(KWObj, False, False)
                                    bimageChange = True
                                End If
                            Next
                        End If
                    End If
                    ' Performs the same reconciliation as for keywords, with categories matched on
                    ' FullPath.
                    If bUpdateCategoryChanged Then
                        ' Add and / or remove selected Categories
                        If (mySelectImg.Meta.Categories.Count > 0) Then
                            Dim deletecat As imageDB.Category
                            For count As Integer = (mySelectImg.Meta.Categories.Count - 1) To 0 Step -1
                                deletecat = CType(mySelectImg.Meta.Categories.Object(count), imageDB.Category)
                                If Not arrCategories Is Nothing AndAlso arrCategories.ContainsKey(deletecat.FullPath) Then       ' Image has Category, but it is already known, so it does not need to be added
                                    Dim keptcat As imageDB.Category = arrCategories.Item(deletecat.FullPath)
                                    If (keptcat.Checked = CheckState.Unchecked) Then
                                        mySelectImg.Meta.Categories.Remove(deletecat)
                                        deletecat.Save()
                                        bimageChange = True
                                    End If
                                    arrCategories.Remove(deletecat.FullPath)
                                Else        'This is a cat to delete
                                    If Not arrCategories Is Nothing Then
                                        Dim delcat As imageDB.Category = arrCategories.Item(deletecat.FullPath)
                                        If Not (delcat Is Nothing) Then
                                            If (delcat.Checked = CheckState.Unchecked) Then
                                                mySelectImg.Meta.Categories.Remove(deletecat)
                                            End If
                                            deletecat.Save()
                                            bimageChange = True
                                        Else
                                            mySelectImg.Meta.Categories.Remove(mySelectImg.Meta.Categories.Object(count))
                                            deletecat.Save()
                                            bimageChange = True
                                        End If
                                    Else
                                        mySelectImg.Meta.Categories.Remove(deletecat)
                                        deletecat.Save()
                                        bimageChange = True
                                    End If
                                End If
                            Next
                        End If
                        ' Each added category is also logged with its IPTC path and the image
                        ' file.
                        If Not arrCategories Is Nothing AndAlso arrCategories.Count > 0 Then
                            For Each CatObj As imageDB.Category In arrCategories.Values
                                If CatObj.Checked = CheckState.Checked Then
                                    mySelectImg.Meta.AddCategory(CatObj, False, False)
                                    dpLog("Added Metadata category: " & CatObj.IPTCCategoryPath & " to: " & mySelectImg.sFullPath, "", False)
                                    bimageChange = True
                                End If
                            Next
                        End If
                    End If
                    Try
                        ' The caption is applied only when it was edited and is not blank, so
                        ' clearing the caption box does not erase an existing caption. The same
                        ' caption goes to every selected image.
                        If cLightTable.CaptionEdited AndAlso Trim(cLightTable.editCaption.EditValue.ToString) <> "" Then
                            mySelectImg.Meta.IPTC.Caption = cLightTable.editCaption.EditValue.ToString
                            bimageChange = True
                        End If
                    Catch ex As Exception
                        dpEx(ex, "Failed to read back caption", False)
                    End Try
                    ' A keyword edit in the light table counts as a change even when the trees
                    ' made none, so the image is saved and, if allowed, written to its file.
                    Try
                        If (cLightTable.KeywordEdited) Then
                            bimageChange = True
                        End If
                    Catch ex As Exception
                        dpEx(ex, "No light table", False)
                        'ensures usable on other than starter
                    End Try
                    ' The file is written only when three things hold: this image changed, an
                    ' IPTC-relevant edit was made, and the IPTC sync setting is on. Otherwise only
                    ' the database copy is saved.
                    If bimageChange AndAlso bIPTCWriteRequired AndAlso dpAppSettings.bIPTCSync Then
                        'Now we've updated the data base version of the image we can update the images IPTC metadata
                        If g Is Nothing Then
                            g = New DevExpress.Utils.WaitDialogForm("Saving Image info to: " & mySelectImg.sTitle, "Writing Image Captions", New Size(500, 50))
                        Else
                            g.Caption = "Saving Image info to: " & mySelectImg.sTitle
                        End If
                        Try
                            If f Is Nothing Then
                                ' The warning form is created once and reused for each later
                                ' image; its bShow flag decides whether it is displayed.
                                f = New frmWarning("WriteIPTC")
                            End If
                            ' MetaSave runs before the warning, so choosing Cancel skips only the
                            ' file write; the database already holds the new values.
                            mySelectImg.MetaSave(True)
                            Dim bValid As Boolean = True        'required to prevent unused variable warning - which can't be ignored with this architecture.
                            If Not f Is Nothing Then
                                If f.bShow Then
                                    If (f.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel) Then
                                        bValid = False
                                    End If
                                End If
                            End If
                            If bValid Then
                                g.Show()
                                dpLog("Writing Image info for file: " & mySelectImg.sFullPath, "", True)
                                ' The same Meta object is passed as both metadata arguments.
                                mySelectImg.WriteUpdatedMetaData(mySelectImg.Meta, mySelectImg.Meta, False, True, False, True)
                            End If
                        Catch ex As Exception
                            dpEx(ex, "Failure updating Image info in file: " & mySelectImg.sFullPath, True)
                        Finally
                        End Try
                    Else
                        ' On this path MetaSave runs for any change to this image, so the
                        ' database is updated even when the file is not written.
                        If bimageChange Then
                            mySelectImg.MetaSave(True)
                        End If
                    End If
                Next
                ' Clears the caption edit flag after the loop, so a later SaveChanges does not
                ' apply the caption again.
                cLightTable.CaptionEdited = False
            Catch ex As Exception
                dpEx(ex, "Failure updating Categories and Keywords", True)
            Finally
                ' Finally disposes both dialogs and clears the tree and busy flags even after a
                ' failure, so pending tree edits are dropped rather than retried on the next focus
                ' change.
                If Not (g Is Nothing) Then
                    g.Dispose()
                End If
                If Not (f Is Nothing) Then
                    f.Dispose()
                End If
                Cursor.Current = Cursors.Default
                treeKeywords.Edited = False
                treeCategories.Edited = False
                fSaveChangeBusy = False
            End Try
        End If
        ' Light table edit flags are cleared only here, after the save loop has run.
        cLightTable.ClearEdited()
        treeKeywords.Edited = False
        treeCategories.Edited = False
        fSaveChangeBusy = False

    End Sub

    ''' <summary>
    ''' Commits edits through SaveChanges; this method has no Handles clause.
    ''' </summary>
    Private Sub treeKeywords_LostFocus()
        SaveChanges()
    End Sub

#Region "Launch non-modal internet tools"
    Private Sub mnuGettingStartedPDF_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            mnuGettingStartedPDF.ItemClick
        ' Help file paths are relative, under the help folder.
        Launch("help\GettingStarted.PDF")
    End Sub

    Private Sub mnuUserGuidePDF_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            mnuUserGuidePDF.ItemClick
        Launch("help\UserGuide.PDF")
    End Sub
#End Region

    ''' <summary>
    ''' Watching starts only after the user confirms the default shoot folder. Releasing the button
    ''' turns raised events off but keeps the path.
    ''' </summary>
    Private Sub chkWatchImages_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles chkWatchImages.ItemClick
        If chkWatchImages.Down Then
            Dim res As DialogResult = DevExpress.XtraEditors.XtraMessageBox.Show(String.Format("Do you wish to monitor the folder: {0} for new images?", DefaultShootFolder()), SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
            If res = Windows.Forms.DialogResult.Yes Then
                fsWatchImages.Path = DefaultShootFolder()
                fsWatchImages.EnableRaisingEvents = True
            End If
        Else
            fsWatchImages.EnableRaisingEvents = False
        End If
    End Sub

    Private Sub fsWatchImages_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles fsWatchImages.Created
        dpLog("Image file: " & e.FullPath, " just created.", True)
        ' Sort order is forced to date descending before the redisplay. The view then switches to
        ' the folder holding the new file, even if another folder was shown before.
        pubImages.SortOrder = clImgView.SortOrderValue.SORT_DATE_DESCENDING
        pubImages.DisplayFolder(Path.GetDirectoryName(e.FullPath), True, True, True)
    End Sub

    Private Sub comImagePreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles comImagePreview.MouseDown
        Try
            ' A right-click runs one automatic correction on the preview image in place: Shift
            ' gives AutoContrast, Ctrl gives AutoColor, and neither gives AutoLevels. Shift is
            ' tested first, so Shift+Ctrl gives AutoContrast. Each call is followed by Refresh so
            ' the change shows.
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                Try
                    Cursor.Current = Cursors.WaitCursor
                    If (System.Windows.Forms.Control.ModifierKeys And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then
                        dpImaging.AutoContrast(comImagePreview.Image, 0.001, 0, 255, 1.0)
                        comImagePreview.Refresh()
                    ElseIf (System.Windows.Forms.Control.ModifierKeys And System.Windows.Forms.Keys.Control) = System.Windows.Forms.Keys.Control Then
                        dpImaging.AutoColor(comImagePreview.Image, 0.001)
                        comImagePreview.Refresh()
                    Else
                        dpImaging.AutoLevels(comImagePreview.Image, 0.001, 1.0)
                        comImagePreview.Refresh()
                    End If
                Catch ex As Exception
                    dpEx(ex, "Error in Auto Processing", False)
                Finally
                    Cursor.Current = Cursors.Default
                End Try
            End If

        Catch ex As Exception
            dpEx(ex, "Exception handling mouse down on image preview", False)
        End Try
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it acts only on link collections it is attached to. It re-sorts by
    ''' caption only on Add; removals leave the order as it is.
    ''' </summary>
    Public Sub ItemLinks_CollectionChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If e.Action = CollectionChangeAction.Add Then
            Dim links As DevExpress.XtraNavBar.NavLinkCollection = CType(sender, DevExpress.XtraNavBar.NavLinkCollection)
            links.SortByCaption()
        End If
    End Sub

#Region "Utilities"


    '************************************************
    ' Menu item to refresh the view (re-filter)
    '************************************************
    Private Sub btnViewRefresh_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            btnViewRefresh.ItemClick
        ' Passes the same empty folder argument as the JPEG RAW toggle to redisplay the current
        ' view.
        pubImages.DisplayFolder("", True, True, True)
    End Sub

    Private Sub btnImportKeywords_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            btnImportKeywords.ItemClick
        ' The tree is refreshed in Finally so it shows whatever was imported even if the import
        ' fails partway; the form cursor is reset in case the import changed it.
        Try
            DP.DPDB.ImportKeywords()
        Catch ex As Exception
            dpEx(ex, "Failure importing keywords", True)
        Finally
            'refresh tree
            treeKeywords.RefreshTree(False)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnReportKeywords_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            btnReportKeywords.ItemClick
        ' The collection to report on is chosen by name.
        DP.DPDB.PrintCollection("Keywords")
    End Sub

    Private Sub btnReportCategories_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            btnReportCategories.ItemClick
        DP.DPDB.PrintCollection("Categories")
    End Sub

    Private Sub btnImportCategories_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            btnImportCategories.ItemClick
        XtraMessageBox.Show("Not implemented yet")
    End Sub

    Private Sub popupImageMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupImageMenu.Popup
        dpLog("Popup menu", "", False)
    End Sub

    ''' <summary>
    ''' Orphan removal is done entirely in DP.DPDB.
    ''' </summary>
    Private Sub btnCatalogUtilitiesOrphans_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            btnCatalogUtilitiesOrphans.ItemClick
        DP.DPDB.RemoveOrphans()
    End Sub

    Private Sub btnHelpCheckUpdates_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
            btnHelpCheckUpdates.ItemClick
        ' If PingHome sets bResponse to False, its message is extended with an offer to open the
        ' update site. Otherwise the message is shown unchanged.
        Dim bResponse As Boolean = True
        Dim sVers As String = dpUtil.Web.PingHome(bResponse, True)
        If Not bResponse Then
            sVers &= ". Do you wish to visit the update site now?"
            Dim res As DialogResult = DevExpress.XtraEditors.XtraMessageBox.Show(sVers, SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
            If res = Windows.Forms.DialogResult.Yes Then
                webBrowseURL("http://www.vendor-updates.example/dp6/update.htm")
            End If
            Return
        End If
        XtraMessageBox.Show(sVers)
    End Sub

    Private Sub btnOpen_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOpen.ItemClick
        XtraMessageBox.Show("Please use Open External Folder or the file tree to navigate to files")
    End Sub

    ''' <summary>
    ''' Sets the filing root; a rejected path is logged, not rethrown.
    ''' </summary>
    Friend Sub SetFilingLocation(ByVal Path As String)
        Try
            dpUtil.FC.Root = Path
        Catch ex As Exception
            dpEx(ex, "Unable to set filing location to: " & Path, False)
        End Try

    End Sub

    ''' <summary>
    ''' Each style button passes a fixed skin name string to SetSkin; the strings must match names
    ''' that SetSkin recognises.
    ''' </summary>
    Private Sub btnStyleWindowsXP_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleWindowsXP.ItemClick
        SetSkin("XP")
    End Sub

    Private Sub btnStyleAsphalt_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleAsphalt.ItemClick
        SetSkin("The Asphalt World")
    End Sub

    Private Sub btnStyleCarmel_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleCarmel.ItemClick
        SetSkin("Carmel")
    End Sub

    Private Sub btnStyleOffice2003_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleOffice2003.ItemClick
        SetSkin("Office2003")
    End Sub

    Private Sub btnStyleOfficeXP_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleOfficeXP.ItemClick
        SetSkin("Flat")
    End Sub

    Private Sub btnStyleGlassOceans_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleGlassOceans.ItemClick
        SetSkin("Glass Oceans")
    End Sub
#End Region 'Utilities

End Class
