' Reads TIFF frames at a reduced scale. ReadScaledConvert reads a frame through the base decoder's
' ReadScaled and converts any result that is not 24bpp BGR to that format using a shared colour
' profile, falling back to the unconverted or freshly read image when a step throws. ReadInPieces
' opens a file, checks it and reads its ImageInfo, then settles on a scale ratio. It either reads
' the scaled image in one call or allocates a white canvas and fills it strip by strip: read a
' band of rows, resample it, then overlay it at a running vertical offset. Failures are reported
' through dpEx and return Nothing.
Imports System.IO
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ColorManagement
Imports Atalasoft.Imaging.ImageProcessing

Friend Class ResamplingTiffDecoder
    Inherits TiffDecoder
    ''' <summary>
    ''' Number of horizontal strips the source height is divided into. Because CInt rounds, the loop
    ''' can run one extra time. For example, a height of 1003 gives strips of 167 rows at offsets 0
    ''' to 835, then a final strip of 1 row at 1002.
    ''' </summary>
    Private Const NumberOfPieces As Int32 = 6

    Friend Function ReadScaledConvert(ByVal stream As IO.Stream, ByVal frameIndex As Int32, _
                                            ByVal scaleFactor As Double, ByVal progress As ProgressEventHandler) _
                                            As AtalaImage
        ' Static, so the profile is fetched once and kept across later calls on this instance.
        Static dos2adobe As ColorProfile = dpWorkspace.AdobeRGB
        Dim dos As AtalaImage = Nothing
        Try
            dos = MyBase.ReadScaled(stream, frameIndex, scaleFactor, progress)
            If dos Is Nothing Then
                Return Nothing
            End If
            Dim format As PixelFormat = dos.PixelFormat
            ' An image already in the target format is returned as is, and no conversion command
            ' is run.
            If format = PixelFormat.Pixel24bppBgr Then
                Return dos
            End If
            Dim cmd As ChangePixelFormatCommand = _
                                    New ChangePixelFormatCommand(PixelFormat.Pixel24bppBgr, dos2adobe)
            Dim converted As ImageResults = cmd.Apply(dos)
            ' The original is disposed only when the command produced a separate image. If the
            ' result is the source image itself, disposing it would destroy the image being
            ' returned.
            If Not converted.IsImageSourceImage Then
                dos.Dispose()
                Return converted.Image
            End If
            Return dos
        Catch ex As Exception
            ' If the read succeeded and only the conversion failed, the unconverted image is
            ' returned. Otherwise the base read is tried once more before giving up.
            dpEx(ex, "Failed to readscaled image", False)
            If dos IsNot Nothing Then
                Return dos
            End If
            Try
                Return MyBase.ReadScaled(stream, frameIndex, scaleFactor, progress)
            Catch ex2 As Exception
                dpEx(ex2, "Failed to readscaled with base reader image", False)
                Return Nothing
            End Try
        End Try
    End Function

    ''' <summary>
    ''' A ratio above 1 is replaced by a fraction chosen from the source width divided by it. For
    ''' example, width 4000 with ratio 1000 gives 4, so the ratio becomes 0.25. A ratio of 1 or less
    ''' is used directly as the scale.
    ''' </summary>
    Friend Function ReadInPieces(ByVal filename As String, ByVal ratio As Double) As AtalaImage
        Dim frame As Int32 = 0
        ' FileShare.ReadWrite lets the file stay open for writing elsewhere while this read is in
        ' progress.
        Dim fs As New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        If Not IsValidFormat(fs) Then
            fs.Close()
            Return Nothing
        End If
        ' IsValidFormat reads from the stream, so it is rewound before the header is parsed.
        fs.Seek(0, SeekOrigin.Begin)
        Dim ii As ImageInfo = Nothing
        Try
            ii = GetImageInfo(fs, frame)
        Catch iie As Exception
            dpEx(iie, "Failed to read image info for file: " & filename, False)
            fs.Close()
            Return Nothing
        End Try
        'FIRST, LETS CHECK TO SEE IF WE CAN HANDLE READING THIS IN FULL!
        ' IF NOT - GO TO THE REGION READER
        '--------------------------RESIZE THE IMAGE IF IT IS HUGE--------------------
        If ratio > 1 Then
            ' Width 6000 with ratio 200 gives 30, which falls in the 11 to 99 band and yields 0.1.
            ' Any result of 100 or more yields 0.5.
            Dim scaledWidth As Int32 = CInt(ii.Size.Width / ratio)
            Select Case scaledWidth
                Case 0
                    ratio = 1
                Case 1
                    ratio = 1
                Case 2
                    ratio = 0.5
                Case 3
                    ratio = 0.3
                Case 4
                    ratio = 0.25
                Case 5
                    ratio = 0.2
                Case 6 To 10
                    ratio = 0.15
                Case 11 To 99
                    ratio = 0.1
                Case Else
                    ' Reading with resampling is too slow for TIFFs > 100 megapixels 
                    ratio = 0.5
            End Select
        End If
        '---------------------------------------------------------------------------
        Dim newWidth As Int32 = CInt(ii.Size.Width * ratio)
        ' The canvas size for the strip path. The one-call path below does not use these values.
        Dim newHeight As Int32 = CInt(ii.Size.Height * ratio)
        Dim workspace As Workspace = New Workspace()
        ' Single read path. The Finally block closes the stream whether the read succeeds or
        ' throws.
        If SPLicense.IsDP6(False) Then
            Try
                workspace.Image = ReadScaled(fs, frame, ratio, Nothing)
                Return workspace.Image
            Catch exe As Exception
                If Not workspace Is Nothing Then
                    workspace.Dispose()
                End If
                Return Nothing
            Finally
                fs.Close()
                fs.Dispose()
            End Try
        Else
            Try
                ' A white canvas in the source pixel format, which the resampled strips are
                ' overlaid onto.
                workspace.Image = New AtalaImage(newWidth, newHeight, ii.PixelFormat, Color.White)
            Catch ex As Exception
                dpEx(ex, "Unable to allocate Atalimage for image", False)
                ' When allocation fails, the canvas dimensions and the ratio are halved together
                ' so that the strips still fit. For example, 0.25 becomes 0.125.
                ' GetTotalMemory(True) forces a collection before the second attempt.
                newWidth = newWidth \ 2
                newHeight = newHeight \ 2
                ratio = ratio / 2.0
                Try
                    dpLog("Memory before GC is: " & GC.GetTotalMemory(False).ToString, "", True)
                    dpLog("Memory after GC is: " & GC.GetTotalMemory(True).ToString, "", True)
                    workspace.Image = New AtalaImage(newWidth, newHeight, ii.PixelFormat, Color.White)
                Catch ex2 As Exception
                    dpEx(ex2, "Failed to allocate smaller TIFF region", False)
                    If fs IsNot Nothing Then
                        fs.Close()
                    End If
                    Return Nothing
                End Try
            End Try
        End If
        workspace.AutoDispose = False

        ' Code that wishes to perform certain transformations to large images can
        ' always suffer from OutOfMemoryException if the output images are large.
        ' This will allow memory throttling as well as wider access to possible 
        ' supported transforms in the future.

        Dim height As Int32 = CInt(ii.Size.Height / NumberOfPieces)
        Dim width As Int32 = ii.Size.Width
        ' The scale is applied to each strip separately. Because each strip is rounded on its own,
        ' the summed strip heights can differ by a few rows from newHeight. For example, 167 rows
        ' at 0.1 gives 17.
        Dim size As Size = New Size(CInt(width * ratio), CInt(height * ratio))
        Dim sourceSize As Size = New Size(width, height)
        Dim transformedRowOffset As Int32 = 0
        Dim resamplingComand As ResampleCommand = New ResampleCommand(size, ResampleMethod.Hamming)
        Dim rowOffset As Int32 = 0
        Dim subImage As AtalaImage = Nothing
        Dim transformedSubImage As AtalaImage = Nothing
        Try
            For rowOffset = 0 To ii.Size.Height - 1 Step height
                ' The last strip is cut to the rows that remain, and a new ResampleCommand is
                ' built for its smaller output size.
                If (rowOffset + height) > ii.Size.Height Then
                    height = ii.Size.Height - rowOffset
                    sourceSize = New Size(width, height)
                    size = New Size(CInt(width * ratio), CInt(height * ratio))
                    resamplingComand = New ResampleCommand(size, ResampleMethod.Hamming)
                End If
                ' The stream is rewound before every region read.
                fs.Seek(0, SeekOrigin.Begin)
                Try
                    dpLog(String.Format("Before ReadRegion Memory: {0:###,###,###,###}", GC.GetTotalMemory(False)), "", False)
                    ' Each band spans the full source width, starting at rowOffset.
                    subImage = ReadRegion(fs, New Rectangle(New Point(0, rowOffset), sourceSize), frame, Nothing)
                    dpLog(String.Format("After ReadRegion Memory: {0:###,###,###,###}", GC.GetTotalMemory(False)), "", False)
                Catch rre As Exception
                    dpEx(rre, "Failed to Read Region for file: " & filename, False)
                    If Not subImage Is Nothing Then
                        subImage.Dispose()
                    End If
                    dpLog("After ReadRegion Exception Memory: " & GC.GetTotalMemory(False).ToString, "", False)
                    ' A single retry is made after a forced collection. A second failure abandons
                    ' the whole image.
                    Try
                        If Not subImage Is Nothing Then
                            subImage.Dispose()
                        End If
                        GC.Collect()
                        dpLog("Before GC ReadRegion Memory: " & GC.GetTotalMemory(False).ToString, "", False)
                        subImage = ReadRegion(fs, New Rectangle(New Point(0, rowOffset), sourceSize), frame, Nothing)
                        dpLog("After GC ReadRegion Memory: " & GC.GetTotalMemory(False).ToString, "", False)
                    Catch ex2 As Exception
                        'Out Of Memory Exception can't recover from this :(
                        If Not subImage Is Nothing Then
                            subImage.Dispose()
                        End If
                        dpEx(ex2, "Exception within exception!", False)
                        workspace.Dispose()
                        Return Nothing
                    End Try
                End Try

                ' The Finally block disposes the source strip whether resampling succeeds or
                ' fails.
                Try
                    ' transform it
                    transformedSubImage = resamplingComand.Apply(subImage).Image

                Catch ex As Exception
                    dpEx(ex, "Failed to Resample Region for file: " & filename, False)
                    subImage.Dispose()
                    workspace.Dispose()
                    Return Nothing
                Finally
                    If Not subImage Is Nothing Then
                        subImage.Dispose()
                    End If
                End Try
                ' put it back where it goes
                Try
                    ' The strip is placed at transformedRowOffset, which is measured in canvas
                    ' coordinates, not source rows.
                    workspace.ApplyCommand(New OverlayCommand(transformedSubImage, New Point(0, transformedRowOffset)))
                Catch ex As Exception
                    dpEx(ex, "Failed to Overlay Region for file: " & filename, False)
                    subImage.Dispose()
                    transformedSubImage.Dispose()
                    workspace.Dispose()
                    Return Nothing
                End Try
                ' get rid of what we don't need
                Try
                    ' Both strip images are released before the next band is read, so only one
                    ' band is held in memory at a time.
                    dpLog(String.Format("Before Dispose Memory: {0:###,###,###,###}", GC.GetTotalMemory(False)), "", False)
                    subImage.Dispose()
                    transformedSubImage.Dispose()
                    dpLog(String.Format("After Dispose Memory: {0:###,###,###,###}", GC.GetTotalMemory(False)), "", False)
                Catch ex As Exception
                    dpEx(ex, "Failed to dispose of regions for file: " & filename, False)
                End Try

                ' The offset advances by the scaled strip height, so each strip lands directly
                ' below the previous one.
                transformedRowOffset += size.Height
            Next
            ' The canvas now holds every resampled strip and is returned. The stream is closed in
            ' the Finally block.
            Return workspace.Image
        Catch ex As Exception
            dpEx(ex, "Failed to use region based reader! on: " & filename, False)
            workspace.Dispose()
            Return Nothing
        Finally
            ' This runs on every exit from the strip loop, including early returns, so the file
            ' handle and any leftover strip images are released.
            If Not fs Is Nothing Then
                fs.Close()
            End If
            If Not subImage Is Nothing Then
                subImage.Dispose()
            End If
            If Not transformedSubImage Is Nothing Then
                transformedSubImage.Dispose()
            End If
        End Try
    End Function

End Class
