' A stack is one record: a top image name, a sorted list of other member names, a display name and
' a type. FolderStacks serializes it to XML through these public fields. Stacks are built from a
' selection of images, and Replace yields a renamed copy.
Imports System.IO

Public Class ImageStack
    Public TopImageName As String
    ''' <summary>
    ''' Holds bare file names; FolderStacks combines them with the folder path when it needs full
    ''' paths.
    ''' </summary>
    Public OtherImageNames As New ArrayList
    Public StackName As String
    Public StackType As ImageStackType = ImageStackType.Similar


    Public Sub New()
        StackName = "Image Stack"
    End Sub

    ''' <summary>
    ''' When SelectedImage is given, its file name becomes the top; otherwise the first image
    ''' enumerated does. With titles a.jpg, b.jpg, c.jpg and SelectedImage "C:\P\b.jpg", the top is
    ''' b.jpg and the others are a.jpg and c.jpg.
    ''' </summary>
    Public Sub New(ByVal tImages As DP.dpImages, ByVal SelectedImage As String)
        Dim bFirst As Boolean = True
        StackName = "Image Stack"
        If Not String.IsNullOrEmpty(SelectedImage) Then
            TopImageName = Path.GetFileName(SelectedImage)
            bFirst = False
        End If

        For Each tImage As clImage In tImages
            If bFirst Then
                TopImageName = tImage.sTitle
                bFirst = False
            Else
                If tImage.sTitle <> TopImageName Then
                    OtherImageNames.Add(tImage.sTitle)
                End If
            End If
        Next
        OtherImageNames.Sort()
    End Sub

    ''' <summary>
    ''' The original stack is left unchanged. Every exact, case-sensitive match is renamed, and the
    ''' copied list keeps the original order without re-sorting.
    ''' </summary>
    Public Function Replace(ByVal oldImageName As String, ByVal newImageName As String) As ImageStack
        Dim tImageStack As New ImageStack
        Dim tstring As String
        oldImageName = Path.GetFileName(oldImageName)
        newImageName = Path.GetFileName(newImageName)

        If TopImageName = oldImageName Then
            tImageStack.TopImageName = newImageName
        Else
            tImageStack.TopImageName = TopImageName    'Set the top one to be whatever was in the original top
        End If

        For Each tstring In OtherImageNames
            If tstring = oldImageName Then
                tImageStack.OtherImageNames.Add(newImageName)
            Else
                tImageStack.OtherImageNames.Add(tstring)    'Add all others
            End If
        Next

        tImageStack.StackType = StackType
        tImageStack.StackName = StackName
        Return tImageStack
    End Function
End Class
