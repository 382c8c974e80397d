' Four IComparer classes order MinFileInfo items by modified date, created date, extension or
' title, and ImageFind builds CaptureDate range filters over ImageMetaData records. Each comparer
' takes a direction string when it is constructed. Only the exact value "Ascending" sorts
' ascending; any other string reverses the order, including the lowercased-title tie-break that
' the date and extension comparers fall back on. A DirectoryInfo on either side compares equal to
' anything. In ImageFind, each preset turns the current clock into a pair of bounds and passes
' them to FindByDateRange, which filters a supplied XPCollection or, when none is given, queries
' the database session.
Option Strict On
Option Explicit On
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpo
Imports DigitalPro.imageDB


Namespace DigitalPro
Friend Class ModifiedDateComparer
    Implements IComparer
    ''' <summary>
    ''' The comparison is case-sensitive, so "ascending" in lower case gives descending order.
    ''' </summary>
    Private sDirection As String = "Ascending"
    ''' <summary>
    ''' Counts calls on this instance only, and is used solely to throttle the test-mode progress
    ''' log.
    ''' </summary>
    Private callCount As Long = 0

    Public Sub New(ByVal sInit As String)
        sDirection = sInit
    End Sub

    Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare
        Try
            ' Integer division matches floating division only for multiples of 100, so the log
            ' fires at counts 0, 100, 200 and so on; at 250 the two sides are 2 and 2.5 and
            ' nothing is logged.
            If dpIsTEST() AndAlso (callCount \ 100 = callCount / 100) Then
                dpLog("Called Compare: " & (callCount \ 100).ToString & " hundred times.", "", False)
            End If
            callCount += 1
        Catch ex As Exception
            dpEx(ex, "Failed callcount", False)
        End Try

        ' Identical references, including two Nothing arguments, return 0 before any cast or
        ' property read.
        If info1 Is info2 Then Return 0

        If TypeOf info1 Is System.IO.DirectoryInfo OrElse TypeOf info2 Is System.IO.DirectoryInfo Then
            dpLog("Asked to compare directories", If(TypeOf info1 Is System.IO.DirectoryInfo, CType(info1, System.IO.DirectoryInfo), CType(info2, System.IO.DirectoryInfo)).FullName, False)
            Return 0
        End If
        ' An argument that cannot be converted to MinFileInfo makes CType throw here, outside the
        ' Try, so that exception reaches the sort's caller. A single Nothing argument casts to
        ' Nothing and fails inside the Try instead, which logs it and returns 0.
        Dim m_FileInfo1 As MinFileInfo = CType(info1, MinFileInfo)
        Dim m_FileInfo2 As MinFileInfo = CType(info2, MinFileInfo)

        Try
            Dim d1 As Date = m_FileInfo1.FileModified
            Dim d2 As Date = m_FileInfo2.FileModified
            ' Ascending puts the older file first; on equal timestamps the lowercased titles
            ' decide, e.g. "Beach" comes before "dog" because "beach" < "dog".
            If sDirection = "Ascending" Then
                If (d1 > d2) Then Return 1
                If (d1 < d2) Then Return -1
                ' Get the details, break the ties!
                If LCase(m_FileInfo1.FileTitle) > LCase(m_FileInfo2.FileTitle) Then
                    Return 1
                Else
                    If LCase(m_FileInfo1.FileTitle) < LCase(m_FileInfo2.FileTitle) Then
                        Return -1
                    End If
                End If
            Else
                ' Descending reverses both keys: the newer file comes first, and on a tie the
                ' title that sorts later comes first.
                If (d1 < d2) Then Return 1
                If (d1 > d2) Then Return -1
                ' Get the details, break the ties!
                If LCase(m_FileInfo1.FileTitle) < LCase(m_FileInfo2.FileTitle) Then Return 1
                If LCase(m_FileInfo1.FileTitle) > LCase(m_FileInfo2.FileTitle) Then Return -1
            End If
        Catch ex As Exception
            dpEx(ex, "Failure in Mod Date Compare", False)
        End Try
        ' Reached when the dates and the lowercased titles are both equal, or after a logged
        ' exception.
        Return 0
    End Function
End Class

Friend Class CreateDateComparer
    Implements IComparer
    Private sDirection As String = "Ascending"
    Public Sub New(ByVal sInit As String)
        sDirection = sInit
    End Sub

    Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare
        ' Unlike ModifiedDateComparer, a Nothing on either side is caught up front, logged with
        ' the True flag and treated as equal.
        If info1 Is Nothing OrElse info2 Is Nothing Then
            dpLog("Asked to compare NULL file info!", "", True)
            Return 0
        End If

        If TypeOf info1 Is System.IO.DirectoryInfo OrElse TypeOf info2 Is System.IO.DirectoryInfo Then
            dpLog("Asked to compare Directories: " & If(TypeOf info1 Is System.IO.DirectoryInfo, CType(info1, System.IO.DirectoryInfo), CType(info2, System.IO.DirectoryInfo)).FullName, "", False)
            Return 0
        End If
        Dim m_FileInfo1 As MinFileInfo = CType(info1, MinFileInfo)
        Dim m_FileInfo2 As MinFileInfo = CType(info2, MinFileInfo)
        Try
            Dim d1 As Date = m_FileInfo1.FileCreated
            Dim d2 As Date = m_FileInfo2.FileCreated
            If sDirection = "Ascending" Then
                If (d1 > d2) Then Return 1
                If (d1 < d2) Then Return -1
                ' Logged on every date tie before the titles are compared, so a sort with many
                ' shared creation times writes one log line per such comparison.
                dpLog("Files with the same date: " & m_FileInfo1.FileTitle & " :: " & m_FileInfo2.FileTitle, "", False)

                If LCase(m_FileInfo1.FileTitle) > LCase(m_FileInfo2.FileTitle) Then
                    Return 1
                Else
                    If LCase(m_FileInfo1.FileTitle) < LCase(m_FileInfo2.FileTitle) Then
                        Return -1
                    End If
                End If
            Else
                If (d1 < d2) Then Return 1
                If (d1 > d2) Then Return -1
                ' Descending reverses the title tie-break too: "b" against "a" returns -1, which
                ' places "b" first.
                If LCase(m_FileInfo1.FileTitle) > LCase(m_FileInfo2.FileTitle) Then Return -1
                If LCase(m_FileInfo1.FileTitle) < LCase(m_FileInfo2.FileTitle) Then Return 1
            End If
        Catch ex As Exception
            dpEx(ex, "Failure in Create Date Compare", False)
        End Try
        ' Runs when neither key separated the pair or an exception was caught; the first file's
        ' full path is logged with the True flag.
        dpLog("Found matchine create dates and names! ", m_FileInfo1.FullPath, True)
        Return 0
    End Function
End Class

Friend Class ExtensionComparer
    Implements IComparer
    Private sDirection As String = "Ascending"

    Public Sub New(ByVal sInit As String)
        sDirection = sInit
    End Sub

    ''' <summary>
    ''' There is no null check and no Try here, so a Nothing argument or a failed cast surfaces as
    ''' an exception in the code doing the sort.
    ''' </summary>
    Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare

        If TypeOf info1 Is System.IO.DirectoryInfo OrElse TypeOf info2 Is System.IO.DirectoryInfo Then
            Return 0
        End If
        Dim m_FileInfo1 As MinFileInfo = CType(info1, MinFileInfo)
        Dim m_FileInfo2 As MinFileInfo = CType(info2, MinFileInfo)

        ' Lowercasing groups extensions that differ only in case, such as "JPG" and "jpg", and
        ' leaves the order within each group to the title.
        Dim s1 As String = LCase(m_FileInfo1.FileExtension)
        Dim s2 As String = LCase(m_FileInfo2.FileExtension)
        If sDirection = "Ascending" Then
            If s1 > s2 Then Return 1
            If s1 < s2 Then Return -1
            ' Get the details, break the ties!
            If LCase(m_FileInfo1.FileTitle) > LCase(m_FileInfo2.FileTitle) Then Return 1
            If LCase(m_FileInfo1.FileTitle) < LCase(m_FileInfo2.FileTitle) Then Return -1
        Else
            If s1 < s2 Then Return 1
            If s1 > s2 Then Return -1
            ' Get the details, break the ties!
            If LCase(m_FileInfo1.FileTitle) < LCase(m_FileInfo2.FileTitle) Then Return 1
            If LCase(m_FileInfo1.FileTitle) > LCase(m_FileInfo2.FileTitle) Then Return -1
        End If
        Return 0
    End Function
End Class


Friend Class TitleComparer
    Implements IComparer
    Private sDirection As String = "Ascending"
    Private callCount As Long = 0

    Public Sub New(ByVal sInit As String)
        sDirection = sInit
    End Sub

    Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare
        Try
            If dpIsTEST() AndAlso (callCount \ 100 = callCount / 100) Then
                dpLog("Called Title Compare: " & (callCount \ 100).ToString & " hundred times.", "", False)
            End If
            callCount += 1
        Catch ex As Exception
            dpEx(ex, "Failed callcount", False)
        End Try

        If TypeOf info1 Is System.IO.DirectoryInfo OrElse TypeOf info2 Is System.IO.DirectoryInfo Then
            Return 0
        End If
        Dim m_FileInfo1 As MinFileInfo = CType(info1, MinFileInfo)
        Dim m_FileInfo2 As MinFileInfo = CType(info2, MinFileInfo)

        ' The title is the only key, so titles that are equal after lowercasing, such as "Photo"
        ' and "photo", return 0 and their relative order is left to the sort.
        Dim s1 As String = LCase(m_FileInfo1.FileTitle)
        Dim s2 As String = LCase(m_FileInfo2.FileTitle)
        If sDirection = "Ascending" Then
            If s1 > s2 Then Return 1
            If s1 < s2 Then Return -1
        Else
            If s1 < s2 Then Return 1
            If s1 > s2 Then Return -1
        End If
        Return 0
    End Function
End Class

Class ImageFind
    Public Shared Function FindDateToday(ByVal fromCollection As XPCollection) As XPCollection
        ' Runs from midnight today inclusive to midnight tomorrow exclusive, so a capture at
        ' exactly the next midnight belongs to tomorrow.
        Return FindByDateRange(fromCollection, New Date(Now.Year, Now.Month, Now.Day), True, New Date(Now.Year, Now.Month, Now.Day).AddDays(1), False)
    End Function

    Public Shared Function FindDateYesterday(ByVal fromCollection As XPCollection) As XPCollection
        ' Uses the same half-open day window, shifted back one day.
        Dim d = New Date(Now.Year, Now.Month, Now.Day).AddDays(-1)
        Return FindByDateRange(fromCollection, d, True, d.AddDays(1), False)
    End Function

    Public Shared Function FindDateThisWeek(ByVal fromCollection As XPCollection) As XPCollection
        ' Copies the current local time to the tick. The "week" is the rolling seven days before
        ' now, with the lower bound exclusive and the upper bound inclusive, not a calendar week.
        Dim currentDate = New Date(Now.Ticks)
        Return FindByDateRange(fromCollection, currentDate.AddDays(-7), False, currentDate, True)
    End Function

    Public Shared Function FindDateLastWeek(ByVal fromCollection As XPCollection) As XPCollection
        Dim currentDate = New Date(Now.Ticks)
        ' A seven-day window ending where this week's window starts. When both are evaluated
        ' against the same moment, the instant exactly seven days ago is included here and
        ' excluded from FindDateThisWeek.
        Return FindByDateRange(fromCollection, currentDate.AddDays(-14), False, currentDate.AddDays(-7), True)
    End Function

    Public Shared Function FindDateThisMonth(ByVal fromCollection As XPCollection) As XPCollection
        Dim currentDate = New Date(Now.Ticks)
        ' Covers the rolling 31 days ending now, not the calendar month; AddDays(0) leaves the
        ' upper bound at the current time.
        Return FindByDateRange(fromCollection, currentDate.AddDays(-31), False, currentDate.AddDays(0), True)
    End Function

    Public Shared Function FindDateLastMonth(ByVal fromCollection As XPCollection) As XPCollection
        Dim currentDate = New Date(Now.Ticks)
        ' The window runs from 61 days ago, exclusive, to 30 days ago, inclusive.
        Return FindByDateRange(fromCollection, currentDate.AddDays(-61), False, currentDate.AddDays(-30), True)
    End Function

    Public Shared Function FindDateThisYear(ByVal fromCollection As XPCollection) As XPCollection
        Dim currentDate = New Date(Now.Ticks)
        ' The lower bound is midnight on 1 January of the current year, and the range runs
        ' to now, both inclusive.
        Return FindByDateRange(fromCollection, New Date(currentDate.Year, 1, 1), True, currentDate, True)
    End Function

    Public Shared Function FindDateLastYear(ByVal fromCollection As XPCollection) As XPCollection
        Dim currentDate = New Date(Now.Ticks)
        ' The range runs from midnight on 1 January of last year up to, but not including,
        ' midnight on 1 January of this year.
        Return FindByDateRange(fromCollection, New Date(currentDate.Year - 1, 1, 1), True, New Date(currentDate.Year, 1, 1), False)
    End Function

    ''' <summary>
    ''' Centres a window of the given total width on the image's date, with both ends inclusive; a
    ''' Nothing image returns Nothing rather than the input collection.
    ''' </summary>
    Public Shared Function FindDateByImage(ByVal fromCollection As XPCollection, ByVal eData As ImageMetaData, ByVal Tolerance As TimeSpan) As XPCollection
        If eData Is Nothing Then Return Nothing

        Dim imagedate As Date
        ' Comparing a Date with Nothing tests for the default DateTime value, so an unset capture
        ' date falls back to the file's creation time; the query below still filters on
        ' CaptureDate.
        If eData.CaptureDate <> Nothing Then imagedate = eData.CaptureDate Else imagedate = eData.FileCreated
        ' Duration makes a negative tolerance count as positive, and integer division halves the
        ' tick count, so a two-hour tolerance gives one hour on either side.
        Dim halfTolerance = New TimeSpan(Tolerance.Duration.Ticks \ 2)
        Dim fromDate As Date = imagedate.Subtract(halfTolerance)
        Dim toDate As Date = imagedate.Add(halfTolerance)
        Return FindByDateRange(fromCollection, fromDate, True, toDate, True)
    End Function

    Public Shared Function FindByDateRange(ByVal fromCollection As XPCollection, ByVal fromDate As Date, ByVal fromInclusive As Boolean, ByVal toDate As Date, ByVal toInclusive As Boolean) As XPCollection

        ' A Nothing date leaves that side unbounded; when both sides are unbounded the method
        ' returns Nothing, not the input collection.
        If fromDate = Nothing AndAlso toDate = Nothing Then Return Nothing

        Dim imageList As XPCollection
        Try


            ' The array starts empty and grows by one slot per bound through ReDim Preserve.
            ' critCount serves as both the next index and the number of criteria.
            Dim criterion() As CriteriaOperator
            Dim critFrom As CriteriaOperator = Nothing
            Dim critTo As CriteriaOperator = Nothing
            Dim critCount As Integer = 0


            If fromDate <> Nothing Then
                Dim binGT As BinaryOperatorType
                ' fromInclusive selects >= instead of >, just as toInclusive below selects <=
                ' instead of <.
                If fromInclusive Then binGT = BinaryOperatorType.GreaterOrEqual Else binGT = BinaryOperatorType.Greater
                critFrom = New BinaryOperator("CaptureDate", fromDate, binGT)
            End If

            If toDate <> Nothing Then
                Dim binLT As BinaryOperatorType
                If toInclusive Then binLT = BinaryOperatorType.LessOrEqual Else binLT = BinaryOperatorType.Less
                critTo = New BinaryOperator("CaptureDate", toDate, binLT)
            End If

            If critFrom IsNot Nothing Then
                ReDim Preserve criterion(critCount)
                criterion(critCount) = critFrom
                critCount += 1
            End If

            If critTo IsNot Nothing Then
                ReDim Preserve criterion(critCount)
                criterion(critCount) = critTo
                critCount += 1
            End If

            If critCount = 0 Then
                imageList = Nothing
            ElseIf critCount = 1 Then
                ' Without a source collection, all ImageMetaData records in the DPDB session are
                ' queried; otherwise a new collection is built over fromCollection, restricted by
                ' the criterion.
                If fromCollection Is Nothing Then
                    imageList = New XPCollection(DPDB.dbSession, GetType(ImageMetaData), criterion(0))
                Else
                    imageList = New XPCollection(fromCollection, criterion(0))
                End If
            Else
                ' When both bounds are present they are ANDed, so a record must satisfy both to
                ' fall inside the range.
                Dim groupOp As New DevExpress.Data.Filtering.GroupOperator(GroupOperatorType.And, criterion)
                If fromCollection Is Nothing Then
                    imageList = New XPCollection(DPDB.dbSession, GetType(ImageMetaData), groupOp)
                Else
                    imageList = New XPCollection(fromCollection, groupOp)
                End If
            End If

            Return imageList
        Catch ex As Exception
            ' Any failure is logged and the unfiltered input is returned, which is Nothing when no
            ' collection was passed.
            dpEx(ex, "Failed to filter based on date of today", False)
            Return fromCollection
        End Try
    End Function
End Class
End Namespace
