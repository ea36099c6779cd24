' Keeps the user's preferences as public fields and round-trips the whole object through
' XmlSerializer to userprefs.xml, which lives in a DigitalPro folder under the user's Personal
' documents folder. Loading does not fill this instance: it replaces the shared DP.dpAppSettings
' with a newly deserialized one. Saving writes DP.dpAppSettings. Free-form values live in the
' DynamicSettings array under "Section:Key" names, so they are serialized along with the named
' fields. Before writing, saving records bJPEGRaw as one of these dynamic values.
Option Strict On
Option Explicit On 
Imports System
Imports System.IO
Imports System.Management
Imports System.Xml
Imports System.Xml.Serialization


Public Class DigitalProSettings

    ''' <summary>
    ''' A name/value pair for DynamicSettings, where AttributeName holds the combined "Section:Key"
    ''' string.
    ''' </summary>
    Public Structure AVPair
        Public AttributeName As String
        Public ValueOfElement As String
    End Structure

    Const DP_DOCS_FOLDER_NAME As String = "DigitalPro"
    ' Processing Options

    Friend ImageDisplayQuality As DP.dpImageQuality
    Public EnableBackGroundDisplay As String
    Friend LQPreview As String
    Friend UseJPEGStamps As Boolean
    Friend UseCaching As Int16

    Public sColorCorrect As String
    Public sICC_D1X_MODE1 As String
    Public sICC_D1X_MODE2 As String
    Public sICC_D1 As String
    Public sICC_Other As String
    Public sICC_D1_RAW As String
    Public sICC_D1X_RAW As String
    Public sICC_D1H_RAW As String
    Public sICC_MONITOR As String
    Public sICC_WEB As String
    Public sICC_PRINTER As String
    Public sICC_WORKING As String
    'Canon
    Public sICC_1D As String


    ' Application Options
    Private mvar_WorkingDir As String
    ''' <summary>
    ''' The initializer runs during construction and calls the sWorkingDir getter, so building an
    ''' instance creates the folder if it is missing and fixes the file path. Because the getter
    ''' also stores the folder, later sets of sWorkingDir are ignored by the setter's empty-only
    ''' check.
    ''' </summary>
    Private iniFile As String = System.IO.Path.Combine(sWorkingDir, "userprefs.xml")

    ''' <summary>
    ''' Resolved lazily on first read; the setter assigns only while no folder has been stored yet.
    ''' </summary>
    Public Property sWorkingDir() As String
        Get
            If mvar_WorkingDir Is Nothing OrElse mvar_WorkingDir = "" Then
                Dim sMPWD As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
                mvar_WorkingDir = System.IO.Path.Combine(sMPWD, DP_DOCS_FOLDER_NAME)
                ' CreateDirectory runs only when the folder does not already exist.
                If System.IO.Directory.Exists(mvar_WorkingDir) Then
                Else
                    System.IO.Directory.CreateDirectory(mvar_WorkingDir)
                End If
                Return mvar_WorkingDir
            Else
                Return mvar_WorkingDir
            End If
        End Get
        Set(ByVal Value As String)
            If mvar_WorkingDir Is Nothing OrElse mvar_WorkingDir = "" Then
                mvar_WorkingDir = Value
            End If
        End Set
    End Property

    Public sShootDir As String
    Public sSubmissionDir As String
    Public sOfflineDir As String
    Public sPreviewDir As String
    Public sCacheDir As String
    Public sTemplateDir As String
    Public sProfileDir As String
    Public sFileCabinetMulti As String

    Public JPEGQuality As Int32
    Public JPEGQualityWeb As Int32
    Friend LTFont As Font
    Public iPreviewWidth As Integer
    Public iPreviewHeight As Integer
    Public iSlideshowWidth As Integer
    Public iSlideshowHeight As Integer

    Public bAutoCatalog As Boolean
    Public bIPTCSync As Boolean
    Public bJPEGRaw As Boolean
    Public bUseIntelJPEGDecoder As Boolean
    Public bUseCanon As Boolean
    Public bDisplaySubCategories As Boolean
    Public bLoadCardExpress As Boolean
    Public bUseRecycleBin As Boolean
    Public bDelayedWrite As Boolean
    Public bGlyphEXIF As Boolean
    Public bGlyphIPTC As Boolean
    Public bGlyphGPS As Boolean
    Public bGlyphLog As Boolean
    Public bGlyphFlash As Boolean
    Public bGlyphEComp As Boolean
    Public bGlyphTone As Boolean
    Public bGlyphAudio As Boolean
    Public bGlyphRaw As Boolean
    Public bGlyphXMP As Boolean
    Public bGlyphStack As Boolean
    Public bGlyphKeywords As Boolean

    Public bDisplayRatings As Boolean
    Public bUpdatePriority As Boolean
    Public WorkingEditDirectory As String
    Public bGeneratePreviewsDuringLoad As Boolean
    Public DynamicSettings() As AVPair

    ''' <summary>
    ''' Searches linearly for the combined key. A match is updated in place; otherwise the array
    ''' grows by one slot and the pair goes last. For example, with 2 entries and no match, ReDim
    ''' Preserve to upper bound 2 gives length 3 and the pair lands at index 2. AppName does not
    ''' form part of the key.
    ''' </summary>
    Friend Sub SaveDynamicSetting(ByVal AppName As String, ByVal SectionName As String, ByVal KeyName As String, ByVal Value As String)
        Dim DynAVP As AVPair

        DynAVP.AttributeName = SectionName & ":" & KeyName
        DynAVP.ValueOfElement = Value

        Try
            If DynamicSettings Is Nothing Then
                ' An empty store becomes one slot, so the shared assignment below writes index 0.
                ReDim DynamicSettings(0)
            Else
                Dim counter As Integer
                For counter = 0 To DynamicSettings.Length - 1
                    If DynamicSettings(counter).AttributeName = DynAVP.AttributeName Then
                        DynamicSettings(counter).ValueOfElement = Value
                        Return
                    End If
                Next
                ReDim Preserve DynamicSettings(DynamicSettings.Length)
            End If
            DynamicSettings(DynamicSettings.Length - 1) = DynAVP
        Catch ex As Exception
            DP.dpEx(ex, "Failed to save dynamic setting", False)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the value of the first pair whose name equals SectionName &amp; ":" &amp; KeyName.
    ''' DefaultValue comes back when the array is Nothing, nothing matches, or the search throws.
    ''' </summary>
    Friend Function GetDynamicSetting(ByVal AppName As String, ByVal SectionName As String, ByVal KeyName As String, ByVal DefaultValue As String) As String
        Dim intCounter As Integer = 0
        If DynamicSettings Is Nothing Then
            Return DefaultValue
        Else
            Try
                Dim nameAppended As String = SectionName & ":" & KeyName
                For intCounter = 0 To DynamicSettings.Length - 1
                    If DynamicSettings(intCounter).AttributeName = nameAppended Then
                        Return DynamicSettings(intCounter).ValueOfElement
                    End If
                Next
                Return DefaultValue
            Catch ex As Exception
                DP.dpEx(ex, "Failed to read key for: " & AppName & ":" & SectionName, False)
                Return DefaultValue
            End Try

        End If
    End Function

    Friend Sub LoadUserSettings()
        ' The reader is created outside the Try, so a missing or unopenable file throws to the
        ' caller.
        Dim myReader As XmlReader = XmlReader.Create(iniFile)
        Try
            Dim mySerializer As XmlSerializer = New XmlSerializer(GetType(DigitalProSettings))
            ' Replaces the shared settings object; the fields of the instance running this method
            ' stay as they were.
            DP.dpAppSettings = DirectCast(mySerializer.Deserialize(myReader), DigitalProSettings)
            myReader.Close()
        Catch ex As Exception
            DP.dpEx(ex, "Failed to read INI file", False)
            myReader.Close()
            ' The reader is closed first so the file that failed to deserialize can be deleted.
            File.Delete(iniFile)
        End Try
    End Sub

    Friend Sub SaveUserSettings()
        ' Opening the writer replaces any existing file immediately, before serialization has
        ' succeeded.
        Dim myWriter As StreamWriter = New StreamWriter(iniFile)
        Try
            ' The flag is stored as "1" or "0" under Settings:JPEG_RAW in this instance's
            ' DynamicSettings. It reaches the file only when this instance is DP.dpAppSettings.
            If bJPEGRaw Then
                SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "JPEG_RAW", "1")
            Else
                SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "JPEG_RAW", "0")
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to save Dynamic Settings", False)
        End Try
        Try
            Dim mySerializer As XmlSerializer = New XmlSerializer(GetType(DigitalProSettings))
            '' Serialize below here
            mySerializer.Serialize(myWriter, DP.dpAppSettings)
            myWriter.Flush()
        Catch f As Exception
            DP.dpEx(f, "Failed to write ini file", False)
        Finally
            ' Runs after both success and failure, so the file handle is always released.
            If Not (myWriter Is Nothing) Then myWriter.Close()
        End Try
    End Sub

End Class
