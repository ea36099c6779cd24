' Wraps the file and folder chores of the application: recycling files through the Windows shell,
' picking and syncing folders with the main form's folder tree, reading and writing list files
' kept under the working directory, and building new file names from token patterns. Pattern
' naming works by filling token values from the image's EXIF date, or the current time, and from
' the original file name, then substituting them in a fixed order. Folder scans recurse into a
' caller-owned SortedList keyed by full path. Most failures are reported through dpEx and turned
' into an empty, Nothing or False result instead of being rethrown.
Imports System.IO
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors

Module fileCode

#Region "API and structs"

  ''' <summary>
  ''' Shell file-operation codes placed in wFunc; fileRecycle uses only FO_DELETE.
  ''' </summary>
  Public Const FO_MOVE As Integer = 1
  Public Const FO_COPY As Integer = 2
  Public Const FO_DELETE As Integer = 3
  Public Const FO_RENAME As Integer = 4

  ''' <summary>
  ''' Option bits for fFlags. Deletion goes to the recycle bin rather than being permanent only when
  ''' FOF_ALLOWUNDO is included.
  ''' </summary>
  Public Const FOF_MULTIDESTFILES As Integer = 1
  Public Const FOF_CONFIRMMOUSE As Integer = 2
  Public Const FOF_SILENT As Integer = 4
  Public Const FOF_RENAMEONCOLLISION As Integer = 8
  Public Const FOF_NOCONFIRMATION As Integer = 16
  Public Const FOF_WANTMAPPINGHANDLE As Integer = 32
  Public Const FOF_CREATEPROGRESSDLG As Integer = 0
  Public Const FOF_ALLOWUNDO As Integer = 64
  Public Const FOF_FILESONLY As Integer = 128
  Public Const FOF_SIMPLEPROGRESS As Integer = 256
  Public Const FOF_NOCONFIRMMKDIR As Integer = 512


  ''' <summary>
  ''' Browse-dialog option bits. GetFlags adds them together, and this is only safe because each one
  ''' is a distinct single bit.
  ''' </summary>
  Private Const BIF_BROWSEFORCOMPUTER As Short = &H1000S


  Private Const BIF_BROWSEFORPRINTER As Short = &H2000S


  Private Const BIF_BROWSEINCLUDEFILES As Short = &H4000S

  ' BROWSE INFO H Flags


  Private Const BIF_DONTGOBELOWDOMAIN As Short = 2


  Private Const BIF_EDITBOX As Short = 16


  Private Const BIF_RETURNFSANCESTORS As Short = 8


  Private Const BIF_RETURNONLYFSDIRS As Short = 1


  Private Const BIF_STATUSTEXT As Short = 4


  Private Const BIF_VALIDATE As Short = &H20S

  ''' <summary>
  ''' Only wFunc, pFrom, pTo and fFlags are passed on by the SHFileOperation wrapper; the other
  ''' fields are never read.
  ''' </summary>
  Private Structure SHFILEOPSTRUCT
    Dim hwnd As Integer
    Dim wFunc As Integer
    Dim pFrom As String
    Dim pTo As String
    Dim fFlags As Short
    Dim fAnyOperationsAborted As Boolean
    Dim hNameMappings As Integer
    Dim lpszProgressTitle As String
  End Structure

  Private Structure BrowseInfo
    Dim hWndOwner As Integer
    Dim Root As Integer
    Dim folderNamePtr As Integer
    Dim title As Integer
    Dim Flags As Integer
    Dim callbackPtr As Integer
    Dim callbackParam As Integer
    Dim iImage As Integer
  End Structure

  ''' <summary>
  ''' Forwards the four used fields to the shared Shell32 wrapper and returns its result, where zero
  ''' means success for the shell call.
  ''' </summary>
  Private Function SHFileOperation(ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
    Return Win32.Shell32.SHFileOperation(lpFileOp.wFunc, lpFileOp.pFrom, lpFileOp.pTo, lpFileOp.fFlags)
  End Function
  Private Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByVal lpTempFileName As String) As Integer
  Private Declare Function SHBrowseForFolder Lib "shell32" Alias "SHBrowseForFolder" (ByRef bi As BrowseInfo) As Integer
  Private Declare Function SHGetPathFromIDList Lib "shell32" (ByVal itemID As Integer, ByVal path As String) As Integer
  Private Declare Function lstrcat Lib "kernel32" Alias "lstrcatA" (ByVal dest As String, ByVal src As String) As Integer

#End Region

#Region "Fields"

  ''' <summary>
  ''' Public switches read by GetFlags; each True adds one BIF bit to the browse flags.
  ''' </summary>
  Public bComputer, bPrinter, bFiles, bNotBelowDomain, bEdit, bAncestors, bDirectories, bValidate As Boolean
  Public folderName As String
  Public successful As Boolean
  Private sTestFile As String

  ''' <summary>
  ''' Tokens that fileNamePattern replaces. Replace compares case-sensitively here, so %Y and %y, or
  ''' %S and %s, are separate tokens.
  ''' </summary>
  Const DP_FILE_YEAR As String = "%Y"           ' True year
  Const DP_FILE_TWO_YEAR As String = "%y"       ' Last two digits of year
  Const DP_FILE_MONTH As String = "%M"          ' Numerical month
  Const DP_FILE_DAY As String = "%D"            ' Numerical day
  Const DP_FILE_HOUR As String = "%H"           ' Hour in 24 hour time
  Const DP_FILE_MINUTE As String = "%N"         ' Minutes
  Const DP_FILE_SECOND As String = "%S"         ' Seconds
  Const DP_FILE_SUB_SECOND As String = "%s"     ' Sub-seconds, when available
  Const DP_FILE_SHORT_NAME As String = "%F"     ' Name without extension
  Const DP_FILE_SEQUENCE_NUMBER As String = "%#" ' True position in image sequence
  Const DP_FILE_PREFIX As String = "%P"         ' 4 char prefix from previous roll
  Const DP_FILE_USER_SUBSTRING As String = "%U" ' Definable substring
  Const DP_FILE_IMAGE_NUMBER As String = "%I"   ' Image number, if used for renaming

