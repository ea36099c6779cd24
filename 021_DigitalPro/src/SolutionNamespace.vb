''' <summary>
''' Prefix of the names that methods build for their log entries: SolutionNamespace &amp;
''' clCodeName &amp; method name.
''' </summary>
Friend Module SolutionInfo
    Friend Const SolutionNamespace As String = "DigitalPro."
End Module

Partial Class clImgView
    Private Const clCodeName As String = "clImgView."
End Class
