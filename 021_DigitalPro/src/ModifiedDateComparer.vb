' Orders file entries for an IComparer-based sort by modification time, with the lowercased file
' title as tie-breaker, ascending or descending. The direction is fixed by the constructor string,
' and a running call counter feeds an optional test-mode log.
Imports DigitalPro
Imports System.Collections
Imports System.IO
Imports RalroMex.DP

Namespace Global.DigitalPro
Class ModifiedDateComparer
    Implements IComparer

    ''' <summary>
    ''' Only the exact string "Ascending" selects ascending order; any other value passed to the
    ''' constructor reverses both the date and title comparisons.
    ''' </summary>
    Private sDirection As String = "Ascending"

    ''' <summary>
    ''' Counts every Compare call on this instance so test builds can log progress once per hundred
    ''' calls.
    ''' </summary>
    Private callCount As Long = 0

    Public Sub New(ByVal sInit As String)

        sDirection = sInit

    End Sub '(constructor)

    Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare

        Try
            ' Integer division equals real division only when callCount is a multiple of 100, so
            ' logging happens at 0, 100, 200 and so on.
            If DP.dpIsTEST AndAlso callCount \ 100 = callCount / 100 Then
                dpLog("Called Compare: " & (callCount \ 100).ToString & " hundred times.", "", False)
            End If

            callCount += 1
        Catch ex As Exception
            dpEx(ex, "Failed callcount", False)
        End Try

        If info1 Is info2 Then
            Return 0
        End If

        ' Directories are treated as equal to anything, so they keep no defined order relative to
        ' files.
        If TypeOf info1 Is DirectoryInfo OrElse TypeOf info2 Is DirectoryInfo Then
            dpLog("Asked to compare directories", If(TypeOf info1 Is DirectoryInfo, DirectCast(info1, DirectoryInfo), DirectCast(info2, DirectoryInfo)).FullName, False)
            Return 0
        End If

        Dim fInfo1 As MinFileInfo = CType(info1, MinFileInfo)
        Dim fInfo2 As MinFileInfo = CType(info2, MinFileInfo)

        'Else they are both files, so compare by date and then by title
        Try
            Dim dt1 As Date
            Dim dt2 As Date

            dt1 = fInfo1.FileModified
            dt2 = fInfo2.FileModified

            ' When both date and title are equal, no Return is reached and the function yields
            ' Integer's default 0; an exception inside this Try also ends with 0.
            If sDirection = "Ascending" Then
                If dt1 > dt2 Then
                    Return 1
                End If
                If dt1 < dt2 Then
                    Return -1
                End If

                If LCase(fInfo1.FileTitle) > LCase(fInfo2.FileTitle) Then
                    Return 1
                End If

                If LCase(fInfo1.FileTitle) < LCase(fInfo2.FileTitle) Then
                    Return -1
                End If
            Else
                If dt1 < dt2 Then
                    Return 1
                End If
                If dt1 > dt2 Then
                    Return -1
                End If

                If LCase(fInfo1.FileTitle) < LCase(fInfo2.FileTitle) Then
                    Return 1
                End If

                If LCase(fInfo1.FileTitle) > LCase(fInfo2.FileTitle) Then
                    Return -1
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Failure in Mod Date Compare", False)
        End Try
    End Function

End Class


End Namespace
