' Reads Canon maker-note, GPS and IPTC tags into an imageDB.ImageMetaData record, with one parser
' per tag family that switches on the tag code and stores decoded values in eStruct. Each parser
' hands off to small reader functions that pull the raw value of whatever tag the DPEXIFLib
' control currently holds, converting shorts, longs, rationals, strings and bytes. The readers
' take no tag offset, so the caller must position ctlEXIF on the tag before calling a parser. Most
' readers return the number of bytes or characters read, and the GPS and IPTC parsers pass that
' value back as their own result.
Namespace DigitalPro
Partial Friend Module exifCode
#Region "canon"
    ''' <summary>
    ''' Decodes one Canon maker-note tag by code into EXIF fields of eStruct. Array-valued tags are
    ''' read once with exifShortArray, and then fixed slots of that array are mapped to text. Codes
    ''' not listed leave eStruct untouched, and errors are logged through DP.dpEx. The function
    ''' returns an empty string on every path.
    ''' </summary>
    Private Function ParseCanonTag(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef ifd As IFD_Type, ByRef lCode As Int32, ByRef lType As Int32, ByRef txtMisc As String) As String
        Dim iSize As Int32
        Dim lVal As Int32
        Dim eArr(3) As Int16
        Dim iResult As String = ""
        Dim iOutCome As Int32 = 100 'current outcome
        Dim aVal, bVal, cVal, dVal As Int16
        Try
            Select Case lCode
                Case &H1  'picture taking mode
                    ' iSize is the element count from GetTagLength. exifShortArray reallocates
                    ' eArr to iSize + 1 elements, replacing the 4-element array declared above.
                    iSize = exifShortArray(ctlEXIF, ifd, eArr)
                    If eArr.Length >= 4 Then
                        Select Case eArr(3)
                            ' Values 0 and 1 match a case but set nothing, so any earlier Quality
                            ' value is kept.
                            Case 0
                            Case 1
                            Case 2 : eStruct.EXIF.Quality = "Normal"
                            Case 3 : eStruct.EXIF.Quality = "Fine"
                            Case 4 : eStruct.EXIF.Quality = "RAW"
                            Case 5 : eStruct.EXIF.Quality = "Superfine"
                        End Select
                    End If
                    If eArr.Length >= 5 Then
                        Select Case eArr(4)
                            Case 0 : eStruct.EXIF.FlashMode = "(none)"
                            Case 1 : eStruct.EXIF.FlashMode = "Auto"
                            Case 2 : eStruct.EXIF.FlashMode = "On"
                            Case 3 : eStruct.EXIF.FlashMode = "Red-eye"
                            Case 4 : eStruct.EXIF.FlashMode = "Slow sync"
                            Case 5 : eStruct.EXIF.FlashMode = "Auto + Red-eye"
                            Case 6 : eStruct.EXIF.FlashMode = "On + Red-eye"
                            Case 16 : eStruct.EXIF.FlashMode = "External"
                        End Select
                    End If
                    If eArr.Length >= 8 Then
                        Select Case eArr(7)
                            Case 0 : eStruct.EXIF.FocusMode = "One Shot"
                            Case 1 : eStruct.EXIF.FocusMode = "AI Servo"
                            Case 2 : eStruct.EXIF.FocusMode = "AI Focus"
                            Case 3 : eStruct.EXIF.FocusMode = "Manual"
                            Case 4 : eStruct.EXIF.FocusMode = "Single AF"
                            Case 5 : eStruct.EXIF.FocusMode = "Continuous Focus"
                            Case 6 : eStruct.EXIF.FocusMode = "Manual Focus"
                        End Select
                    End If
                    ' Slots 23 and 24 become whole-number rationals over 1. For example, a stored
                    ' 70 becomes 70/1.
                    If iSize > 23 Then
                        eStruct.EXIF.lFocalMax.Numerator = eArr(23)
                        eStruct.EXIF.lFocalMax.Denominator = 1
                        eStruct.EXIF.lFocalMin.Numerator = eArr(24)
                        eStruct.EXIF.lFocalMin.Denominator = 1
                    End If

                Case &H4  'camera settings
                    ' Slot 7 of this array is the white-balance setting.
                    iOutCome = exifShortArray(ctlEXIF, ifd, eArr)
                    If eArr.Length >= 8 Then
                        Select Case eArr(7)
                            Case 0 : eStruct.EXIF.WB = "Auto"
                            Case 1 : eStruct.EXIF.WB = "Daylight"
                            Case 2 : eStruct.EXIF.WB = "Cloudy"
                            Case 3 : eStruct.EXIF.WB = "Tungsten"
                            Case 4 : eStruct.EXIF.WB = "Flourescent"
                            Case 5 : eStruct.EXIF.WB = "Flash"
                            Case 6 : eStruct.EXIF.WB = "Manual"
                            Case 7 : eStruct.EXIF.WB = "Custom"
                            Case 8 : eStruct.EXIF.WB = "Shade"
                            Case 9 : eStruct.EXIF.WB = "Personal"
                            ' Unknown codes are kept visibly rather than dropped. For example, a
                            ' value of 12 yields "Setting: 12".
                            Case Else : eStruct.EXIF.WB = "Setting: " & Format(eArr(7))
                        End Select
                    End If
                Case &H6  'Image Type
                    ' The image type string is read into iResult but not stored in eStruct.
                    iOutCome = exifString(ctlEXIF, ifd, iResult)
                Case &H7  'firmware version
                    iOutCome = exifString(ctlEXIF, ifd, iResult)
                    eStruct.EXIF.CameraVersion = iResult
                Case &H9  'ownername
                    iOutCome = exifString(ctlEXIF, ifd, iResult)
                    eStruct.EXIF.OwnerName = Trim(iResult)
                Case &HC  'serial number
                    ' The serial number is read as a single 32-bit value, using the tag's byte
                    ' order.
                    exifLong(ctlEXIF, ifd, lVal)
                    eStruct.EXIF.SerialNumber = lVal
                Case &H90  'Canon custom function
                    iOutCome = exifShortArray(ctlEXIF, ifd, eArr)
                    ' The whole array from exifShortArray is stored as is, so aCanonCF holds
                    ' GetTagLength + 1 elements.
                    eStruct.EXIF.aCanonCF = eArr
            End Select

        Catch ex As Exception
            DP.dpEx(ex, "Parsing Canon EXIF tag", True)
        End Try
        Return ""
    End Function
