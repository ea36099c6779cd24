Option Strict On
Option Explicit On

Namespace dpUtil
    ''' <summary>
    ''' Starts a new message in the user's mail program for the image files whose paths are the
    ''' keys of the list; a mailto: link can carry no attachments, so the message names the files.
    ''' </summary>
    Friend Class ImageMailer

        Private mImages As SortedList

        Public Sub New(ByVal tImages As SortedList)
            mImages = tImages
        End Sub

        Friend Sub MailImages()
            Dim sBody As New System.Text.StringBuilder
            For Each sPath As Object In mImages.Keys
                sBody.AppendLine(CStr(sPath))
            Next
            Dim sURL As String = "mailto:?subject=" & Uri.EscapeDataString("Images") & "&body=" & Uri.EscapeDataString(sBody.ToString)
            webCode.webBrowseURL(sURL)
        End Sub

    End Class
End Namespace
