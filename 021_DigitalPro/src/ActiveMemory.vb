Option Strict On
Option Explicit On

''' <summary>
''' Stands in for the Lexar Active Memory card access (copyright, credit and caption kept on the
''' card), whose reader library can't be had here: no card opens, so init returns False,
''' ReadCard returns "" and WriteCard False, and the callers go on as for a card without Active
''' Memory.
''' </summary>
Friend Class ActiveMemory

    Friend Copyright As String = ""
    Friend Credit As String = ""
    Friend Caption As String = ""
    Friend City As String = ""
    Friend State As String = ""
    Friend Country0 As String = ""
    Friend Country1 As String = ""

    Friend Function init(ByVal sDrive As String) As Boolean
        Return False
    End Function

    Friend Function ReadCard() As String
        Return ""
    End Function

    Friend Function WriteCard() As Boolean
        Return False
    End Function

    Friend Sub Close()
    End Sub

End Class
