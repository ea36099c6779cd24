Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Atalasoft.Imaging

''' <summary>
''' The light table's thumbnail grid: owner-drawn cells with a bitmap, caption lines, glyphs, user data and
''' selection, with a scroll bar, cell requests for visible empty cells and file drag-out. DigitalPro calls it
''' from worker threads inside SyncLock on the control and by reflection (one method per name), so all cell
''' state sits behind its own lock, no call waits for the UI thread and repaints are posted.
''' Bitmaps cross as Int32 handles of Atalasoft's HBitmapTable: SetCell/SetGlyph copy, GetCellBitmap hands out
''' a new handle that the caller frees.
''' </summary>
Public Class AxImgList
    Inherits UserControl
    Implements ISupportInitialize

    Private Class CellData
        Public Image As Bitmap
        Public Caption As String = ""
        Public UserData As Integer
        Public UserString As String = ""
        Public Filename As String = ""
        Public TextBackColor As Integer
        Public Selected As Boolean
        Public Requested As Boolean
        ''' <summary>Glyph id per position.</summary>
        Public Glyphs As New SortedList(Of Short, Short)
    End Class

    Private Class GlyphData
        Public Image As Bitmap
        Public Tip As String
        Public UserData As Integer
    End Class

    Private Const GlyphSize As Integer = 16

    Private ReadOnly cellLock As New Object
    Private ReadOnly cells As New List(Of CellData)
    Private ReadOnly glyphTable As New Dictionary(Of Short, GlyphData)
    Private ReadOnly vScroll As New VScrollBar
    Private selCursor As Integer = -1
    Private anchorCell As Integer = -1
    Private scrollTop As Integer
    Private viewSize As Size
    Private mCellWidth As Short = 128
    Private mCellHeight As Short = 96
    Private mCellSpacing As Short = 4
    Private mCaptionLines As Short = 1
    Private mCaptionFont As String = "Arial"
    Private mCaptionFontSize As Short = 8
    Private captionFontObj As Font
    Private mForeground As Color = Color.White
    Private mSelectColor As Color = Color.SteelBlue
    Private mEnableRedraw As Boolean = True
    Private mDisplayStyle As Short
    Private dragStart As Point
    Private dragCell As Integer = -1

    Public Event CellRequest(ByVal sender As Object, ByVal e As _DImgListEvents_CellRequestEvent)
    Public Event CellFilenameRequest(ByVal sender As Object, ByVal e As _DImgListEvents_CellFilenameRequestEvent)
    Public Event CellLMouseDown(ByVal sender As Object, ByVal e As _DImgListEvents_CellLMouseDownEvent)
    Public Event CellLMouseUp(ByVal sender As Object, ByVal e As _DImgListEvents_CellLMouseUpEvent)
    Public Event CellLMouseDblClk(ByVal sender As Object, ByVal e As _DImgListEvents_CellLMouseDblClkEvent)
    Public Event CellRMouseUp(ByVal sender As Object, ByVal e As _DImgListEvents_CellRMouseUpEvent)
    Public Event CellGlyphHit(ByVal sender As Object, ByVal e As _DImgListEvents_CellGlyphHitEvent)
    Public Event DragFile(ByVal sender As Object, ByVal e As _DImgListEvents_DragFileEvent)
    Public Event ScrollTrack(ByVal sender As Object, ByVal e As _DImgListEvents_ScrollTrackEvent)
    Public Event SelectionChanged As EventHandler

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        BackColor = Color.FromArgb(64, 64, 64)
        vScroll.Dock = DockStyle.Right
        AddHandler vScroll.Scroll, AddressOf OnScrollBar
        Controls.Add(vScroll)
        captionFontObj = New Font(mCaptionFont, mCaptionFontSize)
    End Sub

#Region "Designer"
    Public Property OcxState As AxHost.State

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        UpdateLayout()
    End Sub
#End Region

#Region "Properties"
    Public Property CellTotal As Short
        Get
            SyncLock cellLock
                Return CShort(cells.Count)
            End SyncLock
        End Get
        Set(ByVal value As Short)
            SyncLock cellLock
                While cells.Count > Math.Max(0, CInt(value))
                    RemoveAt(cells.Count - 1)
                End While
                While cells.Count < value
                    cells.Add(New CellData)
                End While
            End SyncLock
            UpdateLayout()
        End Set
    End Property

    Public Property CellWidth As Short
        Get
            Return mCellWidth
        End Get
        Set(ByVal value As Short)
            mCellWidth = value
            UpdateLayout()
        End Set
    End Property

    Public Property CellHeight As Short
        Get
            Return mCellHeight
        End Get
        Set(ByVal value As Short)
            mCellHeight = value
            UpdateLayout()
        End Set
    End Property

    Public Property CellSpacing As Short
        Get
            Return mCellSpacing
        End Get
        Set(ByVal value As Short)
            mCellSpacing = value
            UpdateLayout()
        End Set
    End Property

    Public Property CaptionLines As Short
        Get
            Return mCaptionLines
        End Get
        Set(ByVal value As Short)
            mCaptionLines = value
            UpdateLayout()
        End Set
    End Property

    Public Property CaptionFont As String
        Get
            Return mCaptionFont
        End Get
        Set(ByVal value As String)
            mCaptionFont = value
            captionFontObj = New Font(mCaptionFont, Math.Max(CShort(1), mCaptionFontSize))
            UpdateLayout()
        End Set
    End Property

    Public Property CaptionFontSize As Short
        Get
            Return mCaptionFontSize
        End Get
        Set(ByVal value As Short)
            mCaptionFontSize = value
            captionFontObj = New Font(mCaptionFont, Math.Max(CShort(1), mCaptionFontSize))
            UpdateLayout()
        End Set
    End Property

    Public Property BackgroundColor As Color
        Get
            Return BackColor
        End Get
        Set(ByVal value As Color)
            BackColor = value
        End Set
    End Property

    Public Property ForegroundColor As Color
        Get
            Return mForeground
        End Get
        Set(ByVal value As Color)
            mForeground = value
            Redraw()
        End Set
    End Property

    Public Property SelectColor As Color
        Get
            Return mSelectColor
        End Get
        Set(ByVal value As Color)
            mSelectColor = value
            Redraw()
        End Set
    End Property

    ''' <summary>While False nothing is drawn but the background; setting it True repaints.</summary>
    Public Property EnableRedraw As Boolean
        Get
            Return mEnableRedraw
        End Get
        Set(ByVal value As Boolean)
            mEnableRedraw = value
            Redraw()
        End Set
    End Property

    Public Property EnableCellRequests As Boolean = True
    ''' <summary>Raises each CellRequest in a message of its own instead of all after a paint.</summary>
    Public Property AsynchCellRequests As Boolean
    Public Property MooseMode As Boolean
    ''' <summary>Pixels per wheel step; -1 (or 0) scrolls by one row.</summary>
    Public Property ScrollIncrement As Short = -1
    Public Property ScrollControl As Short

    ''' <summary>0 3D frames, 1 plain, 2 slide mounts.</summary>
    Public Property DisplayStyle As Short
        Get
            Return mDisplayStyle
        End Get
        Set(ByVal value As Short)
            mDisplayStyle = value
            Redraw()
        End Set
    End Property
#End Region

#Region "Methods"
    Public Sub Clear()
        SyncLock cellLock
            While cells.Count > 0
                RemoveAt(cells.Count - 1)
            End While
            scrollTop = 0
            selCursor = -1
        End SyncLock
        UpdateLayout()
    End Sub

    Public Function FirstSelectedCell() As Short
        SyncLock cellLock
            selCursor = -1
            Return NextSelectedCell()
        End SyncLock
    End Function

    ''' <summary>The selected cell after the last one returned, or -1 at the end.</summary>
    Public Function NextSelectedCell() As Short
        SyncLock cellLock
            For i As Integer = selCursor + 1 To cells.Count - 1
                If cells(i).Selected Then
                    selCursor = i
                    Return CShort(i)
                End If
            Next
            selCursor = cells.Count
            Return -1
        End SyncLock
    End Function

    Public Function NumSelectedCells() As Short
        SyncLock cellLock
            Return CShort(cells.FindAll(Function(c) c.Selected).Count)
        End SyncLock
    End Function

    Public Sub RemoveCell(ByVal cell As Short)
        SyncLock cellLock
            If cell < 0 OrElse cell >= cells.Count Then Exit Sub
            RemoveAt(cell)
        End SyncLock
        UpdateLayout()
    End Sub

    ''' <summary>Scrolls the cell's row to the top of the view.</summary>
    Public Function GoToCell(ByVal cell As Short) As Boolean
        SyncLock cellLock
            If cell < 0 OrElse cell >= cells.Count Then Return False
            scrollTop = (cell \ Columns()) * SlotHeight()
        End SyncLock
        UpdateLayout()
        Return True
    End Function

    Public Function GetCellBitmap(ByVal cell As Short) As Integer
        SyncLock cellLock
            Dim c As CellData = CellAt(cell)
            If c Is Nothing OrElse c.Image Is Nothing Then Return 0
            Return HBitmapTable.Add(New Bitmap(c.Image))
        End SyncLock
    End Function

    Public Function GetCellUserData(ByVal cell As Short) As Integer
        SyncLock cellLock
            Dim c As CellData = CellAt(cell)
            Return If(c Is Nothing, 0, c.UserData)
        End SyncLock
    End Function

    ''' <summary>select 1 selects, 0 deselects; cell -1 acts on every cell.</summary>
    Public Function SelectCell(ByVal cell As Short, ByVal [select] As Short) As Boolean
        SyncLock cellLock
            If cell = -1 Then
                For Each c As CellData In cells
                    c.Selected = [select] <> 0
                Next
            ElseIf cell < 0 OrElse cell >= cells.Count Then
                Return False
            Else
                cells(cell).Selected = [select] <> 0
                anchorCell = cell
            End If
        End SyncLock
        Redraw()
        Return True
    End Function

    ''' <summary>0 top, 1 bottom, 2 page up, 3 page down, 4 wheel up, 5 wheel down.</summary>
    Public Function ScrollView(ByVal scrollMode As Short) As Boolean
        SyncLock cellLock
            Dim stepSize As Integer = If(ScrollIncrement > 0, CInt(ScrollIncrement), SlotHeight())
            Select Case scrollMode
                Case 0 : scrollTop = 0
                Case 1 : scrollTop = Integer.MaxValue
                Case 2 : scrollTop -= viewSize.Height
                Case 3 : scrollTop += viewSize.Height
                Case 4 : scrollTop -= stepSize
                Case 5 : scrollTop += stepSize
                Case Else : Return False
            End Select
        End SyncLock
        UpdateLayout()
        Return True
    End Function

    ''' <summary>Sets bitmap (copied; 0 for none), caption lines (vbCr/vbLf separated) and user data; the user string
    ''' (the cell's key) stays.</summary>
    Public Sub SetCell(ByVal cell As Short, ByVal bitmap As Integer, ByVal caption As String, ByVal userData As Integer)
        Dim source As Bitmap = HBitmapTable.Get(bitmap)
        SyncLock cellLock
            Dim c As CellData = CellAt(cell)
            If c Is Nothing Then Exit Sub
            If c.Image IsNot Nothing Then c.Image.Dispose()
            c.Image = If(source Is Nothing, Nothing, New Bitmap(source))
            c.Caption = If(caption, "")
            c.UserData = userData
            c.Requested = False
        End SyncLock
        Redraw()
    End Sub

    ''' <summary>The answer to CellFilenameRequest.</summary>
    Public Sub SupplyCellFilename(ByVal cell As Short, ByVal filename As String)
        SyncLock cellLock
            Dim c As CellData = CellAt(cell)
            If c IsNot Nothing Then c.Filename = If(filename, "")
        End SyncLock
    End Sub

    ''' <summary>OLE colour (red in the low byte) behind the caption; 0 for none.</summary>
    Public Sub SetCellTextBackgroundColor(ByVal cell As Short, ByVal color As Integer)
        SyncLock cellLock
            Dim c As CellData = CellAt(cell)
            If c Is Nothing Then Exit Sub
            c.TextBackColor = color
        End SyncLock
        Redraw()
    End Sub

    ''' <summary>The size of each cell's picture area.</summary>
    Public Sub SetDimensions(ByVal width As Short, ByVal height As Short)
        mCellWidth = width
        mCellHeight = height
        UpdateLayout()
    End Sub

    Public Function HasImage(ByVal cell As Short) As Boolean
        SyncLock cellLock
            Dim c As CellData = CellAt(cell)
            Return c IsNot Nothing AndAlso c.Image IsNot Nothing
        End SyncLock
    End Function

    Public Sub SetCellUserString(ByVal cell As Short, ByVal pString As String)
        SyncLock cellLock
            Dim c As CellData = CellAt(cell)
            If c IsNot Nothing Then c.UserString = If(pString, "")
        End SyncLock
    End Sub

    Public Function GetCellUserString(ByVal cell As Short) As String
        SyncLock cellLock
            Dim c As CellData = CellAt(cell)
            Return If(c Is Nothing, "", c.UserString)
        End SyncLock
    End Function

    ''' <summary>which 1 shows glyph at position, 0 hides the position; -1 clears every glyph of the cell.</summary>
    Public Sub SetCellGlyph(ByVal cell As Short, ByVal which As Short, ByVal glyph As Short, ByVal position As Short)
        SyncLock cellLock
            Dim c As CellData = CellAt(cell)
            If c Is Nothing Then Exit Sub
            If which < 0 Then
                c.Glyphs.Clear()
            ElseIf which = 0 Then
                c.Glyphs.Remove(position)
            Else
                c.Glyphs(position) = glyph
            End If
        End SyncLock
        Redraw()
    End Sub

    ''' <summary>Registers glyph picture (copied), tooltip and the user data CellGlyphHit reports.</summary>
    Public Sub SetGlyph(ByVal glyph As Short, ByVal bitmap As Integer, ByVal [string] As String, ByVal userData As Integer)
        Dim source As Bitmap = HBitmapTable.Get(bitmap)
        SyncLock cellLock
            glyphTable(glyph) = New GlyphData With {.Image = If(source Is Nothing, Nothing, New Bitmap(source)), .Tip = [string], .UserData = userData}
        End SyncLock
    End Sub

    ''' <summary>True when any part of the cell's slot lies in the view (also for the slot after the last cell).</summary>
    Public Function IsCellVisible(ByVal cell As Short) As Boolean
        SyncLock cellLock
            If cell < 0 Then Return False
            Dim r As Rectangle = SlotRect(cell)
            Return r.Bottom > 0 AndAlso r.Top < viewSize.Height
        End SyncLock
    End Function
#End Region

#Region "Layout"
    Private Function CellAt(ByVal cell As Integer) As CellData
        If cell < 0 OrElse cell >= cells.Count Then Return Nothing
        Return cells(cell)
    End Function

    Private Sub RemoveAt(ByVal cell As Integer)
        If cells(cell).Image IsNot Nothing Then cells(cell).Image.Dispose()
        cells.RemoveAt(cell)
    End Sub

    Private Function CaptionHeight() As Integer
        If mCaptionLines <= 0 Then Return 0
        Return mCaptionLines * captionFontObj.Height + 2
    End Function

    Private Function SlotWidth() As Integer
        Return Math.Max(1, mCellWidth + 2 * mCellSpacing)
    End Function

    Private Function SlotHeight() As Integer
        Return Math.Max(1, mCellHeight + CaptionHeight() + 2 * mCellSpacing)
    End Function

    Private Function Columns() As Integer
        Return Math.Max(1, viewSize.Width \ SlotWidth())
    End Function

    Private Function SlotRect(ByVal cell As Integer) As Rectangle
        Dim cols As Integer = Columns()
        Return New Rectangle((cell Mod cols) * SlotWidth(), (cell \ cols) * SlotHeight() - scrollTop, SlotWidth(), SlotHeight())
    End Function

    Private Function ContentHeight() As Integer
        Dim cols As Integer = Columns()
        Return ((cells.Count + cols - 1) \ cols) * SlotHeight()
    End Function

    ''' <summary>Cell under a point of the client area, or -1.</summary>
    Private Function HitCell(ByVal p As Point) As Integer
        SyncLock cellLock
            If p.X >= Columns() * SlotWidth() OrElse p.X >= viewSize.Width Then Return -1
            Dim cell As Integer = ((p.Y + scrollTop) \ SlotHeight()) * Columns() + p.X \ SlotWidth()
            Return If(p.Y + scrollTop >= 0 AndAlso cell < cells.Count, cell, -1)
        End SyncLock
    End Function

    Private Function ImageRect(ByVal slot As Rectangle) As Rectangle
        Return New Rectangle(slot.X + mCellSpacing, slot.Y + mCellSpacing, mCellWidth, mCellHeight)
    End Function

    Private Function GlyphRect(ByVal slot As Rectangle, ByVal index As Integer) As Rectangle
        Dim img As Rectangle = ImageRect(slot)
        Return New Rectangle(img.X + 2 + index * (GlyphSize + 2), img.Bottom - GlyphSize - 2, GlyphSize, GlyphSize)
    End Function

    ''' <summary>Clamps the scroll position, sets the scroll bar and repaints; posted when called off the UI thread.</summary>
    Private Sub UpdateLayout()
        If InvokeRequired Then
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf UpdateLayout))
            Exit Sub
        End If
        SyncLock cellLock
            viewSize = New Size(ClientSize.Width - vScroll.Width, ClientSize.Height)
            Dim maxTop As Integer = Math.Max(0, ContentHeight() - viewSize.Height)
            scrollTop = Math.Max(0, Math.Min(scrollTop, maxTop))
            vScroll.Maximum = Math.Max(0, ContentHeight() - 1)
            vScroll.LargeChange = Math.Max(1, viewSize.Height)
            vScroll.SmallChange = SlotHeight()
            vScroll.Value = Math.Min(scrollTop, vScroll.Maximum)
            vScroll.Enabled = maxTop > 0
        End SyncLock
        Invalidate()
    End Sub

    Private Sub Redraw()
        If Not mEnableRedraw Then Exit Sub
        If InvokeRequired Then
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf Invalidate))
        Else
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        UpdateLayout()
    End Sub

    Private Sub OnScrollBar(ByVal sender As Object, ByVal e As ScrollEventArgs)
        SyncLock cellLock
            scrollTop = e.NewValue
        End SyncLock
        Invalidate()
        RaiseEvent ScrollTrack(Me, New _DImgListEvents_ScrollTrackEvent(CShort(Math.Min(Short.MaxValue, HitCell(New Point(0, 0))))))
    End Sub
#End Region

#Region "Painting"
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Not mEnableRedraw Then Exit Sub
        Dim wanted As New List(Of Short)
        Dim g As Graphics = e.Graphics
        SyncLock cellLock
            If cells.Count = 0 Then Exit Sub
            Dim first As Integer = (scrollTop \ SlotHeight()) * Columns()
            For i As Integer = first To cells.Count - 1
                Dim slot As Rectangle = SlotRect(i)
                If slot.Top >= viewSize.Height Then Exit For
                If Not slot.IntersectsWith(e.ClipRectangle) Then Continue For
                PaintCell(g, cells(i), slot)
                If cells(i).Image Is Nothing AndAlso Not cells(i).Requested Then
                    cells(i).Requested = True
                    wanted.Add(CShort(i))
                End If
            Next
        End SyncLock
        If wanted.Count > 0 AndAlso EnableCellRequests Then
            If AsynchCellRequests Then
                For Each c As Short In wanted
                    BeginInvoke(New Action(Of List(Of Short))(AddressOf RaiseCellRequests), New List(Of Short) From {c})
                Next
            Else
                BeginInvoke(New Action(Of List(Of Short))(AddressOf RaiseCellRequests), wanted)
            End If
        End If
    End Sub

    ''' <summary>A cell still empty after its request is asked for again at a later paint.</summary>
    Private Sub RaiseCellRequests(ByVal wanted As List(Of Short))
        For Each c As Short In wanted
            If EnableCellRequests AndAlso Not HasImage(c) Then RaiseEvent CellRequest(Me, New _DImgListEvents_CellRequestEvent(c))
            SyncLock cellLock
                If c < cells.Count Then cells(c).Requested = False
            End SyncLock
        Next
    End Sub

    Private Sub PaintCell(ByVal g As Graphics, ByVal c As CellData, ByVal slot As Rectangle)
        Dim frame As Rectangle = Rectangle.Inflate(slot, -1, -1)
        If c.Selected Then
            Using b As New SolidBrush(mSelectColor)
                g.FillRectangle(b, frame)
            End Using
        ElseIf mDisplayStyle = 2 Then
            g.FillRectangle(Brushes.Gainsboro, frame)
        End If
        If mDisplayStyle = 0 Then ControlPaint.DrawBorder3D(g, frame, Border3DStyle.Raised)
        Dim area As Rectangle = ImageRect(slot)
        If c.Image IsNot Nothing Then
            Dim scale As Double = Math.Min(1.0, Math.Min(area.Width / c.Image.Width, area.Height / c.Image.Height))
            Dim w As Integer = CInt(c.Image.Width * scale), h As Integer = CInt(c.Image.Height * scale)
            g.DrawImage(c.Image, area.X + (area.Width - w) \ 2, area.Y + (area.Height - h) \ 2, w, h)
        End If
        Dim index As Integer = 0
        For Each glyph As Short In c.Glyphs.Values
            Dim gd As GlyphData = Nothing
            If glyphTable.TryGetValue(glyph, gd) AndAlso gd.Image IsNot Nothing Then g.DrawImage(gd.Image, GlyphRect(slot, index))
            index += 1
        Next
        If mCaptionLines > 0 Then
            Dim textArea As New Rectangle(slot.X + mCellSpacing, area.Bottom + 1, mCellWidth, CaptionHeight())
            If c.TextBackColor <> 0 Then
                Using b As New SolidBrush(ColorTranslator.FromOle(c.TextBackColor))
                    g.FillRectangle(b, textArea)
                End Using
            End If
            Dim lines() As String = c.Caption.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(CChar(vbLf))
            Dim text As String = String.Join(vbLf, lines, 0, Math.Min(lines.Length, CInt(mCaptionLines)))
            TextRenderer.DrawText(g, text, captionFontObj, textArea, mForeground, TextFormatFlags.HorizontalCenter Or TextFormatFlags.EndEllipsis)
        End If
    End Sub