#End Region

#Region "Code for Geo Tag Support"
    'dpgeo - geotagging 
    Private Function GPSParseTag(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef ifd As IFD_Type, ByRef lCode As Int32, ByRef lType As Int32, ByRef txtMisc As String) As Int32
        Dim iOutCome As Int32 = 100 'current outcome
        ' Code 0 is the version tag, which needs no storage. For any other code, the GPS object is
        ' created on first use so that the cases below have a target.
        If lCode <> 0 Then
            Try
                If eStruct.GPS Is Nothing Then eStruct.GPS = New imageDB.GPSData(DP.DPDB.dbSession)
            Catch ex As Exception
                DP.dpEx(ex, "Unable to create new GPS Data Objetc", False)
            End Try
        End If
        Select Case lCode
            Case &H0 'version number - do nothing
            Case &H1 'LatRef
                iOutCome = exifGPSASCII(ctlEXIF, ifd, eStruct.GPS.sGPSLatRef)
            Case &H2 'Lat
                iOutCome = exifGPSNumber(ctlEXIF, ifd, eStruct.GPS.lGPSLattitude)
                ' The decimal conversion is given whatever latitude reference is stored at this
                ' moment. That reference is only present if tag &H1 was parsed before this tag.
                ' The same applies to longitude with &H3.
                eStruct.GPS.GPSLatitude = clGPS.ToDecimal(eStruct.GPS.lGPSLattitude, eStruct.GPS.sGPSLatRef)

            Case &H3 'LongRef
                iOutCome = exifGPSASCII(ctlEXIF, ifd, eStruct.GPS.sGPSLongRef)
            Case &H4 'Long
                iOutCome = exifGPSNumber(ctlEXIF, ifd, eStruct.GPS.lGPSLongitude)
                eStruct.GPS.GPSLongitude = clGPS.ToDecimal(eStruct.GPS.lGPSLongitude, eStruct.GPS.sGPSLongRef)
            Case &H5 'AltRef
                iOutCome = exifString(ctlEXIF, ifd, eStruct.GPS.sGPSAltRef)
            Case &H6 'Alt
                iOutCome = exifRationalLoad(ctlEXIF, ifd, eStruct.GPS.lGPSAltitude)
                ' Both operands are Int32, so "/" produces a Double. For example, 1234/10 gives
                ' 123.4. A zero denominator yields Infinity or NaN rather than an exception.
                eStruct.GPS.GPSAltitude = eStruct.GPS.lGPSAltitude.Numerator / eStruct.GPS.lGPSAltitude.Denominator
            Case &H7 'time
                iOutCome = exifGPSTime(ctlEXIF, ifd, eStruct.GPS.lGPSTime)
            Case &H8 'Satellites
                iOutCome = exifString(ctlEXIF, ifd, eStruct.GPS.sGPSSatellites)

            Case &H12 'mapdatum
                iOutCome = exifString(ctlEXIF, ifd, eStruct.GPS.sGPSMapDatum)

            Case &H10 'ImageDirectionRef
                iOutCome = exifString(ctlEXIF, ifd, eStruct.GPS.sGPSImageDirectionRef)
            Case &H11 'ImageDirection
                iOutCome = exifRationalLoad(ctlEXIF, ifd, eStruct.GPS.lGPSImageDirection)

        End Select
        Return iOutCome
    End Function
