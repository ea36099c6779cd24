' Handles memory-card arrival at two moments. Init runs once at startup with the command line: it
' reads the trace switch from app settings and takes a named mutex. When another instance already
' holds that mutex, Init either ends this process after telling the user, or forwards a /LoadCard
' drive letter to the other instances' main windows by window message and then ends. DeviceArrived
' runs later for each arrival and picks a drive from the shared DriveLetter or from the device's
' unit mask. It then hands that drive to the single shared get-photos form on fMain, creating,
' reusing or replacing the form as needed.
Imports DevExpress.XtraEditors
Imports System.Runtime.InteropServices
Imports System.Configuration

Namespace dpUtil

    Friend Class LoadCard
        ''' <summary>
        ''' Kept in a shared field so the mutex stays referenced for the life of the process, which
        ''' lets a later instance find the name already in use.
        ''' </summary>
        Public Shared mutPrev As System.Threading.Mutex
        ''' <summary>
        ''' Drive letter that callers set before DeviceArrived runs. When it is empty, DeviceArrived
        ''' derives the letter from the device structure instead, and it also honours the ignore
        ''' option.
        ''' </summary>
        Friend Shared DriveLetter As String
        ''' <summary>
        ''' Set only by Init from the trace_loadcard app setting. When True, each decision point
        ''' shows a message box as well as logging.
        ''' </summary>
        Private Shared TraceLoadCard As Boolean

        ''' <summary>
        ''' Sequential layout with one-byte packing places the five 32-bit fields back to back in 20
        ''' bytes, with no padding between them.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, Pack:=1)> _
        Public Structure WinDevice
            Public MySize As Int32
            Public DeviceType As Int32
            Public ReservedField As Int32
            Public UnitMask As Int32
            Public Flags As Int32
        End Structure 'WinDevice

        Private Declare Auto Function FindWindow Lib "user32" _
        (ByVal lpClassName As String, _
         ByVal lpWindowName As String) As IntPtr

        Private Declare Auto Function GetWindowText Lib "user32" _
        (ByVal hwnd As IntPtr, _
        ByVal lpString As String, _
        ByVal cch As Integer) As Integer
        ''' <summary>
        ''' First character of the /LoadCard drive argument. Init records it only when the mutex
        ''' already existed but no list of other instances was obtained; otherwise it stays empty.
        ''' </summary>
        Friend Shared LoadCardRequested As String = ""


        Friend Shared Sub Init(ByVal runArgs As String)
            Try
                ' GetValues returns Nothing when the key is absent. Only the exact text "True" in
                ' the first value turns tracing on, so "true" or "1" leave it off.
                Dim traceValues() As String = System.Configuration.ConfigurationManager.AppSettings.GetValues("trace_loadcard")
                If Not traceValues Is Nothing AndAlso traceValues.Length > 0 AndAlso traceValues(0) = "True" Then
                    TraceLoadCard = True
                Else
                    TraceLoadCard = False
                End If

                Dim splitChar As String = " "
                ' Splitting on single spaces turns "/LoadCard E:" into {"/LoadCard", "E:"}. An
                ' empty command line gives one empty element, and doubled spaces produce empty
                ' elements that shift the drive argument along.
                Dim args() As String = runArgs.Split(splitChar.ToCharArray)
                Dim pHandle As Integer = 0
                Dim mutContained As Boolean = False

                ' createdNew is True only for the first process to create this name. That process
                ' returns at once and forwards nothing, even when it was given /LoadCard
                ' arguments.
                mutPrev = New System.Threading.Mutex(True, "DigitalPro_Instance", mutContained)

                If mutContained Then

                    Return
                End If

                ' PrevInstances returns Nothing only when it fails or finds no process of this
                ' name. An empty collection still counts as not Nothing in the tests below.
                Dim prevProcesses As Collection = dpProcesses.PrevInstances

                If Not prevProcesses Is Nothing Then

                Else

                End If

                ' A second instance started with no arguments informs the user, and the End
                ' statement then terminates this process at once.
                If Not prevProcesses Is Nothing AndAlso runArgs.Trim() = "" Then
                    Dim result As DialogResult = New DialogResult()

                    result = XtraMessageBox.Show("There is already another instance of DigitalPro running. Do you wish to switch to it?", _
                                        "Second Instance of DigitalPro", System.Windows.Forms.MessageBoxButtons.OK, _
                                        MessageBoxIcon.Asterisk)

                    End
                End If

                If args.Length > 0 AndAlso args(0) = "/LoadCard" Then

                    If Not prevProcesses Is Nothing Then
                        Dim aDriveLetter As String = ""
                        If args.Length > 1 AndAlso args(1) <> "" Then
                            aDriveLetter = args(1)
                        End If
                        ' Every listed instance with a window receives the message. A failure for
                        ' one instance is shown and the loop moves on to the next, then End stops
                        ' this process after the loop.
                        For Each process As Process In prevProcesses
                            Try
                                Dim handle As IntPtr = process.MainWindowHandle
                                If Not handle.Equals(New IntPtr(0)) Then
                                    pHandle = process.MainWindowHandle.ToInt32()
                                    If TraceLoadCard Then
                                        MsgBox("Sending Load Card message to Handle: " + pHandle.ToString())
                                    End If
                                    ' Both message parameters carry the code of the drive
                                    ' argument's first character, so "E:" sends 69 twice. A
                                    ' missing or empty argument sends nothing.
                                    If aDriveLetter <> "" Then
                                        winCode.SendMessage(pHandle, winCode.WM_APP_LOADCARD, Asc(aDriveLetter(0)), Asc(aDriveLetter(0)))
                                    End If

                                Else
                                    If TraceLoadCard Then
                                        MsgBox("Got no window handle for running instance of DigitalPro")
                                    End If
                                End If

                            Catch ex As Exception
                                MsgBox("Unable to send Load Card / AutoPlay message to current instance of DigitalPro" + ex.ToString)
                            End Try
                        Next
                        End
                    Else
                        ' Takes the first character of the drive argument, so "E:" gives "E". When
                        ' there is no second argument, args(1) throws, the handler below reports
                        ' it, and LoadCardRequested stays empty.
                        LoadCardRequested = args(1)(0)
                    End If
                Else

                End If

            Catch ex As System.Exception
                DP.dpEx(ex, "Failed to initialize Load Card", False)
            End Try


        End Sub

        Friend Shared Sub DeviceArrived(ByVal devStruct As WinDevice)
            Static dpProc As Boolean = False

            Dim numUnits As Short
            Dim ndx As Short
            Dim curUnit As Integer
            Dim uName As String
            Dim drv As Scripting.Drive
            Dim drvs As Scripting.Drives
            Dim fs As Scripting.FileSystemObject

            ' The ignore option is checked only for events without a preset DriveLetter. The check
            ' sits outside the Try, so a stored value that CDbl cannot parse propagates to the
            ' caller. A stored "1" exits here, while the default "0" continues.
            If (DriveLetter Is Nothing OrElse DriveLetter = "") AndAlso CDbl(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "ignore_new_card", "0")) > 0 Then
                If TraceLoadCard Then
                    MsgBox("Exiting Device Arrival because user has checked Ignore Load Card in Options")
                End If
                DP.dpLog("Exiting Device Arrival because user has checked Ignore Load Card in Options")
                Exit Sub
            End If

            Try

                ' While loading is already in progress, an arrival never opens a new form. It
                ' passes the preset letter to the existing form or, if there is no form, is
                ' dropped.
                If DP.dpLoadProcessing Then
                    If Not (fMain.fGetPhotos Is Nothing) Then
                        DP.dpLog("About to set drive letter for already processing form: " & DriveLetter)
                        If TraceLoadCard Then
                            MsgBox("About to set drive letter for already processing form: " & DriveLetter)
                        End If
                        fMain.fGetPhotos.SetDrive(DriveLetter, False)
                    Else
                        DP.dpLog("No Get Photo form but already in load processing, so exiting.")
                        If TraceLoadCard Then
                            MsgBox("No Get Photo form but already in load processing, so exiting.")
                        End If
                    End If
                    Exit Sub
                End If

                ' An idle but visible form simply takes the preset drive. Only when no form is
                ' showing does the code go on to prompt for or create one.
                If Not fMain.fGetPhotos Is Nothing AndAlso fMain.fGetPhotos.Visible Then
                    DP.dpLog("About to set drive for non processing form: " & DriveLetter)
                    If TraceLoadCard Then
                        MsgBox("About to set drive for non processing form: " & DriveLetter)
                    End If
                    fMain.fGetPhotos.SetDrive(DriveLetter, False)
                    Exit Sub
                End If

                ' GOT 2000 style load card
                numUnits = 1
                ' An empty DriveLetter means the letter must come from devStruct. A preset letter
                ' skips the prompt and goes straight to the form in the Else branch.
                If DriveLetter Is Nothing OrElse DriveLetter = "" Then


                    DP.dpLog("Got an old style device arrival")
                    If TraceLoadCard Then
                        MsgBox("Got an old style device arrival")
                    End If

                    Dim deviceType As Integer = devStruct.DeviceType
                    offlineCode.offlineUpdateDrives()
                    Dim units(25) As Integer

                    Try
                        With devStruct

                            ' Only device type 2 is acted on. Any other type falls into the empty
                            ' Case Else, and the arrival is ignored.
                            Select Case deviceType
                                Case 2

                                    If True Then
                                        ' Builds units(n) = 2^n for n from 0 to 25, one bit per
                                        ' letter A to Z. The lowest bit set in the mask names the
                                        ' drive, so mask 16 gives "E"; a mask with no bit in range
                                        ' leaves "(unknown)".
                                        curUnit = 1
                                        units(0) = &H1
                                        For ndx = 1 To 25
                                            curUnit = curUnit * 2
                                            units(ndx) = curUnit
                                        Next ndx
                                        uName = "(unknown)"
                                        For ndx = 0 To 25
                                            If (units(ndx) And .UnitMask) <> 0 Then
                                                uName = Chr(ndx + Asc("A"))
                                                Exit For
                                            End If
                                        Next ndx

                                        ' Scans the system drives through the Scripting
                                        ' FileSystemObject, comparing first letters without regard
                                        ' to case. A match with a drive that is not removable ends
                                        ' the handler without prompting. "(unknown)" can never
                                        ' equal a one-character prefix, so it falls through to the
                                        ' prompt.
                                        fs = New Scripting.FileSystemObject()
                                        drvs = fs.Drives
                                        For Each drv In drvs
                                            If LCase(Left(drv.Path, 1)) = LCase(uName) Then
                                                If (drv.DriveType <> Scripting.DriveTypeConst.Removable) Then
                                                    Exit Sub
                                                End If
                                            End If
                                        Next drv

                                        ' The answer is compared with DialogResult.Yes. Only Yes
                                        ' opens the load dialog, and any other answer leaves the
                                        ' form untouched.
                                        Dim answer As Integer = XtraMessageBox.Show("A digital film or similar device has been added to your PC as drive: " & uName & ". Do you want " & DP.SPLicense.AppName & " to get images from it now?", "Load Card", MessageBoxButtons.YesNo)

                                        numUnits = 4
                                        If answer = DialogResult.Yes Then ' used to be vbYes
                                            Try
                                                Try
                                                    If fMain.fGetPhotos Is Nothing Then

                                                        ' If building or updating the form throws, the Catch
                                                        ' below discards it and builds a fresh form for the
                                                        ' same letter. The init, Activate and Refresh steps
                                                        ' then run on whichever form is current.
                                                        fMain.fGetPhotos = New frmLoadCard(uName)
                                                    Else
                                                        fMain.fGetPhotos.SetDrive(uName, True)

                                                    End If
                                                    fMain.fGetPhotos.Visible = True
                                                Catch ex As Exception
                                                    fMain.fGetPhotos = New frmLoadCard(uName)
                                                    fMain.fGetPhotos.Visible = True
                                                End Try

                                                ' init runs only after the form is visible, on both
                                                ' new and reused forms. Activate then brings the
                                                ' form forward and Refresh repaints it.
                                                fMain.fGetPhotos.init()
                                                fMain.fGetPhotos.Activate()

                                                fMain.fGetPhotos.Refresh()
                                            Catch ex As Exception
                                                DP.dpEx(ex, "Launching load card dialog")
                                            End Try

                                        End If ' Answered yes to load card
                                    End If 'Media is actually present
                                Case Else

                            End Select 'media type is regular Load Card
                        End With 'device event
                    Catch ex As Exception
                        DP.dpEx(ex, "Error processing arrival of digital film or other card.")
                    End Try
                Else

                    Try
                        Try

                            ' Same create, reuse or replace sequence as the prompt path, but
                            ' driven by the preset letter and without asking the user.
                            If fMain.fGetPhotos Is Nothing Then

                                fMain.fGetPhotos = New frmLoadCard(DriveLetter)
                                DP.dpLog("GOT [for new Load Card Form] DRIVE LETTER: " & DriveLetter)
                                If TraceLoadCard Then
                                    MsgBox("GOT [for new Load Card Form] DRIVE LETTER: " & DriveLetter)
                                End If
                            Else

                                DP.dpLog("GOT [added to existing Load] DRIVE LETTER: " & DriveLetter)
                                fMain.fGetPhotos.SetDrive(DriveLetter, False)
                                If TraceLoadCard Then
                                    MsgBox("GOT [added to existing Load] DRIVE LETTER: " & DriveLetter)
                                End If
                            End If
                            fMain.fGetPhotos.Visible = True

                        Catch ex As Exception
                            DP.dpLog("EXCEPTION GOT [added to existing Load] DRIVE LETTER: " & DriveLetter)
                            fMain.fGetPhotos = New frmLoadCard(DriveLetter)

                            fMain.fGetPhotos.Visible = True
                        End Try

                        fMain.fGetPhotos.init()
                        fMain.fGetPhotos.Activate()

                        fMain.fGetPhotos.Refresh()
                    Catch ex As Exception
                        DP.dpEx(ex, "Launching load card dialog")
                    End Try
                End If

            Catch ex As System.Exception
                DP.dpEx(ex, "Unable to process Device Arrived", False)
            End Try

        End Sub

    End Class

End Namespace
