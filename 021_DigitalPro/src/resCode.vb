' Starts the application and sets up process-wide diagnostics. Main shows a wait dialog and
' registers handlers for unhandled exceptions, assembly loading and resolution, UI-thread
' exceptions and application exit. It reads the command line to set the shared trace flag,
' initialises settings, skins and the cache, and branches on the license state to decide how the
' splash form is shown. After it builds the main form, stats and imaging, it may run a setup form
' and then enters the message loop. On exit, dpAppExit saves state and disconnects the database,
' and the error handlers log or report depending on bExiting.
Option Strict On
Option Explicit On

Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.Skins
Imports System.IO
Imports System.IO.Directory
Imports System.IO.File
Imports System.Threading
Imports System.Windows.Forms
Imports System.Reflection
Imports Microsoft.Win32
Imports System.Management
Imports System.Drawing
Imports System.Security.Cryptography
Imports System.Diagnostics
Imports System.Diagnostics.Debugger


Module resCode
    ''' <summary>
    ''' Set only through TraceMode from the command line. tracePrint passes it to dpLog, so it
    ''' changes how entries are logged but never whether they are logged.
    ''' </summary>
    Public bTraceMode As Boolean

    ''' <summary>
    ''' Created in Main after the splash stage, and saved by dpAppExit at shutdown.
    ''' </summary>
    Public gStats As Stats

    Public fMain As frmMain

    Public fSplash As frmSplash

    ''' <summary>
    ''' While True, both error handlers only write the exception message to the log instead of
    ''' calling dpEx.
    ''' </summary>
    Public bExiting As Boolean

    Sub Main()
        Application.EnableVisualStyles()
        dpStartTicks()
        ' Receives the raw command line before any logging takes place. The same text is checked
        ' again further down for the trace switch.
        dpUtil.LoadCard.Init(Command.ToString)
        dpLog("BEGINNING OF MAIN SUBROUTINE", "", True)
        'Create a new wait dialog form explicitly.
        Dim w As New WaitDialogForm("Loading Cache")
        ' Optionally, you can specify wait form's text.
        w.Text = "Starting DigitalPro"

        ' The wait dialog stays visible until the command line has been read, and is disposed
        ' before IniInit.
        w.SetCaption("Loading Cache")
        w.Show()
        dpLog("AFTER STARTING OF MAIN SUBROUTINE", "", True)

        ' The handlers are registered before any further startup work, so failures in the later
        ' steps, including dpLogAppInfo, are reported. Every assembly loaded after this point also
        ' passes through dpAssemblyLoad.
        Dim ThisDomain As System.AppDomain = System.AppDomain.CurrentDomain
        With ThisDomain
            AddHandler .UnhandledException, AddressOf dpErrorHandler
            AddHandler .AssemblyLoad, AddressOf dpAssemblyLoad
            AddHandler .AssemblyResolve, AddressOf dpAssemblyResolve
        End With

        ' ThreadException receives exceptions raised on the UI thread while Application.Run is
        ' active. ApplicationExit calls dpAppExit when the message loop ends.
        AddHandler Application.ThreadException, AddressOf dpThreadErrorHandler
        AddHandler Application.ApplicationExit, AddressOf dpAppExit
        ' Any failure while logging application info is swallowed, so diagnostics can never stop
        ' startup.
        Try
            dpLogAppInfo(ThisDomain)
        Catch e As Exception

        End Try
        Try
            ' Trace mode turns on only when the whole argument equals "trace", ignoring case. An
            ' argument such as "trace x" leaves it off.
            If (Command() <> "") Then
                If (LCase(Command()) = "trace") Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(String.Format("Turning Trace mode on, check dpevent.log for trace. Command line: {0}", Command))
                    TraceMode(True)
                Else
                    TraceMode(False)
                End If
            Else
                TraceMode(False)
            End If
            dpLog("After reading command line", "", True)
            w.Dispose()
            IniInit()
            Try
                ' A skin failure is logged, and startup continues with default styling.
                DevExpress.Skins.SkinManager.EnableFormSkinsIfNotVista()
            Catch ex As Exception
                dpEx(ex, "Unable to enable form skins", False)
            End Try
            dpLog("Before init of cache", "", False)
            pubCache = New clICache()
            Dim sMessage As String = "before creating Splash form"
            tracePrint(sMessage)
            fSplash = New frmSplash()
            sMessage = "Before Splash form load"
            tracePrint(sMessage)
            ' The license is read once and chooses among three paths. A licensed non-demo copy
            ' shows the splash without blocking and continues at once. A licensed demo copy shows
            ' it modally and waits until it closes. An unlicensed copy calls the buy-now routine,
            ' then shows the splash modally with cmdDemo removed.
            SPLicense.Licensed = SPLicense.ReadLicenseInfo()
            If SPLicense.Licensed AndAlso Not SPLicense.DemoVersion Then
                Try
                    frmSplash.init()
                Catch ex As Exception
                    dpEx(ex, "Exception in initializing Splash form.", True)
                End Try
                fSplash.Show()
                dpDoEvents()
            ElseIf SPLicense.Licensed Then
                Try
                Catch ex As Exception
                    dpEx(ex, "Exception in initializing Splash form.", True)
                End Try
                Try
                    fSplash.ShowDialog()
                Catch ex As Exception
                    dpEx(ex, "Failed to show the Splash screen", True)
                End Try

                dpDoEvents()
            Else
                If Not fSplash Is Nothing Then
                    Try
                        ' Reading Handle makes sure the splash window exists before its handle is
                        ' passed on as an Int32.
                        Dim handle As IntPtr = fSplash.Handle
                        SPLicense.CallBuyNowURL(handle.ToInt32)
                    Catch ex As Exception
                        dpEx(ex, "Unable to call buy now url", False)
                    End Try
                End If
                ' cmdDemo is disabled and hidden only on the unlicensed path.
                fSplash.cmdDemo.Enabled = False
                fSplash.cmdDemo.Visible = False
                fSplash.ShowDialog()
            End If
            dpLog("After init of cache", "", False)
            fMain = New frmMain()
            dpLog("before creating stats", "", False)
            gStats = New Stats()
            sMessage = "Before imginit()"
            tracePrint(sMessage)
            dpImaging.Init()
            fMain.Init()

            ' The splash is hidden, not disposed, so fSplash still refers to it afterwards.
            fSplash.Hide()
            ' The setup form runs only if the hard-coded folder is missing and the stored value is
            ' exactly "False". The default is "False", and the comparison is case-sensitive, so a
            ' stored "false" would skip the setup form.
            Dim sFirstRun As String = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "have_run_newuser_wizard", "False")
            If Not (IO.Directory.Exists("c:\program Files\DigitalPro 5")) AndAlso sFirstRun = "False" Then
                Dim sf As New frmSetup()
                sf.ShowDialog()
                sf.Dispose()
            End If
            sMessage = "Before loading main"
            tracePrint(sMessage)
            Try
                ' Application.Run blocks until fMain closes. Any exception that escapes the loop
                ' is reported together with the application name before the trace line below is
                ' written.
                fMain.Show()
                Application.Run(fMain)
            Catch ex As Exception
                dpEx(ex, String.Format("Windows error. Please re-start {0}", SPLicense.AppName), True)
            End Try
            sMessage = "DigitalPro Ending!"
            tracePrint(sMessage)
        Catch ex As Exception
            dpEx(ex, "in Main Window Loop", True)
        Finally
            Try
            Catch exTerminate As Exception
                dpEx(exTerminate, "Failed closing Canon SDK", False)
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' The argument is only read, never assigned, even though it is passed ByRef. Its value is
    ''' copied into bTraceMode.
    ''' </summary>
    Private Sub TraceMode(ByRef bMode As Boolean)
        If bMode Then
            bTraceMode = True
        Else
            bTraceMode = False
        End If
    End Sub
    ''' <summary>
    ''' Every call writes a log entry. Trace mode changes only the label and the last dpLog
    ''' argument.
    ''' </summary>
    Public Sub tracePrint(ByRef sString As String)
        If bTraceMode Then
            dpLog("Tracing event", sString, True)
        Else
            dpLog("Trace event: ", sString, False)
        End If

    End Sub

    ''' <summary>
    ''' The shutdown steps run in order. The settings save, DP.Exiting and the metadata shutdown
    ''' share an inner Try, so a failure there still lets the cache cleanup and the database
    ''' disconnect run. A failure in SaveStats or in Disconnect goes to the outer Catch, which also
    ''' shows a message box when dpIsGALNORIA returns True.
    ''' </summary>
    Public Sub dpAppExit(ByVal sender As Object, ByVal args As System.EventArgs)
        fMain.UserCancel = True
        Try
            gStats.SaveStats()
            Try
                dpAppSettings.SaveUserSettings()
                DP.Exiting = True
                BackgroundWriteMetaData.Shutdown()
            Catch e As Exception
                dpEx(e, "Error Exiting Application", False)
            End Try
            Try
                If Not (pubCache Is Nothing) Then
                    pubCache.CleanCache()
                End If
            Catch ex As Exception
                dpEx(ex, "Error cleaning cache", False)
            End Try
            If Not DPDB.dbSession Is Nothing Then
                dpLog("Before disconnecting database", "", True)
                DPDB.dbSession.Disconnect()
                dpLog("After disconnecting database", "", True)

            End If
        Catch ex As Exception
            dpEx(ex, "Error purging deleted objects or disconnecting.", False)
            If dpIsGALNORIA() Then
                XtraMessageBox.Show("GALNORIA: There are orphan objects in your DigitalPro image catalog. Please run the Catalog->Tools->Compact & Repair command the next time you use DigitalPro.")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Thread aborts are recognised by their exact English message text and only logged. When the
    ''' process is terminating or bExiting is set, only the message is logged; otherwise the
    ''' exception goes to dpEx.
    ''' </summary>
    Public Sub dpErrorHandler(ByVal sender As Object, ByVal args As UnhandledExceptionEventArgs)
        Dim ex As Exception = DirectCast(args.ExceptionObject, Exception)

        Try

            If ex.Message = "Thread was being aborted." Then
                ' We get this when we abort a background thread
                dpLog("Got an error for aborting a thread", "", False)
                Exit Sub
            End If

            If Not bExiting AndAlso Not args.IsTerminating Then
                dpEx(ex, "Unhandled exception", False)
            Else

                dpLog("Exception during exit: ", ex.Message, True)
            End If
        Catch exception As Exception
            dpEx(exception, "Error in Error Handler!", False)
        End Try
    End Sub

    ''' <summary>
    ''' Works like dpErrorHandler but checks only bExiting, because UI-thread exceptions have no
    ''' IsTerminating flag.
    ''' </summary>
    Public Sub dpThreadErrorHandler(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        Try
            If Not bExiting Then
                dpEx(e.Exception, "Unhandled Thread Exception", False)
            Else
                dpLog("Thread exception during exit: ", e.Exception.Message, True)
            End If
        Catch exception As Exception
            dpEx(exception, "Error in Thread error Handler", False)
        End Try
    End Sub

    ''' <summary>
    ''' Logs the domain's name, base directory and config file, then each assembly loaded at that
    ''' moment with its modules. GetModules(False) leaves out resource modules. A failure on one
    ''' assembly is caught inside the loop, so the remaining assemblies are still listed.
    ''' </summary>
    Private Sub dpLogAppInfo(ByVal dDomain As AppDomain)

        With dDomain
            dpLog("Application info for: ", .FriendlyName, True)
            dpLog("Base Directory", .BaseDirectory, True)
            dpLog("Config file: ", .SetupInformation.ConfigurationFile, True)
            dpLog("Before listing Assemblies", "", True)
            If True Then
                Dim assemblies As Assembly() = .GetAssemblies
                For Each assembly As Assembly In assemblies

                    dpLog("Assembly: ", assembly.FullName, True)
                    Try
                        Dim modules As [Module]() = assembly.GetModules(False)
                        For Each thisModule As [Module] In modules
                            dpLog("Module ->   : ", thisModule.FullyQualifiedName, True)
                        Next
                    Catch e As Exception
                        dpEx(e, "In Assembly Load Trace", False)
                    End Try
                Next
            End If
            dpLog("After listing Assemblies", "", True)
        End With
    End Sub


    Public Sub dpAssemblyLoad(ByVal sender As Object, ByVal eargs As AssemblyLoadEventArgs)

        Try
            Dim loadedAssemblyStr As String = eargs.LoadedAssembly.FullName
            ' Assemblies whose full name contains "TempAssembly" are skipped and not logged.
            If InStr(loadedAssemblyStr, "TempAssembly") > 0 Then
                Exit Sub
            End If
            ' The full name and the location are joined with no separator between them.
            dpLog("Assembly Load: ", loadedAssemblyStr & eargs.LoadedAssembly.Location, True)
            dpLog("After Assembly Load Trace", "", True)
        Catch e As Exception
            dpEx(e, "In Assembly Load Trace", False)
        End Try


    End Sub

    ''' <summary>
    ''' Logs the name the runtime could not resolve, writing "UNKNOWN" when it is empty. It always
    ''' returns Nothing, so the original load failure still stands.
    ''' </summary>
    Public Function dpAssemblyResolve(ByVal sender As Object, ByVal eargs As ResolveEventArgs) As System.Reflection.Assembly


        Dim loadedAssemblyStr As String
        dpLog("Assembly Resolve has been called", "", True)
        If (eargs.Name = "") Then
            loadedAssemblyStr = "UNKNOWN"
        Else
            loadedAssemblyStr = eargs.Name
        End If
        dpLog("Assembly Unable to Resolve: ", loadedAssemblyStr, True)

        Return Nothing
    End Function


End Module
