' Supplies IComparer implementations that order MinFileInfo items by creation date, extension or
' title. Each comparer takes a direction string when constructed: exactly "Ascending" sorts
' ascending, and any other value reverses the order. A DirectoryInfo in either argument compares
' as equal. Titles and extensions are lowercased first, so ordering ignores case, and ties on the
' primary key fall back to the title.
Option Explicit On

#Region "Special sorters"
''' <summary>
''' Orders by FileCreated, breaking ties by lowercase FileTitle.
''' </summary>
Class CreateDateComparer
    Implements IComparer
    Private sDirection As String = "Ascending"

    Public Sub New(ByVal sInit As String)
        sDirection = sInit
    End Sub

    ''' <summary>
    ''' Null arguments are logged and treated as equal. An exception while reading dates or titles
    ''' is logged, and the method then falls through to return 0.
    ''' </summary>
    Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare
        If info1 Is Nothing OrElse info2 Is Nothing Then
            dpLog("Asked to compare NULL file info!", "", True)
            Return 0
        End If
        If TypeOf info1 Is IO.DirectoryInfo OrElse TypeOf info2 Is IO.DirectoryInfo Then
            dpLog("Asked to compare Directories: " & CType(If(TypeOf info1 Is IO.DirectoryInfo, info1, info2), IO.DirectoryInfo).FullName, "")
            Return 0
        End If
        ' If we are comparing dates, we use the creation dates
        Dim file1 As MinFileInfo = CType(info1, MinFileInfo)
        Dim file2 As MinFileInfo = CType(info2, MinFileInfo)

        Try
            Dim file1Date As Date = file1.FileCreated
            Dim file2Date As Date = file2.FileCreated
            ' For example, when dates are equal and the titles are "b" and "A", "b" > "a" returns
            ' 1, so "A" sorts first.
            If sDirection = "Ascending" Then
                If Date.Compare(file1Date, file2Date) > 0 Then Return 1
                If Date.Compare(file1Date, file2Date) < 0 Then Return -1

                dpLog("Files with the same date: " & file1.FileTitle & " :: " & file2.FileTitle, "")
                'By default, we sort the hits alphabetically...

                If LCase(file1.FileTitle) > LCase(file2.FileTitle) Then
                    Return 1
                End If

                If LCase(file1.FileTitle) < LCase(file2.FileTitle) Then
                    Return -1
                End If
            Else
                ' The descending branch inverts both the date result and the title result, so
                ' files with equal dates then sort titles from Z to A.
                If Date.Compare(file1Date, file2Date) < 0 Then Return 1
                If Date.Compare(file1Date, file2Date) > 0 Then Return -1
                If LCase(file1.FileTitle) > LCase(file2.FileTitle) Then
                    Return -1
                End If

                If LCase(file1.FileTitle) < LCase(file2.FileTitle) Then
                    Return 1
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Failure in Create Date Compare")
        End Try

        ' Reached when both date and title match, or after a caught exception.
        dpLog("Found matchine create dates and names! ", file1.FullPath, True)
        Return 0
    End Function
End Class

Class ExtensionComparer
    Implements IComparer
    Private sDirection As String = "Ascending"

    Public Sub New(ByVal sInit As String)
        sDirection = sInit
    End Sub

    Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare
        If TypeOf info1 Is IO.DirectoryInfo OrElse TypeOf info2 Is IO.DirectoryInfo Then
            Return 0
        End If
        Dim file1 As MinFileInfo = CType(info1, MinFileInfo)
        Dim file2 As MinFileInfo = CType(info2, MinFileInfo)
        ' Lowercasing makes ".JPG" and ".jpg" count as the same extension before the title
        ' tie-break.
        Dim file1ext As String = LCase(file1.FileExtension)
        Dim file2ext As String = LCase(file2.FileExtension)

        If sDirection = "Ascending" Then
            If file1ext > file2ext Then Return 1
            If file1ext < file2ext Then Return -1

            If LCase(file1.FileTitle) > LCase(file2.FileTitle) Then Return 1
            If LCase(file1.FileTitle) < LCase(file2.FileTitle) Then Return -1
        Else
            If file1ext < file2ext Then Return 1
            If file1ext > file2ext Then Return -1

            If LCase(file1.FileTitle) < LCase(file2.FileTitle) Then Return 1
            If LCase(file1.FileTitle) > LCase(file2.FileTitle) Then Return -1
        End If

        Return 0
    End Function
End Class

Class TitleComparer
    Implements IComparer
    Private sDirection As String = "Ascending"
    ''' <summary>
    ''' Counts Compare calls on this instance, used only for test-mode progress logging.
    ''' </summary>
    Private callCount As Long = 0

    Public Sub New(ByVal sInit As String)
        sDirection = sInit
    End Sub

    Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare
        Try
            ' The integer and floating-point divisions agree only when callCount is a multiple of
            ' 100. A message is therefore logged at calls 0, 100, 200 and so on; at 300 both sides
            ' are 3.
            If DP.dpIsTEST AndAlso callCount \ 100 = callCount / 100 Then
                dpLog("Called Title Compare: " & (callCount \ 100).ToString & " hundred times.")
            End If
            callCount += 1
        Catch ex As Exception
            dpEx(ex, "Failed callcount")
        End Try

        ' Directories compare as equal to anything, so they get no defined position relative to
        ' files.
        If TypeOf info1 Is IO.DirectoryInfo OrElse TypeOf info2 Is IO.DirectoryInfo Then
            Return 0
        End If
        Dim file1 As MinFileInfo = CType(info1, MinFileInfo)
        Dim file2 As MinFileInfo = CType(info2, MinFileInfo)
        Dim file1Title As String = LCase(file1.FileTitle)
        Dim file2Title As String = LCase(file2.FileTitle)

        If sDirection = "Ascending" Then
            If file1Title > file2Title Then Return 1
            If file1Title < file2Title Then Return -1
        Else
            If file1Title < file2Title Then Return 1
            If file1Title > file2Title Then Return -1
        End If
        Return 0
    End Function
End Class
#End Region