#End Region

#Region "Attributes"

  ''' <summary>
  ''' Tests only the ReadOnly bit of the attributes, so a file that is also hidden or archived still
  ''' returns True.
  ''' </summary>
  Public Function IsReadOnly(ByVal sFileName As String) As Boolean
    Dim fAttributes As New System.IO.FileInfo(sFileName)
    If (fAttributes.Attributes And IO.FileAttributes.ReadOnly) <> 0 Then
      Return True
    Else
      Return False
    End If
  End Function

#End Region

#Region "Date and time comparisons "

  ''' <summary>
  ''' Compares last-write times down to whole seconds only. It returns True only when f1 is strictly
  ''' later by more than the one-second tolerance applied below.
  ''' </summary>
  Friend Function FileNewer(ByVal f1 As System.IO.FileInfo, ByVal f2 As System.IO.FileInfo) As Boolean
    Dim f1Time As DateTime
    Dim f2Time As DateTime
    f1Time = f1.LastWriteTime
    f2Time = f2.LastWriteTime

    If f1Time.Date = f2Time.Date AndAlso f1Time.Hour = f2Time.Hour AndAlso f1Time.Minute = f2Time.Minute AndAlso f1Time.Second = f2Time.Second Then
      ' the times are the same
      Return False
    End If
    If f1Time.Date > f2Time.Date Then
      Return True
    End If
    If f1Time.Date < f2Time.Date Then
      Return False
    End If
    ' Within the same day, a different hour decides the result before the minute test, so 11:20
    ' against 10:40 returns True.
    If f1Time.Hour > f2Time.Hour Then
      Return True
    End If
    If f1Time.Hour < f2Time.Hour Then
      Return False
    End If
    If f1Time.Minute > f2Time.Minute Then
      Return True
    End If
    If f1Time.Minute < f2Time.Minute Then
      Return False
    End If
    ' Within the same minute, f1 must be at least two seconds later. For example, 10:40:05 against
    ' 10:40:04 returns False, but against 10:40:03 it returns True.
    If f1Time.Second > f2Time.Second + 1 Then
      Return True
    End If
    Return False
  End Function

