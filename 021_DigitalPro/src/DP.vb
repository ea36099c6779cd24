' Shared helpers for the whole application. They launch files and editors, time work with the
' high-resolution counter, build file and temp-file names, parse metadata date strings, persist
' control values and options through dpAppSettings, choose the skin, log, report exceptions and
' hold licence state in SPLicense's shared fields. Most helpers send failures to dpEx, which logs
' through dpLog and may show a message box, so callers usually get a fallback return value instead
' of an exception. dpLog opens its writer on first use and stamps each line with dpSeconds, which
' counts from the snapshot dpStartTicks takes, so dpStartTicks should run before timed logging.
' SPLicense.ReadLicenseInfo fills UserName and Version, which the user-name checks and IsPro read
' afterwards.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports dx = DevExpress.XtraEditors
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

Public Module DP
    ''' <summary>
    ''' Pumps pending window messages so the UI can repaint during long work. An exception thrown by
    ''' a handler running inside the pump is logged without a dialog, so the caller's loop keeps
    ''' going.
    ''' </summary>
    Public Sub dpDoEvents()
        Try
            Application.DoEvents()

        Catch ex As Exception
            dpEx(ex, "Error in DoEvents", False)
        End Try
    End Sub
    ''' <summary>
    ''' Created on first use by dpUniqueAdd and reused for every later call.
    ''' </summary>
    Private shellUtilities As LogicNP.ShellObjects.ShellUtils
    Friend DPDB As clDB
    Public currentImageInfo As DigitalPro.imageDB.ImageMetaData
    Public Const PHOTOSHOP_SCRIPTING_VERSION_STRING As String = "Photoshop CS6"
    ''' <summary>
    ''' All eight help identifiers below hold the same value.
    ''' </summary>
    Public Const HELP_FORM_TRAVEL As Short = 387
    Public Const HELP_FORM_MAIN As Short = 387
    Public Const HELP_FORM_FILING As Short = 387
    Public Const HELP_FORM_LOADCARD As Short = 387
    Public Const HELP_FORM_OPTIONS As Short = 387
    Public Const HELP_FORM_PREVIEW As Short = 387
    Public Const HELP_FORM_PRINT As Short = 387
    Public Const HELP_FORM_PROPERTIES As Short = 387
    Public Const DP_LOUPE_WIDTH As Integer = 300
    Public Const DP_LOUPE_HEIGHT As Integer = 200
    ''' <summary>
    ''' dpUserLayoutName appends this suffix to build per-user layout file names, which share the
    ''' extension of the default layout files below.
    ''' </summary>
    Friend Const dpLayoutSuffix As String = "layout6"
    Friend Const dpLayoutVersion As String = "5505"
    ''' <summary>
    ''' dpDefaultLayout picks one of the three resolution-specific files by primary-screen height.
    ''' This plain default name is not chosen there.
    ''' </summary>
    Public Const DP_DEFAULT_LAYOUT_FILE As String = "DigitalPro Default.layout6"
    Public Const DP_DEFAULT_LAYOUT_FILE_600 As String = "DigitalPro Default 800x600.layout6"
    Public Const DP_DEFAULT_LAYOUT_FILE_768 As String = "DigitalPro Default 1024x768.layout6"
    Public Const DP_DEFAULT_LAYOUT_FILE_1200 As String = "DigitalPro Default 1600x1200.layout6"

    Public dpLoadProcessing As Boolean

    ''' <summary>
    ''' These strings serve as SyncLock targets. Within this module only LOGLOCK is locked, and it
    ''' serialises dpLog's first-time setup and every write.
    ''' </summary>
    Public LOGLOCK As String = "LOGLOCK"
    Public MetaSaveLock As String = "METASAVELOCK"
    ''' <summary>
    ''' ThreadStatic gives each thread its own counter, and each one starts at 0.
    ''' </summary>
    <ThreadStatic()> Public MetaSaveCount As Integer = 0
    Public MetaIPTCLock As String = "METAIPTCLOCK"
    Public MetaLoadLock As String = "METALOADLOCK"
    Public KEYWORDSAVELOCK As String = "KEYWORDSAVELOCK"
    Public CategorySaveLock As String = "CATEGORYSAVELOCK"
    Public gbEND As Boolean

    Public Exiting As Boolean = False

    ''' <summary>
    ''' These ini-file accessors use Short for sizes and results, so buffer lengths and returned
    ''' integers are limited to the Short range.
    ''' </summary>
    Public Declare Function GetProfileInt Lib "Kernel" ( _
        ByVal lpAppName As String, _
        ByVal lpKeyName As String, _
        ByVal nDefault As Short) As Short

    Public Declare Function GetProfileString Lib "Kernel" ( _
        ByVal lpAppName As String, _
        ByVal lpKeyName As String, _
        ByVal lpDefault As String, _
        ByVal lpReturnedString As String, _
        ByVal nSize As Short) As Short

    Public Declare Function WriteProfileString Lib "Kernel" ( _
        ByVal lpAppName As String, _
        ByVal lpKeyName As String, _
        ByVal lpString As String) As Short

    Public Declare Function GetPrivateProfileInt Lib "Kernel" ( _
        ByVal lpAppName As String, _
        ByVal lpKeyName As String, _
        ByVal nDefault As Short, _
        ByVal lpFileName As String) As Short


    ' GetPrivateProfileString and WritePrivateProfileString: stubs/Win32 (Win32.Kernel32, a project import).

    Public Declare Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionA" ( _
