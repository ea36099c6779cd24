' Writes an image's IPTC metadata from the program's ImageMetaData objects through two routes: the
' DPEXIFCtrl control, which edits tags in an opened file, and an Atalasoft IptcCollection.
' IPTCWriteTags writes the single-value tags and then hands keywords and categories to
' IPTCUpdateKeywords and IPTCUpdateCategories, which can first strip the existing tags of that
' kind. When asked, each written value is also copied back into the old metadata object so it
' reflects what the file now holds. IPTCSaveFile is called once the control's edits are done; it
' saves them to a temporary file and moves that file over the original. exifTransferIPTCData fills
' a collection tag by tag through iptcUpdateATag.
Imports System.IO
Imports System.ComponentModel
Imports System.Security
Imports System.Runtime.InteropServices

Imports DigitalPro.imageDB
Imports System.Windows.Forms

Partial Public Module exifCode
    ''' <summary>
    ''' Returns True unless a group of tags throws. Each group has its own Try, so one failing group
    ''' is logged, the result becomes False, and the later groups are still written. Single-value
    ''' tags are written only when bSync is False; keywords and categories are always written. With
    ''' bUpdate, every written value is copied into oldEStruct by UpdateString, so the caller's old
    ''' object ends up matching the new values.
    ''' </summary>
    Public Function IPTCWriteTags(ByRef mod_ctlexif As DPEXIFLib.DPEXIFCtrl, ByVal oldEStruct As imageDB.ImageMetaData, ByVal newEStruct As imageDB.ImageMetaData, _
    ByVal bBatchAdd As Boolean, Optional ByVal bSync As Boolean = False, Optional ByVal bUpdate As Boolean = False) As Boolean
        Dim lNumberOfTagsSet As Integer
        Dim i As Integer
        Dim dtDataTime As Date
        ' Starts as True and is only ever set to False, so a later group that succeeds cannot hide
        ' an earlier failure.
        IPTCWriteTags = True


        ' we need to set some default values New values.
        ' will always fill up the oldvalues if they are missing with the current ones in IPTC so user can see ONLY the IPTC changes we make but not have blank old values when they could exist

        ' ****************** File Info
        If Not bSync Then
            Try
                ' add values to blank old1s lest we lose those values feeding empties to empties
                If oldEStruct Is Nothing Then oldEStruct = New ImageMetaData(DP.DPDB.dbSession)
                ' Empty objects replace missing ones only here, on the path where bSync is False;
                ' the keyword and category calls further down use the arguments as they were
                ' passed.
                If newEStruct Is Nothing Then newEStruct = New ImageMetaData(DP.DPDB.dbSession)
                IPTCModifyTag(mod_ctlexif, &H5S, oldEStruct.IPTC.Object_Name, newEStruct.IPTC.Object_Name, bBatchAdd)
                ' Each IPTCModifyTag call is followed by UpdateString on the same field, so the
                ' old object changes only after the tag has been handed to the control.
                UpdateString(oldEStruct.IPTC.Object_Name, newEStruct.IPTC.Object_Name, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &HAS, oldEStruct.IPTC.Urgency, newEStruct.IPTC.Urgency, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Urgency, newEStruct.IPTC.Urgency, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &HFS, oldEStruct.IPTC.Category, newEStruct.IPTC.Category, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Category, newEStruct.IPTC.Category, bBatchAdd, bUpdate)
            Catch ex As Exception
                dpEx(ex, "Failure setting initial IPTC tags", True)
                IPTCWriteTags = False
            End Try
            ' ***************** Special Instructions
            Try
                IPTCModifyTag(mod_ctlexif, &H28S, oldEStruct.IPTC.Special_Instructions, newEStruct.IPTC.Special_Instructions, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Special_Instructions, newEStruct.IPTC.Special_Instructions, bBatchAdd, bUpdate)
            Catch ex As Exception
                dpEx(ex, "Failure setting Special instruction tag", True)
                IPTCWriteTags = False
            End Try

            ' ********************* Date & Time
            Try
                ' When neither object has a creation date, one is built from the EXIF DateTime if
                ' there is one. Otherwise both fields stay blank when they are written.
                If oldEStruct.IPTC.Creation_Date = "" And newEStruct.IPTC.Creation_Date = "" Then
                    If oldEStruct.HasEXIF AndAlso oldEStruct.EXIF.DateTime <> "" Then
                        dtDataTime = DP.dpMakeDate(oldEStruct.EXIF.DateTime, Date.MinValue, Nothing)
                        ' Puts the converted EXIF date and time into newEStruct so the two writes
                        ' below can pick them up.
                        IPTCSetDateTime(dtDataTime, newEStruct)
                    End If
                    'Time to get the IPTC equiv of the Exif date
                    IPTCModifyTag(mod_ctlexif, &H37S, oldEStruct.IPTC.Creation_Date, newEStruct.IPTC.Creation_Date, bBatchAdd)
                    UpdateString(oldEStruct.IPTC.Creation_Date, newEStruct.IPTC.Creation_Date, bBatchAdd, bUpdate)
                    IPTCModifyTag(mod_ctlexif, &H3CS, oldEStruct.IPTC.Creation_Time, newEStruct.IPTC.Creation_Time, bBatchAdd)
                    UpdateString(oldEStruct.IPTC.Creation_Time, newEStruct.IPTC.Creation_Time, bBatchAdd, bUpdate)
                    ' Blanks the derived date and time in the caller's new object once they are
                    ' written. With bUpdate, oldEStruct has already kept them through
                    ' UpdateString.
                    newEStruct.IPTC.Creation_Date = ""
                    newEStruct.IPTC.Creation_Time = ""
                ElseIf newEStruct.IPTC.Creation_Date <> "" And newEStruct.IPTC.Creation_Time <> "" Then
                    ' Only reached when a new date exists. Both a new date and a new time must be
                    ' present; if only one is given, neither tag is written.
                    IPTCModifyTag(mod_ctlexif, &H37S, oldEStruct.IPTC.Creation_Date, newEStruct.IPTC.Creation_Date, bBatchAdd)
                    UpdateString(oldEStruct.IPTC.Creation_Date, newEStruct.IPTC.Creation_Date, bBatchAdd, bUpdate)
                    IPTCModifyTag(mod_ctlexif, &H3CS, oldEStruct.IPTC.Creation_Time, newEStruct.IPTC.Creation_Time, bBatchAdd)
                    UpdateString(oldEStruct.IPTC.Creation_Time, newEStruct.IPTC.Creation_Time, bBatchAdd, bUpdate)
                End If
            Catch ex As Exception
                dpEx(ex, "Failure date & time IPTC tags", True)
                IPTCWriteTags = False
            End Try
            Try
                ' *************** new stuff for V6
                IPTCModifyTag(mod_ctlexif, &H50S, oldEStruct.IPTC.Byline, newEStruct.IPTC.Byline, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Byline, newEStruct.IPTC.Byline, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &H55S, oldEStruct.IPTC.ByTitle, newEStruct.IPTC.ByTitle, bBatchAdd)
                UpdateString(oldEStruct.IPTC.ByTitle, newEStruct.IPTC.ByTitle, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &H5AS, oldEStruct.IPTC.City, newEStruct.IPTC.City, bBatchAdd)
                UpdateString(oldEStruct.IPTC.City, newEStruct.IPTC.City, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &H5FS, oldEStruct.IPTC.State, newEStruct.IPTC.State, bBatchAdd)
                UpdateString(oldEStruct.IPTC.State, newEStruct.IPTC.State, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &H64S, oldEStruct.IPTC.Country_0, newEStruct.IPTC.Country_0, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Country_0, newEStruct.IPTC.Country_0, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &H65S, oldEStruct.IPTC.Country_1, newEStruct.IPTC.Country_1, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Country_1, newEStruct.IPTC.Country_1, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &H67S, oldEStruct.IPTC.Transref, newEStruct.IPTC.Transref, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Transref, newEStruct.IPTC.Transref, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &H69S, oldEStruct.IPTC.Headline, newEStruct.IPTC.Headline, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Headline, newEStruct.IPTC.Headline, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &H6ES, oldEStruct.IPTC.Credit, newEStruct.IPTC.Credit, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Credit, newEStruct.IPTC.Credit, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &H73S, oldEStruct.IPTC.Source, newEStruct.IPTC.Source, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Source, newEStruct.IPTC.Source, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &H74S, oldEStruct.IPTC.Copyright, newEStruct.IPTC.Copyright, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Copyright, newEStruct.IPTC.Copyright, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &H78S, oldEStruct.IPTC.Caption, newEStruct.IPTC.Caption, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Caption, newEStruct.IPTC.Caption, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, &H7AS, oldEStruct.IPTC.Caption_Writer, newEStruct.IPTC.Caption_Writer, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Caption_Writer, newEStruct.IPTC.Caption_Writer, bBatchAdd, bUpdate)
            Catch ex As Exception
                dpEx(ex, "Failure setting user supplied IPTC tags", True)
                IPTCWriteTags = False
            End Try
            ' XMP values
            ' only need to update them if we sync them
            If bUpdate Then
                ' pick up the values and update existing in case that is how we are syncing
                UpdateString(oldEStruct.XMP.CreatorAddress, newEStruct.XMP.CreatorAddress, bBatchAdd, bUpdate)
                ' The XMP fields are only copied between the two objects in memory. No XMP tag is
                ' sent to the control here.
                UpdateString(oldEStruct.XMP.CreatorCity, newEStruct.XMP.CreatorCity, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorCountry, newEStruct.XMP.CreatorCountry, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorEmailWork, newEStruct.XMP.CreatorEmailWork, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorPostalCode, newEStruct.XMP.CreatorPostalCode, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorRegion, newEStruct.XMP.CreatorRegion, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorTelWork, newEStruct.XMP.CreatorTelWork, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorURLWork, newEStruct.XMP.CreatorURLWork, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.IntellectualGenre, newEStruct.XMP.IntellectualGenre, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.Location, newEStruct.XMP.Location, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.RightsUsageTerms, newEStruct.XMP.RightsUsageTerms, bBatchAdd, bUpdate)
            End If

        End If
        ' ************************* Keywords
        Try
            ' Both calls have their own Catch that logs the error without rethrowing, so this
            ' Catch rarely changes the result.
            IPTCUpdateKeywords(mod_ctlexif, newEStruct, bBatchAdd, bSync, bUpdate, oldEStruct)
            IPTCUpdateCategories(mod_ctlexif, newEStruct, bBatchAdd, bSync, bUpdate, oldEStruct)
        Catch ex As Exception
            dpEx(ex, "Failure updating Keywords and Categories IPTC tags", True)
            IPTCWriteTags = False
        End Try

    End Function
    ' Little helper function
    Private Sub UpdateString(ByRef outString As String, ByVal inString As String, ByVal Batch As Boolean, ByVal Update As Boolean)
        ' The logic once again is if new values are blank then leave old ones alone

        If Not Update Then Exit Sub
        ' In batch mode a blank new value, or one equal to the old value, leaves the old value
        ' alone. For example, old "Paris" and new "" stays "Paris" in a batch but becomes ""
        ' outside one.
        If Batch = True AndAlso (inString Is Nothing OrElse inString = "" OrElse outString = inString) Then Exit Sub
        outString = inString

    End Sub
    ''' <summary>
    ''' Inserts every keyword of eMeta as a &amp;H19 tag. In a non-batch or sync write, all existing
    ''' &amp;H19 tags in the file are removed first, so the file ends with exactly this list. In a
    ''' plain batch add, the new keywords are added alongside the existing ones. eOldMeta must be
    ''' supplied when bUpdate is True; otherwise the first AddKeyword throws, the Catch logs it, and
    ''' the remaining keywords are skipped.
    ''' </summary>
    Public Sub IPTCUpdateKeywords(ByVal mod_ctlexif As DPEXIFLib.DPEXIFCtrl, ByVal eMeta As imageDB.ImageMetaData, _
    ByVal bBatchAdd As Boolean, ByVal bSync As Boolean, Optional ByVal bUpdate As Boolean = False, _
    Optional ByVal eOldMeta As imageDB.ImageMetaData = Nothing)
        Try
            ' ********* Keywords
            Dim bValid As Boolean
            Dim bResult As Boolean
            Dim lNumberOfTagsSet As Integer
            Dim lTagCode As Integer
            Dim ikey As imageDB.Keyword

            ' Runs when bBatchAdd is False or bSync is True, which are the cases where the file's
            ' keyword list is replaced rather than extended.
            If bBatchAdd = False OrElse bSync Then
                ' we aren't batch we are writing a directory out so we need to delete the keywords in each file from the displayed
                ' i.e. we are clobbering the differences with the preffered keywords in this dir
                ' loop thru ALL keywords, we ignore them and trust the user
                bValid = mod_ctlexif.IPTCFirstTag
                ' The cursor moves forward on every pass, by IPTCDeleteTag on a keyword tag or by
                ' IPTCNextTag on any other tag. The loop ends when either call returns False.
                Do While bValid = True
                    lTagCode = mod_ctlexif.IPTCGetTagCode
                    If lTagCode = &H19S Then
                        ' keyword - if IPTC file save
                        bValid = mod_ctlexif.IPTCDeleteTag
                    Else
                        bValid = mod_ctlexif.IPTCNextTag
                    End If
                Loop
            End If
            ' Now insert our own
            For Each ikey In eMeta.Keywords
                ' The count returned by the control is stored but not read.
                lNumberOfTagsSet = mod_ctlexif.IPTCInsertTag(&H19S, ikey.KeywordName)
                ' Mirrors each inserted keyword into the old metadata object so it matches the
                ' file without being reloaded.
                If bUpdate Then eOldMeta.AddKeyword(ikey, False, False)
            Next
        Catch ex As Exception
            dpEx(ex, "Error Updating keywords", False)
        End Try


    End Sub
    ''' <summary>
    ''' Uses the same pattern as IPTCUpdateKeywords for &amp;H14 category tags. The only difference
    ''' is that categories are written through IPTCModifyTag, with an empty old value and batch mode
    ''' off.
    ''' </summary>
    Public Sub IPTCUpdateCategories(ByVal mod_ctlexif As DPEXIFLib.DPEXIFCtrl, ByVal eMeta As imageDB.ImageMetaData, _
    ByVal bBatchAdd As Boolean, ByVal bSync As Boolean, Optional ByVal bUpdate As Boolean = False, _
    Optional ByVal eOldMeta As imageDB.ImageMetaData = Nothing)
        ' we have reached the end of pathway and must clear out old categories and set the new ones.
        ' ******** Categories
        Try
            Dim iCategoryTag As Boolean
            Dim lNumberOfTagsSet As Integer
            Dim lTagCode As Integer
            Dim cat As imageDB.Category
            DP.dpLog("Updating " & eMeta.Categories.Count.ToString & " categories for image: " & eMeta.FullPath, "", False)
            ' Removes every existing &H14 tag under the same condition as the keyword routine, so
            ' a non-batch or sync write replaces the file's categories outright.
            If bBatchAdd = False OrElse bSync Then
                ' we aren't batch we are writing a directory out so we need to delete the Categories in each file from the displayed
                ' i.e. we are clobbering the differences with the preffered categories in this dir
                ' loop thru ALL categories, we ignore them and trust the user
                iCategoryTag = mod_ctlexif.IPTCFirstTag
                Do While iCategoryTag = True
                    lTagCode = mod_ctlexif.IPTCGetTagCode
                    If lTagCode = &H14S Then
                        ' category - if IPTC file save
                        iCategoryTag = mod_ctlexif.IPTCDeleteTag
                    Else
                        iCategoryTag = mod_ctlexif.IPTCNextTag
                    End If
                Loop
            End If
            ' Now insert our own
            For Each cat In eMeta.Categories
                DP.dpLog("Inserting category: " & cat.IPTCCategoryPath & " for image: " & eMeta.FullPath, "", False)
                ' Categories with a blank path are not written to the file. The next line still
                ' copies them into eOldMeta when bUpdate is set.
                If cat.IPTCCategoryPath IsNot Nothing AndAlso cat.IPTCCategoryPath <> "" Then lNumberOfTagsSet = IPTCModifyTag(mod_ctlexif, &H14S, "", cat.IPTCCategoryPath, False)
                If bUpdate Then eOldMeta.AddCategory(cat, False, False)
            Next
        Catch ex As Exception
            dpEx(ex, "Failed to update categories", False)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the time stamp taken at the start when the save succeeds. On failure it returns
    ''' Nothing, which for a Date is Date.MinValue, so callers can test for that. The edits are
    ''' saved to a temporary file first, and the original is replaced only after that save reports
    ''' success.
    ''' </summary>
    Public Function IPTCSaveFile(ByVal cEXIF As DPEXIFLib.DPEXIFCtrl, ByVal sFileName As String) As Date
        Dim iResults As Integer
        ' Taken before the save, so the returned value and the write time stamped on the temporary
        ' file below are the same instant.
        Dim DateAccessed As Date = Now
        ' we need to do it this way because of the way IPTC are done, we can't just update the tags.
        Dim sTempFile As String = dpLocalTempFile(sFileName)

        ' A result of 0 is treated as failure. The original file is then left as it was and the
        ' control is not closed.
        iResults = cEXIF.SaveAs(sTempFile)

        If iResults = 0 Then
            DP.dpLog("Unable to save IPTC info for file: " & sFileName & ". Unable to create temporary file. Original image untouched.", , True)
            Return Nothing
        Else  ' something gets saved 
            ' The control is closed before the temporary file is moved over the original.
            cEXIF.Close()

            Try
                ' Only when this check passes does the temporary file get its write time set to
                ' DateAccessed, in local time and UTC, and the final file get passed to NudgeDate
                ' after the move.
                If DP.SPLicense.IsDP6(False) Then
                    Dim fi As FileInfo = New FileInfo(sTempFile)
                    fi.LastWriteTime = DateAccessed
                    fi.LastWriteTimeUtc = DateAccessed.ToUniversalTime
                End If
                DigitalPro.dpUtil.Files.SafeMove(sTempFile, sFileName, False, True)
                If DP.SPLicense.IsDP6(False) Then dpUtil.Files.NudgeDate(sFileName)
                Return DateAccessed
            Catch ex As Exception
                dpEx(ex, "Failed to update image: " & sFileName & " with IPTC information.", True)
                Return Nothing
            End Try
        End If
    End Function
    ''' <summary>
    ''' Fills tMetaData from eMeta and returns False if anything throws. Single-value tags are set
    ''' or removed at index 0. All keyword (&amp;H19) and category (&amp;H14) tags are then removed
    ''' and rebuilt from eMeta, so the collection ends with exactly the object's lists.
    ''' Originating_Program (&amp;H41) is written here but not by IPTCWriteTags.
    ''' </summary>
    Public Function exifTransferIPTCData(ByVal eMeta As imageDB.ImageMetaData, ByRef tMetaData As Atalasoft.Imaging.Metadata.IptcCollection) As Boolean
        ' take the IPTC data in the imageMeta structure and put it in the TMetada
        Try
            With eMeta
                ' tMetaData is passed ByRef, so a collection created here is returned to the
                ' caller.
                If tMetaData Is Nothing Then tMetaData = New Atalasoft.Imaging.Metadata.IptcCollection
                iptcUpdateATag(tMetaData, &H5S, .IPTC.Object_Name)
                iptcUpdateATag(tMetaData, &HAS, .IPTC.Urgency)
                iptcUpdateATag(tMetaData, &HFS, .IPTC.Category)
                ' Special instructions
                iptcUpdateATag(tMetaData, &H28S, .IPTC.Special_Instructions)
                ' Date & time
                iptcUpdateATag(tMetaData, &H37S, .IPTC.Creation_Date)
                iptcUpdateATag(tMetaData, &H3CS, .IPTC.Creation_Time)
                ' New in V5 Originating_Program (65)
                iptcUpdateATag(tMetaData, &H41S, .IPTC.Originating_Program)
                ' Byline equiv to Creator in EXIF (Artist) V5
                iptcUpdateATag(tMetaData, &H50S, .IPTC.Byline)
                ' Title equiv to EXIF emaker value V5
                iptcUpdateATag(tMetaData, &H55S, .IPTC.ByTitle)
                ' IPTC only tags. 
                ' NEW in Version 4
                iptcUpdateATag(tMetaData, &H5AS, .IPTC.City)
                iptcUpdateATag(tMetaData, &H5FS, .IPTC.State)
                iptcUpdateATag(tMetaData, &H64S, .IPTC.Country_0)
                iptcUpdateATag(tMetaData, &H65S, .IPTC.Country_1)
                iptcUpdateATag(tMetaData, &H67S, .IPTC.Transref)
                iptcUpdateATag(tMetaData, &H69S, .IPTC.Headline)
                iptcUpdateATag(tMetaData, &H6ES, .IPTC.Credit)
                iptcUpdateATag(tMetaData, &H73S, .IPTC.Source)
                iptcUpdateATag(tMetaData, &H74S, .IPTC.Copyright)
                iptcUpdateATag(tMetaData, &H78S, .IPTC.Caption)
                iptcUpdateATag(tMetaData, &H7AS, .IPTC.Caption_Writer)

                If tMetaData.Count > 0 Then
                    Dim x As Integer = 0
                    Dim t As Atalasoft.Imaging.Metadata.IptcTag
                    ' Walks backwards so that removing an item does not shift the items still to
                    ' be visited.
                    For x = tMetaData.Count - 1 To 0 Step -1
                        t = tMetaData.Item(x)
                        If t.ID = &H19 Then
                            tMetaData.Remove(t)
                        ElseIf t.ID = &H14 Then
                            tMetaData.Remove(t)

                        End If
                    Next
                End If
                ' add new keywords
                If .Keywords.Count > 0 Then
                    Dim k As Integer = 0
                    Dim ikey As imageDB.Keyword
                    For Each ikey In .Keywords
                        ' k gives each repeated keyword tag its own index (0, 1, 2, …). It still
                        ' advances for a blank keyword that iptcUpdateATag skips, so keywords "a",
                        ' "", "b" end up at indexes 0 and 2.
                        iptcUpdateATag(tMetaData, &H19S, ikey.KeywordName, k)
                        k += 1
                    Next
                End If
                ' add new categories
                If .Categories.Count > 0 Then
                    Dim c As Integer = 0
                    Dim cat As imageDB.Category
                    For Each cat In .Categories
                        If cat.IsIPTC Then
                            ' Only categories with IsIPTC set are written, and c advances only for
                            ' those. Three categories where the middle one is not IPTC get indexes
                            ' 0 and 1.
                            iptcUpdateATag(tMetaData, &H14S, cat.IPTCCategoryPath, c)
                            c += 1
                        End If
                    Next
                End If
            End With
            Return True  ' only reachable on success
        Catch ex As Exception
            dpEx(ex, "Failed to update IPTC data", False)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Sets the tag with this id and index to sData. A missing tag is added when sData is
    ''' non-blank. An existing tag gets the new data, or is removed when sData is Nothing or "". A
    ''' blank value for a missing tag does nothing. Errors are logged and not rethrown, so callers
    ''' continue with the next tag.
    ''' </summary>
    Public Sub iptcUpdateATag(ByVal tMetaData As Atalasoft.Imaging.Metadata.IptcCollection, ByVal id As Integer, ByVal sData As String, Optional ByVal iIndex As Integer = 0)
        Dim t As Atalasoft.Imaging.Metadata.IptcTag
        Try
            t = tMetaData.LookupTag(id, iIndex)
            If t Is Nothing Then
                ' New tags are built with 2 as their first argument, together with the id and
                ' index that were used for the lookup.
                If sData IsNot Nothing AndAlso sData <> "" Then tMetaData.Add(New Atalasoft.Imaging.Metadata.IptcTag(2, id, iIndex, sData))
            Else
                If sData IsNot Nothing AndAlso sData <> "" Then t.Data = sData Else tMetaData.Remove(t)
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to update IPTC Tag ID: " & id.ToString & " Data: " & sData, True)
        End Try
    End Sub


End Module
