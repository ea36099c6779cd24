Imports DigitalPro
Imports System.Net
Imports System.Net.Sockets

' Help > Check for Updates (dpUtil.Web.PingHome) against the stand-in update server (stubs/UpdateServer), started on a
' free port of 127.0.0.1 with a data file of its own that names the newest version.
Public Class UpdateCheckTests
    Implements IDisposable

    Private ReadOnly sDataFile As String = Path.GetTempFileName()
    Private ReadOnly server As UpdateServer.VersionServer

    Public Sub New()
        Dim port As New TcpListener(IPAddress.Loopback, 0)
        port.Start()
        Dim iPort As Integer = CType(port.LocalEndpoint, IPEndPoint).Port
        port.Stop()
        server = New UpdateServer.VersionServer(sDataFile, iPort)
        dpUtil.Web.UpdateServerURL = server.Url
        ' The program's name, as IniInit sets it at the start.
        DP.SPLicense.AppName = "DigitalPro"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
        File.Delete(sDataFile)
    End Sub

    Private Function Check(ByVal sNewest As String, ByRef bResponse As Boolean) As String
        File.WriteAllText(sDataFile, "[DigitalPro]" & vbLf & "Version=" & sNewest & vbLf)
        Return dpUtil.Web.PingHome(bResponse, True)
    End Function

    ' A newer version is reported, with the offer of the update site (bResponse False).
    <Fact>
    Public Sub NewerVersionIsReported()
        Dim bResponse As Boolean = True
        Assert.Equal("DigitalPro 10.0.0.0 has been released; you are running " & dpUtil.Utility.DPVersion(), Check("10.0.0.0", bResponse))
        Assert.False(bResponse)
    End Sub

    ' The running version itself is no update: up to date, the text alone.
    <Fact>
    Public Sub RunningVersionIsUpToDate()
        Dim bResponse As Boolean = False
        Assert.Equal("DigitalPro is up to date (" & dpUtil.Utility.DPVersion() & ").", Check(dpUtil.Utility.DPVersionOnly(), bResponse))
        Assert.True(bResponse)
    End Sub

    ' A stopped server is said to be unreachable, with the offer of the update site.
    <Fact>
    Public Sub StoppedServerCannotBeReached()
        server.Dispose()
        Dim bResponse As Boolean = True
        Assert.StartsWith("The update server " & server.Url & " can't be reached", Check("10.0.0.0", bResponse))
        Assert.False(bResponse)
    End Sub
End Class
