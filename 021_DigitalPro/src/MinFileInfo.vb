''' <summary>
''' Value type holding five public fields: a file's title, extension, full path and timestamps.
''' </summary>
Friend Structure MinFileInfo
    Dim FileTitle As String
    Dim FileModified As Date
    Dim FileCreated As Date
    Dim FileExtension As String
    Dim FullPath As String
End Structure
