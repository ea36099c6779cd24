Option Strict On
Option Explicit On
Imports DigitalPro.dpUtil.Utility
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Namespace dpUtil
Friend Class Files

    ''' <summary>
    ''' Shell item IDs are passed around as strings starting with "::"; nothing else about them is
    ''' checked.
    ''' </summary>
    Friend Shared Function isPIDL(ByVal sPath As String) As Boolean
        If Left(sPath, 2) = "::" Then
            isPIDL = True
        Else
            isPIDL = False
        End If
    End Function

    'tests both Directorys and PIDLS
    Friend Overloads Shared Function DirectoryPathOkay(ByVal sPath As String) As Boolean
        If sPath Is Nothing OrElse sPath = "" Then Return False
        ' An ID string counts as valid without any existence check.
        If Left(sPath, 2) = "::" Then Return True 'a pidl
        If DirectoryValid(sPath) Then Return True

        Return False
    End Function

    'tests whether change is detected in a file, if not it forces one
    Friend Shared Function NudgeDate(ByVal Path As String) As Date
        ' The lock is on the string object passed in, so two calls only exclude each other when
        ' they pass the same instance.
        SyncLock Path
            Dim fileInfo As New System.IO.FileInfo(Path)
            Try
                ' Adds 1 ms and drops sub-millisecond ticks, e.g. 10:15:30.4567 becomes
                ' 10:15:30.457. At .999 the time rolls over into the next second.
                Dim newDate As Date = New Date(fileInfo.LastWriteTimeUtc.Year, fileInfo.LastWriteTimeUtc.Month, fileInfo.LastWriteTimeUtc.Day, fileInfo.LastWriteTimeUtc.Hour, fileInfo.LastWriteTimeUtc.Minute, fileInfo.LastWriteTimeUtc.Second, fileInfo.LastWriteTimeUtc.Millisecond).AddMilliseconds(1)

                fileInfo.LastWriteTimeUtc = newDate
                Return newDate
            Catch ex As Exception
                DP.dpEx(ex, "Failed to nudge date on: " & Path, False)
                Return fileInfo.LastWriteTimeUtc
            End Try
        End SyncLock
    End Function

    Friend Shared Function DirectoryValid(ByVal Path As String) As Boolean
        'This function won't get "DirectoryName" out of the "Path"?
        'No it does, no it doesn't, YES it does... grrr
        'this improves on it's ability to properly analyze the dir
        'Note: it won't allow you to test under SystemVolumeInformation directory'

        Try
            If Path Is Nothing Then Return False
            If Path = "" Then Return False
            ' GetDirectoryName throws on illegal path characters; the catch turns that into False.
            If System.IO.Path.GetDirectoryName(Path) IsNot Nothing AndAlso System.IO.Path.GetDirectoryName(Path).Length > 13 Then
                If UCase(System.IO.Path.GetDirectoryName(Path).Substring(0, 13)) = "SYSTEM VOLUME" Then Return False
            End If
            If System.IO.Directory.Exists(Path) Then Return True
            Return False
        Catch ex As Exception
            dpEx(ex, "Failed to check path", False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' newSuffix must include its dot, e.g. "C:\a\img.tif" with ".jpg" gives "C:\a\img.jpg".
    ''' </summary>
    Friend Shared Function ChangeSuffix(ByVal origPath As String, ByVal newSuffix As String) As String
        Return System.IO.Path.Combine(System.IO.Path.GetDirectoryName(origPath), System.IO.Path.GetFileNameWithoutExtension(origPath) & newSuffix)
    End Function

    'assumes directories exist
    Friend Shared Function SafeMove(ByVal sFrom As String, ByVal sTo As String, ByVal bCopy As Boolean, Optional ByVal bOverwrite As Boolean = False) As Boolean
        Try


            If bCopy Then
                System.IO.File.Copy(sFrom, sTo, bOverwrite)
            Else
                If Not bOverwrite Then
                    'no need to try anything fancy, as long as no file exists it is safe
                    If File.Exists(sTo) Then
                        Return False
                    Else
                        dpLog("In MOVEFILE: BEFORE SYSTEM MOVE OF: " & sFrom, "", False)
                        Try
                            ' If the move fails the code copies instead, so a True result can
                            ' leave sFrom still in place.
                            Try
                                System.IO.File.Move(sFrom, sTo)
                            Catch ex As Exception
                                DP.dpEx(ex, "Failed to move: " & sFrom & " to: " & sTo & " trying copy.", False)
                                Try
                                    System.IO.File.Copy(sFrom, sTo)
                                Catch ex2 As Exception
                                    DP.dpEx(ex2, "Failed to move or copy: " & sFrom & " to: " & sTo, False)
                                    Return False
                                End Try
                            End Try
                        Catch ex2 As Exception
                            DP.dpEx(ex2, "Failed to do System Move: " & sFrom & " to: " & sTo, False)
                            Return False
                        End Try

                        dpLog("In MOVEFILE: AFTER SYSTEM MOVE TO: " & sTo, "", False)
                    End If
                Else
                    'first let's see if this file exists
                    If System.IO.File.Exists(sTo) Then
                        'make a tmpSTO, if all goes well we'll delete this tmpSTO later
                        Dim tmpTo As String = ""
                        Try
                            ' The existing target is moved aside first so it can be put back if
                            ' moving sFrom fails.
                            tmpTo = dpLocalTempFile(sTo)
                            System.IO.File.Move(sTo, tmpTo)
                            Try
                                System.IO.File.Move(sFrom, sTo)
                            Catch ex As Exception
                                'copied file didn't exist so restore orig and return no copy            
                                System.IO.File.Move(tmpTo, sTo)
                                DP.dpEx(ex, "Failed to move: " & sFrom & " to: " & sTo, False)
                                Return False
                            End Try

                            'if we made it here then the move was successful and we can delete the 'tmpSto'
                            System.IO.File.Delete(tmpTo)
                        Catch ex As Exception
                            'this is probably because temp file couldn't be made. In any case, try and restore original if it ever looks like it's ide
                            DP.dpEx(ex, "Failed to create tmpfile for moving: " & sFrom & " to: " & sTo, True)
                            ' Restores the original only if the move aside had already happened.
                            If File.Exists(tmpTo) Then System.IO.File.Move(tmpTo, sTo)
                            Return False
                        Finally
                            ' Runs after every Return above. The aside file only still exists here
                            ' if neither its delete nor its restore succeeded, and it is then
                            ' recycled or deleted according to the user setting.
                            If tmpTo <> "" And System.IO.File.Exists(tmpTo) Then
                                If DP.dpAppSettings.bUseRecycleBin Then
                                    Dim bAskNotThisTime As Boolean = False
                                    fileCode.fileRecycle(tmpTo, bAskNotThisTime)
                                Else
                                    File.Delete(tmpTo)
                                End If
                            End If
                        End Try
                    Else
                        'othersize it's easy to do this
                        System.IO.File.Move(sFrom, sTo)
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            dpEx(ex, "Error doing safe move/ of: " & sFrom & " to: " & sTo, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing (Date.MinValue) on any failure, so callers must check for that value. The
    ''' original is only replaced after a complete temp copy exists.
    ''' </summary>
    Friend Shared Function SafeSave(ByVal cExif As DPEXIFLib.DPEXIFCtrl, ByVal SaveFileName As String) As Date
        ' This runs outside the Try, so a missing SaveFileName throws to the caller without being
        ' logged.
        Dim fileSize1 As Long = New System.IO.FileInfo(SaveFileName).Length
        Dim bSaved As Boolean
        Dim backupFile As String = ""
        Dim tmpFile As String
        Dim SaveDate As Date
        Dim fw As IO.FileInfo

        Try
            SaveDate = Now
            tmpFile = dpTempFile(dpExt(SaveFileName), "")

            bSaved = CBool(cExif.SaveAs(tmpFile))

            ' Closed before the temp file is measured and moved.
            cExif.Close()  'release file it may have used for writing     

            fw = New IO.FileInfo(tmpFile)
            ' For example, with a 10,000,000-byte original, a temp file under 5,000,000 bytes is
            ' rejected and the original is left untouched.
            Dim fileSize2 As Long = fw.Length 'make sure our new file is at least half as big as the other one'

            'at this point we need to decide whether to keep the original date and/or time stamp
            If bSaved AndAlso Not fw.Length < fileSize1 / 2 Then
                'do nothing
            Else
                dpLog("Unable to write out captioned version of file: " & SaveFileName, "", True)
                Return Nothing
            End If

            ' Only under this license check does the new file get SaveDate as its timestamp;
            ' otherwise it keeps whatever SaveAs wrote.
            If DP.SPLicense.IsDP6(False) Then
                fw.LastWriteTime = SaveDate
                fw.LastWriteTimeUtc = SaveDate.ToUniversalTime
            End If

            'if there is a problem whips all this stuff can be moved off
            backupFile = dpBackupFile(SaveFileName)

            'if we have already renamed the file then we can't try and rename it t the same thing (but different case)'
            IO.File.Move(SaveFileName, backupFile)
            ' If this move fails, the original survives only as backupFile, and the catch message
            ' reports that path. The backup is deleted only after both moves succeed.
            System.IO.File.Move(tmpFile, SaveFileName)

            'when we make it here all is well
            System.IO.File.Delete(backupFile)
            Return SaveDate

        Catch ex As System.Exception
            dpEx(ex, "Error in Safe Save. If modified the original file is backed up in: " & backupFile, False)
            Return Nothing
        Finally

        End Try
    End Function

End Class
End Namespace
