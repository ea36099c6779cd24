Option Strict On
Option Explicit On

Namespace dpUtil
    ''' <summary>
    ''' The update check. No update server is reached from here, so PingHome reports the running
    ''' version with bResponse False, and the Help menu then offers the update site.
    ''' </summary>
    Friend Module Web

        Friend Function PingHome(ByRef bResponse As Boolean, ByVal bCheckUpdates As Boolean) As String
            bResponse = False
            Return String.Format("{0} is running {1}. The update check is not available", SPLicense.AppName, Utility.DPVersion())
        End Function

    End Module
End Namespace