#End Region

#Region "Folder Browse Dialog"


  ''' <summary>
  ''' Returns the chosen path on OK or Yes, and Nothing on cancel or on an exception. InitialPath
  ''' only preselects a folder; the dialog stays rooted at the desktop.
  ''' </summary>
  Public Function BrowseFolder(ByVal WindowTitle As String, Optional InitialPath As String = Nothing) As String
    Dim FBD As New FolderBrowserDialog
    With FBD
      .ShowNewFolderButton = True
      .Description = WindowTitle
      .RootFolder = Environment.SpecialFolder.Desktop
      If Not InitialPath Is Nothing Then
        .SelectedPath = InitialPath
      End If
    End With
    Try
      Select Case FBD.ShowDialog
        Case DialogResult.OK, DialogResult.Yes
          Return FBD.SelectedPath
      End Select
      Return Nothing
    Catch Ex As Exception
      dpEx(Ex, "Exception processing folder browse", False)
    End Try
    Return Nothing
  End Function

  ''' <summary>
  ''' Builds the browse flag word by adding one bit for each public switch that is set. For example,
  ''' bEdit and bDirectories together give 16 + 1 = 17.
  ''' </summary>
  Private Function GetFlags() As Integer
    Dim i As Integer
    If bComputer Then i = i + BIF_BROWSEFORCOMPUTER
    If bPrinter Then i = i + BIF_BROWSEFORPRINTER
    If bFiles Then i = i + BIF_BROWSEINCLUDEFILES
    If bNotBelowDomain Then i = i + BIF_DONTGOBELOWDOMAIN
    If bEdit Then i = i + BIF_EDITBOX
    If bAncestors Then i = i + BIF_RETURNFSANCESTORS
    If bDirectories Then i = i + BIF_RETURNONLYFSDIRS
    Return i
  End Function

  ''' <summary>
  ''' "Base" re-roots the folder control, "Current" selects sPath in the main form's tree, and any
  ''' other sType does nothing. If either action fails, the root falls back to "Drives".
  ''' </summary>
  Public Sub setDirTree(ByRef sPath As String, ByRef sType As String)
    Try
      Select Case sType
        Case "Base"
          dpUtil.FC.Root = sPath
        Case "Current"
          resCode.fMain.ctlFileImages.folderTree.SelectNode(sPath, True)
      End Select
    Catch ex As Exception
      dpEx(ex, "Unable to set " & sType & " of folder tree to: " & sPath, True)
      dpUtil.FC.Root = "Drives"
    End Try
  End Sub
  Public Function getDirTree() As String
    ' returns directory in treeview,
    ' if error, returns an empty one
    On Error GoTo NoTreeDir
    ' If no node is selected, the error raised by this line jumps to NoTreeDir instead of
    ' propagating.
    getDirTree = resCode.fMain.ctlFileImages.folderTree.SelectedNode.Path
    Exit Function
