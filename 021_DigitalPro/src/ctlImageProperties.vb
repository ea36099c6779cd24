' Shows one image's metadata in a DevExpress vertical property grid. ShowInfo keeps the metadata
' object in a field and binds it to the grid as SelectedObject. The grid then raises
' CustomDrawRowValueCell for each value cell it paints, and the handler replaces that cell's text
' using the same stored object. It picks the value by row name and, for rows with several cells,
' by the caption of that cell's row properties. Until ShowInfo has run, the handler exits at once
' and the grid's own text stays.
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraVerticalGrid.Rows
Public Class ctlImageProperties
    ''' <summary>
    ''' The metadata shared by ShowInfo and the draw handler; only ShowInfo assigns it, so it stays
    ''' Nothing until the first non-Nothing call.
    ''' </summary>
    Dim mvar_ImageInfo As imageDB.ImageMetaData

    ''' <summary>
    ''' Prefers the ISO tag and falls back to NikonISO only when ISO is zero or less; for example
    ''' ISO 0 with NikonISO 400 gives displayLong(400), and both zero or less gives "unknown".
    ''' </summary>
    Private Function displayISO(ByVal pEXIF As imageDB.EXIFData) As String

        If pEXIF.ISO > 0 Then
            Return exifCode.displayLong(pEXIF.ISO)
        ElseIf pEXIF.NikonISO > 0 Then
            Return exifCode.displayLong(pEXIF.NikonISO)
        Else
            Return "unknown"

        End If


    End Function

    ''' <summary>
    ''' A Nothing argument returns before anything changes, so the previously shown image and its
    ''' stored field remain in place.
    ''' </summary>
    Friend Sub ShowInfo(ByVal OurInfo As imageDB.ImageMetaData)
        If OurInfo Is Nothing Then Exit Sub

        ' Stored before the grid is bound, so any cell drawn for the new object reads this object
        ' rather than the previous one.
        Me.mvar_ImageInfo = OurInfo
        dpLog("Begin showinfo of: " & OurInfo.FullPath, "", False)
        Try

            ' The grid builds its cells from this object's properties; the draw handler below only
            ' changes the text shown, not the bound values.
            gridDImages.SelectedObject = OurInfo
            With OurInfo
                Me.Text = "Data for: " & .FileTitle
            End With

            dpLog("End showinfo of: " & OurInfo.FullPath, "", False)
        Catch ex As Exception
            dpEx(ex, "Failed to show info for: " & currentImageInfo.FullPath, False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once per value cell being painted and sets only e.CellText, so rows not named here keep
    ''' the grid's default text. Any exception is logged and swallowed, so one failing cell does not
    ''' stop the grid from drawing.
    ''' </summary>
    Private Sub gridDImages_CustomDrawRowValueCell(ByVal sender As Object, ByVal e As DevExpress.XtraVerticalGrid.Events.CustomDrawRowValueCellEventArgs) Handles gridDImages.CustomDrawRowValueCell


        If mvar_ImageInfo Is Nothing Then Exit Sub

        Try
            ' These strings must match the row names set on the grid exactly; a renamed row
            ' silently falls back to default text.
            Select Case e.Row.Name
            Case "rowFileCreated"

                    ' When the EXIF date is Nothing the cell keeps whatever text the grid produced
                    ' from the bound property.
                    If mvar_ImageInfo.EXIF.DateTime IsNot Nothing Then
                        e.CellText = mvar_ImageInfo.EXIF.DateTime.ToString
                    End If


                ' This row has several cells; GetRowProperties(e.CellIndex) returns the one being
                ' drawn and its Caption selects width or height.
                Case "rowFileDimensions"

                    Dim rR1 As RowProperties
                    rR1 = e.Row.GetRowProperties(e.CellIndex)

                    With rR1
                        .Format.FormatType = FormatType.Numeric
                        .Format.FormatString = "##,###p"
                    End With

                    Select Case rR1.Caption
                        Case "Width"
                            ' The "p" is a literal suffix after the grouped digits, so a width of
                            ' 4288 shows as "4,288p"; a width of 0 shows only "p" because "#"
                            ' places print no zero.
                            e.CellText = Format(mvar_ImageInfo.Width, "##,###p")
                        Case "Height"
                            e.CellText = Format(mvar_ImageInfo.Height, "##,###p")
                    End Select

                Case "rowEXIFWBQualty"
                    Dim rR1 As RowProperties
                    rR1 = e.Row.GetRowProperties(e.CellIndex)
                Select Case rR1.Caption
                    Case "WB"
                        If mvar_ImageInfo.EXIF.WB <> "" Then

                            ' Str puts a leading space before non-negative numbers, so WB "Auto"
                            ' with WBAdj 0 shows "Auto" plus two spaces and "0".
                            e.CellText = mvar_ImageInfo.EXIF.WB & " " & Str(mvar_ImageInfo.EXIF.WBAdj)
                        Else
                            e.CellText = "unknown"
                        End If

                    Case "Quality"
                        e.CellText = mvar_ImageInfo.EXIF.Quality
                End Select


                Case "rowFileLength"
                    ' Grouped with commas, so 1234567 shows as "1,234,567"; a length of 0 gives an
                    ' empty cell because every place is "#".
                    e.CellText = Format(mvar_ImageInfo.FileLength, "###,###,###,###,###")
                Case "rowEXIFSharpening"

                    e.CellText = mvar_ImageInfo.EXIF.Sharpen

                Case "rowEXIFFocusMode"
                    e.CellText = mvar_ImageInfo.EXIF.FocusMode

                Case "rowEXIFMeterEComp"
                    Dim rR1 As RowProperties
                    rR1 = e.Row.GetRowProperties(e.CellIndex)
                    Select Case rR1.Caption
                        Case "Meter"
                            ' Metering needs both a non-Nothing bound cell value and EXIF data; if
                            ' either is missing the cell shows "N/A".
                            If e.CellValue IsNot Nothing AndAlso mvar_ImageInfo.HasEXIF Then
                                e.CellText = exifCode.displayMeteringMode(mvar_ImageInfo, mvar_ImageInfo.EXIF.MeteringMode)
                            Else
                                e.CellText = "N/A"
                            End If

                        Case "E.Comp"
                            If mvar_ImageInfo.HasEXIF Then
                                e.CellText = exifCode.displayRational(mvar_ImageInfo.EXIF.EComp)
                            Else
                                e.CellText = "N/A"
                            End If
                    End Select


                ' ISO text comes from displayISO, so a file with EXIF but no usable ISO value
                ' shows "unknown" rather than "N/A".
                Case "rowEXIFISOSensor"
                    Dim rR1 As RowProperties
                    rR1 = e.Row.GetRowProperties(e.CellIndex)
                    Select Case rR1.Caption
                        Case "ISO"

                            If mvar_ImageInfo.HasEXIF Then
                                e.CellText = (displayISO(mvar_ImageInfo.EXIF))
                            Else
                                e.CellText = "N/A"
                            End If
                        Case "Sensor"
                            If mvar_ImageInfo.HasEXIF Then
                                e.CellText = mvar_ImageInfo.EXIF.AFPos
                            Else
                                e.CellText = "N/A"
                            End If
                    End Select
                Case "rowEXIFfStopProgram"
                    Dim rR1 As RowProperties
                    rR1 = e.Row.GetRowProperties(e.CellIndex)
                    Select Case rR1.Caption
                        Case "fStop"
                            If mvar_ImageInfo.HasEXIF Then
                                e.CellText = "f " & exifCode.displayNormalRational(mvar_ImageInfo.EXIF.FStop)
                            Else
                                e.CellText = "N/A"
                            End If

                        Case "Program"
                            If mvar_ImageInfo.HasEXIF Then
                                ' The stored Program value is cast to the ExposureProgram enum
                                ' before it is turned into text.
                                e.CellText = exifCode.displayExposureProgram(CType(mvar_ImageInfo.EXIF.Program, exifCode.ExposureProgram))

                            Else
                                e.CellText = "N/A"
                            End If
                    End Select
                Case "rowEXIFShutterFocal"
                    Dim rR1 As RowProperties
                    rR1 = e.Row.GetRowProperties(e.CellIndex)
                    Select Case rR1.Caption
                        Case "Shutter"
                            If mvar_ImageInfo.HasEXIF Then

                                e.CellText = exifCode.displayNormalRational(mvar_ImageInfo.EXIF.ShutterSpeed) & " s"
                            Else
                                e.CellText = "N/A"
                            End If
                        ' The caption includes the colon; "Focal" without it would match no case
                        ' and leave the default text.
                        Case "Focal:"
                            If mvar_ImageInfo.HasEXIF Then
                                e.CellText = exifCode.displayNormalRational(mvar_ImageInfo.EXIF.FocalLength) & " mm"
                            Else
                                e.CellText = "N/A"
                            End If
                    End Select

                Case "rowEXIFLens"
                    Dim sLens As String
                    ' Unlike most EXIF rows, this one is not gated on HasEXIF; a Nothing or empty
                    ' result from displayLensInfo is what turns into "N/A".
                    sLens = exifCode.displayLensInfo(mvar_ImageInfo)

                    If sLens Is Nothing OrElse sLens = "" Then
                        e.CellText = "N/A"
                    Else
                        e.CellText = sLens
                    End If
                Case "rowEXIFFlash"
                    If mvar_ImageInfo.HasEXIF Then
                        e.CellText = exifCode.displayNikonFlash(mvar_ImageInfo)
                    Else
                        e.CellText = "N/A"
                    End If

                ' Joins the category names with ", " and adds the separator only once text exists,
                ' so three categories give "A, B, C" and an empty collection leaves the cell
                ' blank.
                Case "rowIPTCCategories"
                    Dim i As Integer
                    Dim oCat As imageDB.Category
                    i = 25

                    e.CellText = ""
                    For Each oCat In mvar_ImageInfo.Categories
                        If e.CellText <> "" Then
                            e.CellText = e.CellText & ", "
                        End If
                        e.CellText = e.CellText & oCat.CategoryName
                        i += 25
                    Next

                ' Builds the keyword list the same way as categories: comma-separated names, blank
                ' when there are no keywords.
                Case "rowIPTCKeywords"
                    Dim i As Integer
                    Dim oKW As imageDB.Keyword
                    i = 25

                    e.CellText = ""
                    For Each oKW In mvar_ImageInfo.Keywords
                        If e.CellText <> "" Then
                            e.CellText = e.CellText & ", "
                        End If
                        e.CellText = e.CellText & oKW.KeywordName
                        i += 25
                    Next
                Case "rowEXIFCamera"
                    ' Reads the model directly without checking HasEXIF.
                    e.CellText = mvar_ImageInfo.EXIF.Model


                Case "rowEXIFColorTone"
                    Dim rR1 As RowProperties
                    rR1 = e.Row.GetRowProperties(e.CellIndex)
                    ' Shares one row between tone and colour space; the cell's caption decides
                    ' which of the two values is shown.
                    Select Case rR1.Caption
                        Case "Tone"
                            e.CellText = mvar_ImageInfo.EXIF.Tone
                        Case "Color"
                            e.CellText = mvar_ImageInfo.EXIF.PrintColorSpace()
                    End Select
                Case "rowEXIFCamera"
                    e.CellText = mvar_ImageInfo.EXIF.Model

                Case "rowIPTCCopyright"
                    e.CellText = mvar_ImageInfo.IPTC.Copyright
                Case "rowIPTCByline"
                    ' Only the byline is trimmed; the other IPTC fields are shown exactly as
                    ' stored.
                    e.CellText = Trim(mvar_ImageInfo.IPTC.Byline)
                Case "rowIPTCCaption"
                    e.CellText = mvar_ImageInfo.IPTC.Caption
                Case "rowIPTCByTitle"
                    e.CellText = mvar_ImageInfo.IPTC.ByTitle
                Case "rowIPTCCaptionWriter"
                    e.CellText = mvar_ImageInfo.IPTC.Caption_Writer
                Case "rowIPTCCity"
                    e.CellText = mvar_ImageInfo.IPTC.City
                Case "rowIPTCCountry"
                    e.CellText = mvar_ImageInfo.IPTC.Country_1
                Case "rowIPTCHeadline"
                    e.CellText = mvar_ImageInfo.IPTC.Headline
                Case "rowIPTCTitle"
                    e.CellText = mvar_ImageInfo.IPTC.Object_Name
                Case "rowIPTCSpecialInstructions"
                    e.CellText = mvar_ImageInfo.IPTC.Special_Instructions
                Case "rowIPTCReference"
                    e.CellText = mvar_ImageInfo.IPTC.Transref
                Case "rowIPTCSource"
                    e.CellText = mvar_ImageInfo.IPTC.Source
                Case "rowIPTCState"
                    e.CellText = mvar_ImageInfo.IPTC.State
                Case "rowIPTCCredit"
                    e.CellText = mvar_ImageInfo.IPTC.Credit
                Case "rowIPTCCode"
                    e.CellText = mvar_ImageInfo.IPTC.Country_0
                Case "rowIPTCCodedCategory"
                    e.CellText = mvar_ImageInfo.IPTC.Category
                Case "rowXMPRating"
                    ' The rating cell shows the image's Priority value converted with ToString.
                    e.CellText = mvar_ImageInfo.Priority.ToString
                Case "rowXMPGenre"
                    e.CellText = mvar_ImageInfo.XMP.IntellectualGenre
                Case "rowXMPLocation"
                    e.CellText = mvar_ImageInfo.XMP.Location

            End Select

        Catch ex As Exception
            ' Failures are logged per cell and not rethrown, so drawing continues for the
            ' remaining cells.
            dpEx(ex, "Unable to draw custom cell", False)
        End Try
    End Sub

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
