''' <summary>
''' Keeps dialog settings and window placement in module-wide fields and moves them to and from
''' stored settings through dpAppSettings, under the SPLicense.RegName key. The two Load subs fill
''' stFileDialog and stGetPhotoDialog from the "Settings" and "TransientSettings" sections, and
''' callers read the public fields afterwards. SaveWindowPosition and LoadWindowPosition work as a
''' pair. Both build keys in the "Positions" section from the form's Name plus a suffix, so a form
''' must keep the same non-empty Name between saving and loading. Loading clamps the saved rectangle
''' onto one screen so the window's top-left corner always lands on that screen.
''' </summary>
Module FormState

    Structure stateGetPhotoDialog
        Dim sDrive As String
        Dim sDirectory As String
        Dim bDirectoryOnly As Boolean
        Dim bParanoid As Boolean
        Dim bHurry As Boolean
        Dim sShoot As String
        Dim tWindowPos As stateWindowSettings
    End Structure

    Structure stateFileDialog
        Dim sSubmission As String
        Dim iMoveCopyOption As Integer
        Dim iRenameOption As Integer
        Dim iDestOption As Integer
        Dim iFormat As Integer
        Dim lDPI As Integer
        Dim lPixels As Integer
        Dim tWindowPos As stateWindowSettings
    End Structure
    ''' <summary>
    ''' Integer rectangle for a window's placement; Left_Renamed holds the left edge.
    ''' </summary>
    Structure stateWindowSettings
        Dim Left_Renamed As Integer
        Dim Top As Integer
        Dim Width As Integer
        Dim Height As Integer
    End Structure

    Public gHistograms As Boolean
    Public stFileDialog As stateFileDialog
    Public stGetPhotoDialog As stateGetPhotoDialog
    Public stPreviewDialog As stateWindowSettings
    Public stFindDialog As stateWindowSettings

    ''' <summary>
    ''' Reads the file dialog's options. Val turns each returned string into a number and yields 0
    ''' for text that doesn't begin with a digit, so a corrupted entry gives 0 instead of an error.
    ''' </summary>
    Sub stFileDialogLoad()

        ' The rename and move/copy choices live in "TransientSettings", apart from the format and
        ' size values below, and come back as -1 when nothing is stored.
        stFileDialog.iRenameOption = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "TransientSettings", "RenameIndex", "-1"))
        stFileDialog.iMoveCopyOption = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "TransientSettings", "MoveCopyIndex", "-1"))

        stFileDialog.iFormat = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "FormatIndex", "-1"))
        ' DPI and pixel scale fall back to 300 and 2000 when no value is stored.
        stFileDialog.lDPI = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "DPI", "300"))
        stFileDialog.lPixels = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "Scale", "2000"))
        stFileDialog.iDestOption = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "TransientSettings", "FileDestination"))

        ' The submission name is never restored from settings; every load starts it empty.
        stFileDialog.sSubmission = ""

    End Sub
    ''' <summary>
    ''' Fills the photo-import dialog's state. Unlike stFileDialogLoad, the values go into the
    ''' fields without Val.
    ''' </summary>
    Sub stGetPhotoDialogLoad()
        stGetPhotoDialog.sDrive = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "GetPhotoDrive", "d:")
        stGetPhotoDialog.sDirectory = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "GetPhotoDirectory", "")
        stGetPhotoDialog.bDirectoryOnly = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "GetPhotoDirectoryOnly", False)
        stGetPhotoDialog.bHurry = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "InaHurry", False)
        stGetPhotoDialog.bParanoid = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "Paranoid", False)
        stGetPhotoDialog.sShoot = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "Shoot", False)

    End Sub
    ''' <summary>
    ''' Writes the window state for every named form, but what else it writes depends on that state.
    ''' Normal saves all four edges. Maximized saves only Left and Top, which LoadWindowPosition
    ''' uses to pick the screen. Minimized saves the state alone. A form with an empty Name is
    ''' skipped because every key is built from it.
    ''' </summary>
    Public Sub SaveWindowPosition(ByRef frmName As Form)
        Dim sName As String
        If frmName.Name <> "" Then
            sName = frmName.Name
        Else
            Exit Sub
        End If
        ' Format stores the enum's integer value as text; for example, Maximized is stored as "2".
        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Positions", sName & "-WindowState", Format(frmName.WindowState))

        If frmName.WindowState = FormWindowState.Normal Then
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Positions", sName & "-Left", Format(frmName.Left))
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Positions", sName & "-Top", Format(frmName.Top))
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Positions", sName & "-Width", Format(frmName.Width))
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Positions", sName & "-Height", Format(frmName.Height))
        ElseIf frmName.WindowState = FormWindowState.Maximized Then
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Positions", sName & "-Left", Format(frmName.Left))
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Positions", sName & "-Top", Format(frmName.Top))
        End If
    End Sub
    ''' <summary>
    ''' Restores what SaveWindowPosition wrote. LocationOnly keeps the form's current size and only
    ''' moves it. A missing Width or Height key falls back to the current size, and a missing Left
    ''' or Top falls back to 0.
    ''' </summary>
    Public Sub LoadWindowPosition(ByRef frmName As Form, ByVal LocationOnly As Boolean)
        Dim sName As String

        If frmName.Name <> "" Then
            sName = frmName.Name
        Else
            Exit Sub
        End If

        ' Any stored number other than the three FormWindowState values is ignored, leaving the
        ' form's current state. A missing key reads as Normal.
        Dim WSettings As Integer = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Positions", sName & "-WindowState", Format(FormWindowState.Normal)))
        If WSettings = FormWindowState.Minimized Or WSettings = FormWindowState.Maximized Or WSettings = FormWindowState.Normal Then
            frmName.WindowState = WSettings
        End If

        ' The branches below are chosen by the state just applied, so a Minimized form gets no
        ' position at all.
        If (frmName.WindowState = FormWindowState.Normal) Then
            Dim lWidth As Integer
            Dim lHeight As Integer
            Dim lLeft As Integer
            Dim lTop As Integer
            Dim lRight As Integer
            Dim lBottom As Integer
            Dim rect As System.Drawing.Rectangle
            Dim withinThisScreen As Screen

            lWidth = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Positions", sName & "-Width", Format(frmName.Width)))
            lHeight = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Positions", sName & "-Height", Format(frmName.Height)))
            lLeft = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Positions", sName & "-Left", "0"))
            lTop = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Positions", sName & "-Top", "0"))

            Dim LeftTopPoint As New Point(lLeft, lTop)
            ' The saved top-left corner picks the screen; Screen.FromPoint returns the nearest
            ' screen when the point lies on none.
            withinThisScreen = Screen.FromPoint(LeftTopPoint)
            If Not LocationOnly Then
                ' A saved size is used only if it is positive and fits inside that screen's
                ' bounds; otherwise the current dimension stays.
                If lWidth > 0 AndAlso lWidth <= withinThisScreen.Bounds.Width Then frmName.Width = lWidth
                If lHeight > 0 AndAlso lHeight <= withinThisScreen.Bounds.Height Then frmName.Height = lHeight
            End If
            rect = New Rectangle(lLeft, lTop, frmName.Width, frmName.Height)
            Dim origin As Rectangle = Screen.GetBounds(rect)
            ' Clamps the left edge so the window fits on the screen, and keeps the result in
            ' lRight. Example: on a screen spanning 0..1920 with a form width of 800, a saved left
            ' of 1500 gives Min(1500, 1120) = 1120. A saved left of -50 gives -50, which Max then
            ' raises to 0. When the form is wider than the screen, the Max puts it at the screen's
            ' left edge.
            lRight = Math.Min(lLeft, withinThisScreen.Bounds.Right - frmName.Width)
            lRight = Math.Max(lRight, withinThisScreen.Bounds.Left)
            ' Same clamp vertically, kept in lBottom: the top edge stays between the screen's Top
            ' and its Bottom minus the form's height.
            lBottom = Math.Min(lTop, withinThisScreen.Bounds.Bottom - frmName.Height)
            lBottom = Math.Max(lBottom, withinThisScreen.Bounds.Top)
            frmName.DesktopBounds = New Rectangle(lRight, lBottom, frmName.Width, frmName.Height)
            ' A Manual start position makes the form use the Location set here instead of a
            ' default placement when it is shown.
            frmName.StartPosition = FormStartPosition.Manual
            frmName.Location = New Point(lRight, lBottom)
        ElseIf frmName.WindowState = FormWindowState.Maximized Then
            Dim lLeft As Integer
            Dim lTop As Integer
            Dim lRight As Integer
            Dim lBottom As Integer
            Dim rect As System.Drawing.Rectangle
            Dim withinThisScreen As Screen

            lLeft = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Positions", sName & "-Left", "0"))
            lTop = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Positions", sName & "-Top", "0"))

            Dim LeftTopPoint As New Point(lLeft, lTop)
            withinThisScreen = Screen.FromPoint(LeftTopPoint)

            rect = New Rectangle(lLeft, lTop, frmName.Width, frmName.Height)

            Dim origin As Rectangle = Screen.GetBounds(rect)
            lRight = Math.Min(lLeft, withinThisScreen.Bounds.Right - frmName.Width)
            lRight = Math.Max(lRight, withinThisScreen.Bounds.Left)
            lBottom = Math.Min(lTop, withinThisScreen.Bounds.Bottom - frmName.Height)
            lBottom = Math.Max(lBottom, withinThisScreen.Bounds.Top)
            frmName.DesktopBounds = New Rectangle(lRight, lBottom, frmName.Width, frmName.Height)
            frmName.StartPosition = FormStartPosition.Manual
            frmName.Location = New Point(lRight, lBottom)

        End If

    End Sub

End Module