NoTreeDir:
    Return ""
  End Function

  ''' <summary>
  ''' Returns the shell result. If building the request throws, the result stays at 0 and the
  ''' failure is only reported.
  ''' </summary>
  Public Function fileRecycle(ByRef sFilename As String, ByRef bConfirm As Boolean) As Integer
    ' Move a file to the recycle bin
    Dim sFromFile As String = Nothing
    Dim tmpRecycle As SHFILEOPSTRUCT

    Try
      tmpRecycle = New SHFILEOPSTRUCT
      ' A trailing backslash is dropped so that a folder path names the folder itself, for example
      ' "C:\Photos\" becomes "C:\Photos".
      If Right(sFilename, 1) = "\" Then
        sFromFile = sFilename.Substring(0, Len(sFilename) - 1) & vbNullChar
      Else
        ' The appended null character ends the path list, which the shell requires to be
        ' terminated by two null characters.
        sFromFile = sFilename & vbNullChar
      End If
      With tmpRecycle
        .wFunc = FO_DELETE
        .pFrom = sFromFile
        ' FOF_ALLOWUNDO sends the file to the recycle bin. Without confirmation,
        ' FOF_NOCONFIRMATION suppresses the shell's prompt as well.
        If Not bConfirm Then
          .fFlags = FOF_NOCONFIRMATION Or FOF_ALLOWUNDO
        Else
          .fFlags = FOF_ALLOWUNDO
        End If
      End With
      fileRecycle = fileCode.SHFileOperation(tmpRecycle)
    Catch ex As Exception
      dpEx(ex, "Failed to Recycle: " & sFromFile, False)
    End Try
  End Function

#End Region

#Region "File list "

  ''' <summary>
  ''' The combo box is cleared only when the list file exists. If the file is missing, the current
  ''' items stay, and the add entry may still be appended to them.
  ''' </summary>
  Public Sub fileListRead(ByRef sFilename As String, ByRef lstBox As ComboBox, ByRef bAddItem As Boolean)
    ' reads the list file from the lists folder of the working directory into the combo box
    Dim sPath As String = IO.Path.Combine(dpAppSettings.sWorkingDir, "lists")
    Dim sLine As String
    Dim sReader As StreamReader = Nothing
    Dim sFile As String = IO.Path.Combine(sPath, sFilename)
    Dim bEof As Boolean
    Try
      If File.Exists(sFile) Then
        Dim oStream As New FileStream(sFile, FileMode.Open)
        sReader = New StreamReader(oStream)
        lstBox.Items.Clear()
        While Not bEof
          ' A read error stops the loop but keeps the lines already added. Closing the reader in
          ' Finally also closes the underlying stream.
          Try
            sLine = sReader.ReadLine
            If Not sLine Is Nothing Then
              lstBox.Items.Add(cleanLine(sLine))
            Else
              bEof = True
            End If
          Catch
            bEof = True
          End Try
        End While
      End If
    Catch ex As Exception
      dpEx(ex, "Failure reading file", False)
    Finally
      If Not sReader Is Nothing Then sReader.Close()
    End Try
    Try
      ' The "...add to list" sentinel goes last, and fileListWrite skips it, so it never reaches
      ' the file.
      If bAddItem Then
        lstBox.Items.Add("...add to list")
      End If
    Catch ex As Exception
      dpEx(ex, "Failed adding Add to list item", False)
    End Try
  End Sub

  ''' <summary>
  ''' Creates the lists folder if needed and overwrites the file rather than appending. Each item is
  ''' written as its CStr text, one per line.
  ''' </summary>
  Public Sub fileListWrite(ByRef sFilename As String, ByRef lstBox As ComboBox)
    ' writes the combo box items, but the "...add to list" entry, to the list file in the lists folder
    Dim sPath As String = IO.Path.Combine(dpAppSettings.sWorkingDir, "lists")
    Dim sWriter As StreamWriter = Nothing
    Try
      IO.Directory.CreateDirectory(sPath)
      sWriter = New StreamWriter(IO.Path.Combine(sPath, sFilename), False)
      For Each oItem As Object In lstBox.Items
        If CStr(oItem) <> "...add to list" Then sWriter.WriteLine(CStr(oItem))
      Next
    Catch ex As Exception
      dpEx(ex, "Failure writing file", False)
    Finally
      If Not sWriter Is Nothing Then sWriter.Close()
    End Try
  End Sub

  ''' <summary>
  ''' The quotes are stripped only when the line both starts and ends with one, for example "Smith"
  ''' in quotes becomes Smith. A line quoted on one side only is returned unchanged.
  ''' </summary>
  Private Function cleanLine(ByVal inLine As String) As String
    ' removes quotes from beginning and end of strings - dreamweaver creates this sometimes
    If Left(inLine, 1) = Chr(34) AndAlso Right(inLine, 1) = Chr(34) Then
      Return inLine.Substring(1, Len(inLine) - 2)
    End If
    Return inLine
  End Function

