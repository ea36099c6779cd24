' Builds XPO collections of ImageMetaData for predefined date filters and for image versions. Each
' preset helper works out a start and end DateTime plus inclusive flags and hands them to
' FindByDateRange. That method turns them into CaptureDate criteria and either narrows the given
' collection or, when it is Nothing, queries the shared DP.DPDB.dbSession. DateTime.MinValue marks
' an absent bound. Failures are logged through dpEx and give back the input collection unfiltered.
Option Explicit On 

Imports DevExpress.Xpo
Imports DevExpress.Xpo.DB
Imports DigitalPro.imageDB

Class ImageFind
    ''In raw form, these utilities allow us to build Xpo collections based on criteria we
    ''are interpreting from UI elements.
    ''Idea is to mimic the iPhoto and other tools user experience available on OS X by 
    ''putting predefined formatted filters into the primary Filters view (ex: TODAY, YESTERDAY, LASTWEEK, etc).
    ''Each can be directly selected to change the view to that particular filter. They're intended
    ''to be the general purpose filters that would appear often and are easy to setup.

    Shared Function FindDateToday(ByVal fromCollection As XPCollection) As XPCollection
        ' The window runs from midnight today (inclusive) to midnight tomorrow (exclusive), so a
        ' capture at 23:59:59 today matches and one at 00:00 tomorrow does not.
        Return FindByDateRange(fromCollection, New Date(Now.Year, Now.Month, Now.Day), True, New Date(Now.Year, Now.Month, Now.Day).AddDays(1), False)
    End Function
    Shared Function FindDateYesterday(ByVal fromCollection As XPCollection) As XPCollection
        Dim StartDate As DateTime
        Dim EndDate As DateTime

        ' This runs from midnight yesterday up to, but not including, midnight today.
        StartDate = New Date(Now.Year, Now.Month, Now.Day).AddDays(-1)
        EndDate = StartDate.AddDays(1)

        Return FindByDateRange(fromCollection, StartDate, True, EndDate, False)
    End Function
    Shared Function FindDateThisWeek(ByVal fromCollection As XPCollection) As XPCollection
        Dim StartDate As DateTime
        Dim EndDate As DateTime

        ' This is a rolling seven days ending at the current moment, not a calendar week. The
        ' start is exclusive and the end inclusive, so at Wednesday 15:00 it covers just after the
        ' previous Wednesday 15:00 through now.
        EndDate = New Date(Now.Ticks)
        StartDate = EndDate.AddDays(-7)

        Return FindByDateRange(fromCollection, StartDate, False, EndDate, True)
    End Function

    Shared Function FindDateLastWeek(ByVal fromCollection As XPCollection) As XPCollection
        Dim StartDate As DateTime
        Dim EndDate As DateTime

        ' This window runs from 14 to 7 days before now. At noon on the 15th it spans just after
        ' noon on the 1st through noon on the 8th.
        EndDate = New Date(Now.Ticks)
        StartDate = EndDate.AddDays(-14)
        EndDate = EndDate.AddDays(-7)

        Return FindByDateRange(fromCollection, StartDate, False, EndDate, True)
    End Function
    Shared Function FindDateThisMonth(ByVal fromCollection As XPCollection) As XPCollection
        Dim StartDate As DateTime
        Dim EndDate As DateTime

        ' This is a rolling 31 days ending now, not the calendar month.
        EndDate = New Date(Now.Ticks)
        StartDate = EndDate.AddDays(-31)
        EndDate = EndDate.AddDays(0)

        Return FindByDateRange(fromCollection, StartDate, False, EndDate, True)
    End Function
    Shared Function FindDateThisQuarter(ByVal fromCollection As XPCollection) As XPCollection
        Dim StartDate As DateTime
        Dim EndDate As DateTime

        ' This is a rolling 91 days ending now, not a calendar quarter.
        EndDate = New Date(Now.Ticks)
        StartDate = EndDate.AddDays(-91)
        EndDate = EndDate.AddDays(0)

        Return FindByDateRange(fromCollection, StartDate, False, EndDate, True)
    End Function
    Shared Function FindDateLastMonth(ByVal fromCollection As XPCollection) As XPCollection
        Dim StartDate As DateTime
        Dim EndDate As DateTime

        ' This is a 31-day window from 61 to 30 days before now. With now at noon on July 31, it
        ' runs from just after noon on May 31 through noon on July 1.
        EndDate = New Date(Now.Ticks)
        StartDate = EndDate.AddDays(-61)
        EndDate = EndDate.AddDays(-30)

        Return FindByDateRange(fromCollection, StartDate, False, EndDate, True)
    End Function
    Shared Function FindDateThisYear(ByVal fromCollection As XPCollection) As XPCollection
        Dim StartDate As DateTime
        Dim EndDate As DateTime

        EndDate = New Date(Now.Ticks)
        ' The start is midnight on Jan 1 of the current year.
        StartDate = New Date(EndDate.Year, 1, 1)
        EndDate = EndDate

        ' Both ends are inclusive, so captures from midnight Jan 1 through the current instant
        ' match.
        Return FindByDateRange(fromCollection, StartDate, True, EndDate, True)
    End Function

    Shared Function FindDateLastYear(ByVal fromCollection As XPCollection) As XPCollection
        Dim StartDate As DateTime
        Dim EndDate As DateTime

        EndDate = New Date(Now.Ticks)
        ' The window runs from midnight Jan 1 of the previous year up to, but not including,
        ' midnight Jan 1 of the current year.
        StartDate = New Date(EndDate.Year - 1, 1, 1)
        EndDate = New Date(EndDate.Year, 1, 1)

        Return FindByDateRange(fromCollection, StartDate, True, EndDate, False)
    End Function

    ''' <summary>
    ''' Tolerance is the full width of the window, split evenly either side of the image's time. A
    ''' two-hour tolerance around a 10:00 capture gives 09:00 to 11:00, both inclusive. Duration
    ''' makes a negative tolerance act like its positive value, and the integer tick division drops
    ''' an odd last tick.
    ''' </summary>
    Shared Function FindDateByImage(ByVal fromCollection As XPCollection, ByVal eData As imageDB.ImageMetaData, ByVal Tolerance As System.TimeSpan) As XPCollection
        If eData Is Nothing Then Return Nothing
        Dim actualDate As DateTime

        ' A CaptureDate of MinValue means no capture time was recorded, so the file creation time
        ' becomes the centre of the window. The filter itself still compares against CaptureDate.
        If eData.CaptureDate <> DateTime.MinValue Then
            actualDate = eData.CaptureDate
        Else
            actualDate = eData.FileCreated
        End If


        Dim TimeOff As TimeSpan = New TimeSpan(Tolerance.Duration.Ticks \ 2)
        Dim startDate As DateTime
        Dim endDate As DateTime
        startDate = actualDate.Subtract(TimeOff)
        endDate = actualDate.Add(TimeOff)

        Return FindByDateRange(fromCollection, startDate, True, endDate, True)
    End Function
    ''' <summary>
    ''' Returns every ImageMetaData whose XMP DocumentID equals this image's. It returns Nothing
    ''' when the image is missing or its DocumentID is Nothing or empty.
    ''' </summary>
    Shared Function FindVersionsByImage(ByVal fromCollection As XPCollection, ByVal eData As imageDB.ImageMetaData) As XPCollection
        If eData Is Nothing Then Return Nothing
        If eData.XMP.DocumentID Is Nothing OrElse eData.XMP.DocumentID = "" Then Return Nothing
        Try
            Dim SearchCriteria As DevExpress.Data.Filtering.CriteriaOperator = Nothing
            SearchCriteria = New DevExpress.Data.Filtering.BinaryOperator("XMP.DocumentID", eData.XMP.DocumentID)
            ' The query runs against the whole session, not fromCollection. fromCollection is
            ' returned only if building the query throws.
            Dim MetaToCollection As New XPCollection(DP.DPDB.dbSession, GetType(ImageMetaData), SearchCriteria)

            Return MetaToCollection
        Catch ex As Exception
            dpEx(ex, "Failed to filter based on date of today")
            Return fromCollection
        End Try

    End Function

    ''' <summary>
    ''' A bound equal to DateTime.MinValue is treated as absent, so either end can be left open; if
    ''' both are absent the result is Nothing. The inclusive flags choose &gt;= or &gt; for the
    ''' start and &lt;= or &lt; for the end.
    ''' </summary>
    Shared Function FindByDateRange(ByVal fromCollection As XPCollection, ByVal fromDate As DateTime, ByVal fromInclusive As Boolean, ByVal toDate As DateTime, ByVal toInclusive As Boolean) As XPCollection

        If fromDate = DateTime.MinValue AndAlso toDate = DateTime.MinValue Then Return Nothing

        Try
            Dim SearchCriteria As DevExpress.Data.Filtering.CriteriaOperator = Nothing
            Dim fromCriteria As DevExpress.Data.Filtering.CriteriaOperator = Nothing
            Dim toCriteria As DevExpress.Data.Filtering.CriteriaOperator = Nothing
            Dim arrCriteria() As DevExpress.Data.Filtering.CriteriaOperator = Nothing
            Dim iCriteria As Integer = 0

            If fromDate <> DateTime.MinValue Then
                Dim dateCompare As DevExpress.Data.Filtering.BinaryOperatorType
                If fromInclusive Then dateCompare = DevExpress.Data.Filtering.BinaryOperatorType.GreaterOrEqual Else dateCompare = DevExpress.Data.Filtering.BinaryOperatorType.Greater
                fromCriteria = New DevExpress.Data.Filtering.BinaryOperator("CaptureDate", fromDate, dateCompare)
            End If
            If toDate <> DateTime.MinValue Then
                Dim dateCompare As DevExpress.Data.Filtering.BinaryOperatorType
                If toInclusive Then dateCompare = DevExpress.Data.Filtering.BinaryOperatorType.LessOrEqual Else dateCompare = DevExpress.Data.Filtering.BinaryOperatorType.Less
                toCriteria = New DevExpress.Data.Filtering.BinaryOperator("CaptureDate", toDate, dateCompare)
            End If

            If Not fromCriteria Is Nothing Then
                ' The array grows by one slot per criterion, so its length always equals iCriteria
                ' and the group operator receives no Nothing entries.
                ReDim Preserve arrCriteria(iCriteria)
                arrCriteria(iCriteria) = fromCriteria
                iCriteria += 1
            End If
            If Not toCriteria Is Nothing Then
                ReDim Preserve arrCriteria(iCriteria)
                arrCriteria(iCriteria) = toCriteria
                iCriteria += 1
            End If


            If iCriteria = 0 Then Return Nothing
            ' A single bound is used as the filter directly, while two bounds are joined with And.
            ' A Nothing fromCollection means querying all ImageMetaData in the shared session;
            ' otherwise the result is a new collection narrowed from fromCollection.
            If iCriteria = 1 Then
                If fromCollection Is Nothing Then
                    Return New XPCollection(DP.DPDB.dbSession, GetType(ImageMetaData), arrCriteria(0))
                Else
                    Return New XPCollection(fromCollection, arrCriteria(0))
                End If
            Else
                Dim grw As New DevExpress.Data.Filtering.GroupOperator(DevExpress.Data.Filtering.GroupOperatorType.And, arrCriteria)
                If fromCollection Is Nothing Then
                    Return New XPCollection(DP.DPDB.dbSession, GetType(ImageMetaData), grw)
                Else
                    Return New XPCollection(fromCollection, grw)
                End If
            End If

        Catch ex As Exception
            ' The error is logged and the unfiltered input is returned, which may itself be
            ' Nothing.
            dpEx(ex, "Failed to filter based on date of today")
            Return fromCollection
        End Try

    End Function

End Class
