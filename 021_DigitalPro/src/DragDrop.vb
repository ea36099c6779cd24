''' <summary>
''' Declares an empty module that holds no members and does nothing.
''' </summary>
Module DragDrop
End Module