ByVal lpAppName As String, _
ByVal lpReturnedString As String, _
ByVal nSize As Integer, _
ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' ANSI entry point. The caller passes a String already padded to nSize characters. The names
    ''' come back separated by null characters, and the return value is the number of characters
    ''' written.
    ''' </summary>
    Public Declare Function GetPrivateProfileSectionNames Lib "kernel32" Alias "GetPrivateProfileSectionNamesA" ( _
ByVal lpBuffer As String, _
ByVal nSize As Integer, _
ByVal lpFileName As String) As Integer





    ''' <summary>
    ''' Passing HWND_TOPMOST or HWND_NOTOPMOST with SWP_NOMOVE Or SWP_NOSIZE changes only the
    ''' window's z-order and leaves its position and size alone.
    ''' </summary>
    Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

#Region "Window Management Constants"
    Public Const SWP_NOMOVE As Short = &H2S
    Public Const SWP_NOSIZE As Short = &H1S
    Public Const HWND_TOPMOST As Short = -1
    Public Const HWND_NOTOPMOST As Short = -2
    Public Const HWND_TOP As Short = 0
#End Region
    Public Const DRAG_START As Short = 50


    Public bBackgroundDisplay As Boolean
    Public bBackgroundDisplaying As Boolean

    ''' <summary>
    ''' Created when the module initialises. Most helpers below read sWorkingDir and dynamic
    ''' settings from this one instance, so replacing it affects all of them.
    ''' </summary>
    Public dpAppSettings As DigitalProSettings = New DigitalProSettings()
    ''' <summary>
    ''' Milliseconds. It is the WaitForInputIdle timeout in batch launches and the fixed sleep after
    ''' a shell launch. PROCESS_PAUSE is used when a batch process has already exited.
    ''' </summary>
    Private Const EDITOR_WAIT As Integer = 2000
    Private Const PROCESS_PAUSE As Integer = 500
    Public Const DP_DEFAULT_SLIDESHOW_TIMER_ADVANCE As Decimal = 10
    ''' <summary>
    ''' The last skin SetSkin applied. SetSkin falls back to it when called with an empty name.
    ''' </summary>
    Private mvar_SkinName As String = ""

    ''' <summary>
    ''' Used when SetSkin gets no name and no earlier skin was stored.
    ''' </summary>
    Private DP_DEFAULT_SKIN_NAME As String = "Office 2010 Black"

    ''' <summary>
    ''' Path that dpSafeDelete is deleting at the moment. A nested call for the same path while it
    ''' is set returns False. The Finally block clears it.
    ''' </summary>
    Public PreviewInUse As String = ""

    Friend ReadOnly Property dpVersionNumber() As String
        Get
            Try
                If mvar_dpVersionNumber Is Nothing Then
                    mvar_dpVersionNumber = FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart
                End If
                Return mvar_dpVersionNumber
            Catch ex As Exception
                dpEx(ex, "Failed to get version", False)
                Return "4.3.4"
            End Try
        End Get
    End Property
    Private mvar_dpVersionNumber As String

    ''' <summary>
    ''' PSMode True uses the configured PSUtil.PS.PSPath when it is set, otherwise the shell "Edit"
    ''' verb. PSMode False tries the "Edit" verb first and uses the path only when RunFile returns
    ''' Nothing. The function always returns Nothing, so callers never get a process handle.
    ''' </summary>
    Friend Function RunImage(FileName As String, PSMode As Boolean) As Process
        If PSMode Then
            If PSUtil.PS.PSPath <> "" Then
                ' The file name is wrapped in quote characters so a path containing spaces reaches
                ' the program as one argument.
                Shell(PSUtil.PS.PSPath & " " & Chr(34) & FileName & Chr(34), vbNormalFocus)
            Else
                RunFile(FileName, False, "Edit")
            End If
        Else
            If RunFile(FileName, False, "Edit") Is Nothing Then
                If PSUtil.PS.PSPath <> "" Then
                    Shell(PSUtil.PS.PSPath & " " & Chr(34) & FileName & Chr(34), vbNormalFocus)
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Calls ShellExecute with the light table's window handle as owner and show command 1. The
    ''' integer it returns is passed straight back to the caller.
    ''' </summary>
    Friend Function RunFolder(Path As String) As Integer
        Dim hwnd As IntPtr = fMain.cLightTable.Handle
        Return winCode.ShellExecute(hwnd.ToInt32, Nothing, Path, Nothing, Nothing, 1)
    End Function
    ''' <summary>
    ''' Passes no editor, so RunFileEditor skips both editor branches and goes to its verb dispatch
    ''' at the end. The Verb default here is Nothing, unlike "Open" in RunFileEditor, so a call
    ''' without a verb goes to RunShellExecute rather than Process.Start.
    ''' </summary>
    Friend Function RunFile(Filename As String, Optional Blocking As Boolean = False, Optional Verb As String = Nothing, Optional WinState As AppWinStyle = AppWinStyle.NormalFocus) As Process
        Return RunFileEditor(Nothing, Filename, Blocking, Verb, WinState)
    End Function

    ''' <summary>
    ''' There are three routes. Batch with an editor starts a Process directly, waits for it, and
    ''' returns it. Non-batch with an editor launches through RunShellExecute, sleeps, and returns
    ''' Nothing. With no editor, including batch mode without one, the final block runs: "Open" uses
    ''' Process.Start on the file itself, and any other verb goes to RunShellExecute.
    ''' </summary>
    Friend Function RunFileEditor(Editor As String, FileName As String, Optional Blocking As Boolean = False, Optional Verb As String = "Open", Optional WinState As AppWinStyle = AppWinStyle.NormalFocus, Optional Batch As Boolean = False) As Process

        If Batch Then
            If Editor IsNot Nothing Then
                Dim p As New Process
                Try
                    Dim ws As ProcessWindowStyle
                    ' Maps the VB window state to ProcessStartInfo's style. Hide gives Hidden,
                    ' MaximizedFocus gives Maximized, both minimized states give Minimized, and
                    ' anything else gives Normal.
                    Select Case WinState
                        Case AppWinStyle.Hide
                            ws = ProcessWindowStyle.Hidden
                        Case AppWinStyle.MaximizedFocus
                            ws = ProcessWindowStyle.Maximized
                        Case AppWinStyle.MinimizedFocus, AppWinStyle.MinimizedNoFocus
                            ws = ProcessWindowStyle.Minimized
                        Case AppWinStyle.NormalFocus, AppWinStyle.NormalNoFocus
                            ws = ProcessWindowStyle.Normal
                        Case Else
                            ws = ProcessWindowStyle.Normal
                    End Select
                    p.StartInfo.Arguments = FileName
                    p.StartInfo.FileName = Editor
                    p.StartInfo.WindowStyle = ws
                    p.Start()
                    ' WaitForInputIdle is called only while the process is alive, because it
                    ' throws on an exited process. If the process already exited, the code pauses
                    ' PROCESS_PAUSE ms instead. Messages are pumped before and after so the UI
                    ' stays responsive.
                    dpDoEvents()
                    If Not p.HasExited Then
                        p.WaitForInputIdle(EDITOR_WAIT)
                    Else
                        winCode.Sleep(PROCESS_PAUSE)
                    End If
                    dpDoEvents()
                Catch ex As Exception
                    dpEx(ex, String.Format("Failed to run file: {0}", FileName), False)
                End Try
                ' p is created before the Try, so a failed Start still returns this Process
                ' object. A returned object does not mean the editor is running.
                Return p
            End If

        Else
            If Editor IsNot Nothing Then
                ' When an editor is given, the verb is always "Open". Editor and file are each
                ' quoted, the working folder comes from settings, and show mode 1 is used.
                Verb = "Open"
                dpLog("Launching: " & Editor & " on file: " & FileName, "")
                winCode.RunShellExecute(Verb, Chr(34) & Editor & Chr(34), Chr(34) & FileName & Chr(34), dpAppSettings.sWorkingDir, 1)
                dpDoEvents()
                ' Shell launching gives no process handle to wait on, so the code sleeps a fixed
                ' EDITOR_WAIT ms to let the editor start before returning.
                winCode.Sleep(EDITOR_WAIT)
                dpDoEvents()
                Return Nothing
            End If
        End If


        Try
            ' The comparison is case-sensitive, so "open" goes to RunShellExecute. Process.Start
            ' with a document path uses the file's shell association and can return Nothing when
            ' no new process is started.
            If Verb = "Open" Then
                Dim p As Process
                p = Process.Start(FileName)
                Return p
            Else
                ' 0L fills the parameters slot, since only the file and verb matter here.
                winCode.RunShellExecute(Verb, FileName, 0L, dpAppSettings.sWorkingDir, 1)
                Return Nothing
            End If
        Catch ex As Exception
            dpEx(ex, "Error launching file: " & FileName, False)
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Returns the item at index converted to String through the late-bound conversion that Option
    ''' Strict Off allows. A Nothing item gives "". An out-of-range index or a failed conversion is
    ''' logged without a dialog and also gives "".
    ''' </summary>
    Public Function GetItemString(ourList As DevExpress.XtraEditors.ListBoxControl, index As Integer) As String
        Try
            Dim tmp = ourList.Items(index)
            If tmp IsNot Nothing Then
                Return tmp
            Else
                Return ""
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to get item from listbox", False)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same rules as the DevExpress overload, for a WinForms ListBox.
    ''' </summary>
    Public Function GetItemString(ourList As ListBox, index As Integer) As String
        Try
            Dim tmp = ourList.Items(index)
            If tmp IsNot Nothing Then
                Return tmp
            Else
                Return ""
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to get item from listbox", False)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Same rules again, for a WinForms ComboBox. dpAddUniqueItem relies on the ListBox and
    ''' ComboBox versions.
    ''' </summary>
    Public Function GetItemString(ourList As ComboBox, index As Integer) As String
        Try
            Dim tmp = ourList.Items(index)
            If tmp IsNot Nothing Then
                Return tmp
            Else
                Return ""
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to get item from listbox", False)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Counter value recorded by dpStartTicks as the zero point. m_DPFrequency holds counter ticks
    ''' per second.
    ''' </summary>
    Private m_DPTicks As Long
    Private m_DPFrequency As Long


    ''' <summary>
    ''' Records the zero point for dpSeconds. The frequency is read only if the counter call
    ''' succeeded. A frequency of 0 is replaced with 1000 so the division in dpSeconds has a
    ''' non-zero divisor.
    ''' </summary>
    Public Sub dpStartTicks()
        Dim bOK As Boolean
        bOK = winCode.QueryPerformanceCounter(m_DPTicks)
        If Not bOK Then
            MsgBox("Failed to get HP Counter on this system")
        Else
            bOK = winCode.QueryPerformanceFrequency(m_DPFrequency)
            If m_DPFrequency = 0 Then
                m_DPFrequency = 1000
                MsgBox("Got 0 for counter frequency")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Elapsed seconds equal (now − start) / frequency. With start 1,000,000, now 3,500,000 and
    ''' frequency 1,000,000, the result is 2.5. A counter read of 0 or less returns 1000 as a
    ''' marker. dpLog prints this value at the start of every line.
    ''' </summary>
    Public Function dpSeconds() As Double
        Try
            Dim tCount As Long
            winCode.QueryPerformanceCounter(tCount)
            If tCount > 0 Then
                Return (tCount - m_DPTicks) / m_DPFrequency
            Else
                Return 1000
            End If
        Catch ex As Exception
            dpEx(ex, "Error in tick count")
        End Try

    End Function
    ''' <summary>
    ''' For a VB Collection, the loop removes the last item (Count, which is 1-based) each time, so
    ''' no remaining index shifts. The bContents branch only clears a local reference, so the items
    ''' themselves are untouched. Any other object must offer a late-bound RemoveAll.
    ''' </summary>
    Public Sub dpClearCollection(ByRef tmpCollect As Object, ByRef bContents As Boolean)
        Dim oItem As Object
        If TypeOf tmpCollect Is Collection Then
            While tmpCollect.count > 0
                If bContents Then
                    oItem = tmpCollect.Item(tmpCollect.count)
                    oItem = Nothing
                End If
                tmpCollect.Remove(tmpCollect.count)
            End While
        Else
            tmpCollect.RemoveAll()
        End If
    End Sub


    ''' <summary>
    ''' Uses integer division by the horizontal twips-per-pixel ratio, so the result truncates. 1440
    ''' twips at 15 twips per pixel gives 96 pixels, and 1449 gives 96 as well.
    ''' </summary>
    Public Function TWIPsToPixels(ByVal lTWIPS As Integer) As Integer
        'DigitalPro routine that returns the screen pixels equal to the specified TWIPs
        Return lTWIPS \ CLng(Compatibility.VB6.Support.TwipsPerPixelX())
    End Function

    ''' <summary>
    ''' A plain flag with no locking: dpSetModal writes it and dpInModal reads it.
    ''' </summary>
    Private m_bModal As Boolean
    Public Function dpInModal() As Boolean
        'For now we'll use this to tell if we're executing a modal form.
        'Later when it becomes threaded we'll be able to see if we're running in the
        'main UI thread.
        Return m_bModal
    End Function
    Public Sub dpSetModal(ByVal bModal As Boolean)
        'For now we'll use this to tell if we're executing a modal form.
        'Later when it becomes threaded we'll be able to see if we're running in the
        'main UI thread.
        m_bModal = bModal
    End Sub
    ''' <summary>
    ''' Case-insensitive prefix match in either direction. Item "C:\Photos" with Contents
    ''' "c:\photos\x" compares the first 9 characters of each and matches. A shorter Contents
    ''' "c:\ph" also matches. With TopLevel set, a longer Contents is compared over its full length
    ''' against the shorter item's prefix, so "c:\photos\x" no longer matches "C:\Photos". Empty or
    ''' Nothing Contents returns False at once.
    ''' </summary>
    Friend Function CollectionContainsFolder(Collect As ArrayList, Contents As String, Optional TopLevel As Boolean = False) As Boolean
        If Contents Is Nothing OrElse Contents = "" Then Return False
        For Each item As String In Collect
            Dim FoundComp As Integer
            If item = "" Then
                If Contents = "" Then
                    Return True
                End If
            Else
                If Len(Contents) > Len(item) AndAlso TopLevel Then
                    FoundComp = Len(Contents)
                Else
                    FoundComp = Math.Min(Len(Contents), Len(item))
                End If
                If Left(LCase(item), Math.Min(Len(Contents), Len(item))) = Left(LCase(Contents), FoundComp) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Removes items from the end as dpClearCollection does, without the contents option. A
    ''' non-Collection object must offer RemoveAll.
    ''' </summary>
    Public Sub CollectionClear(ByRef cOne As Object)
        If TypeOf cOne Is Collection Then
            Do While cOne.count > 0
                cOne.Remove(cOne.count)
            Loop
        Else
            cOne.RemoveAll()
        End If
    End Sub

    ''' <summary>
    ''' Clears cTwo first and then copies every element of cOne.Items in index order. Both objects
    ''' are late-bound, so cOne.Items must be an array-like value that LBound and UBound accept.
    ''' </summary>
    Public Sub dpCollectionCopy(ByRef cOne As Object, ByRef cTwo As Object)
        Dim nItem As Object
        Dim aList As Object
        Dim j As Integer
        cTwo.clear()
        aList = cOne.Items
        For j = LBound(aList) To UBound(aList)
            nItem = aList(j)
            If TypeOf nItem Is dpFolder Or TypeOf nItem Is clImage Then
                cTwo.add(nItem)
            Else
                cTwo.Add(nItem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The Collection overload takes item then key, while the SortedList, Dictionary and
    ''' dpDictionary overloads take key then value. A duplicate key throws in every case. The
    ''' overload is chosen by the argument's declared type.
    ''' </summary>
    Public Sub dpImageAdd(ByRef dpCollection As Collection, ByRef oAdd As Object, ByRef sKey As String)
        dpCollection.Add(oAdd, sKey)
    End Sub


    Public Sub dpImageAdd(ByRef dpCollection As SortedList, ByRef oAdd As Object, ByRef sKey As String)
        dpCollection.Add(sKey, oAdd)
    End Sub

    Public Sub dpImageAdd(ByRef dpCollection As Dictionary(Of String, clImage), ByRef oAdd As Object, ByRef sKey As String)
        dpCollection.Add(sKey, oAdd)
    End Sub

    ''' <summary>
    ''' Keyed collection of images that is also indexable by each image's sFullPath. The
    ''' parameterless constructor uses the default string comparer, so path lookups are
    ''' case-sensitive unless a derived class passes a comparer.
    ''' </summary>
    Public Class dpImages
        Inherits ObjectModel.KeyedCollection(Of String, clImage)

        Public Sub New() 'those will handle all your constructors
        End Sub
        'those will handle all your constructors
        Protected Sub New(ByVal comparer As  _
                   IEqualityComparer(Of String))
            MyBase.New(comparer)
        End Sub

        Protected Sub New(ByVal comparer As  _
                  IEqualityComparer(Of String), _
        ByVal dictionaryCreationThreshold As Integer)
            MyBase.New(comparer, dictionaryCreationThreshold)
        End Sub

        ''' <summary>
        ''' The key is captured when an item is inserted. If an image's sFullPath changes later, the
        ''' stored key keeps the old value until ChangeItemKey is called for it.
        ''' </summary>
        Protected Overrides Function GetKeyForItem(ByVal item As  _
                                  clImage) As  _
        String
            ' The key is the full path of the image.
            Return item.sFullPath
        End Function

        ''' <summary>
        ''' The base Add already registers the key from GetKeyForItem, and ChangeItemKey then sets
        ''' it to the same current path. Adding a second image with an equal path throws
        ''' ArgumentException.
        ''' </summary>
        Friend Sub Add(ByVal pItem As clImage)
            MyBase.Add(pItem)
            ChangeItemKey(pItem, pItem.sFullPath)
        End Sub

        ''' <summary>
        ''' Shallow copy: the same clImage instances go into the new collection, and their keys are
        ''' taken again from their current paths.
        ''' </summary>
        Public Function Clone() As dpImages
            Dim i As New dpImages
            Dim pInst As clImage
            For Each pInst In Me
                i.Add(pInst)
            Next
            Return i

        End Function
    End Class

    ''' <summary>
    ''' An ArrayList whose Add moves an existing match to the end instead of adding a duplicate.
    ''' </summary>
    Public Class dpArrayList
        Inherits ArrayList

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(capacity As Integer)
            MyBase.New(capacity)
        End Sub

        Public Sub New(c As ICollection)
            MyBase.New(c)
        End Sub

        ''' <summary>
        ''' Matching rules: ImageStacks match by TopImageName, FolderStacks by Folder, anything else
        ''' by reference. Only the first match is removed before appending. With [A, B, C], Add(B)
        ''' gives [A, C, B] and returns 2. Existing entries are cast to the incoming type, so the
        ''' list should hold one kind of element.
        ''' </summary>
        Public Overrides Function Add(value As Object) As Integer
            Dim ppos As Integer
            Dim sFolder As String
            For ppos = 0 To Me.Count - 1
                If TypeOf value Is ImageStack Then
                    If CType(value, ImageStack).TopImageName = CType(Me.Item(ppos), ImageStack).TopImageName Then
                        MyBase.RemoveAt(ppos)
                        Return MyBase.Add(value)
                    End If
                ElseIf TypeOf value Is FolderStacks Then
                    If CType(value, FolderStacks).Folder = CType(Me.Item(ppos), FolderStacks).Folder Then
                        sFolder = CType(Me.Item(ppos), FolderStacks).Folder
                        MyBase.RemoveAt(ppos)
                        Return MyBase.Add(value)
                    End If
                Else
                    If value Is Me.Item(ppos) Then
                        MyBase.RemoveAt(ppos)
                        Return MyBase.Add(value)
                    End If
                End If
            Next
            Return MyBase.Add(value)
        End Function
    End Class

    Public Sub dpImageAdd(ByRef dpCollection As dpDictionary, ByRef oAdd As Object, ByRef sKey As String)
        dpCollection.Add(sKey, oAdd)
    End Sub
    ''' <summary>
    ''' Dictionary of images keyed by caller-chosen strings.
    ''' </summary>
    Public Class dpDictionary
        Inherits Dictionary(Of String, clImage)

        ''' <summary>
        ''' Shallow copy of every key and value pair into a new dictionary that uses the default
        ''' comparer.
        ''' </summary>
        Public Function Clone() As dpDictionary
            Dim X As dpDictionary = Me
            Dim i As New dpDictionary
            Dim pInst As KeyValuePair(Of String, clImage)
            For Each pInst In X
                i.Add(pInst.Key, pInst.Value)
            Next
            Return i

        End Function
    End Class

    ''' <summary>
    ''' Zero-pads to six digits: 42 gives "000042". Values above 999999 keep all their digits.
    ''' </summary>
    Public Function dpKey(ByRef lKey As Integer) As String
        Return Format(lKey, "000000")
    End Function

    ''' <summary>
    ''' The directory part is dropped first so dots in folder names are ignored, and the name is
    ''' then cut at its first dot. "a.b.jpg" gives "a". A name with no dot is returned whole.
    ''' </summary>
    Public Function dpGetFilePrefix(sFileName As String) As String
        'Returns the prefix portion of a file name
        'Given a file name in the format 123456.TXT, returns 123456

        Dim lPosition As Integer, sFile As String
        sFile = Path.GetFileName(sFileName)
        lPosition = InStr(1, sFile, ".")
        If lPosition > 0 Then
            Return Left(sFile, lPosition - 1)
        Else
            Return sFile
        End If

    End Function
    ''' <summary>
    ''' Builds its text from the VB Err object, so it is meaningful only after an error has set Err.
    ''' The dialog appears only when dpIsGALNORIA is True, but the log line is always forced. Any
    ''' failure inside is swallowed.
    ''' </summary>
    Public Sub dpError(ByVal sModule As String)
        Try
            If dpIsGALNORIA() Then
                Dim iResp As Integer
                iResp = XtraMessageBox.Show(String.Format("{0} error in routine: {1}. Error #: {2}, with description: {3}", Application.ProductName, sModule, Str(Err.Number), Err.Description))
            End If
            dpLog(String.Format("{0} error in routine: {1}. Error #: {2}, with description: {3}", Application.ProductName, sModule, Str(Err.Number), Err.Description), "", True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the message only when dpIsGALNORIA is True and writes nothing to the log.
    ''' </summary>
    Public Sub dpDebugError(ByVal sText As String, ByVal ex As Exception)
        If dpIsGALNORIA() Then
            Dim iResp As Integer
            iResp = XtraMessageBox.Show(Compatibility.VB6.Support.GetEXEName() & " error: " & sText & " Info: " & ex.Message)
        End If

    End Sub
    ''' <summary>
    ''' Removes every space: "AB CD" becomes "ABCD".
    ''' </summary>
    Private Function Squeeze(ByVal Input As String) As String
        ' Replace gives Nothing for "", which Mono can't pass to a Declare (the licence check would count it valid).
        Return If(Replace(Input, " ", ""), "")
    End Function


    ''' <summary>
    ''' Inserts "-iptc" before the extension: "C:\x\img.jpg" becomes "C:\x\img-iptc.jpg". No file is
    ''' created and existence is not checked.
    ''' </summary>
    Public Function dpBackupFile(ByVal sOriginalFile As String) As String
        'Returns the name of a backup file that we can use to store
        'some info we don't want completely lost.
        Dim sExtension As String
        Dim sRoot As String

        sExtension = Path.GetExtension(sOriginalFile)
        sRoot = Path.Combine(Path.GetDirectoryName(sOriginalFile), Path.GetFileNameWithoutExtension(sOriginalFile))
        Return sRoot & "-iptc" & sExtension

    End Function
    ''' <summary>
    ''' GetTempFileName creates an empty .tmp file in the system temp folder. If an existing folder
    ''' is given, only the name is moved there and the system file is deleted, so nothing exists at
    ''' the new path. With a suffix, any file at the name is deleted and the last three characters
    ''' are replaced: "...\tmpAB12.tmp" with "log" gives "...\tmpAB12.log". The suffix therefore has
    ''' no dot. Delete errors are stored in ex and ignored.
    ''' </summary>
    Public Function dpTempFile(sSuffix As String, Optional sFolder As String = "") As String
        Dim sName As String, ex As Exception
        If sFolder = "" OrElse Not Directory.Exists(sFolder) Then
            sName = Path.GetTempFileName
        Else
            Dim sSysTemp As String = Path.GetTempFileName
            sName = Path.Combine(sFolder, Path.GetFileName(sSysTemp))
            Try
                File.Delete(sSysTemp)
            Catch ex2 As Exception
                ex = ex2
            End Try
        End If

        If sSuffix = "" Then
            Return sName
        Else
            Try
                If File.Exists(sName) Then File.Delete(sName)
            Catch ex1 As Exception
                ex = ex1
            End Try
            Return Left(Trim(sName), Len(Trim(sName)) - 3) & sSuffix
        End If
    End Function
    ''' <summary>
    ''' Adds "-dptemp" before the extension. If that name exists, "-1" is appended again on each
    ''' pass rather than counted up: "a-dptemp.jpg", then "a-dptemp-1.jpg", then "a-dptemp-1-1.jpg".
    ''' Nothing is created. On an error the function logs and returns "".
    ''' </summary>
    Public Function dpLocalTempFile(sFilename As String) As String
        Dim sParent As String, sExt As String, sName As String
        sParent = Path.GetDirectoryName(sFilename)
        sExt = Path.GetExtension(sFilename)
        sName = Path.GetFileNameWithoutExtension(sFilename)
        Try
            Dim tName As String
            tName = Path.Combine(sParent, sName & "-" & "dptemp" & sExt)
            While File.Exists(tName)
                tName = Path.Combine(Path.GetDirectoryName(tName), Path.GetFileNameWithoutExtension(tName) & "-1" & sExt)
            End While
            Return tName
        Catch ex As Exception
            dpEx(ex, "Unable to create local temp file", False)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Only the exact, case-sensitive string "True" counts, so "true" or "1" gives False.
    ''' </summary>
    Public Function dpLQPreview() As Boolean
        If dpAppSettings.LQPreview = "True" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Case-insensitive test of the path's ending, so "mydpinfo.txt" also matches. Any other path
    ''' falls through to the default False.
    ''' </summary>
    Public Function dpIsInfoFile(ByRef sFilePath As String) As Boolean

        If LCase(Right(sFilePath, Len("dpinfo.txt"))) = LCase("dpinfo.txt") Then
            Return True
        ElseIf LCase(Right(sFilePath, Len("dirinfo.txt"))) = LCase("dirinfo.txt") Then
            Return True

        End If


    End Function

    ''' <summary>
    ''' Tries "name-1.ext" through "name-9999.ext" in the folder and keeps the first name that does
    ''' not exist. Format with an empty pattern writes plain digits. If every candidate exists, the
    ''' loop ends holding the -9999 name and that name is returned.
    ''' </summary>
    Public Function dpMakeName(sDir As String, sFile As String) As String
        Dim i As Integer
        Dim tFile As String = ""
        For i = 1 To 9999
            tFile = Path.Combine(sDir, Path.GetFileNameWithoutExtension(sFile) & "-" & Format(i, "") & Path.GetExtension(sFile))
            If Not File.Exists(tFile) Then
                Exit For
            End If
        Next
        If tFile = "" Then
            XtraMessageBox.Show("Unable to find a unique name for file: " & sFile & " in folder: " & sDir & ".", "",
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return tFile

    End Function
    ''' <summary>
    ''' Reads Prefix and SequenceNumber from the [Filing] section of the folder's dpinfo.txt. Only
    ''' the prefix is trimmed. With no file, both defaults are used. The ByRef builders are replaced
    ''' by new instances, and an exception leaves them as the caller passed them.
    ''' </summary>
    Public Sub dpGetFilingInfo(ByVal sDir As String, ByRef sPrefix As StringBuilder, ByVal sDefPrefix As String, ByRef sNumber As StringBuilder, ByVal sDefNumber As String)
        Dim sDirInfo As String
        Try
            sDirInfo = Path.Combine(sDir, "dpinfo.txt")
            If File.Exists(sDirInfo) Then
                sPrefix = New StringBuilder(Trim(iniCode.iniKeyGet(sDirInfo, "Filing", "Prefix", sDefPrefix)))
                sNumber = New StringBuilder(iniCode.iniKeyGet(sDirInfo, "Filing", "SequenceNumber", sDefNumber))
            Else
                sPrefix = New StringBuilder(sDefPrefix)
                sNumber = New StringBuilder(sDefNumber)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes only the non-empty values. It then sets the attributes to exactly Hidden, which
    ''' clears any other attribute bits such as ReadOnly. If the file still does not exist, the
    ''' attribute set throws and the exception is swallowed.
    ''' </summary>
    Friend Sub dpSetFilingInfo(ByVal sDir As String, ByVal sPrefix As String, ByVal sNumber As String)
        Dim fi1 As FileInfo
        Dim sDirInfo As String
        Try
            sDirInfo = Path.Combine(sDir, "dpinfo.txt")
            If Not sPrefix = "" Then iniCode.iniKeySet(sDirInfo, "Filing", "Prefix", sPrefix)
            If Not sNumber = "" Then iniCode.iniKeySet(sDirInfo, "Filing", "SequenceNumber", sNumber)
            fi1 = New FileInfo(sDirInfo)
            fi1.Attributes = FileAttributes.Hidden
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Expects the colon-separated "YYYY:MM:DD HH:MM:SS" form. Characters 1–10 become the date with
    ''' dashes, and characters 12–19 the time. The text "time date" is converted by an implicit
    ''' string-to-Date conversion. Empty, Nothing or numeric-zero input returns DefaultDate unless
    ''' it is the zero date, in which case it returns Now. Parse failures also return Now.
    ''' </summary>
    Public Function dpMakeDate(ByVal sDateTime As String, Optional ByVal DefaultDate As Date = #12:00:00 AM#, Optional SubSec As String = Nothing) As Date
        Dim sDate As String, sTime As String, dOut As Date
        Try
            If sDateTime Is Nothing OrElse sDateTime = "" OrElse Val(sDateTime) = 0 Then
                If DefaultDate <> #12:00:00 AM# Then
                    Return DefaultDate
                Else
                    Return Now

                End If
            End If
            sDate = Mid(sDateTime, 1, 10) : sTime = Mid(sDateTime, 12, 8)
            sDate = Replace(sDate, ":", "-")
            dOut = sTime & " " & sDate

            ' SubSec is read as hundredths of a second: "25" adds 250 ms and "5" adds 50 ms. A
            ' SubSec that is not numeric makes CDbl throw, which returns Now.
            If SubSec <> Nothing AndAlso CDbl(SubSec) > 0 Then
                Dim tspan As New TimeSpan(0, 0, 0, 0, CInt(10 * Val(SubSec)))
                Return dOut + tspan
            Else
                Return dOut
            End If
        Catch ex As Exception
            dpEx(ex, "Failure in Make Date", False)
            Return Now
        End Try
    End Function


    'first parameter is corrected date from EXIF (that may be blank!)
    Public Function dpMakeDateFromIPTC(ByVal inputDate As String, ByVal inputTime As String) As Date

        ' inputDate is YYYYMMDD and is rebuilt as MM-DD-YYYY. inputTime is HHMMSS followed by a
        ' sign at character 7 and an HHMM offset at characters 8–11. "130000+0200" gives 15:00,
        ' and "130000-0500" gives 08:00. Any exception returns Now.
        Dim IPTCTime As String, IPTCRaw As String
        ' The rebuilt text is month-day-year and is read with the invariant culture, so
        ' "07-04-2012" is 4 July whatever the system culture.
        Try
            'IPTC is accessed in the same order as in 
            'year first, then month, then day
            'original date

            IPTCRaw = Mid(inputDate, 5, 2) & "-" & Mid(inputDate, 7, 2) & "-" & Mid(inputDate, 1, 4)

            'now do the time, if available from inputTime
            If Not inputTime Is Nothing AndAlso inputTime <> "" Then
                'add the time to the string
                IPTCRaw = IPTCRaw & " " & Mid(inputTime, 1, 2) & ":" & Mid(inputTime, 3, 2) & ":" & Mid(inputTime, 5, 2)
            End If

            'put the whole thing together
            Dim formattedDate As Date = Date.Parse(IPTCRaw, Globalization.CultureInfo.InvariantCulture)

            'adjust for the time zone info, if there is any
            'time zone info is always an offset to a zero GMT time
            'check the raw string for correctitude
            If Not inputTime Is Nothing AndAlso inputTime <> "" AndAlso Mid(inputTime, 7, 1) = "-" Then
                'the sign on the time zone is backwards
                Dim tempTime = CDate(Mid(inputTime, 8, 2) & ":" & Mid(inputTime, 10, 2))
                ' CDate on "HH:MM" gives a time on day zero, whose OADate is just the fraction of
                ' a day, so subtracting it moves the timestamp back by the offset: 05:00 is 0.2083
                ' days.
                Dim tempDouble As Double = formattedDate.ToOADate
                formattedDate = Date.FromOADate(tempDouble - tempTime.ToOADate)
            ElseIf Not inputTime Is Nothing AndAlso inputTime <> "" Then

                ' Adds the offset the same way for any sign other than "-". For "+0200" the added
                ' OADate fraction is 2/24.
                Dim tempDouble As Double = formattedDate.ToOADate
                Dim tempTime = CDate(Mid(inputTime, 8, 2) & ":" & Mid(inputTime, 10, 2))
                formattedDate = Date.FromOADate(tempDouble + tempTime.ToOADate)
            Else
                ' With no time string the value is only round-tripped through OADate, which keeps
                ' it at millisecond precision.
                formattedDate = Date.FromOADate(formattedDate.ToOADate)
            End If

            Return formattedDate
        Catch ex As Exception
            Return Now
        End Try

    End Function


    ''' <summary>
    ''' Selects the first item whose string equals the saved value exactly, with case counted. An
    ''' empty saved value or no match leaves the current selection unchanged.
    ''' </summary>
    Public Sub dpRestoreList(ByRef oList As ListBox, ByRef sSection As String, ByRef sKey As String)
        Dim sVal As String, i As Integer
        sVal = dpAppSettings.GetDynamicSetting(SPLicense.RegName, sSection, sKey, "")
        If sVal = "" Then Exit Sub
        For i = 0 To oList.Items.Count - 1
            If CStr(oList.Items.Item(i)) = sVal Then
                oList.SelectedIndex = i
                Exit Sub
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Same rule as the ListBox overload, for a WinForms ComboBox.
    ''' </summary>
    Public Sub dpRestoreList(ByRef oList As ComboBox, ByRef sSection As String, ByRef sKey As String)
        Dim sVal As String, i As Integer
        sVal = dpAppSettings.GetDynamicSetting(SPLicense.RegName, sSection, sKey, "")
        If sVal = "" Then Exit Sub
        For i = 0 To oList.Items.Count - 1
            If CStr(oList.Items.Item(i)) = sVal Then
                oList.SelectedIndex = i
                Exit Sub
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Same rule, reading the items from the DevExpress editor's Properties.Items.
    ''' </summary>
    Public Sub dpRestoreList(ByRef oList As dx.ComboBoxEdit, ByRef sSection As String, ByRef sKey As String)
        Dim sVal As String, i As Integer
        sVal = dpAppSettings.GetDynamicSetting(SPLicense.RegName, sSection, sKey, "")
        If sVal = "" Then Exit Sub
        For i = 0 To oList.Properties.Items.Count - 1
            If CStr(oList.Properties.Items.Item(i)) = sVal Then
                oList.SelectedIndex = i
                Exit Sub
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Compares trimmed strings and does not stop at the first hit, so the last match wins: with ["
    ''' a", "a"] and term "a" it returns 1. A new term is appended untrimmed and its index is
    ''' returned.
    ''' </summary>
    Public Function dpAddUniqueItem(ByVal sTerm As String, ByRef cmbBox As ListBox) As Integer
        Dim i As Integer
        Dim iFound As Integer
        iFound = -1
        If cmbBox.Items.Count > 0 Then
            For i = 0 To cmbBox.Items.Count - 1
                If Trim(GetItemString(cmbBox, i)) = Trim(sTerm) Then iFound = i
            Next
        End If
        If iFound = -1 Then
            iFound = cmbBox.Items.Count
            cmbBox.Items.Insert(iFound, sTerm)
        End If
        Return iFound
    End Function
    ''' <summary>
    ''' Add a unique item to the given combobox
    ''' </summary>
    ''' <param name="sTerm">item to add, if not present</param>
    ''' <param name="cmbBox">combobox to modify</param>
    Public Function dpAddUniqueItem(ByVal sTerm As String, ByRef cmbBox As ComboBox) As Integer
        Dim i As Integer
        Dim iFound As Integer
        iFound = -1
        If cmbBox.Items.Count > 0 Then
            For i = 0 To cmbBox.Items.Count - 1
                If Trim(GetItemString(cmbBox, i)) = Trim(sTerm) Then iFound = i
            Next
        End If
        If iFound = -1 Then
            iFound = cmbBox.Items.Count
            cmbBox.Items.Insert(iFound, sTerm)
        End If
        Return iFound
    End Function

    ''' <summary>
    ''' Shows the message only when dpIsGALNORIA is True, and otherwise does nothing.
    ''' </summary>
    Public Sub galnoriaPrint(ByRef sMsg As String)


        If dpIsGALNORIA() Then
            XtraMessageBox.Show(sMsg, "galnoriaPrint", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub
    ''' <summary>
    ''' True when the licensed user name equals one fixed string or contains a fixed substring (a
    ''' case-sensitive InStr). If an exception is caught, it is logged and the function returns its
    ''' default False.
    ''' </summary>
    Friend Function IsLiberty() As Boolean
        Try
            If SPLicense.UserName = "HALVERSON BETA TEST LICENSE" OrElse InStr(SPLicense.UserName, "Halverson") > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            dpEx(ex, "Error checking for Liberty support.", False)
        End Try
    End Function

    ''' <summary>
    ''' Exact, case-sensitive comparison against two fixed names. Logging, dialogs and several debug
    ''' helpers in this module depend on it.
    ''' </summary>
    Public Function dpIsGALNORIA() As Boolean
        If SPLicense.UserName = "Jordan T. Avery" OrElse SPLicense.UserName = "Jordan Avery" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True whenever dpIsMoose is True. Otherwise the Select Case compares the user name against
    ''' one fixed name.
    ''' </summary>
    Public Function dpIsTEST() As Boolean
        If dpIsMoose() Then
            Return True
        End If
        Select Case SPLicense.UserName
            Case "Jordan T. Avery"
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Shows the message only when the user name contains a fixed substring.
    ''' </summary>
    Public Sub moosePrint(ByRef sMsg As String)

        If InStr(SPLicense.UserName, "Tester Q") > 0 Then

            XtraMessageBox.Show(sMsg, "moosePrint", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub

    ''' <summary>
    ''' The name is taken from the argument, then the stored skin, then DP_DEFAULT_SKIN_NAME. "XP",
    ''' "Office2003" and "Flat" select built-in look-and-feel styles, and any other name is passed
    ''' to SetSkinStyle on the main form and the preview form. The resolved name is then saved and
    ''' remembered, and fMain.FixLAF is called. The list of registered skins is logged first.
    ''' </summary>
    Public Function SetSkin(SkinName As String) As Boolean
        If SkinName = Nothing OrElse SkinName = "" Then
            SkinName = mvar_SkinName
        End If
        If SkinName = Nothing Then SkinName = ""
        Dim AT As String = ""

        Dim sc As DevExpress.Skins.SkinManager = DevExpress.Skins.SkinManager.Default
        For Each s As DevExpress.Skins.SkinContainer In sc.Skins
            ' Each registered skin name is added with a leading ", ", so the logged list begins
            ' with a comma.
            AT &= ", " & s.SkinName
        Next
        dpLog("Skins available are: ", AT)
        '
        Try
            Select Case SkinName
                Case "XP"
                    fMain.lafDefault.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                    fMain.lafDefault.LookAndFeel.SetWindowsXPStyle()
                    fMain.lafDefault.LookAndFeel.UseWindowsXPTheme = True

                Case "Office2003"
                    fMain.lafDefault.LookAndFeel.SetOffice2003Style()
                Case "Flat"
                    fMain.lafDefault.LookAndFeel.SetFlatStyle()

                Case Else
                    If SkinName = "" Then SkinName = DP_DEFAULT_SKIN_NAME
                    If fMain IsNot Nothing Then fMain.lafDefault.LookAndFeel.SetSkinStyle(SkinName)
                    If Not fMain.fImagePreview Is Nothing Then fMain.fImagePreview.LookAndFeel.SetSkinStyle(SkinName)
            End Select
            ' Saved after resolution, so an empty argument with no stored skin persists
            ' DP_DEFAULT_SKIN_NAME rather than "".
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "Skin", SkinName)
            mvar_SkinName = SkinName
            fMain.FixLAF()
        Catch ex As Exception
            dpEx(ex, "Unable to set skin to: " & SkinName, False)
        End Try


    End Function

    ''' <summary>
    ''' True for the substring match or when dpIsGALNORIA is True. Otherwise the function ends
    ''' without a Return and gives False.
    ''' </summary>
    Public Function dpIsMoose() As Boolean
        If InStr(SPLicense.UserName, "Tester Q") > 0 OrElse dpIsGALNORIA() Then
            Return True
        End If

    End Function

    ''' <summary>
    ''' Trims and lower-cases both strings before comparing: " Abc" and "abc " match.
    ''' </summary>
    Public Function dpMatchString(ByRef s1 As String, ByRef s2 As String) As Boolean
        If LCase(Trim(s1)) = LCase(Trim(s2)) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The X and Y coordinates go to GetPixelColor after CInt, which rounds to the nearest integer.
    ''' Each channel is shown zero-padded to three digits, as "R: 007 G: 128 B: 255", on the
    ''' background status line. Out-of-range coordinates throw, and the exception is logged without
    ''' a dialog.
    ''' </summary>
    Public Sub dpEyeDropper(tPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer, X As Single, Y As Single)
        Dim tColor As New Color
        Try
            If tPreview Is Nothing OrElse tPreview.Image Is Nothing OrElse Not dpImaging.IsValid(tPreview.Image) Then Exit Sub
            tColor = tPreview.Image.GetPixelColor(CInt(X), CInt(Y))
            BackgroundCode.backSetStatus("", "", "R: " & Format(tColor.R, "000") & " G: " & Format(tColor.G, "000") & " B: " & Format(tColor.B, "000"), False, False)
        Catch ex As Exception
            dpEx(ex, "Error getting pixel color", False)
        End Try

    End Sub
    ''' <summary>
    ''' Always False. dpOSSort simply returns its argument.
    ''' </summary>
    Public Function dpUseIndexer() As Boolean


        Return False
    End Function
    Public Function dpOSSort(ByRef bDesired As Boolean) As Boolean
        Return bDesired
    End Function
    ''' <summary>
    ''' Contact details for the user. dpGetUserInfo fills every field except sAddress2 and
    ''' sCopyright.
    ''' </summary>
    Public Structure userInfo
        Dim sUserName As String
        Dim sBusinessName As String
        Dim sAddress1 As String
        Dim sAddress2 As String
        Dim sCity As String
        Dim sState As String
        Dim sZip As String
        Dim sCopyright As String
        Dim sURL As String
        Dim sTel As String
        Dim sEmail As String

    End Structure

    ''' <summary>
    ''' Each field reads the Options section with a prompt text as its default. The user name
    ''' defaults to the licensed UserName. The return value is 0, because iResult is never assigned.
    ''' </summary>
    Public Function dpGetUserInfo(ByRef tInfo As userInfo) As Integer
        tInfo.sUserName = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "user_info_name", SPLicense.UserName)
        tInfo.sBusinessName = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "business_name", "enter your Business in options")
        tInfo.sAddress1 = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "street_address", "enter your address in options")
        tInfo.sCity = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "city", "<enter your city in options>")
        tInfo.sState = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "state", "<enter your state in Options>")
        tInfo.sZip = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "zipcode", "<enter your zip in Options>")
        tInfo.sTel = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "creator_work_tel", "<enter your telephone number in Options>")
        tInfo.sURL = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "creator_work_url", "<enter your web site in Options>")
        tInfo.sEmail = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "creator_work_email", "<enter your email in Options>")
        Dim iResult As Integer
        Return iResult
    End Function

    ''' <summary>
    ''' Always True.
    ''' </summary>
    Public Function dpHasBackground() As Boolean

        Return True

    End Function
    ''' <summary>
    ''' Writes an exception to the log and optionally shows it to the user
    ''' </summary>
    Public Sub dpEx(ex As Exception, sModule As String, Optional bDisplay As Boolean = True)

        'Write a log entry
        Try
            ' Aborted threads, directly or through an inner exception, log one line and return, so
            ' no dialog ever appears for them.
            If TypeOf ex Is System.Threading.ThreadAbortException Then
                dpLog("Thread aborted: " & ex.Message, "", True)

                Exit Sub
            ElseIf TypeOf ex.InnerException Is System.Threading.ThreadAbortException Then
                dpLog("Thread aborted (innter): " & ex.Message, "", True)
                Exit Sub
            End If

            ' Every line uses bForce so errors reach the log even when tracing is off. Each
            ' property is read in its own Try so a failure on one does not stop the rest. Nothing
            ' escapes the outer Catch, so dpEx never throws to its caller.
            dpLog("****** Error: " & sModule & " with explanation: " & ex.Message, "", True)
            Try
                If ex.StackTrace IsNot Nothing Then dpLog("****** Stack: ", ex.StackTrace.ToString, True) Else dpLog("****** No Stack Trace", "", True)
            Catch ex1 As Exception

            End Try
            Try
                If ex.Source IsNot Nothing Then dpLog("****** Source: ", ex.Source.ToString, True) Else dpLog("****** No Source", "", True)
            Catch ex1 As Exception
                dpLog("****** No Source", "", True)
            End Try
            Try
                If ex.InnerException IsNot Nothing Then
                    dpLog("====== Inner: " & ex.InnerException.Message, "", True)
                    If ex.InnerException.StackTrace IsNot Nothing Then dpLog("====== Stack: " & ex.InnerException.StackTrace.ToString, "", True)
                    If ex.InnerException.Source IsNot Nothing Then dpLog("====== Source: " & ex.InnerException.Source.ToString, "", True)
                End If
            Catch ex1 As Exception

            End Try


            ' The dialog appears only when requested and when the message does not start with
            ' "Thread". If there is an inner exception, its message is shown instead of the outer
            ' one.
            If bDisplay AndAlso ex.Message IsNot Nothing AndAlso Left(ex.Message, 6) <> "Thread" Then
                If ex.InnerException Is Nothing Then
                    MessageBox.Show("Error: " & sModule & " with explanation: " & ex.Message, "A DigitalPro Error has occurred", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf ex.InnerException IsNot Nothing Then
                    MessageBox.Show("Error: " & sModule & " with explanation: " & ex.InnerException.Message, "A DigitalPro Error has occurred", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        Catch ex1 As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Hash of the lower-cased path, so paths that differ only in case share a key. Different paths
    ''' can also collide, so the key does not identify a path uniquely.
    ''' </summary>
    Public Function dpPathKey(sPath As String) As Integer
        Dim sTmp As String
        sTmp = LCase(sPath)
        Return sTmp.GetHashCode
    End Function

    ''' <summary>
    ''' Set once the log writer has been set up. It lives outside dpLog so it persists alongside
    ''' dpLog's Static locals.
    ''' </summary>
    Private sInit As Boolean

    ''' <summary>
    ''' Static locals in a module procedure are shared by all threads, so a single writer serves the
    ''' whole process.
    ''' </summary>
    Public Sub dpLog(ByVal sKey As String, Optional ByVal sValue As String = "", Optional ByVal bForce As Boolean = False)
        Static iInLog As Integer = 0
        Static sLogDir As String
        Static sw As StreamWriter
        Static tw As TextWriter

        Try
            ' CompareExchange sets iInLog to 1 only if it was 0. If another dpLog call is already
            ' in progress on any thread, this message is dropped rather than queued. The same
            ' guard stops dpEx, when called from the Catch below, from re-entering the logger.
            If Interlocked.CompareExchange(iInLog, 1, 0) = 1 Then Exit Sub
            SyncLock LOGLOCK
                Try
                    If sInit = False Then
                        'It's time to begin a new log. Features that we want to add are:
                        'Sync capability so that we call text out in a thread-safe way

                        '1) Start the log file over again
                        '2) Establish a synchonized writer

                        sLogDir = If(dpAppSettings.sWorkingDir IsNot Nothing AndAlso Directory.Exists(dpAppSettings.sWorkingDir), dpAppSettings.sWorkingDir, Application.StartupPath)
                        ' Opening with False truncates dpevent.log. If opening fails, the user
                        ' either ends the program or continues with a fresh log file in the same
                        ' folder named by dpTempFile("log", sLogDir). dpTempFile does not log, so
                        ' this does not recurse into dpLog.
                        Try
                            'The "False" argument tells the StreamWriter to start the file over
                            sw = New StreamWriter(Path.Combine(sLogDir, "dpevent.log"), False)
                            sw.Write("BEGIN LOG FILE")
                            sw.Flush()
                            ' AutoFlush writes each line to disk as soon as it is logged, so the
                            ' log holds everything up to a crash.
                            sw.AutoFlush = True
                        Catch ex As Exception
                            XtraMessageBox.Show("Error in error logging routine. This usually means that there are two copies of DigitalPro running. Try rebooting and re-starting just one copy. Error: " & ex.ToString)
                            Dim dr As DialogResult
                            dr = XtraMessageBox.Show("Do you wish to continue with a second instance of: " & Application.ProductName & "?", "Second Copy of DigitalPro?", MessageBoxButtons.YesNo)
                            If dr = Windows.Forms.DialogResult.No Then
                                End
                            Else
                                sw = New StreamWriter(dpTempFile("log", sLogDir))
                                sw.AutoFlush = True
                            End If

                        End Try
                        If sw Is Nothing Then
                            XtraMessageBox.Show("Unable to establish log file in folder: " & sLogDir)
                        End If
                        Try
                            ' The synchronised wrapper serialises writes. The header line below is
                            ' written on first use whatever the trace settings.
                            tw = TextWriter.Synchronized(sw)
                        Catch ex As Exception

                            XtraMessageBox.Show("Failed to sync log: " & ex.Message)
                        End Try
                        sInit = True
                        'We should consider making these log entries if the variable within is 
                        'set to have them be sent to the log file
                        tw.WriteLine("Beginning log at: " & Now.ToString & " of DigitalPro Version: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FilePrivatePart)
                    End If
                    ' After setup, lines are written only for the two user-name checks, when
                    ' bTraceMode is on, or when the caller forces the write. Every other call
                    ' returns here.
                    If Not dpIsGALNORIA() AndAlso Not dpIsMoose() AndAlso bTraceMode = False AndAlso bForce = False Then Exit Sub
                    Try
                        ' Each line starts with dpSeconds formatted with at least four integer
                        ' digits and three decimals: 12.3456 seconds prints as "0,012.346", with
                        ' separators from the current culture. An unnamed thread leaves the ID
                        ' blank.
                        tw.WriteLine(Format(dpSeconds(), "##0,000.000") & "s, ID: " & Thread.CurrentThread.Name & " :: " & sKey & " :: " & sValue)
                    Catch ex As Exception
                        XtraMessageBox.Show("Failed to write log text: " & sValue)
                    End Try
                Catch ex As Exception

                End Try
            End SyncLock
        Catch ex As Exception
            ' This runs while iInLog is still 1, because Finally has not yet run, so the dpLog
            ' calls inside dpEx return at once instead of recursing.
            dpEx(ex, "Failed in DPLOG", False)
        Finally
            Interlocked.Exchange(iInLog, 0)
        End Try

    End Sub

    Public Sub dpUpgrade(ByVal sText As String)
        XtraMessageBox.Show(sText)
    End Sub

    ''' <summary>
    ''' Alpha is 0, so ToArgb gives a non-negative 0x00RRGGBB value that always converts to UInt32:
    ''' (255, 128, 0) gives &amp;HFF8000, which is 16744448. A channel outside 0–255 makes FromArgb
    ''' throw, and that exception reaches the caller.
    ''' </summary>
    Public Function dpColor(ByVal iRed As Short, ByVal iGreen As Short, ByVal iBlue As Short) As UInt32
        Dim tColor As Color
        tColor = Color.FromArgb(0, CInt(iRed), CInt(iGreen), CInt(iBlue))
        Return Convert.ToUInt32(tColor.ToArgb)

    End Function


    ''' <summary>
    ''' CreateDirectory builds every missing level at once. If it fails, the error is logged without
    ''' a dialog, ReadOnly is cleared on each existing ancestor, and creation is tried once more. A
    ''' second failure shows a dialog and returns False. An existing path returns True at once.
    ''' </summary>
    Public Function dpMkDir(ByVal sPath As String) As Boolean

        If Not Directory.Exists(sPath) Then

            Try
                Directory.CreateDirectory(sPath)
                Return True
            Catch ex As Exception
                dpEx(ex, "Can not create entire path: " & sPath & ". Perhaps the volume is not mounted?", False)

                'Hmm. Only top level of file exists. Whoops!
                'Try removing the read-only bit from everything above the
                'top level. Bothers me but works...Tell user what we're 
                'doing though.
                Try
                    Dim sLast As String
                    Dim sCur As String
                    sLast = ""
                    sCur = Path.GetDirectoryName(sPath)
                    ' The walk up stops when GetDirectoryName returns Nothing or "", or stops
                    ' changing. "D:\a\b\c" visits "D:\a\b", "D:\a" and "D:\", and then the root's
                    ' parent, Nothing, compares equal to "".
                    Do Until sCur = "" OrElse sCur = sLast
                        If Directory.Exists(sCur) Then
                            Try
                                File.SetAttributes(sCur, File.GetAttributes(sCur) And Not FileAttributes.ReadOnly)
                            Catch ex1 As Exception
                                dpEx(ex1, "Unable to turn off read-only for: " & sCur, False)
                            End Try
                        End If
                        sLast = sCur
                        sCur = Path.GetDirectoryName(sCur)
                    Loop
                    Directory.CreateDirectory(sPath)
                Catch ewhoops As Exception
                    dpEx(ewhoops, "Can not create entire path: " & sPath & ". Perhaps the volume is not mounted?")
                    Return False
                End Try

                Return True
            End Try
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Shown only when dpIsGALNORIA is True, with the current thread's name, which may be blank.
    ''' </summary>
    Public Sub dpPanic(ByVal s As String)
        If dpIsGALNORIA() Then
            XtraMessageBox.Show("Panic on thread: " & Thread.CurrentThread.Name & " text: " & s)
        End If
    End Sub
    ''' <summary>
    ''' Compares the last three characters of the extension, including its dot when the extension is
    ''' short, with no case counted. "x.jpeg" matches "peg", and "x.jp" gives ".jp". Pass three
    ''' letters without a dot. A mismatch falls through to False.
    ''' </summary>
    Public Function dpIsExt(ByVal sFilename As String, ByVal sExtension As String) As Boolean

        Dim tFile As New FileInfo(sFilename)
        If LCase(Right(tFile.Extension, 3)) = LCase(sExtension) Then Return True

    End Function
    ''' <summary>
    ''' "IMG.NEF" gives "nef", and a name with no extension gives "". If GetExtension throws, the
    ''' error is shown in a dialog and "" is returned. The dpIsJPG family below builds on this.
    ''' </summary>
    Public Function dpExt(ByVal sFilename As String) As String
        Try
            'Old DigitalPro was horribly inefficient (and wouldn't handle longer names).
            'This is much nicer and handles our file names. 
            Dim tExt As String
            tExt = Path.GetExtension(sFilename)
            If tExt <> "" Then tExt = Replace(tExt, ".", "")
            Return LCase(tExt)
        Catch ex As Exception
            dpEx(ex, "Getting file extension for: " & sFilename)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' A file that is already missing counts as deleted and returns True. Files over 6,000,000
    ''' bytes are deleted only after the user confirms. While the dialog pumps messages, a nested
    ''' call for the same path sees PreviewInUse and returns False.
    ''' </summary>
    Public Function dpSafeDelete(ByVal sPreviewPath As String) As Boolean
        'Check first to see if the file exists
        If File.Exists(sPreviewPath) Then
            'It exists, ok, delete it for real. 

            Try

                'First, make sure it's not the currently loaded preview
                If PreviewInUse = sPreviewPath Then
                    Return False
                End If
                PreviewInUse = sPreviewPath
                Dim fInfo As New FileInfo(sPreviewPath)
                If fInfo.Length > 6000000 Then
                    Dim dr As Windows.Forms.DialogResult
                    dr = DevExpress.XtraEditors.XtraMessageBox.Show("Image preview: " & sPreviewPath & " is over 6,000,000 bytes. If this is really a preview you want deleted, please press yes.", "Delete Preview?",
                                        Windows.Forms.MessageBoxButtons.YesNo)
                    If dr = Windows.Forms.DialogResult.Yes Then
                        fInfo.Delete()
                        Return True
                    Else
                        Return False
                    End If

                End If
                fInfo.Delete()
                Return True
            Catch ex As Exception
                dpEx(ex, "Unable to safely delete preview: " & sPreviewPath, False)
                Return False
            Finally
                PreviewInUse = ""
            End Try

        Else
            Return True
        End If

    End Function

    'This code makes sure that the MRU list is for unique folders
    Public Sub dpUniqueAdd(cList As BarListItem, sFolder As String)
        ' Existing link captions are compared exactly, with case counted. A folder already present
        ' is left where it is. A new folder is added to the list's Strings and also registered in
        ' the shell's recent-items list.
        Dim bFound As Boolean
        Dim i As Integer

        For i = 0 To cList.ItemLinks.Count - 1
            If cList.ItemLinks(i).Caption = sFolder Then
                bFound = True
                Exit For
            End If

        Next
        If Not bFound Then
            cList.Strings.Add(sFolder)
            If shellUtilities Is Nothing Then
                shellUtilities = New LogicNP.ShellObjects.ShellUtils
            End If
            shellUtilities.AddToRecentList(sFolder)
        End If

    End Sub
    ''' <summary>
    ''' Dots in the user name become underscores so the only dot is the one before the suffix: "A.B
    ''' User" gives "A_B User.layout6". An empty name gives "User Default.layout6".
    ''' </summary>
    Public Function dpUserLayoutName() As String
        If SPLicense.UserName <> "" Then
            Return Replace(SPLicense.UserName, ".", "_") & "." & dpLayoutSuffix
        Else
            Return "User Default." & dpLayoutSuffix
        End If
    End Function

    ''' <summary>
    ''' Chooses by primary-screen height: up to 750 gives the 800x600 file, 751–1100 gives the
    ''' 1024x768 file, and anything taller gives the 1600x1200 file. A 1080-pixel-high screen gets
    ''' the 1024x768 layout. The returned path under the "layouts" folder is not checked for
    ''' existence.
    ''' </summary>
    Public Function dpDefaultLayout() As String
        Dim tFile As String
        tFile = Path.Combine(dpAppSettings.sWorkingDir, "layouts")
        Dim tRes As Rectangle
        tRes = Screen.PrimaryScreen.Bounds
        Select Case tRes.Height
            Case 0 To 750
                tFile = Path.Combine(tFile, DP_DEFAULT_LAYOUT_FILE_600)
            Case 751 To 1100
                tFile = Path.Combine(tFile, DP_DEFAULT_LAYOUT_FILE_768)
            Case Else
                tFile = Path.Combine(tFile, DP_DEFAULT_LAYOUT_FILE_1200)
        End Select
        Return tFile
    End Function

    ''' <summary>
    ''' Every dot becomes "+" before the new suffix is added: "img.01.jpg" with "xmp" gives
    ''' "img+01+jpg.xmp".
    ''' </summary>
    Public Function dpSafeName(ByVal sOriginal As String, ByVal sSuffix As String) As String
        Dim tName As String

        tName = Replace(sOriginal, ".", "+", 1, Len(sOriginal), vbTextCompare)
        tName = tName & "." & sSuffix
        Return tName

    End Function

    ''' <summary>
    ''' Higher and Maximum quality cap the preview at 3/4 of the primary screen, within 1600x1200,
    ''' and the slideshow at the full screen, within 2000x1300. Normal uses 2/3, within 1280x960,
    ''' and 1600x1200. A 1920x1080 screen at Normal gives a 1280x720 preview and a 1600x1080
    ''' slideshow. Fast matches no case, so earlier sizes stay.
    ''' </summary>
    Public Sub dpSetPreviewSizes()
        'This routine should set applicable variables based on the user's screen resolution
        'and performance settings
        'To start we'll set the basic resolution switch

        With dpAppSettings
            Select Case .ImageDisplayQuality
                Case DP.dpImageQuality.Higher, DP.dpImageQuality.Maximum
                    .iPreviewWidth = Math.Min(1600, Screen.PrimaryScreen.Bounds.Width * 3 \ 4)
                    .iPreviewHeight = Math.Min(1200, Screen.PrimaryScreen.Bounds.Height * 3 \ 4)
                    .iSlideshowWidth = Math.Min(2000, Screen.PrimaryScreen.Bounds.Width)
                    .iSlideshowHeight = Math.Min(1300, Screen.PrimaryScreen.Bounds.Height)

                Case DP.dpImageQuality.Normal
                    .iPreviewWidth = Math.Min(1280, Screen.PrimaryScreen.Bounds.Width * 2 \ 3)
                    .iPreviewHeight = Math.Min(960, Screen.PrimaryScreen.Bounds.Height * 2 \ 3)
                    .iSlideshowWidth = Math.Min(1600, Screen.PrimaryScreen.Bounds.Width)
                    .iSlideshowHeight = Math.Min(1200, Screen.PrimaryScreen.Bounds.Height)
            End Select
        End With
    End Sub

    Public Sub dpCursorWait()
        Cursor.Current = Cursors.WaitCursor

    End Sub
    Public Sub dpCursorNormal()
        Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Looks only at the last three characters of the extension, so "jpeg" gives "peg" and returns
    ''' False. Only "jpg" returns True.
    ''' </summary>
    Public Function dpIsJPG(ByVal sFileName As String) As Boolean

        If LCase(Right(dpExt(sFileName), 3)) = "jpg" Then
            Return True
        ElseIf LCase(Right(dpExt(sFileName), 3)) = "tif" Then
            Return False
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True for "nef" and "nrw". Every other extension, "crw" included, gives False.
    ''' </summary>
    Public Function dpIsNEF(ByVal sFileName As String) As Boolean

        If LCase(Right(dpExt(sFileName), 3)) = "nef" OrElse LCase(Right(dpExt(sFileName), 3)) = "nrw" Then
            Return True
        ElseIf LCase(Right(dpExt(sFileName), 3)) = "crw" Then
            Return False
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' "tiff" becomes "iff" under the three-character rule, so only ".tif" files return True.
    ''' </summary>
    Public Function dpIsTIFF(ByVal sFileName As String) As Boolean
        If LCase(Right(dpExt(sFileName), 3)) = "tif" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Only the last three characters are tested, so any extension ending in "psd" matches.
    ''' </summary>
    Public Function dpIsPSD(ByVal sFileName As String) As Boolean
        If LCase(Right(dpExt(sFileName), 3)) = "psd" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Only the last three characters are tested, so any extension ending in "dng" matches.
    ''' </summary>
    Public Function dpIsDNG(ByVal sFileName As String) As Boolean
        If LCase(Right(dpExt(sFileName), 3)) = "dng" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True when the last three characters of the extension are in the fixed set. "mpeg" gives
    ''' "peg", which is not in the set, so it returns False.
    ''' </summary>
    Public Function dpIsMedia(ByVal sFileName As String) As Boolean

        If LCase(Right(dpExt(sFileName), 3)) = "avi" Then
            Return True
        ElseIf LCase(Right(dpExt(sFileName), 3)) = "avi" Then
            Return True
        ElseIf LCase(Right(dpExt(sFileName), 3)) = "mp3" Then
            Return True
        ElseIf LCase(Right(dpExt(sFileName), 3)) = "mov" Then
            Return True
        ElseIf LCase(Right(dpExt(sFileName), 3)) = "wav" Then
            Return True
        ElseIf LCase(Right(dpExt(sFileName), 3)) = "mpg" Then
            Return True
        ElseIf LCase(Right(dpExt(sFileName), 3)) = "mtv" Then
            Return True
        ElseIf LCase(Right(dpExt(sFileName), 3)) = "vob" Then
            Return True

        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Reads each flag from the Display section of dpAppSettings and stores it on the settings
    ''' object passed in. The Log icon defaults to unchecked and every other icon to checked.
    ''' </summary>
    Public Sub dpLoadGlyphPref(ByRef oSettings As DigitalProSettings)
        oSettings.bGlyphEXIF = dpCheckToBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_EXIF", "Checked"))
        oSettings.bGlyphIPTC = dpCheckToBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_IPTC", "Checked"))
        oSettings.bGlyphGPS = dpCheckToBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_GPS", "Checked"))
        oSettings.bGlyphLog = dpCheckToBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_Log", "UnChecked"))
        oSettings.bGlyphTone = dpCheckToBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_Tone", "Checked"))
        oSettings.bGlyphFlash = dpCheckToBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_Flash", "Checked"))
        oSettings.bGlyphEComp = dpCheckToBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_EComp", "Checked"))
        oSettings.bGlyphAudio = dpCheckToBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_Audio", "Checked"))
        oSettings.bGlyphRaw = dpCheckToBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_Raw", "Checked"))
        oSettings.bGlyphXMP = dpCheckToBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_XMP", "Checked"))
        oSettings.bGlyphStack = dpCheckToBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_Stack", "Checked"))
        oSettings.bGlyphKeywords = dpCheckToBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_Keywords", "Checked"))
    End Sub

    ''' <summary>
    ''' Exact, case-sensitive match: "true", "0" and "" all give False.
    ''' </summary>
    Function dpCheckToBool(ByVal sTmp As String) As Boolean
        If sTmp = "Checked" OrElse sTmp = "1" OrElse sTmp = "True" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub dpLegalComment(ByVal i As Integer)


    End Sub

    ''' <summary>
    ''' The key is the top-level form's name, "_", the control's name, and "_Checked" or "_Text",
    ''' stored in the Defaults section, so "fLoad" with "chkRename" uses "fLoad_chkRename_Checked".
    ''' The stored value is applied to the control and returned, except that the check branches
    ''' return "". A control with no top-level form throws, and the function then returns "".
    ''' </summary>
    Public Function GetDefault(ByVal tControl As Object, Optional ByVal sDefault As String = "") As String
        'First we get the default value.
        'Then we return it
        Dim sResult As String
        Dim sTemp As String
        sTemp = ""
        Try
            If TypeOf tControl Is DevExpress.XtraEditors.CheckEdit Then
                Dim sTmp As String
                If sDefault = "" Then sTmp = "False" Else sTmp = sDefault
                ' The stored string converts to Boolean implicitly, so "True" and "False" work.
                ' Any other text throws and is logged.
                CType(tControl, DevExpress.XtraEditors.CheckEdit).Checked = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Defaults", tControl.toplevelcontrol.name & "_" & tControl.name & "_Checked", sTmp)
                sResult = ""
                Return sResult
            ElseIf TypeOf tControl Is dx.TextEdit Then
                Dim sTmp As String
                sTmp = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Defaults", CType(tControl, dx.TextEdit).TopLevelControl.Name & "_" & tControl.name & "_Text", sDefault)
                CType(tControl, dx.TextEdit).Text = sTmp
                Return sTmp
            ElseIf TypeOf tControl Is CheckBox Then
                Dim sTmp As String
                If sDefault = "" Then sTmp = "False" Else sTmp = sDefault
                CType(tControl, CheckBox).Checked = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Defaults", CType(tControl, CheckBox).TopLevelControl.Name & "_" & tControl.name & "_Checked", sTmp)
                sResult = ""
                Return sResult
            ElseIf TypeOf tControl Is TextBox Then
                sTemp = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Defaults", CType(tControl, TextBox).TopLevelControl.Name & "_" & tControl.name & "_Text", sDefault)
                CType(tControl, TextBox).Text = sTemp
                Return sTemp
            ElseIf TypeOf tControl Is dx.RadioGroup Then
                sTemp = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Defaults", CType(tControl, dx.RadioGroup).TopLevelControl.Name & "_" & tControl.name & "_Text", sDefault)
                CType(tControl, dx.RadioGroup).EditValue = sTemp
                Return sTemp
            ElseIf TypeOf tControl Is BarLargeButtonItem Then
                ' Toolbar buttons use a key with no form prefix. Anything other than the exact
                ' string "False" leaves the button down.
                sTemp = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Defaults", tControl.name & "_Down", "False")
                If sTemp = "False" Then
                    CType(tControl, BarLargeButtonItem).Down = False
                Else
                    CType(tControl, BarLargeButtonItem).Down = True
                End If
                Return sTemp
            Else
                Return ""
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to get Default for control", False)
            Return sTemp
        End Try

    End Function

    ''' <summary>
    ''' Writes to the same keys GetDefault reads, so values round-trip. Booleans are saved as "True"
    ''' or "False". A type not listed here is ignored.
    ''' </summary>
    Public Sub SetDefault(ByVal tControl As Object)
        'First we get the default value.
        'Then we return it
        Try
            If TypeOf tControl Is DevExpress.XtraEditors.CheckEdit Then
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Defaults", CType(tControl, DevExpress.XtraEditors.CheckEdit).TopLevelControl.Name & "_" & CType(tControl, DevExpress.XtraEditors.CheckEdit).Name & "_Checked", CType(tControl, DevExpress.XtraEditors.CheckEdit).Checked.ToString)
            ElseIf TypeOf tControl Is DevExpress.XtraEditors.TextEdit Then
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Defaults", CType(tControl, DevExpress.XtraEditors.TextEdit).TopLevelControl.Name & "_" & CType(tControl, DevExpress.XtraEditors.TextEdit).Name & "_Text", CType(tControl, DevExpress.XtraEditors.TextEdit).Text)
            ElseIf TypeOf tControl Is CheckBox Then
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Defaults", CType(tControl, CheckBox).TopLevelControl.Name & "_" & CType(tControl, CheckBox).Name & "_Checked", CType(tControl, CheckBox).Checked.ToString)
            ElseIf TypeOf tControl Is TextBox Then
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Defaults", CType(tControl, TextBox).TopLevelControl.Name & "_" & CType(tControl, TextBox).Name & "_Text", CType(tControl, TextBox).Text)
            ElseIf TypeOf tControl Is DevExpress.XtraEditors.RadioGroup Then
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Defaults", CType(tControl, DevExpress.XtraEditors.RadioGroup).TopLevelControl.Name & "_" & tControl.Name & "_Text", CType(tControl, DevExpress.XtraEditors.RadioGroup).EditValue)
            ElseIf TypeOf tControl Is BarLargeButtonItem Then
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Defaults", tControl.name & "_Down", CType(tControl, BarLargeButtonItem).Down)

            End If
        Catch ex As Exception
            dpEx(ex, "Failed to set default settings in load card.", False)
        End Try

    End Sub


    ''' <summary>
    ''' Converts the stored string to Boolean implicitly. "True" and "False" work, and numeric text
    ''' counts as True when non-zero. Other text throws InvalidCastException to the caller, since
    ''' nothing here catches it.
    ''' </summary>
    Public Function GetOption(sKey As String, sDefault As String) As Boolean
        'store options in registry
        Return dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", sKey, sDefault)
    End Function
    Public Sub SetOption(sKey As String, sValue As String)
        'store options in registry
        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Options", sKey, sValue)
    End Sub

    ''' <summary>
    ''' Stores "True" or "False", the forms GetOption converts back without error.
    ''' </summary>
    Public Sub SetOption(sKey As String, sValue As Boolean)
        'store options in registry
        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Options", sKey, sValue.ToString)
    End Sub
    Public Class OptionCheckBox
        Inherits DevExpress.XtraEditors.CheckEdit
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Lower-cased path parts for case-insensitive comparisons: GetBasePath of
    ''' "C:\Shots\IMG_01.NEF" gives "c:\shots\img_01". Paths (GetBasePath, GetFullPath,
    ''' GetDirectoryName) are lower-cased only where file names ignore case.
    ''' </summary>
    Friend Class LPath
        ' sPath lower-cased where file names ignore case; as it is where they keep it, so it still opens the file.
        Public Shared Function FileCase(ByVal sPath As String) As String
            ' The separator is "/" on Unix-like systems, where names keep their case, so the path
            ' is returned unchanged there.
            If Path.DirectorySeparatorChar = "/"c Then Return sPath
            Return LCase(sPath)
        End Function

        Public Shared Function GetBasePath(ByVal sFile As String) As String
            Return Path.Combine(FileCase(Path.GetDirectoryName(sFile)), FileCase(Path.GetFileNameWithoutExtension(sFile)))
        End Function

        ''' <summary>
        ''' Lower-cases on every platform, unlike GetBasePath, so the result is for comparison
        ''' rather than for opening a file.
        ''' </summary>
        Public Shared Function GetFileName(ByVal sFile As String) As String
            Return LCase(Path.GetFileName(sFile))
        End Function

        Public Shared Function GetFullPath(ByVal sFile As String) As String
            If sFile Is Nothing OrElse sFile = "" Then Return ""
            ' Resolves a relative path against the current directory. Empty or Nothing returns
            ' "". Lower-cased only where file names ignore case, so the path still opens the file.
            Return FileCase(Trim(Path.GetFullPath(sFile)))
        End Function

        Public Shared Function GetDirectoryName(ByVal sFile As String) As String
            Return FileCase(Path.GetDirectoryName(sFile))
        End Function

        ''' <summary>
        ''' Lower-cased on every platform and keeps the dot: "A.NEF" gives ".nef".
        ''' </summary>
        Public Shared Function GetExtension(ByVal sFile As String) As String
            Return LCase(Path.GetExtension(sFile))
        End Function
    End Class

    ''' <summary>
    ''' Plays an audio file asynchronously so it does not block
    ''' </summary>
    Friend Class SoundClass

        ' PlaySound: stubs/Win32 (Win32.Winmm, a project import).
        Public Const SND_SYNC As Integer = 0
        ''' <summary>
        ''' SND_FILENAME marks the first argument as a file path, and SND_ASYNC returns without
        ''' waiting for playback. Combined, they give 131073.
        ''' </summary>
        Public Const SND_ASYNC As Integer = 1
        Public Const SND_FILENAME As Integer = 131072
        Public Const SND_RESOURCE As Integer = 262148

        Public Shared Sub PlaySoundFile(ByVal filename As String)
            ' No module handle is needed when playing from a file, so 0 is passed.
            PlaySound(filename, 0, SND_FILENAME Or SND_ASYNC)
        End Sub

    End Class

    Public Class License
        ''' <summary>
        ''' Reads the newer "zoom_string_3" key first and falls back to the older "zoom_header_3".
        ''' Empty means no key is stored. The setter writes only the newer key, so once a value is
        ''' set the older key is no longer consulted.
        ''' </summary>
        Friend Shared Property LicenseString As String
            Get
                Dim sTmp As String
                'First, let's get the key string
                Const sKeyRoot As String = "zoom_string_"
                Const sOldKeyRoot As String = "zoom_header_"
                sTmp = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", sKeyRoot & "3", "")
                If Not sTmp Is Nothing AndAlso sTmp <> "" Then Return sTmp
                sTmp = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", sOldKeyRoot & "3", "")
                If Not sTmp Is Nothing AndAlso sTmp <> "" Then
                    Return sTmp
                Else
                    Return ""
                End If

            End Get
            Set(ByVal Value As String)
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Options", "zoom_string_3", Value)
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Wraps a native library's entry points. ArmEnviron returns named values from it, and the
    ''' shared fields below cache what ReadLicenseInfo reads.
    ''' </summary>
    Public Class SPLicense
        Private Const LICENSE_DLL As String = "dpcode.dll"

        Declare Function CheckCode Lib "dpcode.dll" (ByVal Name As String, ByVal Code As String) As Byte
        Declare Function VerifyKey Lib "dpcode.dll" (ByVal Name As String, ByVal Code As String) As Byte
        Declare Function InstallKey Lib "dpcode.dll" (ByVal Name As String, ByVal Code As String) As Byte
        Declare Function InstallKeyLater Lib "dpcode.dll" (ByVal Name As String, ByVal Code As String) As Byte
        Declare Function UninstallKey Lib "dpcode.dll" () As Byte
        Declare Function SetDefaultKey Lib "dpcode.dll" () As Byte
        Declare Function UpdateEnvironment Lib "dpcode.dll" () As Byte
        Declare Function IncrementCounter Lib "dpcode.dll" () As Byte
        Declare Function CopiesRunning Lib "dpcode.dll" () As Long
        Declare Function ChangeHardwareLock Lib "dpcode.dll" () As Byte
        Declare Function GetShellProcessID Lib "dpcode.dll" () As Long
        Declare Function FixClock Lib "dpcode.dll" (ByVal FixClockKey As String) As Byte

        Declare Function RawFingerprintInfo Lib "dpcode.dll" (ByVal Item As Long) As Long

        Declare Function SetUserString Lib "dpcode.dll" (ByVal Which As Long, ByVal Str As String) As Byte
        Declare Function VBGetUserString Lib "dpcode.dll" (ByVal Which As Long) As String
        '
        ' Functions to change the hard lock
        '

        Declare Function WriteHardwareChangeLog Lib "dpcode.dll" (ByVal Filename As String) As Byte
        Declare Function ConnectedToServer Lib "dpcode.dll" () As Byte

        '
        ' Functions to launch URLs on Server (if supported)
        '
        Declare Function CallBuyNowURL Lib "dpcode.dll" (ByVal ParentWindow As Integer) As Byte
        Declare Function CallCustomerServiceURL Lib "dpcode.dll" (ByVal ParentWindow As Long) As Byte

        '
        ' Functions to launch site dialogs
        '
        Declare Sub ShowReminderMessage Lib "dpcode.dll" (ByVal ParentWindow As Integer)
        Declare Sub ShowReminderMessage2 Lib "dpcode.dll" (ByVal ParentWindow As Integer)
        Declare Function ShowEnterKeyDialog Lib "dpcode.dll" (ByVal ParentWindow As Long) As Byte
        Declare Function ExpireCurrentKey Lib "dpcode.dll" () As Byte

        ' Define a few of the common environment
        <DllImport("DPCODE.DLL", EntryPoint:="Environ", CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ArmEnviron(ByVal Name As String) As String
        End Function

        ''' <summary>
        ''' ReadLicenseInfo fills these shared fields. UserName is read by every user-name check in
        ''' this module, and Version by IsPro.
        ''' </summary>
        Friend Shared AppName As String
        Friend Shared RegName As String
        Friend Shared UserName As String
        Friend Shared Organization As String
        Friend Shared Version As dpVersion
        Friend Shared DemoVersion As Boolean
        Private Shared Expired As Boolean
        Private Shared ExtraInfo As String

        ''' <summary>
        ''' Replaces a reported "DEFAULT" user name and marks the demo path.
        ''' </summary>
        Private Shared DP_DEFAULT_USER As String = "Eval User"
        ''' <summary>
        ''' The VERSIONNUMBER value must exceed this: "5" and "" (Val gives 0) are rejected, and "6"
        ''' is accepted.
        ''' </summary>
        Private Shared DP_MIN_LICENSE_VERSION As Integer = 5
        Private Const DP_PURCHASE_PAGE As String = "http://www.vendor.example/digitalpro/dp5/pages/purchase.htm"

        Friend Shared SN As String
        Friend Shared DistCode As String
        Friend Shared TimeLimit As Short
        Friend Shared DaysLeft As Integer
        Friend Shared Licensed As Boolean

        ''' <summary>
        ''' UserName is read first, and a missing DLL or any other failure there returns False. The
        ''' other named values follow, then the version gate, then the expiry check. An expired key
        ''' shows a message and returns False. "DEFAULT" or the eval name sets DemoVersion, and
        ''' anything else is a full licence. Version becomes Pro when bit &amp;H2 of ExtraInfo is
        ''' set or in demo mode, so "3" gives Pro and "1" gives Standard.
        ''' </summary>
        Friend Shared Function ReadLicenseInfo() As Boolean
            Dim Result As Boolean = False
            Dim tStr2 As String, tStr3 As String
            Dim tStr4 As String, tStr5 As String
            dpLog("Starting to read license data", "", True)
            Try
                If AppName = "" Then AppName = "DigitalPro"

                Try
                    dpLog("about to get user name", "", True)
                    UserName = ArmEnviron("ALTUSERNAME")
                    dpLog("got user name: " & UserName, "", True)
                Catch ex As System.DllNotFoundException
                    dpLog("failed to get username with DLL not found!", "", True)
                    dpEx(ex, "DLL Not Found Exception reading username")
                    Return False
                Catch ex As Exception
                    dpLog("failed to get username with other error", "", True)
                    dpEx(ex, "General exception reading username")

                    Return False
                End Try

                tStr2 = ArmEnviron("EXPIRED")
                tStr5 = ArmEnviron("KEYSTRING")
                If Not tStr5 Is Nothing Then DistCode = tStr5
                SN = ArmEnviron("USERKEY")
                Dim tStr7 As String
                tStr7 = ArmEnviron("VERSIONNUMBER")
                If Val(tStr7) <= DP_MIN_LICENSE_VERSION Then
                    MsgBox("Old or invalid Serial Number or Licensing Code")
                    Return False
                End If
                ExtraInfo = ArmEnviron("EXTRAINFO")
                tStr4 = ArmEnviron("EXTRAINFOBITS")
                tStr3 = ArmEnviron("WEBSITEURL")
                Dim tStr1 As String
                tStr1 = ArmEnviron("DAYSLEFT")

                ' Val returns 0 for non-numeric text, so a missing value means 0 days.
                DaysLeft = Val(tStr1)

                dpLog(String.Format("Getting license for app: {0} User: {1}", AppName, UserName), "", True)

                '
                ' Determine the date that this key expires
                '

                Try
                    ' Only the exact string "True" marks the key as expired.
                    If tStr2 = "True" Then

                        Expired = True
                        MsgBox("Your license to DigitalPro has expired.")
                        Result = False
                        Return False
                    ElseIf UserName = "DEFAULT" OrElse UserName = DP_DEFAULT_USER Then
                        ' This is the Default DigitalPro, so there is no
                        ' expiration
                        Expired = False
                        DemoVersion = True
                        Result = True
                        UserName = DP_DEFAULT_USER
                    Else
                        ' Compute full version info...
                        Expired = False
                        DemoVersion = False
                        Result = True

                    End If
                Catch ex As Exception
                    dpEx(ex, "Failed to check user name in license module")
                    Return False
                End Try

                '
                ' Finally compute the version
                '

                If (Val(ExtraInfo) And &H2) = &H2 OrElse DemoVersion Then
                    Version = dpVersion.DP_VERSION_PRO
                ElseIf Not DemoVersion Then
                    Version = dpVersion.DP_VERSION_STANDARD
                Else
                    Version = dpVersion.DP_VERSION_DEMO
                End If
                Return Result

            Catch ex As Exception
                dpEx(ex, "Getting License Information in path: " & Application.ExecutablePath)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' True unless ReadLicenseInfo found an expired key.
        ''' </summary>
        Public Shared Function TrialOkay() As Boolean
            If Not Expired Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' With a user, validity comes from LicenseValidate, and UserName is updated on success.
        ''' With no user, the key is valid when it is not expired. On success the key is stored in
        ''' SN and ReadLicenseInfo runs again to refresh every shared field, overwriting UserName
        ''' with what the library reports. The function then returns True.
        ''' </summary>
        Public Shared Function LicenseInfo(ByRef sKey As String, ByRef sUser As String) As Boolean
            Dim result As Byte
            Try
                If sUser <> "" Then
                    'We have a user so validate the key
                    Try
                        dpLog(String.Format("Calling Validate with user::{0}", sUser), "", True)
                        result = LicenseValidate(sUser, sKey)
                    Catch ex As Exception
                        dpLog("Exception in validatekey 2 for user: " & sUser & " :::: " & ex.ToString, ex.StackTrace, True)
                        result = 1  'always valid for now
                    End Try
                    If result <> 0 Then UserName = sUser
                Else
                    'We have no user, so try to validate the default key
                    Try
                        dpLog("Calling Expired with DEFAULT user::" & UserName, "", True)
                        result = If(Expired, 0, 1)
                    Catch ex As Exception
                        dpLog("Exception in validatekey 2 for user: " & UserName & " :::: " & ex.ToString, ex.StackTrace, True)
                        result = 0
                    End Try
                End If

                'if valid, load the user name and fix up license info
                If result <> 0 Then
                    If result Then
                        LicenseInfo = True
                    Else
                        LicenseInfo = False
                    End If
                    SN = sKey
                    ' Uh, KEY validation cause expiration to be flushed, do
                    ' it again!
                    ReadLicenseInfo()
                Else
                    'not valid
                    dpLog("Got an invalid Serial Number, so we're just setting it for display purposes.", "", True)
                    Return False
                End If
            Catch ex As Exception
                dpEx(ex, "Error generating license information")

                Return False
            End Try
        End Function


        ''' <summary>
        ''' First tries InstallKey with the strings as given. If that returns 0, it retries with
        ''' every space removed from both: "AB CD" becomes "ABCD". Non-zero means success.
        ''' </summary>
        Friend Shared Function LicenseValidate(ByVal sUser As String, ByVal sKey As String) As Integer
            Dim iResult As Integer
            iResult = InstallKey(sUser, sKey)
            ' Check if name has space, if so strip out any
            ' spaces and try again...
            If iResult = 0 Then
                Dim sUser2 As String
                Dim sKey2 As String
                sUser2 = Squeeze(sUser)
                sKey2 = Squeeze(sKey)
                iResult = InstallKey(sUser2, sKey2)
            End If
            Return iResult
        End Function

        ''' <summary>
        ''' True when the caller does not need Pro. Otherwise it defers to IsPro.
        ''' </summary>
        Friend Shared Function IsDP6(NeedPro As Boolean) As Boolean
            If Not NeedPro Then Return True
            If IsPro() Then Return True
            Return False
        End Function

        Friend Shared Function IsPro() As Boolean
            If Version = dpVersion.DP_VERSION_PRO Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Shows the upgrade message. The function's result is never assigned, so it returns False.
        ''' </summary>
        Friend Shared Function NeedsPro(sFeature As String) As Boolean
            'Show that this feature needs the full version to work.
            XtraMessageBox.Show(sFeature & " requires the Pro Edition of " & AppName & ". Please visit http://www.vendor.example/dp/purchase.htm for details on how to upgrade.")
        End Function
        ''' <summary>
        ''' Offline support is tied to the Pro version check.
        ''' </summary>
        Friend Shared Function HasOffline() As Boolean
            If IsPro() Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Opens the purchase page through webCode. Errors are logged without a dialog.
        ''' </summary>
        Friend Shared Sub Buy()
            Try
                Dim sTmp As String
                sTmp = DP_PURCHASE_PAGE
                webCode.webBrowseURL(sTmp)
            Catch ex As Exception
                dpEx(ex, "Failed to call Buy URL", False)
            End Try

        End Sub

    End Class

#Region "Enavent Settings"
    ''' <summary>
    ''' IsPro compares against DP_VERSION_PRO exactly. DP_VERSION_DEBUG has the explicit value 9, so
    ''' it does not follow on from the others.
    ''' </summary>
    Public Enum dpVersion
        DP_VERSION_NONE
        DP_VERSION_DEMO
        DP_VERSION_STANDARD
        DP_VERSION_PRO
        DP_VERSION_DEBUG = 9
    End Enum
#End Region

    ''' <summary>
    ''' Tri-state selection values: 1 selected, -1 not selected, 0 either.
    ''' </summary>
    Public Const SELECTED_ON As Short = 1
    Public Const SELECTED_OFF As Short = -1
    Public Const SELECTED_DONT_CARE As Short = 0
    ''' <summary>
    ''' The loupe shape is stored as a Boolean: True means an ellipse and False a rectangle.
    ''' </summary>
    Public Const LOUPE_RECTANGLE As Boolean = False
    Public Const LOUPE_ELLIPSE As Boolean = True

    Public Const EXPIRE_DATE As String = "3/31/03"

    Public Const DP_ADD_TO_LIST As String = "...add to list"
    Public Const NO_IMAGE = Nothing

    Public oImmediateImage As clImage

    Public Structure MouseLocation
        Public bMouseDown As Boolean
        Public fMouseX As Single
        Public fMouseY As Single
    End Structure

    Public Const DP_DK_SHORT As String = "<DISTRIBUTION_KEY>"
    Private Const DP_PRODUCT_CODE As String = "DP3"
    ''' <summary>
    ''' dpSetPreviewSizes handles Normal, Higher and Maximum. Fast matches none of its cases and
    ''' leaves the sizes unchanged.
    ''' </summary>
    Public Enum dpImageQuality
        Fast = -1
        Normal = 0
        Higher = 1
        Maximum = 2
    End Enum

    ''' <summary>
    ''' Both branches set the default folder to "My Shots" under sShootDir and create whatever is
    ''' missing. In the first branch a creation failure is logged with a dialog. In the second,
    ''' exceptions propagate to the caller. DefaultShootFolder returns Nothing until this has run.
    ''' </summary>
    Friend Sub CreateDefaultShootFolder()
        If Directory.Exists(dpAppSettings.sShootDir) Then
            Dim di1 As New DirectoryInfo(dpAppSettings.sShootDir)
            mvar_DefaultShootFolder = Path.Combine(dpAppSettings.sShootDir, "My Shots")
            If Directory.Exists(mvar_DefaultShootFolder) Then
                ' Folders exist, so we're good
            Else
                Try
                    Directory.CreateDirectory(mvar_DefaultShootFolder)
                Catch ex As Exception
                    dpEx(ex, "Error attempting to create Shoots folder: " & Path.Combine(dpAppSettings.sShootDir, "My Shots"))
                End Try
            End If

        Else
            Directory.CreateDirectory(dpAppSettings.sShootDir)
            Dim di1 As New DirectoryInfo(dpAppSettings.sShootDir)
            mvar_DefaultShootFolder = Path.Combine(dpAppSettings.sShootDir, "My Shots")
            Directory.CreateDirectory(mvar_DefaultShootFolder)
        End If
    End Sub
    Private mvar_DefaultShootFolder As String
    Friend Function DefaultShootFolder() As String
        Return mvar_DefaultShootFolder
    End Function

    ''' <summary>
    ''' Requests preview generation for the folder through BackgroundCode and then recurses
    ''' depth-first into each subfolder, posting a status line after each subtree. GetDirectories
    ''' throws on an unreadable folder, and nothing here catches it.
    ''' </summary>
    Friend Sub CreateThumbnails(sDir As String, Optional ByVal bRecurse As Boolean = True)
        BackgroundCode.backgroundCreatePreviewThread(sDir, False, -1, -1)
        If bRecurse Then
            Dim fTmp As New DirectoryInfo(sDir)
            Dim g As DirectoryInfo
            For Each g In fTmp.GetDirectories
                CreateThumbnails(g.FullName, bRecurse)
                BackgroundCode.backSetStatus("Finished generating thumbnails for: ", g.FullName, "", True, False)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns the weighted mean index, Σ(i·a[i]) / Σa[i], rounded by CInt to the nearest integer
    ''' with ties going to the even number. [0, 2, 0, 2] gives 8/4 = 2. [1, 0, 3] gives 6/4 = 1.5,
    ''' which rounds to 2. The array needs a non-zero sum.
    ''' </summary>
    Friend Function dpAverage(ByVal arrayIn() As Integer) As Integer
        Dim iPos As Integer
        Dim sumWT, sum As Long
        For iPos = arrayIn.GetLowerBound(0) To arrayIn.GetUpperBound(0)
            sumWT += arrayIn(iPos) * iPos
            sum += arrayIn(iPos)
        Next
        Return CInt(sumWT / sum)
    End Function

End Module
