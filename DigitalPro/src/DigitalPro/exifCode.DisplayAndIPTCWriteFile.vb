Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.VisualBasic
Imports System
#If Not NDEBUG Then
#End If

Imports Microsoft.Win32

Imports System.Drawing
Imports System.Windows.Forms
Namespace DigitalPro
Partial Module exifCode

#Region " *** Read EXIF Camera Setting Information *** "

    Private Function exifHiddenInfo(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByVal eStruct As imageDB.ImageMetaData) As Integer

        Dim lSize As Integer
        Dim lPatch As Integer
        Dim sMakerNote As String
        Dim tmpAprox As Single

        Dim main As Integer
        Dim newLow As Integer
        Dim newHigh As Integer
        Dim newOff As Integer

        Dim biasVal As Single

        Dim tmpConv As Single
        Dim convFactor As Integer

        Dim tUCamera As String
        tUCamera = UCase(eStruct.EXIF.Model)
        Select Case tUCamera
            Case "NIKON D100"
                ' newOff is the character position of the white-balance values inside the maker
                ' note. Any other model returns before the maker note is read.
                newOff = 72
            Case "NIKON D70"
                newOff = 20
            Case "NIKON D2H", "NIKON D2HS"
                newOff = 9
            Case Else
                Return 0
        End Select

        'Read MakerNote information into the Maker Note Array
        sMakerNote = ""
        ' A maker note shorter than newOff + 8 characters makes Chars throw, and this function has
        ' no handler for that.
        lSize = exifString(ctlEXIF, ifd, sMakerNote)

        ' D2H and D2X files always take the Else branch, whatever byte order the maker note
        ' reports.
        If (ctlEXIF.GetMakerNoteByteOrder <> 0) And UCase(eStruct.EXIF.Model) <> "NIKON D2H" And (UCase(eStruct.EXIF.Model) <> "NIKON D2X") Then
            'Intel
            If UCase(eStruct.EXIF.Model) = "NIKON D2HS" Then
                'Our D2Hs camera has odd byte ordering
                main = 1
                ' The main and convFactor values choose which of each byte pair is the high byte.
                ' With main = 1 and convFactor = 256, bytes &H20 then &H01 give &H01 * 256 + &H20
                ' = 288. With the factors swapped, the same bytes give &H20 * 256 + &H01 = 8193.
                convFactor = 256
            Else
                main = 256
                convFactor = 1
            End If
        Else
            main = 1
            convFactor = 256
        End If

        'calculate value in terms of offset of base id (ifd, tag #).  R-G-B, only first RBias available, the rest we deduce by reference to default WB
        newLow = Asc(sMakerNote.Chars(newOff + 1)) * convFactor + Asc(sMakerNote.Chars(newOff)) * main

        Dim D100Div As Integer
        If eStruct.EXIF.Model = "NIKON D100" Then D100Div = 256 Else D100Div = Asc(sMakerNote.Chars(newOff + 3)) * convFactor + Asc(sMakerNote.Chars(newOff + 2)) * main

        'Get the Red Bias
        biasVal = newLow / D100Div
        ' Ratios outside 0.25 to 4 are stored as 0. For example, 384 / 256 = 1.5 is kept, while
        ' 1200 / 256 = 4.69 becomes 0.
        If biasVal > 0.25 And biasVal < 4 Then eStruct.EXIF.BiasArray_RBias = biasVal Else eStruct.EXIF.BiasArray_RBias = 0

        'Get the Blue Bias
        'D100 stores RBias upper byte, BBias, lower byte
        'all other Nikons store lower byte, blue, upper byte green
        If eStruct.EXIF.Model = "NIKON D100" Then
            newLow = Asc(sMakerNote.Chars(newOff + 3)) * convFactor + Asc(sMakerNote.Chars(newOff + 2)) * main
            newHigh = 256
        Else
            newLow = Asc(sMakerNote.Chars(newOff + 5)) * convFactor + Asc(sMakerNote.Chars(newOff + 4)) * main
            newHigh = Asc(sMakerNote.Chars(newOff + 7)) * convFactor + Asc(sMakerNote.Chars(newOff + 6)) * main
        End If
        If eStruct.EXIF.Model = "NIKON D100" Then newHigh = 256
        biasVal = newLow / newHigh
        ' Blue is kept only when red was valid, so the pair is either both set or blue is 0.
        If eStruct.EXIF.BiasArray_RBias > 0 And biasVal > 0.25 And biasVal < 4 Then
            eStruct.EXIF.BiasArray_BBias = biasVal
        Else
            eStruct.EXIF.BiasArray_BBias = 0
        End If

        'Green is always taken as the reference
        eStruct.EXIF.BiasArray_GBias = 1

    End Function

    Private Function exifOther(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef lType As Integer) As String

        ' dim to hold the property structure
        Dim sHold As String = "" : Dim sValue As String = ""
        Dim lSize As Integer : Dim lPatch As Integer
        Dim sMakerNote As String
        Dim eR As eRational
        Dim sTemp As String

        Dim [cByte] As Byte
        Dim sBuff As String
        Dim iShort As Short
        Dim iCount As Integer

        Try 'For exif exeptions

            eR = New eRational

            ' The numbers are EXIF field types: 1 Byte, 2 ASCII, 3 Short, 5 Rational. Types with
            ' no case here, such as 6 or 8, give an empty string.
            Select Case lType
                Case 1
                    exifByte(ctlEXIF, ifd, [cByte])
                    sValue = "Byte: " & Str([cByte])
                Case 2
                    lSize = exifString(ctlEXIF, ifd, sHold)
                    sValue = "ASCII: " & sHold
                Case 3
                    exifShort(ctlEXIF, ifd, iShort, -1)
                    sValue = "Short: " & Str(iShort)
                Case 4
                    sValue = "Long?"
                Case 5
                    exifRationalLoad(ctlEXIF, ifd, eR)
                    sValue = "Rational: " & displayRational(eR)
                Case 7
                    sValue = "Undefined?"
                Case 9
                    sValue = "Signed Long?"
                Case 10
                    sValue = "Signed Rational?"

            End Select


            exifOther = sValue


        Catch excT As Exception
            ' Any read error is logged and returns an empty string instead of propagating.
            DP.dpEx(excT, "Failed in exif other", False)
            Return ""

        End Try


    End Function

    ''' <summary>
    ''' Returns its argument unchanged, so callers use the stored numerator and denominator as they
    ''' are.
    ''' </summary>
    Function swapLongBytes(ByVal lIn As Integer) As Integer

        Return lIn

    End Function

    Function displayShort(ByRef sIn As Short) As String

        ' Str reserves a leading space for the sign of positive numbers. Trim removes it here,
        ' while displayLong keeps it.
        displayShort = Trim(Str(sIn))


    End Function

    Function displayLong(ByRef sIn As Integer) As String

        displayLong = Str(sIn)

    End Function

    Function displayMeteringMode(ByRef eStruct As imageDB.ImageMetaData, ByRef sIn As Short) As String

        ' Note we ignore binary suffix.  Example: Evaluative + (Flash or Flash + Binary) = Evaluative in our english note.
        'Std EXIF Metering Mode List:
        '   0      Unknown
        '   1      Average
        '   2      CenterWeightedAverage
        '   3      Spot
        '   4      MultiSpot
        '   5      Pattern
        '   6      Partial
        '   7      other
        '   255     other

        Select Case sIn
            Case 0 : Return "Un-Identified"
            Case 1 : Return "Average"
            Case 2 : Return "Ave. Center-weighted"
            Case 3 : Return "Spot"
            Case 4 : Return "Multi-Spot"
            Case 5
                'Evaluative
                If LCase(Left(eStruct.EXIF.Make, 5)) = "nikon" Then Return "Matrix" Else Return "Evaluative"
            Case 6 : Return "Partial"
            Case 7 : Return "Un-Identified"
            Case Else : Return "Unknown"

        End Select

    End Function

    Function swapEXIFShortBytes(ByRef sIn As Short) As Short

        Dim LSB As Short
        Dim ovr As Short
        Dim sLower As Short
        ovr = sIn And &H1FFS '511
        LSB = sIn And &H2FFS '767
        sLower = ovr And LSB
        Return ((sIn And sLower) << 8) Or ((sIn >> 8) And &HFFS)

    End Function

    ''' <summary>
    ''' Values above 1 are shown as a decimal, for example 1728/100 gives "17.28". Fractions keep
    ''' the form n/d, for example 1/250. A 0/0 value gives an empty string.
    ''' </summary>
    Function displayRational(ByVal rIn As eRational) As String

        Dim lIn As Integer
        Dim lInn As Integer
        
        Dim rOut As String

        'Consider blank
        If rIn.Numerator = 0 And rIn.Denominator = 0 Then Return "" 'If X is 0, then we have a 0 factored bias of some kind. Let's not call that a zero
        If rIn.Numerator = 0 Then Return "0"
        lIn = swapLongBytes(rIn.Numerator)
        lInn = swapLongBytes(rIn.Denominator)
        exifRoundRational(lIn, lInn) 'Should round to avoid silly results like 0.0099 etc.  Might not be perfect
        ' This test runs before the sign checks, so a positive value larger than 1 never reaches
        ' them.
        If lIn > lInn Then 'Simple return for couple of cases
            'Give 17.28 etc
            Return Trim(Str(lIn / lInn))
        End If
        If lIn = 0 Then Return "0/" & Trim(Str(lInn))
        If lIn < 0 Then Return "-" & Trim(Str(Math.Abs(lIn))) & " / " & Trim(Str(Math.Abs(lInn)))
        ' The Integer 1 is converted to the String "1" on return.
        If lIn = lInn Then Return 1

        'By now, both Numerator and Denominator are positive, and numerator is less than denominator.  
        'Give Format Numerator / Denominator
        Return Trim(Str(lIn)) & "/" & Trim(Str(lInn))

    End Function

    ''' <summary>
    ''' Values above 1 come back with one decimal place, for example 173/10 gives "17.3". Positive
    ''' fractions become 1 over the truncated reciprocal, so 10/40 gives "1/ 4" and 3/8 gives "1/
    ''' 2".
    ''' </summary>
    Function displayNormalRational(ByVal rIn As eRational) As String

        'Returns fractions for fractions, 1 decimal place for numbers. Still assumes psotive = positive bias
        If rIn.Numerator = 0 And rIn.Denominator = 0 Then Return "" 'If X is 0, then we have a 0 factored bias of some kind. Let's not call that a zero
        If rIn.Numerator = 0 Then Return "0"
        If rIn.Numerator = (-1 * rIn.Denominator) Then Return "-1"
        If rIn.Numerator = rIn.Denominator Then Return "1"
        Dim rOut As Single
        Dim lIn As Integer
        Dim lInn As Integer

        lIn = swapLongBytes(rIn.Numerator)
        lInn = swapLongBytes(rIn.Denominator)
        exifRoundRational(lIn, lInn)
        If lIn > lInn Then
            'Give 17.28 etc
            rOut = CType((lIn / lInn), Single)
            Return Trim(Str(System.Math.Round(CDbl(rOut), 1)))
        End If
        If lIn = 0 Then Return "0"

    ' A negative value larger than 1 in size is shown as a signed decimal, so -3/2 gives "-1.5".
    ' Smaller negative values fall through to " - n / d", so -1/3 gives " - 1 / 3".
    If lIn < 0 And Math.Abs(lIn) > Math.Abs(lInn) Then
        rOut = CType(Math.Abs(lIn / lInn), Single)
        If Math.Abs(lIn) < lInn Then
            Return "-" & Trim(Str(System.Math.Round(CDbl(rOut), 1)))
        Else
            Return "-" & Trim(Str(System.Math.Round(CDbl(rOut), 1)))
        End If
    End If
        If lIn < 0 Then Return " - " & Trim(Str(System.Math.Round(CDec(System.Math.Abs(lIn)), 0))) & " / " & Trim(Str(System.Math.Round(CDec(lInn), 0)))
        If lIn = lInn Then Return "+ 1"

        'By now, both Numerator and Denominator are positive, and numerator is less than denominator.  
        'Give Format 1 / Denominator
        Return ("1/ " & Trim(Str(lInn \ lIn)))

    End Function

    ''' <summary>
    ''' Ratios whose parts are both beyond 10,000 in size and within 10 of each other are forced to
    ''' 1/1 or -1/1. For example, 10003/10001 becomes 1/1, and 20000/-20005 becomes -1/1. Smaller
    ''' values pass through unchanged.
    ''' </summary>
    Private Sub exifRoundRational(ByRef rOne As Integer, ByRef rTwo As Integer)

        'Description: Given two rational sub-numbers, change the numbers to "more pretty," numbers.  
        'If both numbers are beyond 10,000 (or -10,000) and differ by less than 10, the ratio is taken as 1 (or -1 when the signs differ)
        If ((rOne > 10000) And (rTwo > 10000)) Or ((rOne < -10000) And (rTwo < -10000)) Then
            If Math.Abs(rOne - rTwo) < 10 Then
                rOne = 1
                rTwo = 1
            End If
        ElseIf ((rOne > 10000) And rTwo < -10000) Or ((rOne < -10000) And rTwo > 10000) Then
            'Second, one above the other
            If Math.Abs(Math.Abs(rOne) - Math.Abs(rTwo)) < 10 Then
                rOne = -1
                rTwo = 1
            End If
        End If

    End Sub

    Private Function ExifPrint(ByRef sPrint As String, ByRef iFlags As Short) As Short

        Dim hItem As Integer
        Dim iSize As Integer

    End Function

    Function displayNikonISO(ByRef iNikonISO As Short) As String

        'Nikon iso
        Select Case iNikonISO
            Case 0
            Case 1
            Case 2
            Case 3
            Case Else : Return Format(iNikonISO, "")
        End Select
        Return ""

    End Function

    Function displayNikonFlash(ByRef eStruct As imageDB.ImageMetaData) As String

        'Cases Nikon Flash general:
        '   Off
        '   Normal Front-Sync
        '   Slow Synch Front 
        '   Rear sync
        'Cases nikon setting
        '   
        '   TTL
        '   Manual & flash information available
        '   Manual & flash infomration not available

        'Start by sorting by flashsetting.  All converted to user-understandable values in the EXIF module code.
        If Not eStruct.EXIF.FlashUsed Then Return "(none)"
        If Len(eStruct.EXIF.FlashMode) = 0 Then Return "(none)"

        Dim sModeDescribe As String
        Dim sSettingDescribe As String
        Dim sEqualDescribe As String

        Select Case eStruct.EXIF.FlashMode
            Case "NORMAL" : sModeDescribe = "Front-curtain sync"
            Case "SLOW" : sModeDescribe = "Front-curtain, slow"
            Case "REAR" : sModeDescribe = "Rear-curtain sync"
            Case Else : sModeDescribe = eStruct.EXIF.FlashMode
        End Select

        If eStruct.EXIF.FlashSetting = "" Then
            sSettingDescribe = ""
        Else
            Select Case eStruct.EXIF.FlashSetting
                Case "NEW_TTL" : sSettingDescribe = ", D-TTL"
                Case "EXTERNAL" : sSettingDescribe = ", Auto"
                Case "MANUAL" : sSettingDescribe = ", Manual"
                Case Else : sSettingDescribe = ", " & eStruct.EXIF.FlashSetting
            End Select
        End If

        displayNikonFlash = sModeDescribe & sSettingDescribe
        ' Compensation is appended only when its numerator is nonzero. For example, -3/2 adds "
        ' -1.5".
        If eStruct.EXIF.lFComp.Numerator = 0 Then Return displayNikonFlash
        displayNikonFlash = displayNikonFlash & " " & displayNormalRational(eStruct.EXIF.lFComp)


    End Function

    Sub GPSMap(pImage As clImage)
        Dim eStruct As imageDB.ImageMetaData = pImage.Meta

        Dim sBrowse As String = "http://www.topozone.com/map.asp?"

        ' A zero latitude denominator together with zero latitude and longitude is treated as a
        ' file without GPS data.
        If eStruct.GPS.lGPSLattitude.Degrees.Denominator = 0 AndAlso eStruct.GPS.GPSLatitude = 0 AndAlso eStruct.GPS.GPSLongitude = 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Can't find GPS data in image.", "No GPS Data")
            Exit Sub
        End If

        sBrowse &= "lat="
        ' South and west references make the coordinate negative, so latitude 45.5 with ref "S" is
        ' sent as lat=-45.5.
        If LCase(Trim(eStruct.GPS.sGPSLatRef)) = "s" Then sBrowse &= "-"
        sBrowse &= eStruct.GPS.GPSLatitude.ToString(System.Globalization.CultureInfo.InvariantCulture)

        sBrowse &= "&lon="
        If LCase(Trim(eStruct.GPS.sGPSLongRef)) = "w" Then sBrowse &= "-"
        sBrowse &= eStruct.GPS.GPSLongitude.ToString(System.Globalization.CultureInfo.InvariantCulture)

        webBrowseURL(sBrowse)

    End Sub

    Function displayLensInfo(ByRef eStruct As imageDB.ImageMetaData) As String
        displayLensInfo = ""

        'Format: 27.5mm - 82.5mm, f 2 - f 22.5 / f 4 - f 22.5

        If eStruct.EXIF.lFocalMin.Denominator = 0 Or eStruct.EXIF.lFocalMax.Denominator = 0 Then Return ""

        'Given a focal range that all converts to the same number, limit the formatting range to one focal.
        If (eStruct.EXIF.lFocalMin.Numerator \ eStruct.EXIF.lFocalMin.Denominator) = (eStruct.EXIF.lFocalMax.Numerator \ eStruct.EXIF.lFocalMax.Denominator) Then
            displayLensInfo = displayNormalRational(eStruct.EXIF.lFocalMin) + "mm"
        Else
            displayLensInfo = displayNormalRational(eStruct.EXIF.lFocalMin) + "mm - " + displayNormalRational(eStruct.EXIF.lFocalMax) + "mm Zoom"
        End If

        'Append aperture range
        If eStruct.EXIF.lApMaxWide.Denominator = 0 Or eStruct.EXIF.lApMaxLong.Denominator = 0 Then
            If eStruct.EXIF.lMaxAperture.Denominator = 0 Then Exit Function
            displayLensInfo += ", f " & displayNormalRational(eStruct.EXIF.lMaxAperture)
            Exit Function
        End If

        'Append narrow to wide aperture, except where primes where indicated otherwise. For instance, our D7X reports 4.3 and 5.6 as 
        'minimum apertures for a primes, in which case we only show one value.
        If eStruct.EXIF.lApMaxWide.Numerator / eStruct.EXIF.lApMaxWide.Denominator = eStruct.EXIF.lApMaxLong.Numerator / eStruct.EXIF.lApMaxLong.Denominator Then
            displayLensInfo += ", f " & displayNormalRational(eStruct.EXIF.lApMaxWide)
        Else
            displayLensInfo += ", f " & displayNormalRational(eStruct.EXIF.lApMaxWide) & " - f " & displayNormalRational(eStruct.EXIF.lApMaxLong)
        End If

        Select Case eStruct.EXIF.LensType
            Case 10
                displayLensInfo &= " VR"
            Case 2
                displayLensInfo &= " D"
            Case 6
                displayLensInfo &= " G"
            Case 0
                displayLensInfo &= " AF"
            Case 1
                displayLensInfo &= " AIS"
        End Select

    End Function

    Function displayExposureProgram(ByRef ep As ExposureProgram) As String

        Select Case ep
            Case ExposureProgram.EP_Unknown, ExposureProgram.EP_Undefined : Return ""
            Case ExposureProgram.EP_Manual : Return "Manual mode"
            Case ExposureProgram.EP_Normal : Return "Program mode"
            Case ExposureProgram.EP_Aperture : Return "Aperture priority"
            Case ExposureProgram.EP_Shutter : Return "Shutter priority"
            Case ExposureProgram.EP_Action : Return "Action program"
            Case ExposureProgram.EP_Portrait : Return "Portrait program"
            Case ExposureProgram.EP_Creative : Return "Creative program"
            Case ExposureProgram.CanonAuto : Return "Auto"
            Case ExposureProgram.CanonBW : Return "Black & White"
            Case Else : Return ""
        End Select

    End Function

    Function exifOkay(ByRef tmpImage As clImage) As Boolean

        'For now, only done because Canon cameras take bad Exif Date info
        If Trim(LCase(dpExt(tmpImage.sFullPath))) = "crw" Then Return True Else Return True

    End Function

    ''' <summary>
    ''' A missing file exits without writing anything. TIFF files are updated through dpMeta. All
    ''' other files get IPTC tags, plus an XMP sidecar when SideCar is set.
    ''' </summary>
    Function WriteMetaDataToFile(eMeta As imageDB.ImageMetaData, bBatch As Boolean, bSync As Boolean, ourSession As DevExpress.Xpo.Session) As Boolean

        If File.Exists(eMeta.FullPath) = False Then Exit Function
        Dim oTmp As New clImage
        oTmp.Init(eMeta.FullPath, False)
        oTmp.Meta = eMeta
        Try

            If DP.dpIsNEF(eMeta.FullPath) Then
                WriteMetaDataToFile = IPTCWriteFile(eMeta, eMeta, eMeta.FullPath, bBatch, bSync)
                If eMeta.SideCar Then oTmp.XMPWriteFile(eMeta, eMeta, bBatch, bSync, ourSession)
            ElseIf DP.dpIsTIFF(eMeta.FullPath) Then
                Dim mta As DigitalPro.dpMeta = Nothing
                Try
                    mta = New dpMeta(oTmp)
                    mta.GetStandardTags()
                    mta.UpdateStandardTags(eMeta)
                    WriteMetaDataToFile = mta.SafeSave(True)
                    mta.Close()
                    mta = Nothing
                Catch exi As Exception
                    DP.dpEx(exi, "Failed to update iptc for tiff file: " & eMeta.FullPath, False)
                    Exit Function
                Finally
                    If mta IsNot Nothing Then mta.Close()
                End Try

            Else
                WriteMetaDataToFile = IPTCWriteFile(eMeta, eMeta, eMeta.FullPath, bBatch, bSync)
                If eMeta.SideCar Then oTmp.XMPWriteFile(eMeta, eMeta, bBatch, bSync, ourSession)
            End If

        Catch exc As Exception

            DP.dpEx(exc, "Failed to write metadata to file: " & eMeta.FullPath, False)

        End Try

    End Function

    ''' <summary>
    ''' Writes a full meta data object to the IPTC block of a file
    ''' </summary>
    Function IPTCWriteFile(ByRef oldEStruct As imageDB.ImageMetaData, ByRef newEstruct As imageDB.ImageMetaData, ByRef sFileName As String, ByRef bBatchAdd As Boolean, ByVal bSync As Boolean) As Boolean

        Dim ctlDP As New DPEXIFLib.DPEXIFCtrl
        Dim sExt As String, sVAC As String
        Dim bSave As Boolean
        Dim iOpen As Integer
        Dim oTmp As New clImage
        Dim iInfo As System.IO.FileInfo
        Dim iCap As System.IO.FileInfo

        Try

            Try

                If IPTCisOkay(sFileName) = False Then
                    dpLog("Not able to add IPTC info to image file due to dll issue: " & sFileName)
                    IPTCWriteFile = False
                    Exit Function
                End If

                'Open up our file
                sExt = dpExt(sFileName)

                ' The tags are saved to a sibling file named with "-iptc" before the extension, so
                ' the original is overwritten only after that copy exists and passes the size
                ' check below.
                sVAC = Path.Combine(Path.GetDirectoryName(sFileName), Path.GetFileNameWithoutExtension(sFileName) & "-iptc." & sExt)

                Try
                    iOpen = ctlDP.Open(sFileName)
                Catch excOpen As Exception
                    DP.dpEx(excOpen, "Failed to open file for exif: " & sFileName)
                    iOpen = 0
                End Try

                ' Comparing an Integer with Nothing tests for zero, so a failed open and a thrown
                ' open both stop here.
                If iOpen = Nothing Then
                    dpUserError("Unable to open image file: " & sFileName & " to read IPTC information.")
                    IPTCWriteFile = False 'We know exif is okay
                    Exit Function
                End If

                If fileCode.IsReadOnly(sFileName) Then
                    dpUserError("The image: " & sFileName & " is marked read-only and can not be captioned.")
                    IPTCWriteFile = False
                    Exit Function
                End If

                Try
                    oTmp.Init(oldEStruct.FullPath, False)

                    ' A reference comparison. Distinct old and new records reload the file's
                    ' metadata through exifLoad. The same object passed twice only reopens the
                    ' file.
                    If Not oldEStruct Is newEstruct Then
                        'Single update
                        iOpen = exifLoad(oTmp, Nothing, True, ctlDP, True)
                    Else
                        'Called from save/readInfo
                        iOpen = ctlDP.Open(oTmp.sFullPath)
                    End If

                Catch excIP As Exception
                    DP.dpEx(excIP, "failed to load exif data")
                End Try

                ' A zero first tag is taken as a file without an IPTC segment, so one is created
                ' before the tags are written.
                If ctlDP.IPTCFirstTag = Nothing Then
                    'this means no Metadata segment.
                    Dim bAdded As Boolean
                    'Try to add metadata to this file, mark file finished in batch
                    bAdded = (ctlDP.IPTCCreate <> Nothing)
                    If bAdded = False Then dpLog("Failed Creating IPTC Segment with code: " & bAdded.ToString, ". May already exist?") Else dpLog("Created IPTC Segment with code: " & bAdded.ToString)
                End If

                ' IPTCWriteTags needs an IPTC object on the old record to compare against, so an
                ' empty one is made here.
                If oldEStruct.IPTC Is Nothing Then oldEStruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
                IPTCWriteTags(ctlDP, oldEStruct, newEstruct, bBatchAdd, bSync, True)

                Try
                    bSave = (ctlDP.SaveAs(sVAC) <> Nothing)

                Catch excSA As Exception
                    DP.dpEx(excSA, "Failed to save IPTC Tagged Temporary file: " & sVAC & " for image: " & sFileName)
                    dpLog("Error saving IPTC Captioning Data for: " & sFileName, , True)
                    IPTCWriteFile = False 'We know exif is okay
                    Exit Function
                End Try

                iInfo = New System.IO.FileInfo(sFileName)
                iCap = New System.IO.FileInfo(sVAC)
                ' The temporary copy must be at least 90% of the original's size before it may
                ' replace the original. For example, a 10,000,000-byte original rejects any copy
                ' under 9,000,000 bytes, and the original is left untouched.
                If iCap.Length < 0.9 * iInfo.Length Then
                    dpLog("Panic: Created Runt captioned file from: " & sFileName, , True)
                    If File.Exists(sVAC) Then File.Delete(sVAC)
                    IPTCWriteFile = False 'We know exif is okay
                    Exit Function
                End If
            Catch ex As Exception
                dpEx(ex, "Not able to modify IPTC info for: " & sFileName & " with exc: " & ex.ToString)
                If File.Exists(sVAC) Then File.Delete(sVAC)
                Return False
            Finally
                ' This Finally closes the control before the copy step, so the original is
                ' overwritten only after the control is done with it.
                ctlDP.Close()

            End Try


            Try
                'Copy our captioned file overtop our original file in a fashion that reports errors
                Try
                    File.Copy(sVAC, sFileName, True)
                Catch readEx As UnauthorizedAccessException
                    ' Only a read-only refusal offers a retry. Any other copy failure falls
                    ' through to the general handler and returns False.
                    If DevExpress.XtraEditors.XtraMessageBox.Show("The image: " & sFileName & " is read-only. Do you want DigitalPro to try to over-write it anyway?", "Overwrite?", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        Try
                            Dim i As New FileInfo(sFileName)
                            i.Attributes = FileAttributes.Normal
                            File.Copy(sVAC, sFileName, True)
                            ' File.Delete throws on a read-only file, so the temporary copy's
                            ' attributes are cleared to let the cleanup below remove it.
                            File.SetAttributes(sVAC, FileAttributes.Normal)
                        Catch exc As Exception
                            dpError("Failed to reset read-only attributes and write image file: " & sFileName)
                            File.SetAttributes(sVAC, FileAttributes.Normal)
                            Return False
                        End Try
                    Else
                        Return False
                    End If
                Catch excCopy As Exception
                    DP.dpEx(excCopy, "Unable to copy: " & sVAC & " to: " & sFileName & "adding IPTC.")
                    IPTCWriteFile = False 'We know exif is okay
                    Exit Function
                End Try

                ' The new modification time is stored on the record so it matches the rewritten
                ' file.
                newEstruct.FileModifiedUTC = dpUtil.Files.NudgeDate(sFileName)
                IPTCWriteFile = True
                Exit Function
            Catch excCP As Exception
                dpError("Writing IPTC info, Captioned image is in: " & sVAC & ". Original is: " & sFileName & ". Error is: " & excCP.ToString)
                IPTCWriteFile = False 'We know exif is okay
                Exit Function
            Finally
                ' The temporary copy is removed on every path through the copy step, whether the
                ' copy succeeded, was declined or failed.
                If File.Exists(sVAC) Then File.Delete(sVAC)
            End Try

        Catch excGen As Exception
            DP.dpEx(excGen, "General exception in IPTCWriteFile")
        Finally
            ctlDP.Close()
            FreeCOM(ctlDP)

        End Try

    End Function

    ''' <summary>
    ''' Return codes are 0 for success, -1 when IPTCisOkay refuses the file, -2 when the open fails,
    ''' -3 when SafeSave fails, and -4 for any exception.
    ''' </summary>
    Function IPTCSetUrgency(ByRef sFileName As String, ByRef iValue As Short) As Short

        Dim ctlDP As DPEXIFLib.DPEXIFCtrl = Nothing
        Dim iOpen As Short

        Try
            ctlDP = New DPEXIFLib.DPEXIFCtrl

            If IPTCisOkay(sFileName) = True Then
                iOpen = ctlDP.Open(sFileName)
                If iOpen = Nothing Then Return -2

                ' The urgency value is written as its decimal text into tag 10.
                IPTCModifyTag(ctlDP, 10, "", Format(iValue))
                IPTCSetUrgency = 0

            Else

                'We have a not okay dll file.  Abort.
                ctlDP.Close()
                Return -1

            End If

            'Save the file with a new extension in the same directory.  Works (when not blowing away the target file inside of the
            'exif module.  Also works with write-only paths.  Will speed execution and prevent a large number of NTFS
            'errors
            If DigitalPro.dpUtil.Files.SafeSave(ctlDP, sFileName) = False Then Return -3


        Catch exGen As Exception
            IPTCSetUrgency = -4

        Finally

            If Not ctlDP Is Nothing Then
                ctlDP.Close()
                FreeCOM(ctlDP)
            End If

        End Try


    End Function

#End Region

End Module
End Namespace
