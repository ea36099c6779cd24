Option Explicit On

Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes

''' <summary>
''' The keyword or category tree inside cSmartTree: a node for each catalog keyword (under its
''' ParentKeyword) or category (under its ParentCategory). A node's check box shows whether all
''' (checked), some (indeterminate) or none of the images given to SetImages carry it; checking a
''' node marks the tree Edited, and GetChecked hands the checked entries to SaveChanges.
''' </summary>
Public Class cTree
    Inherits DevExpress.XtraTreeList.TreeList

    ''' <summary>
    ''' A keyword or category that GetChecked returns, with its check state.
    ''' </summary>
    Friend Class TreeNodeInfo
        Friend NodeObject As Object
        Friend Checked As CheckState
        Friend Sub New(ByVal tObject As Object, ByVal tState As CheckState)
            NodeObject = tObject
            Checked = tState
        End Sub
    End Class

    Friend Edited As Boolean
    ''' <summary>
    ''' Set when a keyword or an IPTC category was checked or cleared, as these go into the file's IPTC.
    ''' </summary>
    Friend IPTCEdited As Boolean

    Private mCollection As DevExpress.Xpo.XPCollection
    Private mType As String
    Private mImages As DP.dpImages
    Private mFilter As String = ""
    ' Check state of each keyword (by KeywordName) or category (by FullPath); missing means unchecked.
    Private mStates As New Dictionary(Of String, CheckState)(StringComparer.OrdinalIgnoreCase)
    Private bSetting As Boolean

    Public Sub New()
        MyBase.New()
        OptionsView.ShowCheckBoxes = True
    End Sub

    ''' <summary>
    ''' tType is "Keywords", "Collections" or "IPTC Categories"; the last two hold categories.
    ''' </summary>
    Friend Sub init(ByVal tCollection As DevExpress.Xpo.XPCollection, ByVal tType As String)
        mCollection = tCollection
        mType = tType
        If Columns.Count = 0 Then
            Dim col As DevExpress.XtraTreeList.Columns.TreeListColumn = Columns.Add()
            col.Caption = tType
            col.Visible = True
        End If
        BuildTree()
    End Sub

    Private Shared Function KeyOf(ByVal tObject As Object) As String
        If TypeOf tObject Is imageDB.Keyword Then Return CType(tObject, imageDB.Keyword).KeywordName
        Return CType(tObject, imageDB.Category).FullPath
    End Function

    Private Shared Function ParentOf(ByVal tObject As Object) As String
        If TypeOf tObject Is imageDB.Keyword Then Return CType(tObject, imageDB.Keyword).ParentKeyword
        Return CType(tObject, imageDB.Category).ParentCategory
    End Function

    Private Shared Function CaptionOf(ByVal tObject As Object) As String
        If TypeOf tObject Is imageDB.Keyword Then Return CType(tObject, imageDB.Keyword).KeywordName
        Return CType(tObject, imageDB.Category).CategoryName
    End Function

    Private Function StateOf(ByVal tKey As String) As CheckState
        Dim tState As CheckState = CheckState.Unchecked
        mStates.TryGetValue(tKey, tState)
        Return tState
    End Function

    Private Iterator Function AllTreeNodes(ByVal tNodes As TreeListNodes) As IEnumerable(Of TreeListNode)
        For Each node As TreeListNode In tNodes
            Yield node
            For Each child As TreeListNode In AllTreeNodes(node.Nodes)
                Yield child
            Next
        Next
    End Function

    ''' <summary>
    ''' Rebuilds the nodes from the collection. With a filter, the entries whose name holds it are
    ''' shown with their parents. An entry whose parent is not in the collection sits at the top.
    ''' </summary>
    Private Sub BuildTree()
        If mCollection Is Nothing Then Exit Sub
        Dim byKey As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each tObject As Object In mCollection
            If Not byKey.ContainsKey(KeyOf(tObject)) Then byKey.Add(KeyOf(tObject), tObject)
        Next
        Dim shown As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each tKey As String In byKey.Keys
            If mFilter = "" OrElse CaptionOf(byKey(tKey)).IndexOf(mFilter, StringComparison.OrdinalIgnoreCase) >= 0 Then
                Dim k As String = tKey
                While k IsNot Nothing AndAlso byKey.ContainsKey(k) AndAlso shown.Add(k)
                    k = ParentOf(byKey(k))
                End While
            End If
        Next

        Dim added As New Dictionary(Of String, TreeListNode)(StringComparer.OrdinalIgnoreCase)
        bSetting = True
        BeginUnboundLoad()
        Try
            ClearNodes()
            For Each tKey As String In byKey.Keys
                If shown.Contains(tKey) Then AddNode(tKey, byKey, shown, added)
            Next
        Finally
            EndUnboundLoad()
            bSetting = False
        End Try
    End Sub

    Private Function AddNode(ByVal tKey As String, ByVal byKey As Dictionary(Of String, Object), ByVal shown As HashSet(Of String), ByVal added As Dictionary(Of String, TreeListNode)) As TreeListNode
        Dim node As TreeListNode = Nothing
        If added.TryGetValue(tKey, node) Then Return node
        ' Marked before its parents are added, so a parent loop ends at the top level.
        added.Add(tKey, Nothing)
        Dim tObject As Object = byKey(tKey)
        Dim parentNode As TreeListNode = Nothing
        Dim parentKey As String = ParentOf(tObject)
        If parentKey IsNot Nothing AndAlso shown.Contains(parentKey) Then parentNode = AddNode(parentKey, byKey, shown, added)
        node = AppendNode(New Object() {CaptionOf(tObject)}, parentNode)
        node.Tag = tObject
        node.CheckState = StateOf(tKey)
        added(tKey) = node
        Return node
    End Function

    Private Sub ApplyStates()
        bSetting = True
        Try
            For Each node As TreeListNode In AllTreeNodes(Nodes)
                If node.Tag IsNot Nothing Then node.CheckState = StateOf(KeyOf(node.Tag))
            Next
        Finally
            bSetting = False
        End Try
    End Sub

    Private Sub cTree_AfterCheckNode(ByVal sender As Object, ByVal e As NodeEventArgs) Handles Me.AfterCheckNode
        If bSetting OrElse e.Node.Tag Is Nothing Then Exit Sub
        mStates(KeyOf(e.Node.Tag)) = e.Node.CheckState
        Edited = True
        If TypeOf e.Node.Tag Is imageDB.Keyword OrElse CType(e.Node.Tag, imageDB.Category).IsIPTC Then IPTCEdited = True
        ' The Apply button of the cSmartTree around this tree turns on.
        Dim ctl As Control = Parent
        While ctl IsNot Nothing AndAlso Not TypeOf ctl Is cSmartTree
            ctl = ctl.Parent
        End While
        If ctl IsNot Nothing Then CType(ctl, cSmartTree).SetEdited(True)
    End Sub

    ''' <summary>
    ''' Sets the check boxes from the keywords or categories of tImages; Nothing clears them.
    ''' </summary>
    Friend Sub SetImages(ByVal tImages As DP.dpImages, ByVal bResetEdited As Boolean)
        mImages = tImages
        mStates.Clear()
        If tImages IsNot Nothing Then
            Dim counts As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            Dim iImages As Integer = 0
            For Each tImage As clImage In tImages
                If tImage.Meta Is Nothing AndAlso tImage.sFullPath <> "" Then tImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                If tImage.Meta Is Nothing Then Continue For
                iImages += 1
                For Each tObject As Object In If(mType = "Keywords", tImage.Meta.Keywords, tImage.Meta.Categories)
                    Dim iCount As Integer = 0
                    counts.TryGetValue(KeyOf(tObject), iCount)
                    counts(KeyOf(tObject)) = iCount + 1
                Next
            Next
            For Each tKey As String In counts.Keys
                mStates(tKey) = If(counts(tKey) >= iImages, CheckState.Checked, CheckState.Indeterminate)
            Next
        End If
        If bResetEdited Then
            Edited = False
            IPTCEdited = False
        End If
        ApplyStates()
    End Sub

    Friend Sub ClearSelection()
        SetImages(Nothing, True)
    End Sub

    ''' <summary>
    ''' Checks a keyword just given to the selected images (already saved with them).
    ''' </summary>
    Friend Sub AssignKeyword(ByVal tKeyword As imageDB.Keyword)
        mStates(tKeyword.KeywordName) = CheckState.Checked
        If FindNodeByKeyID(tKeyword.KeywordName) Is Nothing Then
            RefreshTree(True)
        Else
            ApplyStates()
        End If
    End Sub

    ''' <summary>
    ''' Checked and indeterminate entries keyed by KeywordName or FullPath (bGray reports the
    ''' indeterminate ones as checked). With bEditedonly, an unedited tree returns Nothing.
    ''' WasEdited returns whether the tree was edited.
    ''' </summary>
    Friend Function GetChecked(ByVal bEditedonly As Boolean, ByRef WasEdited As Boolean, Optional ByVal bGray As Boolean = False) As SortedList
        WasEdited = Edited
        If bEditedonly AndAlso Not Edited Then Return Nothing
        Dim result As New SortedList
        If mCollection Is Nothing Then Return result
        For Each tObject As Object In mCollection
            Dim tState As CheckState = StateOf(KeyOf(tObject))
            If bGray AndAlso tState = CheckState.Indeterminate Then tState = CheckState.Checked
            If tState <> CheckState.Unchecked AndAlso Not result.ContainsKey(KeyOf(tObject)) Then
                result.Add(KeyOf(tObject), New TreeNodeInfo(tObject, tState))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Reads the collection again and rebuilds the nodes; without bTreeOnly the check boxes are
    ''' read again from the images.
    ''' </summary>
    Friend Sub RefreshTree(Optional ByVal bTreeOnly As Boolean = False)
        If mCollection Is Nothing Then Exit Sub
        mCollection.Reload()
        If Not bTreeOnly Then SetImages(mImages, False)
        BuildTree()
    End Sub

    Friend Sub ReLoad()
        RefreshTree(False)
    End Sub

    Friend Sub doFilter(ByVal sFilter As String)
        mFilter = If(sFilter, "")
        BuildTree()
    End Sub

    ''' <summary>
    ''' The node of the keyword (KeywordName) or category (FullPath) with this key.
    ''' </summary>
    Public Shadows Function FindNodeByKeyID(ByVal tKey As Object) As TreeListNode
        For Each node As TreeListNode In AllTreeNodes(Nodes)
            If node.Tag IsNot Nothing AndAlso String.Equals(KeyOf(node.Tag), CStr(tKey), StringComparison.OrdinalIgnoreCase) Then Return node
        Next
        Return Nothing
    End Function

    Friend Function GetFocusedNode() As TreeListNode
        Return FocusedNode
    End Function

    ''' <summary>
    ''' The keyword or category of the focused node, or Nothing.
    ''' </summary>
    Friend Function GetFocusedItem() As Object
        If FocusedNode Is Nothing Then Return Nothing
        Return FocusedNode.Tag
    End Function

    ''' <summary>
    ''' Moves the focused keyword up one level, under its parent's parent (or to the top), and
    ''' updates the paths below it. Categories are keyed by their FullPath, so they stay in place.
    ''' </summary>
    Friend Sub PromoteNode()
        Dim node As TreeListNode = FocusedNode
        If node Is Nothing OrElse node.ParentNode Is Nothing OrElse Not TypeOf node.Tag Is imageDB.Keyword Then Exit Sub
        Dim tKeyword As imageDB.Keyword = CType(node.Tag, imageDB.Keyword)
        Dim grandNode As TreeListNode = node.ParentNode.ParentNode
        Try
            SyncLock DP.KEYWORDSAVELOCK
                If grandNode Is Nothing Then
                    tKeyword.ParentKeyword = clDB.dp_Keyword_Root
                    SetPath(node, tKeyword.KeywordName)
                Else
                    Dim tParent As imageDB.Keyword = CType(grandNode.Tag, imageDB.Keyword)
                    tKeyword.ParentKeyword = tParent.KeywordName
                    SetPath(node, tParent.FullPath & "\" & tKeyword.KeywordName)
                End If
            End SyncLock
            RefreshTree(True)
            SetFocusedNode(FindNodeByKeyID(tKeyword.KeywordName))
        Catch ex As Exception
            DP.dpEx(ex, "Failed to move keyword: " & tKeyword.KeywordName, True)
        End Try
    End Sub

    Private Sub SetPath(ByVal node As TreeListNode, ByVal sPath As String)
        Dim tKeyword As imageDB.Keyword = CType(node.Tag, imageDB.Keyword)
        tKeyword.FullPath = sPath
        tKeyword.Save()
        For Each child As TreeListNode In node.Nodes
            SetPath(child, sPath & "\" & CType(child.Tag, imageDB.Keyword).KeywordName)
        Next
    End Sub

End Class
