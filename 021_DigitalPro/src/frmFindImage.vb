' Searches the image database by turning the filters set on the form into one XPO criteria and
' loading the matching ImageMetaData rows into a banded grid. The filters are dates, text in the
' file name, caption or city/state, priority, GPS, folder, and checked keywords and categories.
' init must run after New: it loads the keyword and category collections and builds the grid and
' tree columns that BuildQuery and the clear buttons depend on. btnFind_Click fills cImages, which
' the report, export and display buttons then reuse, while criteriaSearch keeps the last built
' criteria for viewing or saving. Cell edits in the result grid are saved row by row as they
' happen.
Partial Friend Class frmFindImage
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' All Keyword rows sorted by KeywordName, created in init and bound to lstKeywords; BuildQuery
    ''' and btnClearKeywords_Click walk it for Selected flags, so it is Nothing until init runs.
    ''' </summary>
    Friend keywords As DevExpress.Xpo.XPCollection
    ''' <summary>
    ''' All Category rows sorted by CategoryName, created in init and bound to treeCategories;
    ''' BuildQuery and btnClearCategories_Click walk it for Selected flags.
    ''' </summary>
    Friend categories As DevExpress.Xpo.XPCollection
    ''' <summary>
    ''' Result of the last find; set to Nothing by ClearSearchResults, and read by CreateReport and
    ''' btnDisplay_Click.
    ''' </summary>
    Dim cImages As DevExpress.Xpo.XPCollection
    ''' <summary>
    ''' Filled by BuildQuery through its ByRef argument; Nothing when no filter is set.
    ''' </summary>
    Dim criteriaSearch As DevExpress.Data.Filtering.CriteriaOperator

#Region "Windows Form Designer generated code "
    Friend WithEvents treeCategories As DevExpress.XtraTreeList.TreeList
    Friend WithEvents gridImagesControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents lblStatus As DevExpress.XtraBars.BarStaticItem
#End Region

#Region " Filters "

    Private Default_Report_Path As String
    Private mvar_ReportPath As String
    ''' <summary>
    ''' Falls back to Default_Report_Path until btnReportLoad_Click stores a chosen layout file.
    ''' </summary>
    Private Property ReportPath() As String
        Get
            If mvar_ReportPath Is Nothing Then Return Default_Report_Path
            Return mvar_ReportPath
        End Get
        Set(ByVal value As String)
            mvar_ReportPath = value
        End Set
    End Property
    Private Function CreateReport() As frmReport
        Try
            Dim RP As frmReport
            ' A Nothing string compares equal to "" in VB, so with no path at all the report keeps
            ' its built-in layout; otherwise the layout is loaded from the file.
            If ReportPath = "" Then
                RP = New frmReport
            Else
                RP = New frmReport
                RP.LoadLayout(ReportPath)
            End If
            ' The report title carries the licensed user name.
            Dim RName As String = "Image Report for: " & DP.SPLicense.UserName

            If Not cImages Is Nothing AndAlso cImages.Count > 0 Then
                RP.init(cImages, RName)
            Else
                RP.init(cImages, RName)
            End If
            Return RP
        Catch ex As Exception
            ' Errors are reported and Nothing returned; both callers test for Nothing and stop
            ' there.
            DP.dpEx(ex, "Failure creating report", True)
            Return Nothing
        End Try
    End Function


