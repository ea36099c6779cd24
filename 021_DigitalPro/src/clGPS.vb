' Converts EXIF GPS rational coordinates to signed decimal degrees, imports a text GPS track log
' into stored TrackRange records, and stamps photos with positions from those ranges.
' ImportTrackLog reads consecutive Trackpoint lines and turns each adjacent pair into a range that
' runs from the first point's time to the second's, located at the first point. TagFiles walks
' every stored range and copies its latitude and longitude onto each ImageMetaData whose
' CaptureDate falls inside it, so it depends on ranges having been imported first.
Option Explicit On
Option Strict On

Imports exifCode
Imports DevExpress.Xpo
Imports DevExpress.Xpo.Logger
Imports DevExpress.Xpo.DB
Imports DevExpress.Data.Filtering
Imports DigitalPro.imageDB
Imports System.Environment
Imports Microsoft.Office.Interop
Imports System.Drawing.Imaging

Friend Class clGPS

  ''' <summary>
  ''' Sums degrees, minutes/60 and seconds/3600, each taken as a numerator/denominator ratio, then
  ''' applies the hemisphere sign; e.g. 47/1, 30/1, 36/1 with "S" gives -(47 + 0.5 + 0.01) = -47.51.
  ''' Any reference other than S or W counts as positive.
  ''' </summary>
  Public Shared Function ToDecimal(ByVal degreeStruct As exifCode.GPSInfo, ByVal sRef As String) As Double

    Dim modifier As Integer

    Select Case sRef
      Case Is = "N", "E"
        modifier = 1
      Case Is = "S", "W"
        modifier = -1
      Case Else
        modifier = 1

    End Select

    Return modifier * ((CDbl(degreeStruct.Degrees.Numerator) / CDbl(degreeStruct.Degrees.Denominator)) + (CDbl(degreeStruct.Minutes.Numerator) / CDbl(degreeStruct.Minutes.Denominator)) / 60 + (CDbl(degreeStruct.Seconds.Numerator) / CDbl(degreeStruct.Seconds.Denominator)) / 3600)

  End Function

  Public Shared Sub ImportTrackLog()

    Dim OFD As New OpenFileDialog
    OFD.Title = "Locate GPS Track Log to Import"
    OFD.Multiselect = False
    OFD.InitialDirectory = dpAppSettings.sWorkingDir
    OFD.Filter = "GPS track logs (*.txt)|*.txt"
    OFD.ShowDialog()

    Dim sFileName As String = OFD.FileName
    Dim sTab As String = Chr(9)

    If System.IO.File.Exists(sFileName) Then

      Dim sReader As New System.IO.StreamReader(sFileName)
      Dim sText As String
      Dim lastLine As String = Nothing
      Dim curLine As String = Nothing
      Dim lastFields() As String = Nothing
      Dim curFields() As String = Nothing

      Dim sBoundDate As String
      Dim DuplicatesDetected As Boolean = False
      Dim sCDuplicate As Boolean = False

      Try

        sText = sReader.ReadLine()

        Dim CDBoundDate As Date
        Dim tempCount As Integer
        Dim bReject As Boolean

        ' DuplicatesDetected is true while the previous line was a Trackpoint, meaning lastLine
        ' holds a point that the current one can be paired with.
        Do Until sText Is Nothing

          With Left(sText, 10)

            If .ToString = "Trackpoint" Then

              If Not DuplicatesDetected Then

                ' The first Trackpoint of a run only primes lastLine; no range is made until a
                ' second consecutive Trackpoint arrives.
                lastLine = Replace(sText, sTab, " ")
                DuplicatesDetected = True

              Else

                curLine = Replace(sText, sTab, " ")
                lastFields = Split(lastLine, " ")
                curFields = Split(curLine, " ")
                ' Tabs were turned into spaces before splitting, so fields 5 to 7 together hold
                ' the point's date and time text for Date.Parse.
                sBoundDate = lastFields(5) & " " & lastFields(6) & " " & lastFields(7)
                Dim bParseException As Boolean = False

                Try

                  CDBoundDate = Date.Parse(sBoundDate)

                Catch ex As Exception

                  ' An unparsable start time skips this pair; lastLine still advances.
                  bParseException = True

                End Try

                If Not bParseException Then


                  Dim CDC As XPCollection
                  CDC = New XPCollection(GetType(TrackRange), New BinaryOperator("FromTime", CDBoundDate, BinaryOperatorType.Equal))

                  ' A range whose FromTime already exists is skipped, so importing the same log
                  ' again adds no duplicate ranges.
                  If CDC.Count = 0 Then

                    Dim tr As New TrackRange(DPDB.dbSession)
                    ' Field 1 is a hemisphere letter followed by degrees and field 2 is minutes,
                    ' e.g. N47 and 30.6 give 47 + 30.6/60 = 47.51; any letter other than N (or E
                    ' for longitude) makes the value negative.
                    Dim latVal As Double = Val((lastFields(1)).Substring(1)) + Val(lastFields(2)) / 60
                    Dim longVal As Double = Val((lastFields(3)).Substring(1)) + Val(lastFields(4)) / 60
                    If lastFields(1).Substring(0, 1) = "N" Then tr.Latitude = latVal Else tr.Latitude = -1 * latVal
                    If lastFields(3).Substring(0, 1) = "E" Then tr.Longitude = longVal Else tr.Longitude = -1 * longVal

                    tr.FromTime = CDBoundDate
                    sBoundDate = curFields(5) & " " & curFields(6) & " " & curFields(7)
                    ' This parse sits outside the inner Try, so an unparsable end time falls to
                    ' the outer Catch and ends the whole import.
                    CDBoundDate = Date.Parse(sBoundDate)
                    tr.ToTime = CDBoundDate
                    tr.Save()
                    tempCount += 1

                    Dim bo() As BinaryOperator
                    ReDim bo(1)
                    bo(0) = New BinaryOperator("CaptureDate", tr.FromTime, BinaryOperatorType.GreaterOrEqual)
                    bo(1) = New BinaryOperator("CaptureDate", tr.ToTime, BinaryOperatorType.LessOrEqual)

                    Dim images As New XPCollection(GetType(ImageMetaData), New GroupOperator(GroupOperatorType.And, bo))
                    If images.Count > 0 Then

                      For Each photo As ImageMetaData In images

                      Next

                    End If

                  End If

                End If
                ' Advancing here chains the points, so each range's ToTime equals the next range's
                ' FromTime.
                lastLine = curLine

              End If

            Else

              ' Any non-Trackpoint line breaks the run, so no range spans across it.
              DuplicatesDetected = False

            End If

          End With

          sText = sReader.ReadLine
        Loop

      Catch ex As Exception

        DP.dpEx(ex, "Failure reading Track Log", True)

      Finally

        ' Closing in Finally releases the file even when reading or parsing fails.
        sReader.Close()

      End Try

    End If

  End Sub

  Public Shared Sub TagFiles()

    Dim tracks As New XPCollection(GetType(TrackRange))

    For Each track As TrackRange In tracks

      Dim bo() As BinaryOperator
      ReDim bo(1)
      ' Both bounds are inclusive, so a photo taken exactly at a shared boundary matches two
      ' ranges and keeps the values of whichever range is processed last.
      bo(0) = New BinaryOperator("CaptureDate", track.FromTime, BinaryOperatorType.GreaterOrEqual)
      bo(1) = New BinaryOperator("CaptureDate", track.ToTime, BinaryOperatorType.LessOrEqual)

      Dim images As New XPCollection(GetType(ImageMetaData), New GroupOperator(GroupOperatorType.And, bo))
      If images.Count > 0 Then

        For Each photo As ImageMetaData In images

          photo.GPS.GPSLatitude = track.Latitude
          photo.GPS.GPSLongitude = track.Longitude
          ' Ranges created by ImportTrackLog never set Altitude, so a range without one keeps the
          ' photo's own.
          If track.Altitude <> 0 Then photo.GPS.GPSAltitude = track.Altitude

          photo.Save()

        Next

      End If

    Next
  End Sub

End Class