#End Region

#Region "Mouse and keyboard"
    ''' <summary>The selected cells, without moving the FirstSelectedCell/NextSelectedCell cursor.</summary>
    Private Function SelectedCells() As List(Of Short)
        Dim list As New List(Of Short)
        SyncLock cellLock
            For i As Integer = 0 To cells.Count - 1
                If cells(i).Selected Then list.Add(CShort(i))
            Next
        End SyncLock
        Return list
    End Function

    Private Shared Function KeyFlags() As Short
        Return CShort(If((ModifierKeys And Keys.Shift) <> 0, 4, 0) Or If((ModifierKeys And Keys.Control) <> 0, 8, 0))
    End Function

    ''' <summary>Glyph position under the point in the cell, or -1.</summary>
    Private Function HitGlyph(ByVal cell As Integer, ByVal p As Point, ByRef userData As Integer) As Short
        SyncLock cellLock
            Dim slot As Rectangle = SlotRect(cell)
            Dim index As Integer = 0
            For Each kv As KeyValuePair(Of Short, Short) In cells(cell).Glyphs
                If GlyphRect(slot, index).Contains(p) Then
                    Dim gd As GlyphData = Nothing
                    If glyphTable.TryGetValue(kv.Value, gd) Then userData = gd.UserData
                    Return kv.Key
                End If
                index += 1
            Next
        End SyncLock
        Return -1
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Focus()
        Dim cell As Integer = HitCell(e.Location)
        dragCell = -1
        If e.Button <> MouseButtons.Left Then Exit Sub
        If cell >= 0 Then
            Dim userData As Integer
            Dim position As Short = HitGlyph(cell, e.Location, userData)
            If position >= 0 Then
                RaiseEvent CellGlyphHit(Me, New _DImgListEvents_CellGlyphHitEvent(CShort(cell), position, userData))
                Exit Sub
            End If
            dragCell = cell
            dragStart = e.Location
        End If
        If cell >= 0 OrElse (ModifierKeys And (Keys.Control Or Keys.Shift)) = 0 Then
            ClickSelect(cell)
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End If
        RaiseEvent CellLMouseDown(Me, New _DImgListEvents_CellLMouseDownEvent(CShort(cell), KeyFlags()))
    End Sub

    ''' <summary>Plain click selects one cell, Ctrl toggles, Shift extends from the last clicked cell.</summary>
    Private Sub ClickSelect(ByVal cell As Integer)
        SyncLock cellLock
            Dim ctrl As Boolean = (ModifierKeys And Keys.Control) <> 0
            Dim shift As Boolean = (ModifierKeys And Keys.Shift) <> 0
            If shift AndAlso anchorCell >= 0 AndAlso cell >= 0 Then
                For i As Integer = 0 To cells.Count - 1
                    cells(i).Selected = (i >= Math.Min(anchorCell, cell) AndAlso i <= Math.Max(anchorCell, cell)) OrElse (ctrl AndAlso cells(i).Selected)
                Next
            ElseIf ctrl AndAlso cell >= 0 Then
                cells(cell).Selected = Not cells(cell).Selected
                anchorCell = cell
            Else
                For i As Integer = 0 To cells.Count - 1
                    cells(i).Selected = (i = cell)
                Next
                anchorCell = cell
            End If
        End SyncLock
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Dim cell As Short = CShort(HitCell(e.Location))
        dragCell = -1
        If e.Button = MouseButtons.Left Then
            RaiseEvent CellLMouseUp(Me, New _DImgListEvents_CellLMouseUpEvent(cell, KeyFlags()))
        ElseIf e.Button = MouseButtons.Right Then
            RaiseEvent CellRMouseUp(Me, New _DImgListEvents_CellRMouseUpEvent(cell, KeyFlags()))
        End If
    End Sub

    ''' <summary>flags: 32 on a cell holding a picture, plus 4 with Shift and 8 with Ctrl.</summary>
    Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim cell As Short = CShort(HitCell(e.Location))
        Dim flags As Short = KeyFlags()
        If cell >= 0 AndAlso HasImage(cell) Then flags = flags Or CShort(32)
        RaiseEvent CellLMouseDblClk(Me, New _DImgListEvents_CellLMouseDblClkEvent(cell, flags))
    End Sub

    ''' <summary>Dragging a selected cell asks the file of each selected cell and drags them as a file list.</summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If dragCell < 0 OrElse e.Button <> MouseButtons.Left Then Exit Sub
        Dim dragBox As New Rectangle(dragStart - New Size(SystemInformation.DragSize.Width \ 2, SystemInformation.DragSize.Height \ 2), SystemInformation.DragSize)
        If dragBox.Contains(e.Location) Then Exit Sub
        dragCell = -1
        Dim files As New List(Of String)
        For Each cell As Short In SelectedCells()
            SupplyCellFilename(cell, "")
            RaiseEvent CellFilenameRequest(Me, New _DImgListEvents_CellFilenameRequestEvent(cell))
            SyncLock cellLock
                If cell < cells.Count AndAlso cells(cell).Filename <> "" Then files.Add(cells(cell).Filename)
            End SyncLock
        Next
        If files.Count = 0 Then Exit Sub
        Dim effect As DragDropEffects = DoDragDrop(New DataObject(DataFormats.FileDrop, files.ToArray()), DragDropEffects.Copy Or DragDropEffects.Move)
        If effect <> DragDropEffects.None Then RaiseEvent DragFile(Me, New _DImgListEvents_DragFileEvent(files(0), CShort(effect)))
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ScrollView(If(e.Delta > 0, CShort(4), CShort(5)))
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    ''' <summary>Arrows, Home and End move the selection; Page Up/Down scroll.</summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Dim selected As List(Of Short) = SelectedCells()
        Dim current As Integer = If(selected.Count = 0, 0, CInt(selected(0)))
        Dim target As Integer
        Select Case e.KeyCode
            Case Keys.Left : target = current - 1
            Case Keys.Right : target = current + 1
            Case Keys.Up : target = current - Columns()
            Case Keys.Down : target = current + Columns()
            Case Keys.Home : target = 0
            Case Keys.End : target = CellTotal - 1
            Case Keys.PageUp : ScrollView(2) : Exit Sub
            Case Keys.PageDown : ScrollView(3) : Exit Sub
            Case Else : Exit Sub
        End Select
        If target < 0 OrElse target >= CellTotal Then Exit Sub
        SelectCell(-1, 0)
        SelectCell(CShort(target), 1)
        If Not IsCellVisible(CShort(target)) Then GoToCell(CShort(target))
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        e.Handled = True
    End Sub
#End Region

End Class
