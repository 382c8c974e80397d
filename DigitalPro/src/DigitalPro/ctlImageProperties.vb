' Shows one image's metadata in a DevExpress vertical property grid and controls how each value
' cell reads. ShowInfo stores the ImageMetaData record in a field, binds it to the grid as
' SelectedObject and puts the file title in the control's Text. The grid's CustomDrawRowValueCell
' handler then reads that stored record on every cell paint and replaces the displayed text with a
' formatted value, chosen by row name and, for rows holding several properties, by the cell's
' caption. The handler does nothing until ShowInfo has stored a record, and both paths log
' exceptions through dpEx instead of raising them.
Imports DigitalPro.imageDB

Namespace DigitalPro
Partial Public Class ctlImageProperties

    Private lengthMask As New DevExpress.XtraEditors.Mask.MaskProperties

    ''' <summary>
    ''' The record currently on display, shared between ShowInfo and the paint handler; while it is
    ''' Nothing the grid keeps its own default cell text.
    ''' </summary>
    Dim mvar_ImageInfo As imageDB.ImageMetaData

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Prefers the standard ISO value and falls back to NikonISO only when ISO is zero or negative;
    ''' for example ISO 0 and NikonISO 400 gives displayLong(400), both non-positive gives
    ''' "unknown", and a missing EXIF record gives an empty string.
    ''' </summary>
    Private Function displayISO(ByVal pEXIF As EXIFData) As String
        If pEXIF Is Nothing Then
            Return ""
        ElseIf pEXIF.ISO > 0 Then
            Return exifCode.displayLong(pEXIF.ISO)
        ElseIf pEXIF.NikonISO > 0 Then
            Return exifCode.displayLong(pEXIF.NikonISO)
        Else
            Return "unknown"
        End If
    End Function

    ''' <summary>
    ''' Shows the info for an image
    ''' </summary>
    Friend Sub ShowInfo(ByVal OurInfo As ImageMetaData)
        ' The field is set before the grid is rebound, so whenever the grid paints for the new
        ' object the handler formats values from this same record.
        mvar_ImageInfo = OurInfo
        dpLog("Begin showinfo of: " & OurInfo.FullPath, "", False)

        Try
            ' Binding fills the rows from the object's properties; the draw handler below only
            ' overrides the text shown, never the bound values.
            Me.gridDImages.SelectedObject = OurInfo
            With OurInfo
                Me.Text = "Data for: " & .FileTitle
            End With

            dpLog("End showinfo of: " & OurInfo.FullPath, "", False)
        Catch ex As Exception
            ' Any failure while binding is logged and swallowed, so the caller always continues.
            dpEx(ex, "Failed to show info for: " & currentImageInfo.FullPath, False)
        End Try

    End Sub

    ''' <summary>
    ''' Row names pick the branch; rows that hold several properties use
    ''' GetRowProperties(e.CellIndex) to reach the property behind the cell being painted, and its
    ''' Caption picks the value. Rows not listed here keep the grid's default text.
    ''' </summary>
    Private Sub gridDImages_CustomDrawRowValueCell(ByVal sender As Object, ByVal e As DevExpress.XtraVerticalGrid.Events.CustomDrawRowValueCellEventArgs) Handles gridDImages.CustomDrawRowValueCell
        If Not mvar_ImageInfo Is Nothing Then
            Try
                Select Case e.Row.Name
                    Case "rowFileCreated"
                        ' When DateTime is Nothing the cell is left as the grid drew it rather
                        ' than set to a placeholder.
                        If Not mvar_ImageInfo.EXIF.DateTime Is Nothing Then e.CellText = mvar_ImageInfo.EXIF.DateTime.ToString()
                    Case "rowFileDimensions"
                        Dim dimProps As DevExpress.XtraVerticalGrid.Rows.RowProperties = e.Row.GetRowProperties(e.CellIndex)
                        ' The numeric format is applied to the row properties, but the cell text
                        ' is also set directly just below, so what appears comes from these Format
                        ' calls.
                        dimProps.Format.FormatType = DevExpress.Utils.FormatType.Numeric
                        dimProps.Format.FormatString = "##,###p"
                        Select Case dimProps.Caption
                            Case "Width"
                                ' Custom format with a group separator and a literal trailing "p":
                                ' a width of 6048 shows as "6,048p".
                                e.CellText = Format(mvar_ImageInfo.Width, "##,###p")
                            Case "Height"
                                e.CellText = Format(mvar_ImageInfo.Height, "##,###p")
                        End Select
                    Case "rowEXIFWBQualty"
                        Dim wbProps As DevExpress.XtraVerticalGrid.Rows.RowProperties = e.Row.GetRowProperties(e.CellIndex)
                        Select Case wbProps.Caption
                            Case "WB"
                                If mvar_ImageInfo.EXIF.WB <> "" Then
                                    ' Str pads non-negative numbers with a leading space, so WB
                                    ' "AUTO" with adjustment 2 shows as "AUTO  2" and with -1 as
                                    ' "AUTO -1".
                                    e.CellText = mvar_ImageInfo.EXIF.WB & " " & Str(mvar_ImageInfo.EXIF.WBAdj)
                                Else
                                    e.CellText = "unknown"
                                End If
                            Case "Quality"
                                e.CellText = mvar_ImageInfo.EXIF.Quality
                        End Select
                    Case "rowFileLength"
                        ' A length of 1234567 shows as "1,234,567"; because every digit is
                        ' optional, a length of 0 shows as an empty cell.
                        e.CellText = Format(mvar_ImageInfo.FileLength, "###,###,###,###")
                    Case "rowEXIFSharpening"
                        e.CellText = mvar_ImageInfo.EXIF.Sharpen
                    Case "rowEXIFFocusMode"
                        e.CellText = mvar_ImageInfo.EXIF.FocusMode
                    Case "rowEXIFMeterEComp"
                        Dim meterProps As DevExpress.XtraVerticalGrid.Rows.RowProperties = e.Row.GetRowProperties(e.CellIndex)
                        Select Case meterProps.Caption
                            Case "Meter"
                                ' Meter needs both a bound cell value and an EXIF record; either
                                ' missing gives "N/A".
                                If Not e.CellValue Is Nothing AndAlso Not mvar_ImageInfo.EXIF Is Nothing Then
                                    e.CellText = exifCode.displayMeteringMode(mvar_ImageInfo, mvar_ImageInfo.EXIF.MeteringMode)
                                Else
                                    e.CellText = "N/A"
                                End If
                            Case "E.Comp"
                                If Not mvar_ImageInfo.EXIF Is Nothing Then
                                    ' The exposure compensation rational is turned into text by
                                    ' exifCode.displayRational, unlike fStop, Shutter and Focal,
                                    ' which use displayNormalRational.
                                    e.CellText = exifCode.displayRational(mvar_ImageInfo.EXIF.lEComp)
                                Else
                                    e.CellText = "N/A"
                                End If
                        End Select
                    Case "rowEXIFISOSensor"
                        Dim isoProps As DevExpress.XtraVerticalGrid.Rows.RowProperties = e.Row.GetRowProperties(e.CellIndex)
                        Select Case isoProps.Caption
                            Case "ISO"
                                If Not mvar_ImageInfo.EXIF Is Nothing Then
                                    ' The EXIF test here means displayISO never reaches its
                                    ' empty-string branch from this cell.
                                    e.CellText = displayISO(mvar_ImageInfo.EXIF)
                                Else
                                    e.CellText = "N/A"
                                End If
                            Case "Sensor"
                                If Not mvar_ImageInfo.EXIF Is Nothing Then
                                    e.CellText = mvar_ImageInfo.EXIF.AFPos
                                Else
                                    e.CellText = "N/A"
                                End If
                        End Select
                    Case "rowEXIFfStopProgram"
                        Dim stopProps As DevExpress.XtraVerticalGrid.Rows.RowProperties = e.Row.GetRowProperties(e.CellIndex)
                        Select Case stopProps.Caption
                            Case "fStop"
                                If Not mvar_ImageInfo.EXIF Is Nothing Then
                                    ' The aperture rational is prefixed with "f ", so a formatted
                                    ' value of 5.6 shows as "f 5.6".
                                    e.CellText = "f " & exifCode.displayNormalRational(mvar_ImageInfo.EXIF.lFStop)
                                Else
                                    e.CellText = "N/A"
                                End If
                            Case "Program"
                                If Not mvar_ImageInfo.EXIF Is Nothing Then
                                    ' The stored Program number is cast to the ExposureProgram
                                    ' enum before being turned into text.
                                    e.CellText = exifCode.displayExposureProgram(CType(mvar_ImageInfo.EXIF.Program, exifCode.ExposureProgram))
                                Else
                                    e.CellText = "N/A"
                                End If
                        End Select
                    Case "rowEXIFShutterFocal"
                        Dim shutterProps As DevExpress.XtraVerticalGrid.Rows.RowProperties = e.Row.GetRowProperties(e.CellIndex)
                        Select Case shutterProps.Caption
                            Case "Shutter"
                                If Not mvar_ImageInfo.EXIF Is Nothing Then
                                    ' The shutter and focal values get unit suffixes, " s" and "
                                    ' mm", after the rational is formatted.
                                    e.CellText = exifCode.displayNormalRational(mvar_ImageInfo.EXIF.lShutter) & " s"
                                Else
                                    e.CellText = "N/A"
                                End If
                            Case "Focal:"
                                If Not mvar_ImageInfo.EXIF Is Nothing Then
                                    e.CellText = exifCode.displayNormalRational(mvar_ImageInfo.EXIF.lFocal) & " mm"
                                Else
                                    e.CellText = "N/A"
                                End If
                        End Select
                    Case "rowEXIFLens"
                        ' Lens text is built from the whole record, not only the EXIF part.
                        Dim lensInfo As String = exifCode.displayLensInfo(mvar_ImageInfo)
                        ' Both a Nothing result and an empty result show as "N/A".
                        If lensInfo Is Nothing OrElse lensInfo = "" Then
                            e.CellText = "N/A"
                        Else
                            e.CellText = lensInfo
                        End If
                    Case "rowEXIFFlash"
                        If Not mvar_ImageInfo.EXIF Is Nothing Then
                            ' The flash text is built from the whole record, but only once an EXIF
                            ' record exists.
                            e.CellText = exifCode.displayNikonFlash(mvar_ImageInfo)
                        Else
                            e.CellText = "N/A"
                        End If
                    Case "rowIPTCCategories"
                        Dim categoryWidth As Integer = 25
                        ' The cell text is cleared first, so names are joined with ", " only
                        ' between entries; "Birds" and "Travel" give "Birds, Travel", and an empty
                        ' collection leaves the cell blank.
                        e.CellText = ""
                        For Each cat As Category In mvar_ImageInfo.Categories
                            If e.CellText <> "" Then e.CellText = e.CellText & ", "
                            e.CellText = e.CellText & cat.CategoryName
                            categoryWidth = categoryWidth + 25
                        Next
                    Case "rowIPTCKeywords"
                        Dim keywordWidth As Integer = 25
                        ' Keywords are joined the same way as categories, with an empty list
                        ' leaving the cell blank.
                        e.CellText = ""
                        For Each kw As Keyword In mvar_ImageInfo.Keywords
                            If e.CellText <> "" Then e.CellText = e.CellText & ", "
                            e.CellText = e.CellText & kw.KeywordName
                            keywordWidth = keywordWidth + 25
                        Next
                    Case "rowEXIFCamera"
                        ' The camera cell shows the EXIF Model string as stored.
                        e.CellText = mvar_ImageInfo.EXIF.Model
                    Case "rowEXIFColorTone"
                        Dim toneProps As DevExpress.XtraVerticalGrid.Rows.RowProperties = e.Row.GetRowProperties(e.CellIndex)
                        Select Case toneProps.Caption
                            Case "Tone"
                                e.CellText = mvar_ImageInfo.EXIF.Tone
                            Case "Color"
                                ' The colour cell takes its text from the EXIF record's
                                ' PrintColorSpace method.
                                e.CellText = mvar_ImageInfo.EXIF.PrintColorSpace()
                        End Select
                    Case "rowIPTCCopyright"
                        ' The IPTC rows copy one field each, without a placeholder for missing
                        ' data.
                        e.CellText = mvar_ImageInfo.IPTC.Copyright
                    Case "rowIPTCByline"
                        e.CellText = mvar_ImageInfo.IPTC.Byline
                    Case "rowIPTCCaption"
                        e.CellText = mvar_ImageInfo.IPTC.Caption
                    Case "rowIPTCTitle"
                        e.CellText = mvar_ImageInfo.IPTC.Headline
                    Case "rowIPTCCaptionWriter"
                        e.CellText = mvar_ImageInfo.IPTC.Caption_Writer
                    Case "rowIPTCCity"
                        e.CellText = mvar_ImageInfo.IPTC.City
                    Case "rowIPTCCountry"
                        e.CellText = mvar_ImageInfo.IPTC.Country_1
                    Case "rowIPTCHeadline"
                        e.CellText = mvar_ImageInfo.IPTC.Headline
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
                    Case "rowIPTCCountryCode"
                        ' Country code shows the same Country_1 field as the country row.
                        e.CellText = mvar_ImageInfo.IPTC.Country_1
                    Case "rowIPTCCodedCategory"
                        e.CellText = mvar_ImageInfo.IPTC.Category
                    Case "rowXMPRating"
                        ' The rating cell shows the record's Priority as text.
                        e.CellText = mvar_ImageInfo.Priority.ToString()
                    Case "rowXMPGenre"
                        e.CellText = mvar_ImageInfo.XMP.IntellectualGenre
                    Case "rowXMPLocation"
                        e.CellText = mvar_ImageInfo.XMP.Location
                End Select
            Catch ex As Exception
                ' An exception in any branch, including one thrown by a missing EXIF or IPTC
                ' record in a branch that does not test for it, is logged here and that cell keeps
                ' the text the grid gave it.
                dpEx(ex, "Unable to draw custom cell", False)
            End Try
        End If
    End Sub
End Class
End Namespace
