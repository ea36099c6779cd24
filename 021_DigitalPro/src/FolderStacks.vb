' Per-folder image stacks are kept in a hidden XML file, "dpinfo.xml", inside each folder. The
' constructor deserializes that file into ourFolderInfo and builds two sorted name lists from it:
' stack tops and hidden members. Add, Remove and Replace change StackArray, and Save writes the
' whole object back. Instances loaded from an existing file are registered in the shared
' AllStackArrays. MoveStackInfo looks up or loads the source and destination folders there, then
' carries a stack record across when an image is moved or copied.
Imports System.Xml.Serialization
Imports System.IO


Public Class FolderStacks
    ''' <summary>
    ''' Root object written to the XML file; XmlArrayItem gives XmlSerializer the element type of
    ''' the untyped list, so each entry reads back as an ImageStack.
    ''' </summary>
    Public Class dpFolderInfo
        Public Version As Integer = 1
        <XmlArray(), XmlArrayItem(GetType(ImageStack))> Public StackArray As New DP.dpArrayList
    End Class

    Public Const TEXT_STACK As String = "Stack Selected Images"
    Public Const TEXT_UNSTACK As String = "Un-Stack Selected Images"

    Public ourFolderInfo As New dpFolderInfo
    ''' <summary>
    ''' Both lists hold bare file names without the folder, and both are re-sorted after every
    ''' change so that BinarySearch on them stays valid.
    ''' </summary>
    Friend HiddenFileArray As New DP.dpArrayList   'A temp array of the actaul stack info
    Friend StackTopFileArray As New DP.dpArrayList   'A temp array of the actaul stack info
    ''' <summary>
    ''' Shared across all instances; an instance joins only when its folder already had a stack
    ''' file, and leaves only through Dispose.
    ''' </summary>
    Private Shared AllStackArrays As New DP.dpArrayList

    Private Shared StackFileName As String = "dpinfo.xml"
    ''' <summary>
    ''' Derived from the stack file path, e.g. folder "C:\Pics" gives "C:\Pics\dpinfo.xml" and so
    ''' Folder "C:\Pics"; MoveStackInfo matches folders against this value.
    ''' </summary>
    Friend ReadOnly Property Folder() As String
        Get
            Return Path.GetDirectoryName(mvar_StackFile)
        End Get
    End Property

    Private mvar_StackFile As String
    Private mvar_FolderPath As String
    ''' <summary>
    ''' Set when construction throws, so that Save leaves an unreadable file untouched.
    ''' </summary>
    Private mvar_LoadFailed As Boolean
    ''' <summary>
    ''' A cached instance is used for each folder when one is registered; otherwise the folder's
    ''' file is read fresh. The stack record moves only when the source image tops a stack and the
    ''' destination name tops none.
    ''' </summary>
    Public Shared Sub MoveStackInfo(ByVal fromImage As clImage, ByVal destImage As clImage, ByVal bCopy As Boolean)
        Dim destCollections As FolderStacks = Nothing
        Dim fromCollections As FolderStacks = Nothing
        Dim destStack As ImageStack
        Dim fromStack As ImageStack
        Dim newStack As ImageStack

        Try
            'find info for from and image
            For Each aFolderStacks As FolderStacks In AllStackArrays
                If aFolderStacks.Folder = Path.GetDirectoryName(fromImage.sFullPath) Then
                    fromCollections = aFolderStacks
                    Exit For
                End If
            Next

            'If the stack info has changed since this last launched the update
            If fromCollections Is Nothing Then
                fromCollections = New FolderStacks(Path.GetDirectoryName(fromImage.sFullPath))
            End If

            ' Non-Nothing only when the source image is the top of a stack in its folder; hidden
            ' members are handled in the Else branch.
            fromStack = fromCollections.GetStack(fromImage.sFullPath)

            'find info for the new image
            For Each aFolderStacks As FolderStacks In AllStackArrays
                If aFolderStacks.Folder = Path.GetDirectoryName(destImage.sFullPath) Then
                    destCollections = aFolderStacks
                    Exit For
                End If
            Next

            'If the stack info has changed since this last launched the update
            If destCollections Is Nothing Then
                destCollections = New FolderStacks(Path.GetDirectoryName(destImage.sFullPath))
            End If

            destStack = destCollections.GetStack(destImage.sFullPath)
            'check if the file was moved or copied
            If destStack Is Nothing AndAlso Not fromStack Is Nothing Then
                'get previous stack
                newStack = fromStack.Replace(fromImage.sFullPath, destImage.sFullPath)  'Replace old name with new name

                ' newStack is a renamed copy, so fromStack stays intact and can still be found and
                ' removed from the source folder below.
                destCollections.Add(newStack)
                destCollections.Save()

                'If the stack info has changed since this last launched the update
                destCollections = New FolderStacks(Path.GetDirectoryName(destImage.sFullPath))

                ' On a move the source folder loses the record and its members are un-hidden
                ' through Remove; on a copy both folders keep a stack.
                If bCopy = False Then
                    'Now reset the old info
                    fromCollections.Remove(fromStack)
                    fromCollections.Save()
                End If
            Else
                ' The source was not a stack top, so it may be a hidden member listed in a
                ' destination-folder stack, e.g. renaming "a.jpg" to "b.jpg" in the same folder.
                ' If destStack already exists, nothing is changed.
                If destStack Is Nothing Then
                    If destCollections.Replace(fromImage.sFullPath, destImage.sFullPath) = True Then
                        destCollections.Save()
                        destCollections = New FolderStacks(Path.GetDirectoryName(destImage.sFullPath))
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure is reported and swallowed, so a move or copy never fails because of
            ' stack data.
            dpEx(ex, "Failed to move stack information", False)
        End Try
    End Sub

    ''' <summary>
    ''' Only hidden members are searched, by file name and case-sensitively, and only the first
    ''' match is renamed before returning True.
    ''' </summary>
    Public Function Replace(ByVal fromName As String, ByVal toName As String) As Boolean
        Dim itemPos As Integer
        For Each tStack As ImageStack In ourFolderInfo.StackArray
            itemPos = tStack.OtherImageNames.IndexOf(Path.GetFileName(fromName))

            If itemPos >= 0 Then
                tStack.OtherImageNames(itemPos) = Path.GetFileName(toName)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Reads the folder's file afresh on every call instead of using a registered instance; returns
    ''' Nothing when the image tops no stack.
    ''' </summary>
    Public Shared Function GetStackedImagesExternal(ByVal tImageName As String, ByVal bHidden As Boolean) As SortedList
        Dim fStacks As New FolderStacks(Path.GetDirectoryName(tImageName))
        Return fStacks.GetStackedImages(tImageName, bHidden)
    End Function


    Sub New()

    End Sub
    ''' <summary>
    ''' A missing file leaves an empty dpFolderInfo and does not create the file. Any read or parse
    ''' error sets mvar_LoadFailed, which blocks later saves.
    ''' </summary>
    Public Sub New(ByVal FolderPath As String)
        Dim sStackfile As String
        Dim mySerializer As XmlSerializer
        Dim fStream As StreamReader
        Dim tStack As ImageStack
        Dim tString As String

        dpLog("Start creating Stacks for: " & FolderPath, "", False)

        sStackfile = Path.Combine(FolderPath, StackFileName)
        Try
            mvar_StackFile = sStackfile
            mvar_FolderPath = FolderPath
            If File.Exists(sStackfile) Then
                fStream = New StreamReader(sStackfile)

                'do not create the xml file if it doesn't exist yet
                Try
                    mySerializer = New XmlSerializer(GetType(dpFolderInfo))
                    ourFolderInfo = CType(mySerializer.Deserialize(fStream), dpFolderInfo)

                    ' The caches are filled in stack order and sorted once after loading.
                    For Each tStack In ourFolderInfo.StackArray
                        StackTopFileArray.Add(tStack.TopImageName)
                        For Each tString In tStack.OtherImageNames
                            HiddenFileArray.Add(tString)
                        Next
                    Next
                Finally
                    If fStream Is Nothing = False Then fStream.Dispose()
                End Try
                ' Only folders that already have a stack file are cached for MoveStackInfo.
                AllStackArrays.Add(Me)
            End If

            ' Runs even when no file exists, leaving empty but valid lists.
            StackTopFileArray.Sort()
            HiddenFileArray.Sort()
        Catch ex As Exception
            mvar_LoadFailed = True
            dpEx(ex, "Failed to create image stack", False)
        End Try
        dpLog("Finished creating Stacks for: " & FolderPath, "", False)
    End Sub

    ''' <summary>
    ''' There is no duplicate check: adding a second stack with the same top keeps both, and
    ''' GetStack returns the earlier one. The change is saved immediately.
    ''' </summary>
    Public Sub Add(ByVal newStack As ImageStack)
        Dim tString As String
        ourFolderInfo.StackArray.Add(newStack)

        StackTopFileArray.Add(newStack.TopImageName)
        For Each tString In newStack.OtherImageNames
            HiddenFileArray.Add(tString)
        Next
        StackTopFileArray.Sort()
        HiddenFileArray.Sort()
        Save()
    End Sub

    ''' <summary>
    ''' Members are un-hidden by their full path, because the images were hidden directly. The bare
    ''' names are then dropped from the caches, and the stack is removed and saved.
    ''' </summary>
    Public Sub Remove(ByVal removeStack As ImageStack)
        Try
            'Before deleting we need to make all stacked bye relative names fully qualified and direct hte pubimages to un hide sthem  because we are hiding them directly
            ' bypassing rebuild
            For Each fileName As String In removeStack.OtherImageNames
                resCode.fMain.pubImages.UnHideImage(Path.Combine(Me.mvar_FolderPath, fileName))
                HiddenFileArray.Remove(fileName)
            Next

            'also un-hide the parent image
            StackTopFileArray.Remove(removeStack.TopImageName)
            ourFolderInfo.StackArray.Remove(removeStack)
            Save()
        Catch ex As Exception
            dpEx(ex, "Failed to un-stack images", False)
        End Try
    End Sub
    Public Sub Save()
        Dim myserializer As XmlSerializer
        Dim fStream As StreamWriter
        Dim fInfo As FileInfo
        ' A file that could not be read is kept as it is on disk.
        If mvar_LoadFailed Then Return
        Try
            ' The hidden attribute is cleared first because opening a hidden file for overwrite
            ' with StreamWriter throws UnauthorizedAccessException.
            If File.Exists(mvar_StackFile) Then
                fInfo = New FileInfo(mvar_StackFile)
                fInfo.Attributes = fInfo.Attributes And (Not FileAttributes.Hidden)
            End If

            ' This writes the file even when no stacks are left.
            fStream = New StreamWriter(mvar_StackFile)

            Try
                myserializer = New XmlSerializer(GetType(dpFolderInfo))
                myserializer.Serialize(fStream, ourFolderInfo)
            Finally
                If fStream Is Nothing = False Then fStream.Dispose()
            End Try

            ' Re-applies Hidden so the data file stays out of normal folder listings.
            fInfo = New FileInfo(mvar_StackFile)
            fInfo.Attributes = fInfo.Attributes Or FileAttributes.Hidden
        Catch ex As Exception
            dpEx(ex, "Failed to save Image Stacks", False)
        End Try
    End Sub

    ''' <summary>
    ''' Matches only stack tops: first by file name ignoring case, so "C:\Pics\IMG_1.JPG" finds top
    ''' "img_1.jpg", then by exact full path. A hidden member returns Nothing.
    ''' </summary>
    Friend Function GetStack(ByVal sImageName As String) As ImageStack
        For Each tStack As ImageStack In ourFolderInfo.StackArray
            If String.Equals(tStack.TopImageName, Path.GetFileName(sImageName), StringComparison.OrdinalIgnoreCase) Then
                Return tStack
            End If

            If Path.Combine(mvar_FolderPath, tStack.TopImageName) = sImageName Then
                Return tStack
            End If
        Next
        Return Nothing
    End Function

    Friend Function IsImageStacked(ByVal tImage As clImage) As Boolean
        ' The folder comparison ignores case; an image from another folder is never reported as
        ' stacked here.
        If LCase(mvar_FolderPath) <> LCase(Path.GetDirectoryName(tImage.sFullPath)) Then
            Return False
        Else
            'If this image is the first file in the stack then...
            If StackTopFileArray.BinarySearch(tImage.sTitle) >= 0 Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when sImageName tops no stack. Each member, plus the top unless bHiddenOnly,
    ''' is loaded as a clImage and keyed by sTitle; two equal titles make SortedList.Add throw.
    ''' </summary>
    Friend Function GetStackedImages(ByVal sImageName As String, ByVal bHiddenOnly As Boolean) As SortedList
        Dim tImages As New SortedList

        Dim aStack As ImageStack = GetStack(sImageName)
        If aStack Is Nothing Then
            Return Nothing
        End If

        If bHiddenOnly = False Then
            'Spoof the Top Stack object into a clImage
            Dim tImage As New clImage
            tImage.Init(Path.Combine(mvar_FolderPath, aStack.TopImageName), Nothing, True)
            tImage.MetaLoad(DP.DPDB.dbSession, True, True, False, True)
            tImages.Add(tImage.sTitle, tImage)
        End If

        For Each tString As String In aStack.OtherImageNames
            'Spoof other files into clImages as well
            Dim tImage2 As New clImage

            tImage2.Init(Path.Combine(mvar_FolderPath, tString), Nothing, True)
            tImage2.MetaLoad(DP.DPDB.dbSession, True, True, False, True)
            tImages.Add(tImage2.sTitle, tImage2)
        Next
        Return tImages
    End Function

    ''' <summary>
    ''' Only unregisters the instance from the shared cache; nothing is saved.
    ''' </summary>
    Public Sub Dispose()
        AllStackArrays.Remove(Me)
    End Sub

End Class
