Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Travel and Return folder synchronisation: Replicate copies the source folder tree (folders only) into the
''' target; Synchronize copies (flags 0) or moves (flags 1) every file of the source tree to the same place in
''' the target, creating missing folders and deleting nothing there. Each step is reported by Notify with the
''' codes of frmTravel.SyncEvent; on FILE_CONFLICT (target file exists) the handler may call ChangeDestination,
''' else the target file is overwritten.
''' </summary>
Public Class AxDPSync
    Inherits Control
    Implements ISupportInitialize

    Private Const DIR_ENTER As Short = 0, DIR_EXIT As Short = 1, DIR_CREATE As Short = 2
    Private Const FILE_MOVE As Short = 3, FILE_COPY As Short = 4, FILE_CONFLICT As Short = 5, FILE_RESOLVED As Short = 6

    Private sourcePath As String = ""
    Private targetPath As String = ""
    Private currentDest As String

    Public Event Notify As _DDPSyncEvents_NotifyEventHandler

    Public Property OcxState As AxHost.State

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    Public Sub SetSourcePath(ByVal pPathname As String)
        sourcePath = pPathname
    End Sub

    Public Sub SetTargetPath(ByVal pPathname As String)
        targetPath = pPathname
    End Sub

    ''' <summary>Only during FILE_CONFLICT: the file goes to newDestPath instead.</summary>
    Public Sub ChangeDestination(ByVal newDestPath As String)
        currentDest = newDestPath
    End Sub

    Public Function Replicate() As Boolean
        Return Walk(sourcePath, targetPath, False, False)
    End Function

    Public Function Synchronize(ByVal flags As Short) As Boolean
        Return Walk(sourcePath, targetPath, True, flags = 1)
    End Function

    Private Function Walk(ByVal src As String, ByVal dest As String, ByVal withFiles As Boolean, ByVal move As Boolean) As Boolean
        Try
            If String.IsNullOrEmpty(src) OrElse String.IsNullOrEmpty(dest) OrElse Not Directory.Exists(src) Then Return False
            RaiseNotify(DIR_ENTER, src, dest)
            If Not Directory.Exists(dest) Then
                Directory.CreateDirectory(dest)
                RaiseNotify(DIR_CREATE, src, dest)
            End If
            If withFiles Then
                For Each file As String In Directory.GetFiles(src)
                    currentDest = Path.Combine(dest, Path.GetFileName(file))
                    If IO.File.Exists(currentDest) Then
                        RaiseNotify(FILE_CONFLICT, file, currentDest)
                        RaiseNotify(FILE_RESOLVED, file, currentDest)
                    End If
                    RaiseNotify(If(move, FILE_MOVE, FILE_COPY), file, currentDest)
                    IO.File.Copy(file, currentDest, True)
                    If move Then IO.File.Delete(file)
                Next
            End If
            For Each folder As String In Directory.GetDirectories(src)
                If Not Walk(folder, Path.Combine(dest, Path.GetFileName(folder)), withFiles, move) Then Return False
            Next
            RaiseNotify(DIR_EXIT, src, dest)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub RaiseNotify(ByVal type As Short, ByVal src As String, ByVal dest As String)
        RaiseEvent Notify(Me, New _DDPSyncEvents_NotifyEvent(type, src, dest))
    End Sub
End Class

Public Class _DDPSyncEvents_NotifyEvent
    Public [type] As Short
    Public pSrc As String
    Public pDest As String

    Public Sub New(ByVal type As Short, ByVal pSrc As String, ByVal pDest As String)
        Me.type = type
        Me.pSrc = pSrc
        Me.pDest = pDest
    End Sub
End Class

Public Delegate Sub _DDPSyncEvents_NotifyEventHandler(ByVal sender As Object, ByVal e As _DDPSyncEvents_NotifyEvent)
