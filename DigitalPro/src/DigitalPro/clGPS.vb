' Converts EXIF-style rational GPS coordinates to signed decimal degrees, and turns a
' tab-separated text track log into stored time ranges with a position, which can later be copied
' onto images. ImportTrackLog pairs each "Trackpoint" line with the next one in the same run. The
' earlier line supplies the position and start time, the later one the end time, and it then
' becomes the start of the next pair. TagFiles is a separate pass over every stored range. It
' writes the range's coordinates into each image whose CaptureDate lies inside the range, so it
' only has an effect after ranges have been imported.
Imports DigitalPro.exifCode
Namespace DigitalPro
Friend Class clGPS
    ''' <summary>
    ''' Adds degrees, minutes/60 and seconds/3600, each taken as numerator over denominator, then
    ''' applies the sign from the reference letter; e.g. 40/1, 30/1, 36/1 with "S" gives -(40 + 0.5
    ''' + 0.01) = -40.51.
    ''' </summary>
    Public Shared Function ToDecimal(ByVal degreeStruct As GPSInfo, ByVal sRef As String) As Double

        Dim signum As Integer
        Select Case sRef
            Case "N", "E"
                signum = 1
            Case "S", "W"
                signum = -1
            ' Any other reference value, including an empty one, is treated as positive.
            Case Else
                signum = 1
        End Select

        Return signum * ((degreeStruct.Degrees.Numerator / degreeStruct.Degrees.Denominator) + (degreeStruct.Minutes.Numerator / degreeStruct.Minutes.Denominator / 60) + (degreeStruct.Seconds.Numerator / degreeStruct.Seconds.Denominator / 3600))
    End Function

    Public Shared Sub ImportTrackLog()
        Dim MyOpenFileDialog As New OpenFileDialog
        With MyOpenFileDialog
            .Title = "Locate GPS Track Log to Import"
            .Multiselect = False
            .InitialDirectory = dpSettings_Renamed.sWorkingDir
            .Filter = "GPS track logs (*.txt)|*.txt"
            ' The dialog result is ignored; on cancel FileName stays empty, File.Exists returns
            ' False and nothing is imported.
            .ShowDialog()
        End With
        Dim sFileName As String = MyOpenFileDialog.FileName
        ' Tabs become spaces so each line splits on one separator; the fixed field indexes below
        ' assume exactly one separator between fields.
        Dim sTab As String = vbTab.ToString

        If System.IO.File.Exists(sFileName) Then
            Dim LogFile As New IO.StreamReader(sFileName)
            Dim sTrackLine As String
            Try
                sTrackLine = LogFile.ReadLine()
                Dim bInTrackRange As Boolean = False
                Dim sTrackFrom As String
                Dim sTrack As String
                Dim tDateFrom As DateTime
                Dim tdateTo As DateTime
                Dim aFrom() As String
                Dim aTrack() As String
                Dim bDateError As Boolean
                Dim iTrackCapture As Integer
                While Not sTrackLine Is Nothing
                    ' A non-Trackpoint line ends the current run (see the Else branch), so no
                    ' range spans a break in the log.
                    If Left(sTrackLine, 10) = "Trackpoint" Then
                        If Not bInTrackRange Then
                            ' The first trackpoint of a run is only remembered, because a range
                            ' needs a second point for its end time.
                            sTrackFrom = Replace(sTrackLine, sTab, " ")
                            bInTrackRange = True
                        Else

                            sTrack = Replace(sTrackLine, sTab, " ")
                            ' Fields used: 1 and 3 are a hemisphere letter followed by whole
                            ' degrees, 2 and 4 are decimal minutes, 5 to 7 are the date and time
                            ' parts.
                            aFrom = Split(sTrackFrom, " ")
                            aTrack = Split(sTrack, " ")


                            ' A line with fewer than eight fields throws here, and the outer
                            ' handler stops the whole import.
                            Dim sDateFrom As String = aFrom(5) & " " & aFrom(6) & " " & aFrom(7)
                            bDateError = False
                            ' A bad start date only skips this pair, and sTrackFrom is not
                            ' advanced, so the next line pairs with the same start line.
                            Try
                                tDateFrom = DateTime.Parse(sDateFrom)
                            Catch ex As Exception
                                bDateError = True
                            End Try

                            If Not bDateError Then
                                ' Matching on the start time means re-importing the same log skips
                                ' ranges that are already stored.
                                Dim RangeCol As New DevExpress.Xpo.XPCollection(GetType(DigitalPro.imageDB.TrackRange), New DevExpress.Data.Filtering.BinaryOperator("FromTime", tDateFrom, DevExpress.Data.Filtering.BinaryOperatorType.Equal))
                                If RangeCol.Count = 0 Then
                                    Dim LogRange As New DigitalPro.imageDB.TrackRange(DP.DPDB.dbSession)
                                    ' Val reads the digits after the hemisphere letter; e.g. "N47"
                                    ' and "30.6" give 47 + 30.6/60 = 47.51.
                                    Dim dLat As Double = Val(aFrom(1).Substring(1)) + Val(CDbl(aFrom(2)) / 60)
                                    Dim dLon As Double = Val(aFrom(3).Substring(1)) + Val(CDbl(aFrom(4)) / 60)
                                    ' Any letter other than N gives a negative latitude.
                                    If aFrom(1).Substring(0, 1) = "N" Then
                                        LogRange.Latitude = dLat
                                    Else
                                        LogRange.Latitude = -1 * dLat
                                    End If
                                    If aFrom(3).Substring(0, 1) = "E" Then
                                        LogRange.Longitude = dLon
                                    Else
                                        LogRange.Longitude = -1 * dLon
                                    End If
                                    LogRange.FromTime = tDateFrom
                                    sDateFrom = aTrack(5) & " " & aTrack(6) & " " & aTrack(7)
                                    ' The end date is parsed without a guard; a failure here ends
                                    ' the import through the outer handler.
                                    tDateFrom = DateTime.Parse(sDateFrom)
                                    LogRange.ToTime = tDateFrom
                                    LogRange.Save()
                                    iTrackCapture += 1

                                    Dim groupOperands(1) As DevExpress.Data.Filtering.BinaryOperator
                                    groupOperands(0) = New DevExpress.Data.Filtering.BinaryOperator("CaptureDate", LogRange.FromTime, DevExpress.Data.Filtering.BinaryOperatorType.GreaterOrEqual)
                                    groupOperands(1) = New DevExpress.Data.Filtering.BinaryOperator("CaptureDate", LogRange.ToTime, DevExpress.Data.Filtering.BinaryOperatorType.LessOrEqual)
                                    Dim ImageCol As New DevExpress.Xpo.XPCollection(GetType(DigitalPro.imageDB.ImageMetaData), New DevExpress.Data.Filtering.GroupOperator(DevExpress.Data.Filtering.GroupOperatorType.And, groupOperands))
                                    If ImageCol.Count > 0 Then
                                        For Each miImage As DigitalPro.imageDB.ImageMetaData In ImageCol
                                        Next
                                    End If
                                Else
                                End If
                                ' The current line becomes the next start, so consecutive ranges
                                ' share their boundary times.
                                sTrackFrom = sTrack
                            End If
                        End If
                    Else
                        bInTrackRange = False
                    End If
                    sTrackLine = LogFile.ReadLine()
                End While
            Catch ex As Exception
                ' Ranges saved before the error remain stored; the remaining lines are not read.
                dpEx(ex, "Failure reading Track Log", True)
            Finally
                ' The reader is closed both on normal completion and after an error.
                LogFile.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Both time bounds are inclusive, so an image taken exactly at a shared boundary matches two
    ''' ranges, and the range processed last sets its coordinates.
    ''' </summary>
    Public Shared Sub TagFiles()
        Dim RangeCol As New DevExpress.Xpo.XPCollection(GetType(DigitalPro.imageDB.TrackRange))
        For Each CurRange As DigitalPro.imageDB.TrackRange In RangeCol
            Dim groupOperands(1) As DevExpress.Data.Filtering.BinaryOperator
            groupOperands(0) = New DevExpress.Data.Filtering.BinaryOperator("CaptureDate", CurRange.FromTime, DevExpress.Data.Filtering.BinaryOperatorType.GreaterOrEqual)
            groupOperands(1) = New DevExpress.Data.Filtering.BinaryOperator("CaptureDate", CurRange.ToTime, DevExpress.Data.Filtering.BinaryOperatorType.LessOrEqual)
            Dim ImageCol As New DevExpress.Xpo.XPCollection(GetType(DigitalPro.imageDB.ImageMetaData), New DevExpress.Data.Filtering.GroupOperator(DevExpress.Data.Filtering.GroupOperatorType.And, groupOperands))
            If ImageCol.Count > 0 Then
                For Each miImage As DigitalPro.imageDB.ImageMetaData In ImageCol
                    If miImage.GPS Is Nothing Then
                        ' A GPS record is created only when the image has none; an existing one is
                        ' overwritten field by field.
                        miImage.GPS = New DigitalPro.imageDB.GPSData(DP.DPDB.dbSession)
                    End If
                    miImage.GPS.GPSLatitude = CurRange.Latitude
                    miImage.GPS.GPSLongitude = CurRange.Longitude
                    miImage.GPS.GPSAltitude = CurRange.Altitude
                    miImage.Save()
                Next
            End If
        Next

    End Sub

End Class
End Namespace
