''' <summary>
''' Opens a URL by passing it to DP.RunFile with a normal, focused window.
''' </summary>
Public Module webCode
    Public Sub webBrowseURL(ByRef sURL As String)
        DP.RunFile(sURL, False, Nothing, AppWinStyle.NormalFocus)

    End Sub

End Module
