Option Strict On
Option Explicit On

Namespace dpUtil
    ''' <summary>
    ''' The update check. PingHome asks the update server for the newest version of the program. With bResponse
    ''' False the Help menu shows its text with an offer to open the update site (a newer version, or no answer);
    ''' with True, the text alone (up to date).
    ''' </summary>
    Friend Module Web

        ''' <summary>The update server: the setting update_server in DigitalPro.exe.config.</summary>
        Friend UpdateServerURL As String = System.Configuration.ConfigurationManager.AppSettings("update_server")

        Friend Function PingHome(ByRef bResponse As Boolean, ByVal bCheckUpdates As Boolean) As String
            If Not bCheckUpdates Then Return ""
            bResponse = False
            Dim sNewest As String = Nothing
            Try
                Using client As New Net.WebClient()
                    ' The server answers with "Key=Value" lines; Version is the newest version.
                    For Each sLine As String In client.DownloadString(UpdateServerURL & Uri.EscapeDataString(SPLicense.AppName)).Split(ControlChars.Lf)
                        If sLine.StartsWith("Version=") Then sNewest = sLine.Substring(8).Trim()
                    Next
                End Using
                If New Version(sNewest) > New Version(Utility.DPVersionOnly()) Then
                    Return String.Format("{0} {1} has been released; you are running {2}", SPLicense.AppName, sNewest, Utility.DPVersion())
                End If
            Catch ex As Exception
                Return String.Format("The update server {0} can't be reached ({1}). {2} is running {3}", UpdateServerURL, ex.Message, SPLicense.AppName, Utility.DPVersion())
            End Try
            bResponse = True
            Return String.Format("{0} is up to date ({1}).", SPLicense.AppName, Utility.DPVersion())
        End Function

    End Module
End Namespace
