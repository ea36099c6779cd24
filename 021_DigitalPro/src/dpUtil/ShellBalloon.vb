Option Strict On
Option Explicit On
Imports LogicNP.ShellObjects

Namespace dpUtil
''' <summary>
''' All instances share one tray icon. Each instance only holds the type, text and title for its own
''' Show call.
''' </summary>
Class ShellBalloon
    Private Shared WithEvents NotifyIcon As New ShellNotifyIcon()
    Private m_BalloonType As String
    Private m_BalloonText As String
    Private m_BalloonTitle As String
    Private Shared HandlerOkay As Boolean = False
    Private Shared ImagesLoaded As Boolean = False

    Private Const SHELL_LOADCARD_ICON As Integer = 0
    Private Const SHELL_VALIDATEIMAGES_ICON As Integer = 1

    Friend Sub New(ByVal BalloonType As String, ByVal BalloonText As String, ByVal BalloonTitle As String)
        m_BalloonText = BalloonText
        m_BalloonType = BalloonType
        m_BalloonTitle = BalloonTitle

        'if the icons are already present give the users a chance to interact with them
        'if needed you can structure it so that if a button is clicked it isn't really run until ... fill in the gaps if you need to
        'all this really does is give them a chance to stop starting upgrades if they are in the background.'
        Try
            ' LoadCard reacts to clicks on the icon and ValidateImages to clicks on the balloon;
            ' other types get no handler.
            If Not HandlerOkay Then
                Select Case m_BalloonType
                    Case "LoadCard"
                        RemoveHandler NotifyIcon.Click, AddressOf NotifyIconClickHandler
                        AddHandler NotifyIcon.Click, AddressOf NotifyIconClickHandler
                    Case "ValidateImages"
                        RemoveHandler NotifyIcon.BalloonUserClick, AddressOf NotifyIconClickHandler
                        AddHandler NotifyIcon.BalloonUserClick, AddressOf NotifyIconClickHandler
                End Select
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to add handler for balloon click", False)
        End Try
        Try
            ' Images are added in this order so that indices 0 and 1 match the icon constants.
            ' They are loaded once and shared by later constructions.
            If Not ImagesLoaded Then
                Dim rm As New System.Resources.ResourceManager("DigitalPro.ResourceImages", System.Reflection.Assembly.GetExecutingAssembly)
                Dim bmLoadCard As System.Drawing.Bitmap = CType(rm.GetObject("LoadCard_Bitmap"), System.Drawing.Bitmap)
                NotifyIcon.ImageList.Add(bmLoadCard)
                Dim bmValidateImages As System.Drawing.Bitmap = CType(rm.GetObject("ValidateImages_Bitmap"), System.Drawing.Bitmap)
                NotifyIcon.ImageList.Add(bmValidateImages)
                ImagesLoaded = True
            End If
        Catch ex As Exception
            'this is the only source of bubbles at this point so if it fails we just get no bubbles'
            DP.dpEx(ex, "Failed to initialized shell notify Balloon", False)
        End Try

    End Sub

    Friend Sub Show()
        Try
            Select Case m_BalloonType
                'note: these are actually sort of 'throways', they never really show becuause they aren't visible for long enoguh and I haven't figured out how to save them
                Case "LoadCard"
                    NotifyIcon.ImageIndex = SHELL_LOADCARD_ICON
                Case "ValidateImages"
                    NotifyIcon.ImageIndex = SHELL_VALIDATEIMAGES_ICON
            End Select
            NotifyIcon.BalloonText = m_BalloonText
            NotifyIcon.BalloonTitle = m_BalloonTitle
            ' 30000 ms is 30 seconds.
            NotifyIcon.BalloonTimeout = 30000
            NotifyIcon.Visible = True
            NotifyIcon.BalloonStyle = True
        Catch ex As Exception
            DP.dpEx(ex, "Unable to show notify icon", False)
        End Try

    End Sub

    ''' <summary>
    ''' Hides the shared icon, whichever balloon last used it.
    ''' </summary>
    Friend Shared Sub Done()
        NotifyIcon.Visible = False
    End Sub

    ''' <summary>
    ''' Because the icon is shared, the current image index is what tells the balloon types apart.
    ''' </summary>
    Friend Shared Sub NotifyIconClickHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim passedIcon As ShellNotifyIcon = DirectCast(sender, ShellNotifyIcon)
        Select Case passedIcon.ImageIndex
            Case SHELL_VALIDATEIMAGES_ICON
                Call dpFolder.ValidatedData.viewlog()
            Case Else
                passedIcon.Visible = False
        End Select
    End Sub

End Class
End Namespace