#End Region


    ''' <summary>
    ''' One check editor shared by the Selected columns of both trees, created in New; its
    ''' CheckStateChanged handler therefore posts both trees.
    ''' </summary>
    Private WithEvents repCheckEdit As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit

    'form content initialization
    Friend Sub init()
        Dim ss As Form = Me
        FormState.LoadWindowPosition(ss, False)

        ' Default date range is the last day, from now minus one day to now; BuildQuery only uses
        ' these values when the matching date box is checked.
        ctlDateTo.DateTime = Now
        ctlDateFrom.DateTime = Now.AddDays(-1)
        If DP.SPLicense.IsDP6(True) Then
            btnViewSQL.Visible = True
            btnSaveQuery.Visible = True
        Else
            btnViewSQL.Visible = False
            btnSaveQuery.Visible = False
        End If
        Try
            ' The folder tree is rooted at the Desktop and then selects dpUtil.FC.Location; a
            ' failure here is reported and init goes on with the rest of the setup.
            SearchFolder.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.Desktop)
            SearchFolder.SelectNode(dpUtil.FC.Location, True)
        Catch ex As Exception
            DP.dpEx(ex, "Unable to initialize search folder.", False)
        End Try

        Try
            If DP.dpIsTEST Then
                layoutSize.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Else
                layoutSize.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If
            Dim so As New DevExpress.Xpo.SortProperty("KeywordName", DevExpress.Xpo.DB.SortingDirection.Ascending)
            ' Nothing as criteria loads every keyword, sorted ascending by name.
            keywords = New DevExpress.Xpo.XPCollection(GetType(imageDB.Keyword), Nothing, New DevExpress.Xpo.SortProperty() {so})
            Dim so2 As New DevExpress.Xpo.SortProperty("CategoryName", DevExpress.Xpo.DB.SortingDirection.Ascending)
            categories = New DevExpress.Xpo.XPCollection(GetType(imageDB.Category), Nothing, New DevExpress.Xpo.SortProperty() {so2})
            'Set up the Grid Column Structure
            gridImages.OptionsView.ShowAutoFilterRow = True
            Try
                With gridImages.Appearance
                    Dim evenStyle As DevExpress.Utils.AppearanceObject = .EvenRow
                    If Not evenStyle Is Nothing Then
                        evenStyle.BackColor = Color.Blue
                        evenStyle.Options.UseBackColor = True
                    End If

                    Dim oddStyle As DevExpress.Utils.AppearanceObject = .OddRow
                    If Not oddStyle Is Nothing Then
                        oddStyle.BackColor = Color.LightBlue
                        oddStyle.Options.UseBackColor = True
                    End If
                End With

            Catch ex As Exception
                DP.dpEx(ex, "Error setting new grid styles", False)
            End Try

            Try
                ' IPTC.Caption is the preview line that btnViewCaptions_Click switches on and off.
                gridImages.PreviewFieldName = "IPTC.Caption"
                gridImages.OptionsView.AutoCalcPreviewLineCount = True
                gridImages.Columns.Clear()
                ' Declared with upper bound 16, so the array has 17 slots, 0 to 16; only 0 to 15
                ' are filled below, and the loop at the end skips the empty slot.
                Dim columns(16) As DevExpress.XtraGrid.Columns.GridColumn
                ' No columns are added to the GPS band, so it stays hidden.
                bandGPS.Visible = False

                ' Each column is added to the view and then placed in a band; if a CType cast
                ' fails, the catch below reports it and the columns after that point are not
                ' added.
                columns(0) = gridImages.Columns.AddField("FileTitle")
                columns(0).Caption = "Name"
                bandImage.Columns.Add(CType(columns(0), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))
                columns(1) = gridImages.Columns.AddField("CaptureDate")
                columns(1).Caption = "Captured"
                bandEXIF.Columns.Add(CType(columns(1), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))
                columns(2) = gridImages.Columns.AddField("EXIF.Model")
                columns(2).Caption = "Model"
                bandEXIF.Columns.Add(CType(columns(2), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(3) = gridImages.Columns.AddField("EXIF.Tone")
                columns(3).Caption = "Tone"
                bandEXIF.Columns.Add(CType(columns(3), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(4) = gridImages.Columns.AddField("EXIF.WB")
                columns(4).Caption = "W.Bal."
                bandEXIF.Columns.Add(CType(columns(4), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(5) = gridImages.Columns.AddField("EXIF.ISO")
                columns(5).Caption = "ISO"
                bandEXIF.Columns.Add(CType(columns(5), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(6) = gridImages.Columns.AddField("EXIF.ShutterSpeed")
                columns(6).Caption = "Shutter"
                bandEXIF.Columns.Add(CType(columns(6), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(7) = gridImages.Columns.AddField("EXIF.FocalLengthInteger")
                columns(7).Caption = "Focal"
                bandEXIF.Columns.Add(CType(columns(7), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(8) = gridImages.Columns.AddField("Priority")
                columns(8).Caption = "Priority"
                bandIPTC.Columns.Add(CType(columns(8), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(9) = gridImages.Columns.AddField("IPTC.Caption")
                columns(9).Caption = "Caption"
                bandIPTC.Columns.Add(CType(columns(9), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(10) = gridImages.Columns.AddField("IPTC.City")
                columns(10).Caption = "City"
                bandIPTC.Columns.Add(CType(columns(10), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(11) = gridImages.Columns.AddField("IPTC.State")
                columns(11).Caption = "State"
                bandIPTC.Columns.Add(CType(columns(11), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(12) = gridImages.Columns.AddField("IPTC.Country_0")
                columns(12).Caption = "Country"
                bandIPTC.Columns.Add(CType(columns(12), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(13) = gridImages.Columns.AddField("XMP.Location")
                columns(13).Caption = "Location"
                bandIPTC.Columns.Add(CType(columns(13), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(14) = gridImages.Columns.AddField("FullPath")
                columns(14).Caption = "Full File Path"
                columns(14).Width = 100
                bandAdditional.Columns.Add(CType(columns(14), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                columns(15) = gridImages.Columns.AddField("IPTC.Keywords")
                columns(15).Caption = "Keywords"
                columns(15).Width = 100
                bandAdditional.Columns.Add(CType(columns(15), DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn))

                ' VisibleIndex takes the array index, so columns show in array order from Name (0)
                ' to Keywords (15).
                For i As Integer = columns.GetLowerBound(0) To columns.GetUpperBound(0)
                    If Not columns(i) Is Nothing Then
                        columns(i).VisibleIndex = i
                        columns(i).OptionsColumn.AllowSize = True
                        columns(i).OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.True
                        columns(i).OptionsColumn.FixedWidth = False
                    End If
                Next
            Catch ex As Exception
                DP.dpEx(ex, "Error initializing columns", False)
            End Try
            ' AllowGrayed False keeps the check box two-state, so Selected is only ever ticked or
            ' not.
            repCheckEdit.AllowGrayed = False
            ' Only these properties are bound. The tree nests a keyword under the row whose
            ' KeywordName equals its ParentKeyword value; for example, a keyword with parent
            ' "Animals" appears under the "Animals" row.
            keywords.DisplayableProperties = "Selected;KeywordName;ParentKeyword"
            lstKeywords.KeyFieldName = "KeywordName"
            lstKeywords.ParentFieldName = "ParentKeyword"
            lstKeywords.OptionsBehavior.Editable = True
            lstKeywords.OptionsView.ShowColumns = False
            lstKeywords.OptionsView.ShowIndicator = False
            lstKeywords.OptionsView.ShowButtons = True
            lstKeywords.OptionsView.ShowHorzLines = True
            lstKeywords.OptionsView.ShowVertLines = True
            'Add SELECTED
            Dim col0 As DevExpress.XtraTreeList.Columns.TreeListColumn
            ' The Selected column is the only editable one, because the name column below is
            ' read-only.
            col0 = lstKeywords.Columns.AddField("Selected")
            repCheckEdit.Caption = ""
            col0.ColumnEdit = repCheckEdit
            CType(col0.ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit).AllowGrayed = False
            col0.Width = 40
            col0.MinWidth = 40
            col0.VisibleIndex = 0
            'Add KeywordName
            Dim col As DevExpress.XtraTreeList.Columns.TreeListColumn
            col = lstKeywords.Columns.AddField("KeywordName")
            col.Caption = "Keyword"
            col.OptionsColumn.ReadOnly = True 'Disallow changing the text of the keyword here.
            col.OptionsColumn.AllowSort = True
            col.OptionsColumn.AllowSize = True
            col.Width = 200
            col.SortOrder = SortOrder.Ascending
            col.VisibleIndex = 1

            ' The data source is bound only after the columns exist, so the tree shows the two
            ' configured columns.
            lstKeywords.DataSource = keywords
            lstKeywords.MoveFirst()
            lstKeywords.BestFitVisibleOnly = True
            ' Column widths are fitted to the nodes that are visible at this point.
            lstKeywords.BestFitColumns()

            categories.DisplayableProperties = "Selected;CategoryName;FullPath;ParentCategory"
            ' Categories are keyed by FullPath rather than by name, so two categories with the
            ' same name under different parents stay separate nodes; a node nests under the node
            ' whose FullPath equals its ParentCategory value.
            treeCategories.KeyFieldName = "FullPath"
            treeCategories.ParentFieldName = "ParentCategory"
            treeCategories.OptionsBehavior.Editable = True
            treeCategories.OptionsBehavior.AutoNodeHeight = True
            treeCategories.OptionsView.ShowColumns = False
            treeCategories.OptionsView.ShowIndicator = False
            treeCategories.OptionsView.ShowButtons = True
            treeCategories.OptionsView.ShowHorzLines = True
            treeCategories.OptionsView.ShowVertLines = True
            'Add SELECTED
            Dim col1 As DevExpress.XtraTreeList.Columns.TreeListColumn
            col1 = treeCategories.Columns.AddField("Selected")
            ' The same shared editor as the keyword tree, so a tick here also raises
            ' repCheckEdit_CheckStateChanged.
            col1.ColumnEdit = repCheckEdit
            CType(col1.ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit).AllowGrayed = False
            col1.Width = 40
            col1.MinWidth = 40
            col1.VisibleIndex = 0
            'Add CategoryName
            Dim col2 As DevExpress.XtraTreeList.Columns.TreeListColumn
            col2 = treeCategories.Columns.AddField("CategoryName")
            col2.Caption = "Category Name"
            col2.OptionsColumn.ReadOnly = True 'Disallow changing the text of the category here.
            col2.OptionsColumn.AllowSort = True
            col2.OptionsColumn.AllowSize = True
            col2.Width = 200
            col2.SortOrder = SortOrder.Ascending
            col2.VisibleIndex = 1

            treeCategories.DataSource = categories
            treeCategories.MoveFirst()
            treeCategories.BestFitVisibleOnly = True
            treeCategories.BestFitColumns()
        Catch ex As Exception
            ' Errors outside the inner Try blocks end init here and are reported; steps after the
            ' failing one are not run.
            DP.dpEx(ex, "Failure initializing Image Finder", True)
        End Try

    End Sub

    Friend Sub New()
        MyBase.New()
        InitializeComponent()
        ' Created after InitializeComponent and before init, which configures it and assigns it to
        ' both trees' Selected columns.
        repCheckEdit = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    End Sub

    ' Builds the criteria from the filters set on the form; returns how many filters are set.
    Private Function BuildQuery(ByRef criteria As DevExpress.Data.Filtering.CriteriaOperator) As Integer
        ' Each active filter adds one entry to parts, and all entries are joined with AND. For
        ' example, a checked date-after box plus "beach" in the file name gives CaptureDate >=
        ' from AND FileTitle LIKE '%beach%', and the function returns 2.
        Dim parts As New List(Of CriteriaOperator)
        If chkDateAfter.Checked Then parts.Add(New BinaryOperator("CaptureDate", ctlDateFrom.DateTime, BinaryOperatorType.GreaterOrEqual))
        If chkDateBefore.Checked Then parts.Add(New BinaryOperator("CaptureDate", ctlDateTo.DateTime, BinaryOperatorType.LessOrEqual))
        ' Wrapping the text in % makes LIKE match it anywhere in the value.
        If txtInFileName.Text <> "" Then parts.Add(New BinaryOperator("FileTitle", "%" & txtInFileName.Text & "%", BinaryOperatorType.Like))
        If txtInCaption.Text <> "" Then parts.Add(New BinaryOperator("IPTC.Caption", "%" & txtInCaption.Text & "%", BinaryOperatorType.Like))
        If txtInCityState.Text <> "" Then
            ' One text box is matched against either city or state, and the pair counts as a
            ' single part.
            parts.Add(New GroupOperator(GroupOperatorType.Or, New BinaryOperator("IPTC.City", "%" & txtInCityState.Text & "%", BinaryOperatorType.Like), _
                                        New BinaryOperator("IPTC.State", "%" & txtInCityState.Text & "%", BinaryOperatorType.Like)))
        End If
        ' Priority filter keeps images whose Priority is above 0.
        If chkPriority.Checked Then parts.Add(New BinaryOperator("Priority", 0, BinaryOperatorType.Greater))
        ' GPS filter keeps images whose latitude is not 0.
        If chkGPSOnly.Checked Then parts.Add(New BinaryOperator("GPS.GPSLatitude", 0, BinaryOperatorType.NotEqual))
        If chkSearchFolder.Checked AndAlso Not SearchFolder.SelectedNode Is Nothing Then
            ' The trailing % turns the folder path into a prefix match. For example, a selected
            ' path C:\Pics gives LIKE 'C:\Pics%', which also takes files in its subfolders.
            parts.Add(New BinaryOperator("FullPath", SearchFolder.SelectedNode.Path & "%", BinaryOperatorType.Like))
        End If
        ' Checked keywords and categories: any of them, or all of them.
        Dim tags As New List(Of CriteriaOperator)
        ' Each ticked keyword becomes a ContainsOperator over the image's Keywords collection.
        ' chkKeywordAny picks OR (an image needs any one of them); otherwise AND requires all of
        ' them. With two keywords ticked and Any unchecked, an image must carry both.
        For Each k As imageDB.Keyword In keywords
            If k.Selected Then tags.Add(New ContainsOperator("Keywords", New BinaryOperator("KeywordName", k.KeywordName)))
        Next
        ' However many keywords are ticked, the group adds only one part to the count.
        If tags.Count > 0 Then parts.Add(New GroupOperator(If(chkKeywordAny.Checked, GroupOperatorType.Or, GroupOperatorType.And), tags.ToArray))
        ' The list is emptied so it can be reused for categories.
        tags.Clear()
        For Each c As imageDB.Category In categories
            ' Categories are matched on FullPath, the same key the category tree uses.
            If c.Selected Then tags.Add(New ContainsOperator("Categories", New BinaryOperator("FullPath", c.FullPath)))
        Next
        If tags.Count > 0 Then parts.Add(New GroupOperator(If(chkCategoryAny.Checked, GroupOperatorType.Or, GroupOperatorType.And), tags.ToArray))
        ' criteria is Nothing when no filter is set; callers use the returned count to tell the
        ' no-filter case apart.
        If parts.Count > 0 Then criteria = New GroupOperator(GroupOperatorType.And, parts.ToArray) Else criteria = Nothing
        Return parts.Count
    End Function

    ''' <summary>
    ''' The grid is unbound before cImages is dropped, so it never shows the previous results.
    ''' </summary>
    Private Sub ClearSearchResults()
        gridImagesControl.DataSource = Nothing
        cImages = Nothing
        lblStatus.Caption = ""
    End Sub

    ''' <summary>
    ''' Only the in-memory Selected flags change, and no Save is called here; RefreshDataSource
    ''' redraws the ticks.
    ''' </summary>
    Private Sub btnClearKeywords_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearKeywords.Click
        For Each k As imageDB.Keyword In keywords
            k.Selected = False
        Next
        lstKeywords.RefreshDataSource()
    End Sub

    Private Sub btnClearCategories_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearCategories.Click
        For Each c As imageDB.Category In categories
            c.Selected = False
        Next
        treeCategories.RefreshDataSource()
    End Sub

    ' A ticked box is written to the row at once, so BuildQuery sees it.
    Private Sub repCheckEdit_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles repCheckEdit.CheckStateChanged
        ' Both trees are posted because the editor is shared and the event does not say which tree
        ' raised it.
        lstKeywords.PostEditor()
        treeCategories.PostEditor()
    End Sub

    Private Sub gridImages_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gridImages.CellValueChanged
        ' TryCast yields Nothing for rows that are not ImageMetaData, such as group rows;
        ' otherwise the edited image is saved at once.
        Dim meta As imageDB.ImageMetaData = TryCast(gridImages.GetRow(e.RowHandle), imageDB.ImageMetaData)
        If Not meta Is Nothing Then meta.Save()
    End Sub

    Private Sub gridImages_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridImages.DoubleClick
        Dim meta As imageDB.ImageMetaData = TryCast(gridImages.GetRow(gridImages.FocusedRowHandle), imageDB.ImageMetaData)
        ' Double-click opens the focused image's file at FullPath through DP.RunFile.
        If Not meta Is Nothing Then DP.RunFile(meta.FullPath, False, Nothing, AppWinStyle.NormalFocus)
    End Sub

    Private Sub btnPrintReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintReport.Click
        Dim RP As frmReport = CreateReport()
        If Not RP Is Nothing Then RP.ShowPreview()
    End Sub

    ' The four export buttons save the image report in the format their name gives.
    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportPDF.Click, btnExportXLS.Click, btnExportText.Click, btnHTML.Click
        ' PDF is the default; the other buttons are recognised by comparing sender by reference,
        ' and Case Else below handles htm.
        Dim sExt As String = "pdf"
        If sender Is btnExportXLS Then sExt = "xls"
        If sender Is btnExportText Then sExt = "txt"
        If sender Is btnHTML Then sExt = "htm"
        Dim dlg As New SaveFileDialog
        dlg.DefaultExt = sExt
        ' Builds a single-type filter, for example "PDF files (*.pdf)|*.pdf".
        dlg.Filter = sExt.ToUpper & " files (*." & sExt & ")|*." & sExt
        ' Cancelling the dialog returns before any report is built.
        If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Dim RP As frmReport = CreateReport()
        If RP Is Nothing Then Exit Sub
        Select Case sExt
            Case "pdf" : RP.ExportToPdf(dlg.FileName)
            Case "xls" : RP.ExportToXls(dlg.FileName)
            Case "txt" : RP.ExportToText(dlg.FileName)
            Case Else : RP.ExportToHtml(dlg.FileName)
        End Select
    End Sub

    Private Sub btnReportLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReportLoad.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "Report layouts (*.repx)|*.repx|All files (*.*)|*.*"
        ' The chosen file replaces the layout for later CreateReport calls; cancelling keeps the
        ' previous path.
        If dlg.ShowDialog(Me) = DialogResult.OK Then ReportPath = dlg.FileName
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "FindingImages")
    End Sub

    Private Sub btnViewSQL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewSQL.Click
        ' Rebuilds criteriaSearch from the current form state, not from the last find, and shows
        ' "(all images)" when no filter is set.
        BuildQuery(criteriaSearch)
        XtraMessageBox.Show(If(criteriaSearch Is Nothing, "(all images)", criteriaSearch.ToString), "Query")
    End Sub

    ' Saves the current filters as a named search, listed under Searches in the projects bar.
    Private Sub btnSaveQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveQuery.Click
        ' With no filters nothing is saved and no name is asked for; an empty name, which is also
        ' what a cancelled InputBox returns, abandons the save.
        If BuildQuery(criteriaSearch) = 0 Then Exit Sub
        Dim sName As String = Interaction.InputBox("Name of the saved search:", DP.SPLicense.AppName)
        If sName = "" Then Exit Sub
        ' The search is stored by name together with the text form of the criteria.
        Dim savedSearch As New imageDB.Search(DP.DPDB.dbSession, sName, criteriaSearch.ToString)
        savedSearch.Save()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ' Clears every term BuildQuery reads.
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' The date values are left as they are, but with their boxes unchecked BuildQuery ignores
        ' them; the grid results are not cleared.
        txtInFileName.Text = "" : txtInCaption.Text = "" : txtInCityState.Text = ""
        chkDateAfter.Checked = False : chkDateBefore.Checked = False : chkPriority.Checked = False
        chkGPSOnly.Checked = False : chkSearchFolder.Checked = False
        btnClearKeywords_Click(sender, e)
        btnClearCategories_Click(sender, e)
    End Sub

    ' Shows the found images on the light table, as a saved search's link does.
    Private Sub btnDisplay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDisplay.Click
        ' Does nothing before a find has run or when it found no images.
        If cImages Is Nothing OrElse cImages.Count = 0 Then Exit Sub
        resCode.fMain.SetCaptions("Search", "Image Finder", "")
        resCode.fMain.pubImages.DisplayImages(cImages, "Search", "Image Finder")
    End Sub

    ' Turns the caption line (PreviewFieldName) under each found image on or off.
    Private Sub btnViewCaptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewCaptions.Click
        gridImages.OptionsView.ShowPreview = Not gridImages.OptionsView.ShowPreview
    End Sub

    ' This routine reads the form and builds a query to
    'feed the database query for images
    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Dim queryParameters() As DevExpress.Data.Filtering.CriteriaOperator = Nothing
        Dim qCount As Integer = 0
        ' Old results are cleared first, so a failed query leaves an empty grid rather than stale
        ' rows.
        ClearSearchResults()
        Dim MaxImages As Integer
        Try
            Cursor.Current = Cursors.WaitCursor
            qCount = BuildQuery(criteriaSearch)
            'Issue search to server

            'Apply query to the result set
            Try
                ' With no filters every ImageMetaData row is loaded and criteriaSearch is reset to
                ' Nothing.
                If qCount = 0 Then
                    cImages = New DevExpress.Xpo.XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData))
                    criteriaSearch = Nothing
                Else
                    cImages = New DevExpress.Xpo.XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), criteriaSearch)
                End If
                ' The limit comes from the MaxFindResults setting, default "3000"; Val turns the
                ' stored text into a number, for example "3000" into 3000.
                MaxImages = CInt(Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "MaxFindResults", "3000")))
                cImages.TopReturnedObjects = MaxImages
                ' Lists the properties the collection exposes to the grid for its columns.
                cImages.DisplayableProperties = "FileTitle;CaptureDate;FullPath;Priority;EXIF.Make;EXIF.Model;EXIF.Tone;EXIF.WB;EXIF.ISO;EXIF.FocalLengthInteger;IPTC.Caption;IPTC.City;IPTC.State;IPTC.Country_0;XMP.Location"
            Catch ex As Exception
                DP.dpEx(ex, "Error issuing query", True)
            End Try

            If Not cImages Is Nothing Then
                lblStatus.Caption = "Found: " & cImages.Count.ToString & " images."
                ' A count equal to the limit suggests more matches exist; for example, with a
                ' limit of 3000 and 3000 found, the status adds the warning.
                If cImages.Count = MaxImages Then
                    lblStatus.Caption = lblStatus.Caption & " Maximum Images Returned. To see more increase the maximum in Options."
                End If
                gridImagesControl.DataSource = cImages
            Else
                lblStatus.Caption = "No Images Found."
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error executing Image find", True)
        Finally
            ' The cursor is restored even when the find fails.
            Cursor.Current = Cursors.Default
        End Try
    End Sub


End Class