#End Region

#Region "File Name Pattern Functions"

  Public Function fileNamePattern(ByVal sPattern As String, ByRef eStruct As imageDB.ImageMetaData, ByVal sFullPath As String, ByVal ImageNumber As String) As String
    ' for given image, creates pattern based file name....
    Dim tempDate As DateTime
    Dim sYr, sTwoYr, sMon, sDay, sHr, sMin, sSec, sSubSec, sShortName, sUserString, sOrigName, sTmp, sPattern2 As String
    Dim sPref, sSeq As String
    Dim iStart, iLength As Integer
    ' Get date, either image EXIF (if available) or current date
    Try
      If sPattern = "" OrElse Len(sPattern) = 0 Then
        Return ""
      End If
      ' The EXIF date is used only when metadata exists and carries a non-empty date string.
      ' Otherwise each part is read from Now, and the sub-second value becomes "00" further down.
      If eStruct IsNot Nothing AndAlso eStruct.HasEXIF AndAlso eStruct.EXIF.DateTime <> "" Then
        tempDate = dpMakeDate(eStruct.EXIF.DateTime, DateTime.MinValue, Nothing)
        sYr = Format(tempDate, "yyyy")
        sTwoYr = Format(tempDate, "yy")
        sMon = Format(tempDate, "MM")
        sDay = Format(tempDate, "dd")
        sHr = Format(tempDate, "HH")
        sMin = Format(tempDate, "mm")
        sSec = Format(tempDate, "ss")
        sSubSec = eStruct.EXIF.SubSecond
      Else
        sYr = Format(Now, "yyyy")
        sTwoYr = Format(Now, "yy")
        sMon = Format(Now, "MM")
        sDay = Format(Now, "dd")
        sHr = Format(Now, "HH")
        sMin = Format(Now, "mm")
        sSec = Format(Now, "ss")
        sSubSec = ""
      End If
      ' prefix and image sequence number
      If sFullPath <> "" Then
        sOrigName = System.IO.Path.GetFileNameWithoutExtension(sFullPath)
      Else
        sOrigName = ""
      End If
      sTmp = Trim(sPattern)
      ' %P and %# come from fixed positions in the original name: characters 1 to 4 and 5 to 8.
      ' For "DSCF0042", %P gives "DSCF" and %# gives "0042". Names shorter than 8 characters give
      ' an empty sequence.
      If Len(sOrigName) >= 4 Then
        sPref = sOrigName.Substring(0, 4)
      Else
        sPref = ""
      End If
      If Len(sOrigName) >= 8 Then
        sSeq = sOrigName.Substring(4, 4)
      Else
        sSeq = ""
      End If


      sUserString = Nothing
      sShortName = Nothing
      Try
        ' The %U token is six characters long: a two-digit start position counted from 1, then a
        ' two-digit length. With "%U0503" on "IMG_1234", iStart is 4 and iLength is 3, giving
        ' "123". If the name is too short, the token is left unreplaced.
        If sPattern.Contains(DP_FILE_USER_SUBSTRING) Then
          ' there should then be a 4-digit number form
          sShortName = sPattern.Substring(sPattern.IndexOf(DP_FILE_USER_SUBSTRING), 6)
          iStart = CInt(Val(sPattern.Substring(sPattern.IndexOf(DP_FILE_USER_SUBSTRING) + 2, 2))) - 1
          iLength = CInt(Val(sPattern.Substring(sPattern.IndexOf(DP_FILE_USER_SUBSTRING) + 4, 2)))
          If sOrigName.Length >= iStart + iLength Then
            ' get user string
            sUserString = sOrigName.Substring(iStart, iLength)
          End If
        End If
      Catch ex As Exception
        dpEx(ex, "Failed to use user string", False)
      End Try
      ' Colons are turned into dashes before any substitution, so values inserted later are not
      ' affected.
      sPattern2 = Replace(sTmp, ":", "-")
      ' replace prefix, sequence number
      sPattern2 = Replace(sPattern2, DP_FILE_PREFIX, sPref)
      ' Prefix, sequence and user substring are substituted before the date tokens. Any % token
      ' text they bring in is therefore expanded as a date value.
      sPattern2 = Replace(sPattern2, DP_FILE_SEQUENCE_NUMBER, sSeq)
      ' replace any user substring
      If Not sUserString Is Nothing AndAlso Not sShortName Is Nothing Then
        sPattern2 = Replace(sPattern2, sShortName, sUserString)
      End If
      If sYr <> "" Then
        sPattern2 = Replace(sPattern2, DP_FILE_YEAR, sYr)
      End If
      If sTwoYr <> "" Then
        sPattern2 = Replace(sPattern2, DP_FILE_TWO_YEAR, sTwoYr)
      End If
      If sMon <> "" Then
        sPattern2 = Replace(sPattern2, DP_FILE_MONTH, sMon)
      End If
      If sDay <> "" Then
        sPattern2 = Replace(sPattern2, DP_FILE_DAY, sDay)
      End If
      If sHr <> "" Then
        sPattern2 = Replace(sPattern2, DP_FILE_HOUR, sHr)
      End If
      If sMin <> "" Then
        sPattern2 = Replace(sPattern2, DP_FILE_MINUTE, sMin)
      End If
      If sSec <> "" Then
        sPattern2 = Replace(sPattern2, DP_FILE_SECOND, sSec)
      Else
        sPattern2 = Replace(sPattern2, DP_FILE_SECOND, "00")
      End If
      If sSubSec <> "" Then
        sPattern2 = Replace(sPattern2, DP_FILE_SUB_SECOND, sSubSec)
      Else
        sPattern2 = Replace(sPattern2, DP_FILE_SUB_SECOND, "00")
      End If
      ' imagenumber
      If Not ImageNumber Is Nothing AndAlso ImageNumber <> "" Then
        sPattern2 = Replace(sPattern2, DP_FILE_IMAGE_NUMBER, ImageNumber)
      End If


      ' %F is substituted last, so a % sequence inside the original name is left as written. Once
      ' sOrigName has filled %F, the second replacement finds nothing left to replace.
      If sOrigName <> "" Then
        sPattern2 = Replace(sPattern2, DP_FILE_SHORT_NAME, sOrigName)
      End If
      If sFullPath <> "" Then
        sPattern2 = Replace(sPattern2, DP_FILE_SHORT_NAME, System.IO.Path.GetFileNameWithoutExtension(sFullPath))
      End If
      Return sPattern2
    Catch ex As Exception
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Shows the token reference in a DevExpress message box. Its return value is never set and stays
  ''' 0.
  ''' </summary>
  Public Function filePatternHelp() As Integer
    ' displays help message box for file naming patterns
    Dim sMsg As String
    sMsg = String.Format("Use these keys for your file name pattern: {0}" & "%y : 2-digit Year{0}%Y : 4-digit Year{0}%M : 2-digit Month{0}%D : 2-digit Day{0}%H : 2-digit Hour{0}%N : 2-digit Minute{0}%S : 2-digit Second{0}%s : 2-digit sub-Second{0}%F : File Title{0}%# : Image Sequence No.{0}%P : Image Prefix{0}%U#### 2-digit number for first character 2 digit number for number of characters{0}%I to include the generated image number{0}", vbCrLf)
    XtraMessageBox.Show(sMsg, "File Pattern Help", MessageBoxButtons.OK)
  End Function

