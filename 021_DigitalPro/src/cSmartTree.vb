' A user control that puts a toolbar around an inner tree (treeControl), which shows keywords or
' categories from an XPO collection, and lets the user add, delete, promote, filter, expand and
' save nodes. Init must run first: it hands the collection and a type string to the inner tree and
' keeps that string in mType, which every add and delete handler later branches on. Most Friend
' members just forward to treeControl and hold no state of their own. The add and delete handlers
' call SaveChanges first, then create or delete the database object, then call RefreshTree so the
' tree shows the new state.
Imports DevExpress.XtraEditors

Public Class cSmartTree
    Inherits DevExpress.XtraEditors.XtraUserControl
    ''' <summary>
    ''' Type string set by Init and compared against literal values; in btnAddFolder any value other
    ''' than "Collections" or "IPTC Categories" takes the keyword branch, while btnAddNode and
    ''' btnDelete do nothing for an unmatched value except refresh.
    ''' </summary>
    Dim mType As String
    ''' <summary>
    ''' Shown in the filter box when no filter is wanted; txtFilter_EditValueChanged treats this
    ''' exact text as "no filter".
    ''' </summary>
    Private Const PLACEHOLDER_FILTER_TEXT As String = "<filter>"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The Apply button's enabled state simply mirrors Value; Init resets it to disabled.
    ''' </summary>
    Public Sub SetEdited(ByVal Value As Boolean)
        If Value Then
            btnApply.Enabled = True
        Else
            btnApply.Enabled = False
        End If
    End Sub

    Public Sub Init(ByRef tCollection As DevExpress.Xpo.XPCollection, ByVal tType As String)
        ' The placeholder goes in before the tree is initialised, so the box starts out meaning
        ' "no filter".
        txtFilter.EditValue = PLACEHOLDER_FILTER_TEXT
        treeControl.init(tCollection, tType)
        mType = tType
        btnApply.Enabled = False
        ' "IPTC Categories" has no case here, so its buttons keep their designer captions; node
        ' dragging is switched on only for "Keywords".
        Select Case tType
            Case "Keywords"
                btnAddFolder.Caption = "Add Keyword Group"
                btnAddNode.Caption = "Add Keyword"
                btnDelete.Caption = "Delete Current Keyword(Group)"
                treeControl.OptionsBehavior.DragNodes = True
            Case "Collections"
                btnAddFolder.Caption = "Add Top Level Category"
                btnAddNode.Caption = "Add Category"
                btnDelete.Caption = "Delete Current Category"
        End Select
    End Sub
    ''' <summary>
    ''' WasEdited is passed ByRef so the inner tree can report back through it.
    ''' </summary>
    Friend Function GetChecked(ByVal bEditedonly As Boolean, ByRef WasEdited As Boolean, Optional ByVal bGray As Boolean = False) As SortedList
        Return treeControl.GetChecked(bEditedonly, WasEdited, bGray)
    End Function
    Friend Sub RefreshTree(Optional ByVal bTreeOnly As Boolean = False)
        treeControl.RefreshTree(bTreeOnly)
    End Sub
    Friend Sub AssignKeyword(ByVal tKeyword As imageDB.Keyword)
        treeControl.AssignKeyword(tKeyword)
    End Sub
    Friend Sub SetImages(ByVal tImages As DP.dpImages)
        treeControl.SetImages(tImages, True)
    End Sub

    Friend Sub ClearSelection()
        treeControl.ClearSelection()
    End Sub

    ''' <summary>
    ''' Edited and IPTCEdited only forward to treeControl, so the inner tree is the single owner of
    ''' these flags.
    ''' </summary>
    Friend Property Edited() As Boolean
        Get
            Return treeControl.Edited
        End Get
        Set(ByVal value As Boolean)
            treeControl.Edited = value
        End Set
    End Property
    Friend Property IPTCEdited() As Boolean
        Get
            Return treeControl.IPTCEdited
        End Get
        Set(ByVal value As Boolean)
            treeControl.IPTCEdited = value
        End Set
    End Property
    Private Sub btnAddFolder_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAddFolder.ItemClick
        ' This saves before prompting. A dialog frmTree parent stays open.
        SaveChanges(bCloseDialog:=False)

        Dim tTitle As String = "New Node"

        Try
            Dim tCat As imageDB.Category = Nothing
            Dim tKey As imageDB.Keyword = Nothing

            ' Top-level categories use the name as their full path; an IPTC category is instead
            ' filed under "IPTC", so the name "Sports" gets the full path "IPTC\Sports".
            If mType = "Collections" Then
                Dim tCatName As String = dpUtil.Utility.InputBox("Enter the name for the new category: ", "New Category Name", "NewCat", True)
                ' A blank name, as returned when the prompt is cancelled, leaves before anything
                ' is created or refreshed.
                If tCatName = "" Then Exit Sub
                tCat = DP.DPDB.CreateCategory(tCatName, tCatName, 0, False)
            ElseIf mType = "IPTC Categories" Then
                Dim tCatName As String = dpUtil.Utility.InputBox("Enter the name for the new category: ", "New Category Name", "NewCat", True)
                If tCatName = "" Then Exit Sub
                tCat = DP.DPDB.CreateCategory(tCatName, "IPTC\" & tCatName, "IPTC", False)

            Else
                Dim tKeyName As String = dpUtil.Utility.InputBox("Enter the name for the new keyword: ", "New Keyword Name", "NewKeyword", True)
                If tKeyName = "" Then Exit Sub

                ' A keyword group is created with Nothing as its parent, and its full path equals
                ' its name.
                tKey = DP.DPDB.CreateKeyword(tKeyName, tKeyName, Nothing, False, False)
            End If

            ' The refresh runs only when creation succeeded; any exception skips it and is
            ' reported through DP.dpEx.
            RefreshTree()
        Catch oE As Exception
            DP.dpEx(oE, "Problem creating new keyword group", True)
        End Try
    End Sub

    Private Sub btnAddNode_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAddNode.ItemClick

        ' The outer Try covers the save step; the inner Try covers prompting, creating and
        ' refocusing.
        Try
            SaveChanges(bCloseDialog:=False)

            Dim tCat As Object = Nothing
            Dim tCatID As String = Nothing

            Dim tTitle As String = "New Node"

            Try

                Select Case mType
                    Case "Collections", "IPTC Categories"
                        ' Focus is checked before prompting, so the user is not asked for a name
                        ' when there is no parent to put it under.
                        If treeControl.GetFocusedNode Is Nothing Then
                            XtraMessageBox.Show("Please chose a category for which you want to create a sub-category.", "Category", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        Dim tCatName As String = dpUtil.Utility.InputBox("Enter the name for the new category: ", "New Category Name", "NewCat", True)
                        If tCatName = "" Then Exit Sub

                        Dim tNewFullPath As String
                        If Not treeControl.GetFocusedNode Is Nothing Then
                            Dim tPCat As imageDB.Category = CType(treeControl.GetFocusedItem, imageDB.Category)
                            ' The child path is the parent's path plus the name: parent
                            ' "Places\Europe" and name "Paris" give "Places\Europe\Paris", and the
                            ' parent is passed by its full path.
                            tNewFullPath = tPCat.FullPath & "\" & tCatName
                            tCat = DP.DPDB.CreateCategory(tCatName, tNewFullPath, tPCat.FullPath, False)

                        Else
                            XtraMessageBox.Show("Please chose a category for which you want to create a sub-category.", "Category", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        If tCat IsNot Nothing Then
                            ' The full path becomes the key that is used after the refresh to find
                            ' and focus the new node.
                            tCatID = CType(tCat, imageDB.Category).FullPath
                        End If
                    Case "Keywords"
                        Dim tKeyName As String = dpUtil.Utility.InputBox("Enter the name for the new keyword: ", "New Keyword Name", "NewKey", True)
                        If tKeyName = "" Then Exit Sub
                        ' Looks for an existing keyword with exactly this name; if one is found,
                        ' Exit Select skips creation, tCat stays Nothing, and only the refresh
                        ' below runs.
                        Dim tKey As imageDB.Keyword = DigitalPro.DP.DPDB.dbSession.FindObject(GetType(imageDB.Keyword), New DevExpress.Data.Filtering.BinaryOperator("KeywordName", tKeyName, DevExpress.Data.Filtering.BinaryOperatorType.Equal))
                        If tKey IsNot Nothing Then
                            Exit Select
                        End If

                        ' Unlike the category case, focus is checked only after the name prompt
                        ' and the lookup.
                        If Not treeControl.GetFocusedNode Is Nothing Then
                            Dim PKey As imageDB.Keyword = CType(treeControl.GetFocusedItem, imageDB.Keyword)
                            Dim tNewKeyPath As String = PKey.FullPath & "\" & tKeyName
                            ' The parent keyword is passed by its KeywordName, not by its full
                            ' path as categories are.
                            tCat = DP.DPDB.CreateKeyword(tKeyName, tNewKeyPath, PKey.KeywordName, False, False)
                        Else
                            XtraMessageBox.Show("Please chose a Keyword for which you want to create a underlying Keyword.", "Keyword", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        If tCat IsNot Nothing Then
                            tCatID = CType(tCat, imageDB.Keyword).KeywordName
                        End If
                End Select

                ' After the refresh the new node is found by its key (full path for categories,
                ' keyword name for keywords), focused, and its parent expanded so it is visible.
                RefreshTree()

                If Not tCat Is Nothing Then
                    Dim tRootDG As DevExpress.XtraTreeList.Nodes.TreeListNode = treeControl.FindNodeByKeyID(tCatID)
                    If Not tRootDG Is Nothing Then
                        treeControl.SetFocusedNode(tRootDG)
                        If Not tRootDG.ParentNode Is Nothing Then
                            tRootDG.ParentNode.ExpandAll()
                        End If
                    End If
                End If
            Catch oE As Exception
                DP.dpEx(oE, "Problem creating new category or keyword", True)
            End Try
        Catch oEX As Exception
            DP.dpEx(oEX, "Error getting context to create new category", True)
        End Try

    End Sub

    Private Sub btnDelete_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDelete.ItemClick
        ' The parent is captured before deleting, because the focused node is gone once the tree
        ' refreshes.
        Dim tSelParent As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
        Try
            Try
                If Not treeControl.GetFocusedNode Is Nothing Then
                    If Not treeControl.GetFocusedNode.ParentNode Is Nothing Then
                        tSelParent = treeControl.GetFocusedNode.ParentNode
                    End If
                    ' The wait cursor is reset in the Finally block, so the early Exit Sub paths
                    ' also restore it.
                    Cursor.Current = Cursors.WaitCursor

                    Select Case mType
                        Case "Collections", "IPTC Categories"
                            ' Only leaf nodes can be deleted; children must be removed first.
                            If treeControl.FocusedNode.HasChildren Then
                                XtraMessageBox.Show("You can't delete a category which contains sub-Categories. Please delete them first")
                                Exit Sub
                            End If
                            Dim tCat As imageDB.Category = CType(treeControl.GetFocusedItem, imageDB.Category)
                            ' Categories flagged Permanent are refused before any save or delete
                            ' happens.
                            If Not tCat Is Nothing AndAlso tCat.Permanent Then
                                XtraMessageBox.Show("You can't delete the category: " & tCat.CategoryName & " as it is required for DigitalPro to function properly.")
                                Exit Sub
                            End If
                            If Not tCat Is Nothing Then
                                ' The save and the delete run under the shared DP.CategorySaveLock
                                ' so they cannot interleave with other code holding the same lock;
                                ' SaveChanges here uses its default, so a dialog frmTree parent is
                                ' asked to close before the delete and refresh run.
                                SyncLock DP.CategorySaveLock
                                    SaveChanges()
                                    tCat.Delete()
                                End SyncLock
                            End If
                        Case "Keywords"
                            If treeControl.FocusedNode.HasChildren Then
                                XtraMessageBox.Show("You can't delete a keyword group which contains keywords. Please delete them first")
                                Exit Sub
                            End If
                            Dim tKey As imageDB.Keyword = CType(treeControl.GetFocusedItem, imageDB.Keyword)
                            If Not tKey Is Nothing Then
                                ' Keywords use DP.KEYWORDSAVELOCK in the same way categories use
                                ' their own lock.
                                SyncLock DP.KEYWORDSAVELOCK
                                    SaveChanges()
                                    tKey.Delete()
                                End SyncLock

                            End If
                    End Select
                    RefreshTree()

                    ' Focus goes back to the deleted node's parent; when a root node was deleted,
                    ' focus is left to the tree.
                    If Not tSelParent Is Nothing Then
                        treeControl.FocusedNode = tSelParent
                    End If
                Else
                    XtraMessageBox.Show("Please select a node to delete")
                End If
            Catch oE As Exception
                DP.dpEx(oE, "Failure deleting " & mType, False)
            End Try
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as the Refresh button, for callers outside this control.
    ''' </summary>
    Friend Sub reload()
        treeControl.ReLoad()
    End Sub
    Private Sub btnRefresh_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRefresh.ItemClick
        treeControl.ReLoad()
    End Sub

    Private Sub btnExpandAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExpandAll.ItemClick
        treeControl.ExpandAll()
    End Sub

    Private Sub btnCollapseAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCollapseAll.ItemClick
        treeControl.CollapseAll()
    End Sub

    Private Sub btnCancel_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCancel.ItemClick
        ' Cancel hands the inner tree no images (Nothing), with the same True flag that SetImages
        ' always passes.
        SetImages(Nothing)
    End Sub

    Private Sub btnApply_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnApply.ItemClick
        SaveChanges()
    End Sub

    Public Sub SaveChanges(Optional ByVal bCloseDialog As Boolean = True)
        ' The main form, frmMain or a floating dock window hands the save to fMain. A dialog
        ' frmTree is closed instead, unless bCloseDialog is False, and any other parent does
        ' nothing.
        If Me.ParentForm Is resCode.fMain OrElse TypeOf Me.ParentForm Is frmMain OrElse TypeOf Me.ParentForm Is DevExpress.XtraBars.Docking.FloatForm Then
            resCode.fMain.SaveChanges()
        ElseIf bCloseDialog AndAlso TypeOf Me.ParentForm Is frmTree Then
            Dim tForm As frmTree = CType(Me.ParentForm, frmTree)
            If tForm.IsDialog Then
                Me.ParentForm.Close()
            End If
        End If
    End Sub

    Private Sub btnUpLevel_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnUpLevel.ItemClick
        ' Promotion is handled entirely inside the inner tree.
        treeControl.PromoteNode()
    End Sub
    Private Sub cSmartTree_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        ' A drop only shows a message box, and only when DP.dpIsGALNORIA returns True; nothing
        ' dropped is processed here.
        If DP.dpIsGALNORIA() Then
            MsgBox("got drop")
        End If
    End Sub

    Private Sub txtFilter_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.EditValueChanged
        ' The placeholder or a single space clears the filter; any other value, including cleared
        ' text, filters and then expands every node so matches deep in the tree become visible.
        If CType(txtFilter.EditValue, String) = PLACEHOLDER_FILTER_TEXT OrElse CType(txtFilter.EditValue, String) = " " Then
            treeControl.doFilter("")

        Else
            treeControl.doFilter(CType(txtFilter.EditValue, String))
            treeControl.ExpandAll()

        End If
    End Sub

    Private Sub txtFilter_ItemPress(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles txtFilter.ItemPress
        If DP.dpIsGALNORIA() Then

        End If
    End Sub
End Class
