' Event arguments of the thumbnail grid, with the fields DigitalPro reads.

Public Class _DImgListEvents_CellRequestEvent
    Public cell As Short
    Public Sub New(ByVal cell As Short)
        Me.cell = cell
    End Sub
End Class

Public Class _DImgListEvents_CellFilenameRequestEvent
    Inherits _DImgListEvents_CellRequestEvent
    Public Sub New(ByVal cell As Short)
        MyBase.New(cell)
    End Sub
End Class

Public Class _DImgListEvents_ScrollTrackEvent
    Inherits _DImgListEvents_CellRequestEvent
    Public Sub New(ByVal cell As Short)
        MyBase.New(cell)
    End Sub
End Class

Public Class _DImgListEvents_CellLMouseDownEvent
    Public cell As Short
    Public flags As Short
    Public Sub New(ByVal cell As Short, ByVal flags As Short)
        Me.cell = cell
        Me.flags = flags
    End Sub
End Class

Public Class _DImgListEvents_CellLMouseUpEvent
    Inherits _DImgListEvents_CellLMouseDownEvent
    Public Sub New(ByVal cell As Short, ByVal flags As Short)
        MyBase.New(cell, flags)
    End Sub
End Class

Public Class _DImgListEvents_CellLMouseDblClkEvent
    Inherits _DImgListEvents_CellLMouseDownEvent
    Public Sub New(ByVal cell As Short, ByVal flags As Short)
        MyBase.New(cell, flags)
    End Sub
End Class

Public Class _DImgListEvents_CellRMouseUpEvent
    Inherits _DImgListEvents_CellLMouseDownEvent
    Public Sub New(ByVal cell As Short, ByVal flags As Short)
        MyBase.New(cell, flags)
    End Sub
End Class

Public Class _DImgListEvents_CellGlyphHitEvent
    Public cell As Short
    Public position As Short
    Public userData As Integer
    Public Sub New(ByVal cell As Short, ByVal position As Short, ByVal userData As Integer)
        Me.cell = cell
        Me.position = position
        Me.userData = userData
    End Sub
End Class

Public Class _DImgListEvents_DragFileEvent
    Public srcPath As String
    Public mode As Short
    Public Sub New(ByVal srcPath As String, ByVal mode As Short)
        Me.srcPath = srcPath
        Me.mode = mode
    End Sub
End Class