#End Region

#Region "File Extensions"

  ''' <summary>
  ''' The comparison ignores case and surrounding spaces, so " JPG" matches "jpg". The extension
  ''' text is taken from dpExt.
  ''' </summary>
  Public Function fileExtensionIs(ByRef sFilename As String, ByRef sExtension As String) As Boolean
    If LCase(Trim(dpExt(sFilename))) = LCase(Trim(sExtension)) Then
      Return True
    End If
    Return False
  End Function

#End Region

#Region "File Scanning"

  ''' <summary>
  ''' Adds every file that dpImaging does not classify as dp_ignore, keyed by full path, and
  ''' descends depth-first when bRecurse is set. Because each call catches its own errors, an
  ''' unreadable subfolder is reported and skipped while its parent's scan goes on.
  ''' </summary>
  Public Sub AddFiles(ByRef tmpFileList As SortedList, ByRef tmpSFolder As IO.DirectoryInfo, ByRef bRecurse As Boolean)
    Dim tmpSubDir As IO.DirectoryInfo
    Try
      dpDoEvents()
      Dim tmpFiles() As IO.FileInfo = tmpSFolder.GetFiles
      For Each tmpFile As IO.FileInfo In tmpFiles
        If dpImaging.IsImageFile(tmpFile.FullName) <> dpImaging.eImageType.dp_ignore Then
          ' SortedList.Add throws on a key that is already present. Such an exception lands in the
          ' catch below and ends the scan of this folder.
          tmpFileList.Add(tmpFile.FullName, tmpFile)
        End If
      Next
      If bRecurse Then
        For Each tmpSubDir In tmpSFolder.GetDirectories()
          AddFiles(tmpFileList, tmpSubDir, bRecurse)
        Next
      End If
    Catch Ex As Exception
      If tmpSFolder Is Nothing Then
        dpEx(Ex, "Unable to find folder to add files. Digital Film card may have been removed.", True)
      Else
        dpEx(Ex, "Problem reading folder: " & tmpSFolder.FullName & ". Folder skipped.", True)
      End If
    End Try
  End Sub

#End Region

#Region "File Units"

  ''' <summary>
  ''' Returns True when the folder holds a file named prefix plus an extension, for example prefix
  ''' "IMG_0001" matches "IMG_0001.jpg". It returns False when the directory fails dpUtil's path
  ''' check.
  ''' </summary>
  Public Function FilePrefixInUse(ByVal pDir As String, ByVal pPrefix As String) As Boolean
    If dpUtil.Files.DirectoryPathOkay(pDir) Then
      ' check to see if existing files match the pattern and if so return true
      Dim tmpDir As New System.IO.DirectoryInfo(pDir)
      Dim tmpFiles() As System.IO.FileInfo = tmpDir.GetFiles(pPrefix + ".*")
      If Not tmpFiles Is Nothing AndAlso tmpFiles.Length > 0 Then
        Return True
      End If
      Return False
    Else
      Return False
    End If
  End Function

#End Region

  ''' <summary>
  ''' FileName is resolved against the working directory and opened through its shell association. A
  ''' Nothing process, which Process.Start returns when an existing process handles the file, gives
  ''' False. After an exception the function also returns the default False.
  ''' </summary>
  Public Function Launch(ByVal FileName As String) As Boolean
    Dim sFile As String = IO.Path.Combine(dpAppSettings.sWorkingDir, FileName)

    Try

      Dim p As Process = Process.Start(sFile)

      If Not p Is Nothing Then
        Return True
      Else
        Return False
      End If
    Catch ex As Exception
      dpEx(ex, "Error launching file: " & FileName, False)
    End Try

  End Function

End Module
