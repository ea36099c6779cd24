Partial Class clImage
    ''' <summary>
    ''' Tag type WriteTag stores as the image's priority (section Priority_Tags of dpinfo.txt).
    ''' </summary>
    Private Const dpCap_Priority As Short = 1
End Class
