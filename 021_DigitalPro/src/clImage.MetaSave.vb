' Writes an image's metadata to the catalog, skipping the save unless the metadata is dirty or the
' caller forces it. New records are reloaded afterwards, and failures are logged rather than
' thrown.
Imports System.Windows.Forms
Imports System.Threading
Imports System.Drawing
Imports System.Management
Imports LogicNP.FolderView
Imports LogicNP.ShellObjects
Imports LogicNP.FileView
Imports XmpCore
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging.Metadata
Imports Atalasoft.Imaging.Codec

Partial Public Class clImage

    Friend Sub MetaSave(ByVal Force As Boolean)
        Dim Dirty As Boolean = False

        ' Holding one shared lock means only one thread at a time can save metadata.
        SyncLock DP.MetaSaveLock
            Try

                ''''''''''
                ' Check For Changes
                ''''''''''''''''
                If Meta.IsDirty Then Dirty = True

                ' Exit if no updates
                '''''''''''''''''''
                If Force = False AndAlso Dirty = False Then Exit Sub

                ' The OID is captured before Save, so a value of zero or less marks a record not
                ' yet stored.
                Dim oid As Long = Meta.OID

                ' Save Changes to DB
                ''''''''''''''''''''
                If DP.DPDB.ThreadSafe(Meta, False) Is Meta Then
                    ' Saves only when ThreadSafe returns this same Meta instance; otherwise the
                    ' save is skipped and logged.
                    Meta.Save()
                    If oid <= 0 Then
                        ' Update Disk Paths
                        ''''''''''''''''''''
                        Meta.Reload()
                    End If
                Else
                    DP.dpLog("Unable to save Metadata due to thread issue!", "", True)
                End If

            Catch ex As Exception
                ' Errors are logged with the image path and not rethrown.
                DP.dpEx(ex, "Unable to save metadata to catalog for image: " & sFullPath, False)
            End Try
        End SyncLock
    End Sub

End Class