#End Region
    ''' <summary>
    ''' Reads one IPTC dataset into eStruct.IPTC. It can also append a line to txtMisc.
    ''' </summary>
    Private Function IPTCParseTag(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef ifd As IFD_Type, ByRef lCode As Int32, ByRef lType As Int32, ByRef txtMisc As String) As Int32
        Dim txtTemp As String = ""
        Dim iOutCome As Int32 = 100 'current outcome
        Try
            ' The IPTC object is created lazily, the first time any IPTC tag is seen.
            If eStruct.IPTC Is Nothing Then eStruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)

            Dim sTemp As String = ""
            Select Case lCode
                ' Each case reads the control twice. The first read fills the target field, and
                ' the second fills txtTemp for the txtMisc line. The returned outcome is therefore
                ' the length from the second read.
                Case 5 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Object_Name) 'objectname
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 10 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Urgency) 'urgency
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 15 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Category) 'Category
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)

                Case 20 : iOutCome = IPTCString(ctlEXIF, ifd, sTemp) 'Keyword refinement
                    ' A keyword refinement is stored as a category. Its path is the value prefixed
                    ' with "IPTC\". For example, "Sports" becomes "IPTC\Sports".
                    IPTCAddCategory(eStruct, sTemp, "IPTC\" & sTemp, False, False)
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 25 'Keyword(s)
                    iOutCome = IPTCString(ctlEXIF, ifd, sTemp)
                    Try
                        ' This call has its own handler so that a failed keyword is logged with
                        ' its text, while txtTemp is still read and the misc line is still
                        ' written.
                        IPTCAddKeyword(eStruct, sTemp, False, False)
                    Catch ex As Exception
                        DP.dpEx(ex, "Error adding keyword in iptc: " & sTemp, False)
                    End Try
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 40 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Special_Instructions)
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 55 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Creation_Date) 'Date created
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 60 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Creation_Time) 'time created
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 65 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Originating_Program) 'Program
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)

                Case 80 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Byline) 'By line
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 85 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.ByTitle)
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 90 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.City)
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 95 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.State)
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 100 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Country_0)
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 101 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Country_1)
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 103 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Transref)
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 105 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Headline) 'headline
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 110 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Credit)
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 115 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Source) 'source
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 120 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Caption)
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 122 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Caption_Writer)
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case 116 : iOutCome = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Copyright) 'copyright
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
                Case Else
                    iOutCome = IPTCString(ctlEXIF, ifd, txtTemp)
            End Select
            ' Str puts a leading space before positive numbers. For code 5 with text "Dock", the
            ' appended line is "Code:  5 Dock" followed by CRLF. A Nothing txtMisc turns the
            ' logging off.
            If Not txtMisc Is Nothing Then txtMisc &= "Code: " & Str(lCode) & " " & txtTemp & vbCrLf
        Catch ex As Exception
            ' If an exception happens before any read, the function returns the initial 100. After
            ' a read, it returns that read's length instead.
            DP.dpEx(ex, "Error parsing IPTC tag code: " & lCode.ToString, False)
        End Try
        Return iOutCome
    End Function

    ''' <summary>
    ''' Reads a rational from the first two long slots of the current tag, honouring the tag's byte
    ''' order. It always returns 8, which is two 4-byte values.
    ''' </summary>
    Private Function exifRationalLoad(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eRat As eRational) As Int32
        Dim b As Int16 = CShort(ctlEXIF.GetTagByteOrder)
        Dim c As Int32 = ctlEXIF.GetTagDataLong(0, b), d As Int32 = ctlEXIF.GetTagDataLong(1, b)
        eRat.Numerator = c
        eRat.Denominator = d
        Return 8
    End Function
    ''' <summary>
    ''' Same as the rational reader above, but it starts at slot iIndex. For example, iIndex 2 reads
    ''' slots 2 and 3 into num and denom.
    ''' </summary>
    Private Function exifRationalOffset(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef num As Int32, ByRef denom As Int32, ByRef iIndex As Int16) As Int32
        Dim b As Int16 = CShort(ctlEXIF.GetTagByteOrder)
        Dim c As Int32 = ctlEXIF.GetTagDataLong(iIndex, b), d As Int32 = ctlEXIF.GetTagDataLong(CShort(iIndex + 1), b)
        num = c
        denom = d
        Return 8
    End Function
    ''' <summary>
    ''' An overload of exifRationalLoad that reads a rational at slot iIndex instead of slot 0.
    ''' </summary>
    Private Function exifRationalLoad(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eRat As eRational, ByRef iIndex As Int16) As Int32
        Dim b As Int16 = CShort(ctlEXIF.GetTagByteOrder)
        Dim c As Int32 = ctlEXIF.GetTagDataLong(iIndex, b), d As Int32 = ctlEXIF.GetTagDataLong(CShort(iIndex + 1), b)
        eRat.Numerator = c
        eRat.Denominator = d
        Return 8
    End Function

    ''' <summary>
    ''' Reads degrees, minutes and seconds as three rationals from slots 0 to 5, with the swap flag
    ''' fixed at 1 whatever the tag's byte order. It returns 24, which is six 4-byte values.
    ''' </summary>
    Private Function exifGPSNumber(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef lArray As GPSInfo) As Int32
        Dim iByte(8) As Byte
        lArray.Degrees.Numerator = ctlEXIF.GetTagDataLong(0, 1)
        lArray.Degrees.Denominator = ctlEXIF.GetTagDataLong(1, 1)
        lArray.Minutes.Numerator = ctlEXIF.GetTagDataLong(2, 1)
        lArray.Minutes.Denominator = ctlEXIF.GetTagDataLong(3, 1)
        lArray.Seconds.Numerator = ctlEXIF.GetTagDataLong(4, 1)
        lArray.Seconds.Denominator = ctlEXIF.GetTagDataLong(5, 1)
        Return 24
    End Function
    ''' <summary>
    ''' Reads hours, minutes and seconds as three rationals in the same slot layout, also with the
    ''' swap flag forced to 1, and returns 24.
    ''' </summary>
    Private Function exifGPSTime(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef lArray As GPSTime) As Int32
        lArray.Hours.Numerator = ctlEXIF.GetTagDataLong(0, 1)
        lArray.Hours.Denominator = ctlEXIF.GetTagDataLong(1, 1)
        lArray.Minutes.Numerator = ctlEXIF.GetTagDataLong(2, 1)
        lArray.Minutes.Denominator = ctlEXIF.GetTagDataLong(3, 1)
        lArray.Seconds.Numerator = ctlEXIF.GetTagDataLong(4, 1)
        lArray.Seconds.Denominator = ctlEXIF.GetTagDataLong(5, 1)
        Return 24
    End Function

    ''' <summary>
    ''' Returns the string's length after cleanup. Each Chr(&amp;HFF) is turned into a null
    ''' character, and surrounding spaces are trimmed.
    ''' </summary>
    Private Function exifString(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef sString As String) As Int32
        Dim sTemp As String = "none", delim As String = Chr(&HFF), repl As String = vbNullChar, sTemp2 As String
        On Error GoTo bad
        sTemp = ctlEXIF.GetTagDataVBString
        ' Strings over 1,000,000 characters are logged and replaced with an empty string, so huge
        ' values never reach eStruct.
        If Len(sTemp) > 1000000 Then
            DP.dpLog("Found really long exif string, with: ", Len(sTemp).ToString, True)
            sTemp = ""
        End If
        sTemp2 = Replace(sTemp, delim, repl)
        sString = Trim(sTemp2)
        ' Return leaves before the bad label. On an error, control jumps to bad, the error is
        ' logged, and the function returns its default of 0.
        Return Len(sString)
