''' <summary>
''' Priority values the S and C keys pass to dpImaging.TagSelected: 5 tags the image (slug), 0
''' clears it.
''' </summary>
Friend Enum TagAction As Short
    ClearTag = 0
    SelectOppositeTag = 5
End Enum