bad:    DP.dpError("Reading EXIF String")
    End Function
    ''' <summary>
    ''' Reads the current IPTC dataset as a string. It returns the string's length, or -1 after
    ''' logging a failure.
    ''' </summary>
    Private Function IPTCString(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef sString As String) As Int32
        Try
            sString = ctlEXIF.IPTCGetTagDataVBString
            IPTCString = Len(sString)
        Catch ex As Exception
            DP.dpEx(ex, "Error reading IPTC info.", True)
            IPTCString = -1
        End Try
    End Function
    ''' <summary>
    ''' Maps the third character of the Nikon AF-area string to a sensor name. The meaning of codes
    ''' 1 and 2 depends on whether the model is in the newer-camera list.
    ''' </summary>
    Private Function exifAFSensor(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef sString As String, ByVal eStruct As imageDB.ImageMetaData) As Int32
        'this needs to be handled based on camera type, and whether or not the venerable D1 is in the mix (no MS in that case)
        Dim sTemp As String, ctType As CameraType
        Try
            ctType = CameraType.Nikon_Old
            ' When Model is Nothing, the older-camera meanings are used.
            If (Not eStruct.EXIF.Model Is Nothing) Then
                Select Case eStruct.EXIF.Model
                    Case "NIKON D2H", "NIKON D2X", "NIKON D2HS", "NIKOND2XS", "NIKON D200", "NIKON D80", "NIKON D70", "NIKON D3", "NIKON D300", "NIKON D40", "NIKON D40X"
                        ctType = CameraType.Nikon_New
                    Case Else
                        ctType = CameraType.Nikon_Old
                End Select
            End If
            sTemp = ctlEXIF.GetTagDataVBString
            ' The character code picks the label. A string shorter than 3 characters throws on
            ' Chars(2), and the function then returns -1.
            Select Case Asc(sTemp.Chars(2))
                Case 0, 128 : sString = "Center"
                Case 1 : If ctType = CameraType.Nikon_New Then sString = "Lw. Right" Else If ctType = CameraType.Nikon_Old Then sString = "Top"
                Case 2 : If ctType = CameraType.Nikon_New Then sString = "Left" Else If ctType = CameraType.Nikon_Old Then sString = "Bottom"
                Case 8, 3 : sString = "Left"
                Case 16, 4 : sString = "Right"
                Case 255
                    ' For code 255, only a 4-character string is decoded further. Its fourth
                    ' character is matched against single values, and any other value gives
                    ' "Extended".
                    If sTemp.Length = 4 Then
                        Select Case Asc(sTemp.Chars(3))
                            Case 4 : sString = "Bottom"
                            Case 1 : sString = "Center"
                            Case 2 : sString = "Top"
                            Case 8 : sString = "Nr. Left"
                            Case 128 : sString = "Low Left"
                            Case 16 : sString = "Md. Right"
                            Case 32 : sString = "Up. Left"
                            Case 64 : sString = "Up. Right"
                            Case Else : sString = "Extended"
                        End Select
                    Else : sString = "Other"
                    End If
                ' Unknown codes are reported with their number. For example, code 7 gives "#: 7".
                Case Else : sString = "#: " & Asc(sTemp.Chars(2)).ToString
            End Select
            exifAFSensor = Len(sString)
        Catch ex As Exception
            exifAFSensor = -1
        End Try
    End Function
    ''' <summary>
    ''' Reads the current GPS tag as an ASCII string and returns its length. After a logged
    ''' exception, the return value is the function's default of 0.
    ''' </summary>
    Private Function exifGPSASCII(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef sString As String) As Int32
        Try
            sString = ctlEXIF.GetTagDataVBString
            exifGPSASCII = Len(sString)
        Catch ex As Exception
            DP.dpEx(ex, "Error reading GPS info.", True)
        End Try
    End Function
    ''' <summary>
    ''' Reads one short from slot 0. An iForceSwap of 0 or 1 overrides the tag's byte order, and any
    ''' other value, including the default -1, follows GetTagByteOrder.
    ''' </summary>
    Private Function exifShort(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef ishort As Int16, Optional ByVal iForceSwap As Int16 = -1) As Int32
        Dim iSwap As Int16, sTemp As Int16, ByteType(2) As Byte
        'handle byte swapping
        If iForceSwap = 0 OrElse iForceSwap = 1 Then iSwap = iForceSwap Else If ctlEXIF.GetTagByteOrder <> 0 Then iSwap = 1 Else iSwap = 0
        sTemp = ctlEXIF.GetTagDataShort(0, iSwap)
        ishort = sTemp
        Return 2
    End Function
    Private Function exifEDiffShort(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef ishort As Int16) As Int32
        Dim iSwap As Int16, sTemp As Int16, ByteType(2) As Byte
        'handle byte swapping
        If ctlEXIF.GetTagByteOrder <> 0 Then iSwap = 1 Else iSwap = 0
        ' The swap flag is fixed at 1 here whatever the byte order. Integer division by 256 then
        ' keeps the upper byte. For example, 770 (&H0302) becomes 3.
        sTemp = ctlEXIF.GetTagDataShort(0, 1)
        sTemp = sTemp \ 256
        ishort = sTemp
        Return 2
    End Function
    ''' <summary>
    ''' Reads every short of the current tag into ishort and returns the count. The caller's array
    ''' is replaced through ByRef.
    ''' </summary>
    Private Function exifShortArray(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef ishort As Int16()) As Int32
        Dim iName As Int32
        Dim lNum As Int32
        Dim iSwap As Int16
        Dim ByteType(2) As Byte
        'handle byte swapping
        If ctlEXIF.GetTagByteOrder <> 0 Then iSwap = 1 Else iSwap = 0
        lNum = ctlEXIF.GetTagLength()
        'the control addresses tag values with a 16-bit index
        If lNum < 0 Then lNum = 0
        If lNum > CInt(Int16.MaxValue) + 1 Then lNum = CInt(Int16.MaxValue) + 1
        ' ReDim with upper bound lNum allocates lNum + 1 elements. The last element is never
        ' filled and stays 0.
        ReDim ishort(lNum)
        For iName = 0 To lNum - 1
            ishort(iName) = ctlEXIF.GetTagDataShort(CShort(iName), iSwap)
        Next
        Return lNum
    End Function
    ''' <summary>
    ''' Reads one 32-bit value from slot 0, swapped according to the tag's byte order, and always
    ''' returns 4.
    ''' </summary>
    Private Function exifLong(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef lParam As Int32) As Int32
        Dim bMotorola As Boolean, iSwap As Int16, lTemp As Int32, ByteType(2) As Byte
        bMotorola = If(ctlEXIF.GetTagByteOrder = 0, False, True)
        If ctlEXIF.GetTagByteOrder <> 0 Then iSwap = 1 Else iSwap = 0

        lTemp = ctlEXIF.GetTagDataLong(0, iSwap)
        lParam = lTemp
        Return 4
    End Function
    ''' <summary>
    ''' The buffer has 261 elements, and up to 260 bytes are requested. The function returns the
    ''' length reported by GetTagData, with only the first byte copied out, or 0 if the read throws.
    ''' </summary>
    Private Function exifByte(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef tbyte As Byte) As Int32
        Dim bytes(260) As Byte, ilen As Int32
        Try
            ilen = ctlEXIF.GetTagData(bytes, 260)
            tbyte = bytes(0)
            Return ilen
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Private Function exifBytes(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef tbytes As Byte()) As Int32

    End Function

End Module
End Namespace
