' Writes IPTC metadata into an image through the DPEXIFCtrl control, converts camera shutter
' values into fractions, and builds a one-line shooting-data summary from stored EXIF fields.
' IPTCWriteTags is the main entry point. It calls IPTCModifyTag once for each IPTC field to change
' the file, and then UpdateString with the same old/new pair. After that it passes keywords and
' categories to IPTCUpdateKeywords and IPTCUpdateCategories. IPTCSetDateTime fills the IPTC
' creation date and time from a DateTime when neither metadata set has a date. The helpers for
' bias and balance arrays read four rationals through exifRationalOffset and store each one as a
' Single quotient.
Option Explicit On
Imports DPEXIFLib
Imports IMGLISTLib
Imports System.IO
Imports DevExpress.Xpo

Namespace DigitalPro
Partial Module exifCode
#Region "IPTC Write"
    ''' <summary>
    ''' Rewrites one IPTC dataset in the control's current image. It does nothing only when
    ''' bBatchAdd is True and both texts are blank after trimming. The value to write is the trimmed
    ''' new text, except in a batch add with blank new text, where the old text is written back. For
    ''' example, batch add with old "Paris" and new "" writes "Paris". A non-batch call with new ""
    ''' updates an existing tag to empty but inserts nothing. Exceptions are logged through DP.dpEx
    ''' and are not rethrown.
    ''' </summary>
    Private Function IPTCModifyTag(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByVal iTag As Short, ByVal oldText As String, ByVal newText As String, Optional ByRef bBatchAdd As Boolean = False) As Integer
        Dim bFound As Boolean
        Dim bFlag As Boolean
        Dim bTmp As Boolean
        Dim writeThis As String
        Dim result As Integer
        Try
            ' Null texts become empty so the Trim and StrComp calls below compare strings instead
            ' of Nothing.
            If oldText Is Nothing Then oldText = ""
            If newText Is Nothing Then newText = ""
            If Not ((StrComp(Trim(newText), "") = 0) And (StrComp(Trim(oldText), "") = 0)) Or Not bBatchAdd Then
                ' IPTCFirstTag moves the control to the first tag and returns False when there are
                ' none, so the loop below is skipped.
                bFlag = (ctlEXIF.IPTCFirstTag)
                If (StrComp(Trim(newText), "") <> 0) Or Not bBatchAdd Then
                    writeThis = Trim(newText)
                Else
                    writeThis = Trim(oldText)
                End If
                While bFlag
                    ' Only the first tag whose code matches is updated, and the loop then exits.
                    ' Any later tags with the same code are left as they are.
                    If ctlEXIF.IPTCGetTagCode = iTag Then
                        bFound = True
                        ' The exact untrimmed text "CLEAR" is a marker that writes an empty value
                        ' into the found tag instead of the literal word.
                        If newText = "CLEAR" Then
                            bTmp = (ctlEXIF.IPTCUpdateTag(iTag, ""))
                        Else
                            bTmp = (ctlEXIF.IPTCUpdateTag(iTag, writeThis))
                        End If
                        Exit While
                    End If
                    bFlag = (ctlEXIF.IPTCNextTag)
                End While

                ' An insert is tried only when no matching tag existed and there is something
                ' non-empty to write.
                If Not bFound And Not (writeThis = "") Then
                    bTmp = CBool(ctlEXIF.IPTCInsertTag(iTag, writeThis))
                    If Not bTmp Then
                        ' When the insert fails, the code creates an IPTC segment and retries the
                        ' insert once. A failed create is only logged, and a failed retry shows a
                        ' message box with the tag number.
                        bTmp = CBool(ctlEXIF.IPTCCreate())
                        If Not bTmp Then
                            DP.dpLog("Couldn't create IPTC segment in file in IPTCmodifytag.", "", True)
                        Else
                            bTmp = CBool(ctlEXIF.IPTCInsertTag(iTag, writeThis))
                            If Not bTmp Then
                                DevExpress.XtraEditors.XtraMessageBox.Show("Failed to insert tag #: " + Str(iTag))
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As System.Exception
            DP.dpEx(ex, "Failed to modify tag", False)
        End Try
        IPTCModifyTag = result

    End Function
    ''' <summary>
    ''' Decides from the file extension alone whether IPTC is written for a file. The check ignores
    ''' case and surrounding spaces, so " JPG" passes. Only jpg, ofl, nef and tif return True. Every
    ''' other extension returns False, including an empty one.
    ''' </summary>
    Public Function IPTCisOkay(ByRef sFileName As String) As Boolean
        Dim Extension As String
        Extension = DP.dpExt(sFileName)
        Select Case LCase(Trim(Extension))
            Case "jpg"
                Return True
            Case "ofl"
                Return True
            Case "nef"
                Return True
            Case "cr2"
                Return False
            Case "tif"
                Return True
            Case "psd"
                Return False
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Adds a keyword by name to the object that DP.DPDB.ThreadSafe returns for eStruct, not
    ''' directly to eStruct. bWrite and bSave are passed through unchanged.
    ''' </summary>
    Private Sub IPTCAddKeyword(ByRef eStruct As DigitalPro.imageDB.ImageMetaData,
                        ByRef tmpString As String,
                        Optional bWrite As Boolean = True,
                        Optional bSave As Boolean = True)
        CType(DP.DPDB.ThreadSafe(eStruct, False), DigitalPro.imageDB.ImageMetaData).AddKeywordByName(tmpString, bWrite, bSave)

    End Sub
    ''' <summary>
    ''' Works like IPTCAddKeyword for categories, but only the last path segment of tmpString is
    ''' used as the name. For example, "Travel\Europe" becomes "Europe". The full path goes
    ''' separately in sFullPath.
    ''' </summary>
    Private Sub IPTCAddCategory(ByRef eStruct As DigitalPro.imageDB.ImageMetaData,
       ByRef tmpString As String,
        ByVal sFullPath As String,
       Optional bWrite As Boolean = True,
       Optional bSave As Boolean = True)

        CType(DP.DPDB.ThreadSafe(eStruct, False), DigitalPro.imageDB.ImageMetaData).AddCategoryByName(Path.GetFileName(tmpString), sFullPath, bWrite, bSave)
    End Sub
    ''' <summary>
    ''' Turns a shutter value into a numerator/denominator pair in lShutter(0) and lShutter(1), so
    ''' the array needs at least two elements. Each case covers about half a unit around a whole or
    ''' half value. For example, 7.0 falls in 6.75 To 7.24 and gives 1/125, and -2.0 gives 4/1.
    ''' Values outside -5.25 to 13.24 fall to Case Else and give 1/1, the same result as 0.
    ''' </summary>
    Private Sub exifCanonShutter(ByRef lShutter() As Integer, ByRef fShutter As Double)
        Select Case (fShutter)
            Case -5.25 To -4.75
                lShutter(0) = 30
                lShutter(1) = 1
            Case -4.74 To -4.25
                lShutter(0) = 20
                lShutter(1) = 1
            Case -4.24 To -3.75
                lShutter(0) = 15
                lShutter(1) = 1
            Case -3.75 To -3.25
                lShutter(0) = 10
                lShutter(1) = 1
            Case -3.24 To -2.75
                lShutter(0) = 8
                lShutter(1) = 1
            Case -2.74 To -2.25
                lShutter(0) = 6
                lShutter(1) = 1
            Case -2.24 To -1.75
                lShutter(0) = 4
                lShutter(1) = 1
            Case -1.74 To -1.25
                lShutter(0) = 3
                lShutter(1) = 1
            Case -1.24 To -0.75
                lShutter(0) = 2
                lShutter(1) = 1
            ' Sub-second values near -0.5 are stored as 15/10 rather than a reduced fraction. The
            ' next cases likewise use tenths, such as 7/10.
            Case -0.74 To -0.25
                lShutter(0) = 15
                lShutter(1) = 10
            Case -0.24 To 0.24
                lShutter(0) = 1
                lShutter(1) = 1
            Case 0.25 To 0.74
                lShutter(0) = 7
                lShutter(1) = 10
            Case 0.75 To 1.24
                lShutter(0) = 5
                lShutter(1) = 10
            Case 1.25 To 1.74
                lShutter(0) = 3
                lShutter(1) = 10
            Case 1.75 To 2.24
                lShutter(0) = 1
                lShutter(1) = 4
            Case 2.25 To 2.74
                lShutter(0) = 1
                lShutter(1) = 5
            Case 2.75 To 3.24
                lShutter(0) = 1
                lShutter(1) = 8
            Case 3.25 To 3.74
                lShutter(0) = 1
                lShutter(1) = 10
            Case 3.75 To 4.24
                lShutter(0) = 1
                lShutter(1) = 15
            Case 4.25 To 4.74
                lShutter(0) = 1
                lShutter(1) = 20
            Case 4.75 To 5.24
                lShutter(0) = 1
                lShutter(1) = 30
            Case 5.25 To 5.74
                lShutter(0) = 1
                lShutter(1) = 45
            Case 5.75 To 6.24
                lShutter(0) = 1
                lShutter(1) = 60
            Case 6.25 To 6.74
                lShutter(0) = 1
                lShutter(1) = 90
            Case 6.75 To 7.24
                lShutter(0) = 1
                lShutter(1) = 125
            Case 7.25 To 7.74
                lShutter(0) = 1
                lShutter(1) = 180
            Case 7.75 To 8.24
                lShutter(0) = 1
                lShutter(1) = 250
            Case 8.25 To 8.74
                lShutter(0) = 1
                lShutter(1) = 350
            Case 8.75 To 9.24
                lShutter(0) = 1
                lShutter(1) = 500
            Case 9.25 To 9.74
                lShutter(0) = 1
                lShutter(1) = 750
            Case 9.75 To 10.24
                lShutter(0) = 1
                lShutter(1) = 1000
            Case 10.25 To 10.74
                lShutter(0) = 1
                lShutter(1) = 1500
            Case 10.75 To 11.24
                lShutter(0) = 1
                lShutter(1) = 2000
            Case 11.25 To 11.74
                lShutter(0) = 1
                lShutter(1) = 3000
            Case 11.75 To 12.24
                lShutter(0) = 1
                lShutter(1) = 4000
            Case 12.25 To 12.74
                lShutter(0) = 1
                lShutter(1) = 6000
            Case 12.75 To 13.24
                lShutter(0) = 1
                lShutter(1) = 8000
            Case Else
                lShutter(0) = 1
                lShutter(1) = 1
        End Select
    End Sub
#End Region
#Region "Shooting Data Display"
    ''' <summary>
    ''' Builds a display string from the stored EXIF fields: shutter, f-stop, exposure compensation,
    ''' focal length, white balance, ISO, tone, sharpening, camera model and date. bSep picks the
    ''' joiner between items, either " || " or a single space. The result starts with a space.
    ''' </summary>
    Public Function exifShowInfo(ByRef eStruct As DigitalPro.imageDB.ImageMetaData, Optional ByRef bSep As Boolean = False) As String
        Dim tmpString As String
        Dim tmpJoiner As String
        If bSep Then
            tmpJoiner = " || "
        Else
            tmpJoiner = " "
        End If
        If eStruct.EXIF IsNot Nothing Then
            ' Str adds a leading space for non-negative numbers. With WB "Auto" and WBAdj 0, the
            ' text reads "WB: Auto 0.".
            tmpString = " " + displayNormalRational(eStruct.EXIF.lShutter) + "s, at f/" + displayRational(eStruct.EXIF.lFStop) + tmpJoiner + "E.Comp:" + displayRational(eStruct.EXIF.lEComp) + tmpJoiner + displayRational(eStruct.EXIF.lFocal) + "mm" + tmpJoiner _
             + "WB: " + eStruct.EXIF.WB + Str(eStruct.EXIF.WBAdj) + "."
            tmpString = tmpString + tmpJoiner + "ISO: " + Format(eStruct.EXIF.NikonISO, "") + tmpJoiner + "Tone: " + eStruct.EXIF.Tone + tmpJoiner + "Sharp: " _
             + eStruct.EXIF.Sharpen + tmpJoiner + "Camera: " + eStruct.EXIF.Model + " on: " + eStruct.EXIF.DateTime
            Return tmpString
        Else
            ' With no EXIF record this fixed text is returned, so callers always get a non-empty
            ' string.
            Return "No Shooting Data."
        End If
    End Function
    ''' <summary>
    ''' Reads four rationals at indexes 0, 2, 4 and 6 and stores each quotient in the R, B, G and O
    ''' bias fields. A field is set only when exifRationalOffset returns non-zero and the
    ''' denominator is positive. Otherwise the field keeps its earlier value, so a zero denominator
    ''' never causes a division.
    ''' </summary>
    Private Function exifBiasArray(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eStruct As DigitalPro.imageDB.ImageMetaData) As Short
        Dim bTmp As Integer
        Dim lRational(1) As Integer
        bTmp = exifRationalOffset(ctlEXIF, ifd, lRational(0), lRational(1), 0S)
        ' Integer And Boolean is a bitwise test here: any non-zero result from exifRationalOffset
        ' combined with True counts as success. For example, a rational of 3/2 stores 1.5.
        If bTmp And (lRational(1) > 0) Then eStruct.EXIF.BiasArray_RBias = CSng(lRational(0) / lRational(1))
        bTmp = exifRationalOffset(ctlEXIF, ifd, lRational(0), lRational(1), 2S)
        If bTmp And (lRational(1) > 0) Then eStruct.EXIF.BiasArray_BBias = CSng(lRational(0) / lRational(1))
        bTmp = exifRationalOffset(ctlEXIF, ifd, lRational(0), lRational(1), 4S)
        If bTmp And (lRational(1) > 0) Then eStruct.EXIF.BiasArray_GBias = CSng(lRational(0) / lRational(1))
        bTmp = exifRationalOffset(ctlEXIF, ifd, lRational(0), lRational(1), 6S)
        If bTmp And (lRational(1) > 0) Then eStruct.EXIF.BiasArray_OBias = CSng(lRational(0) / lRational(1))
    End Function
    ''' <summary>
    ''' Reads the same four rational indexes as exifBiasArray, but writes VOne through VFour of the
    ''' ColorBalanceArray passed by reference. The same rule applies: a value is set only on success
    ''' with a positive denominator.
    ''' </summary>
    Private Function exifBalanceArray(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef aBalance As ColorBalanceArray) As Short
        Dim bTmp As Integer
        Dim lRational(1) As Integer
        bTmp = exifRationalOffset(ctlEXIF, ifd, lRational(0), lRational(1), 0S)
        If bTmp And (lRational(1) > 0) Then aBalance.VOne = CSng(lRational(0) / lRational(1))
        bTmp = exifRationalOffset(ctlEXIF, ifd, lRational(0), lRational(1), 2S)
        If bTmp And (lRational(1) > 0) Then aBalance.VTwo = CSng(lRational(0) / lRational(1))
        bTmp = exifRationalOffset(ctlEXIF, ifd, lRational(0), lRational(1), 4S)
        If bTmp And (lRational(1) > 0) Then aBalance.VThree = CSng(lRational(0) / lRational(1))
        bTmp = exifRationalOffset(ctlEXIF, ifd, lRational(0), lRational(1), 6S)
        If bTmp And (lRational(1) > 0) Then aBalance.VFour = CSng(lRational(0) / lRational(1))
    End Function
    ''' <summary>
    ''' Scales a positive bias to an integer percentage, so 1.5 gives 150. Zero or negative input
    ''' gives 100. CInt rounds half to even, so 0.125 gives 12, not 13.
    ''' </summary>
    Public Function exifMakeBias(ByRef fInput As Single) As Integer
        Dim iOutput As Integer
        If fInput > 0 Then
            iOutput = CInt((fInput * 100))
        Else
            iOutput = 100
        End If
        Return iOutput
    End Function
#End Region

    ''' <summary>
    ''' Fills IPTC Creation_Date and Creation_Time in eStruct from vDateOrig. Both the date and the
    ''' time are formatted from the UTC value that tTZ produces. The UTC offset of the original
    ''' moment is then added to the time. For example, 14:05:09 UTC with an offset of -5 hours gives
    ''' "140509-0500". It returns False on any error. Creation_Date may already be set if the
    ''' failure happens later in the method.
    ''' </summary>
    Public Function IPTCSetDateTime(ByRef vDateOrig As DateTime, ByVal eStruct As DigitalPro.imageDB.ImageMetaData) As Boolean
        Dim sDate As String
        Dim sTime As String
        Dim offset As TimeSpan
        Dim dateGMT As DateTime = Nothing
        On Error GoTo noGo
        dateGMT = tTZ.ToUniversalTime(vDateOrig)
        sDate = Format$(dateGMT, "yyyyMMdd")
        eStruct.IPTC.Creation_Date = sDate
        sTime = Format$(dateGMT, "HHmmss")
        offset = New TimeSpan
        offset = tTZ.GetUtcOffset(vDateOrig)

        ' The offset's sign is tested on Ticks because both branches format the absolute value, so
        ' the sign has to be added by hand.
        If offset.Ticks < 0 Then
            ' Hours and minutes are both kept: +05:30 gives "+0530". A
            ' zero offset takes the "+" branch and gives "+0000".
            sTime = sTime + "-" + Format(((Math.Abs(CLng(offset.TotalMinutes)) \ 60) * 100) + (Math.Abs(CLng(offset.TotalMinutes)) Mod 60), "0000")
        Else
            sTime = sTime + "+" + Format(((Math.Abs(CLng(offset.TotalMinutes)) \ 60) * 100) + (Math.Abs(CLng(offset.TotalMinutes)) Mod 60), "0000")
        End If
        eStruct.IPTC.Creation_Time = sTime
        Return True

noGo:
        Return False
    End Function
    ''' <summary>
    ''' Add new values to existing EXIF values.
    ''' Use NEW if not empty, use Old if New is empty,  don't mungle if new and old are empty
    ''' Used by image modifier, image versioner etc.
    ''' </summary>
    Public Function IPTCWriteTags(ByRef mod_ctlexif As DPEXIFLib.DPEXIFCtrl,
            ByVal oldEStruct As DigitalPro.imageDB.ImageMetaData,
            ByVal newEStruct As DigitalPro.imageDB.ImageMetaData,
            ByVal bBatchAdd As Boolean,
            Optional ByVal bSync As Boolean = False,
            Optional ByVal bUpdate As Boolean = False) As Boolean

        Dim bOk As Boolean = True
        ' With bSync True, every single-value IPTC and XMP field is skipped. Only the keyword and
        ' category step at the end runs.
        If Not bSync Then

            Try
                ' Missing structures are replaced with empty ones in the database session, so the
                ' field reads below never hit a null IPTC record.
                If oldEStruct Is Nothing Then oldEStruct = New imageDB.ImageMetaData(DP.DPDB.dbSession)
                If newEStruct Is Nothing Then newEStruct = New imageDB.ImageMetaData(DP.DPDB.dbSession)
                If oldEStruct.IPTC Is Nothing Then oldEStruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
                If newEStruct.IPTC Is Nothing Then newEStruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)

                ' The numbers passed to IPTCModifyTag are IPTC IIM dataset numbers, such as 5 for
                ' object name, 10 for urgency and 15 for category. Each file write is followed by
                ' UpdateString on the same old/new pair.
                IPTCModifyTag(mod_ctlexif, 5S, oldEStruct.IPTC.Object_Name, newEStruct.IPTC.Object_Name, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Object_Name, newEStruct.IPTC.Object_Name, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 10S, oldEStruct.IPTC.Urgency, newEStruct.IPTC.Urgency, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Urgency, newEStruct.IPTC.Urgency, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 15S, oldEStruct.IPTC.Category, newEStruct.IPTC.Category, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Category, newEStruct.IPTC.Category, bBatchAdd, bUpdate)
            Catch ex As System.Exception
                DP.dpEx(ex, "Failure setting initial IPTC tags", True)
                bOk = False
            End Try

            ' Each group has its own Try, so an exception in one group is logged and clears bOk,
            ' but the groups after it still run. Exceptions inside IPTCModifyTag are caught there
            ' and never reach these handlers.
            Try
                IPTCModifyTag(mod_ctlexif, 40S, oldEStruct.IPTC.Special_Instructions, newEStruct.IPTC.Special_Instructions, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Special_Instructions, newEStruct.IPTC.Special_Instructions, bBatchAdd, bUpdate)
            Catch ex As System.Exception
                DP.dpEx(ex, "Failure setting Special instruction tag", True)
                bOk = False
            End Try


            Try

                ' StrComp treats Nothing as an empty string, so a null date counts as missing
                ' here. When both records lack a date, one is built from the old EXIF DateTime, if
                ' present, and written as datasets 55 and 60.
                If StrComp(oldEStruct.IPTC.Creation_Date, "") = 0 And StrComp(newEStruct.IPTC.Creation_Date, "") = 0 Then
                    If oldEStruct.EXIF IsNot Nothing Then
                        If StrComp(oldEStruct.EXIF.DateTime, "") <> 0 Then
                            Dim tDate As DateTime = DP.dpMakeDate(oldEStruct.EXIF.DateTime)
                            IPTCSetDateTime(tDate, newEStruct)
                        End If
                    End If
                    IPTCModifyTag(mod_ctlexif, 55, oldEStruct.IPTC.Creation_Date, newEStruct.IPTC.Creation_Date, bBatchAdd)
                    UpdateString(oldEStruct.IPTC.Creation_Date, newEStruct.IPTC.Creation_Date, bBatchAdd, bUpdate)
                    IPTCModifyTag(mod_ctlexif, 60, oldEStruct.IPTC.Creation_Time, newEStruct.IPTC.Creation_Time, bBatchAdd)
                    UpdateString(oldEStruct.IPTC.Creation_Time, newEStruct.IPTC.Creation_Time, bBatchAdd, bUpdate)
                    ' After writing and updating, the derived date and time are reset to empty in
                    ' newEStruct, so the caller's new record does not keep the values built from
                    ' EXIF.
                    newEStruct.IPTC.Creation_Date = ""
                    newEStruct.IPTC.Creation_Time = ""
                ElseIf Not (StrComp(newEStruct.IPTC.Creation_Date, "") = 0) And Not (StrComp(newEStruct.IPTC.Creation_Time, "") = 0) Then
                    IPTCModifyTag(mod_ctlexif, 55, oldEStruct.IPTC.Creation_Date, newEStruct.IPTC.Creation_Date, bBatchAdd)
                    UpdateString(oldEStruct.IPTC.Creation_Date, newEStruct.IPTC.Creation_Date, bBatchAdd, bUpdate)
                    IPTCModifyTag(mod_ctlexif, 60, oldEStruct.IPTC.Creation_Time, newEStruct.IPTC.Creation_Time, bBatchAdd)
                    UpdateString(oldEStruct.IPTC.Creation_Time, newEStruct.IPTC.Creation_Time, bBatchAdd, bUpdate)
                End If
            Catch ex As System.Exception
                DP.dpEx(ex, "Failure date & time IPTC tags", True)
                bOk = False
            End Try

            Try
                ' The remaining caption and credit fields follow the same pattern, from by-line
                ' (80) through caption writer (122). Country uses two datasets, 100 and 101.
                IPTCModifyTag(mod_ctlexif, 80S, oldEStruct.IPTC.Byline, newEStruct.IPTC.Byline, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Byline, newEStruct.IPTC.Byline, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 85S, oldEStruct.IPTC.ByTitle, newEStruct.IPTC.ByTitle, bBatchAdd)
                UpdateString(oldEStruct.IPTC.ByTitle, newEStruct.IPTC.ByTitle, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 90S, oldEStruct.IPTC.City, newEStruct.IPTC.City, bBatchAdd)
                UpdateString(oldEStruct.IPTC.City, newEStruct.IPTC.City, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 95S, oldEStruct.IPTC.State, newEStruct.IPTC.State, bBatchAdd)
                UpdateString(oldEStruct.IPTC.State, newEStruct.IPTC.State, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 100S, oldEStruct.IPTC.Country_0, newEStruct.IPTC.Country_0, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Country_0, newEStruct.IPTC.Country_0, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 101S, oldEStruct.IPTC.Country_1, newEStruct.IPTC.Country_1, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Country_1, newEStruct.IPTC.Country_1, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 103S, oldEStruct.IPTC.Transref, newEStruct.IPTC.Transref, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Transref, newEStruct.IPTC.Transref, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 105S, oldEStruct.IPTC.Headline, newEStruct.IPTC.Headline, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Headline, newEStruct.IPTC.Headline, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 110S, oldEStruct.IPTC.Credit, newEStruct.IPTC.Credit, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Credit, newEStruct.IPTC.Credit, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 115S, oldEStruct.IPTC.Source, newEStruct.IPTC.Source, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Source, newEStruct.IPTC.Source, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 116S, oldEStruct.IPTC.Copyright, newEStruct.IPTC.Copyright, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Copyright, newEStruct.IPTC.Copyright, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 120S, oldEStruct.IPTC.Caption, newEStruct.IPTC.Caption, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Caption, newEStruct.IPTC.Caption, bBatchAdd, bUpdate)
                IPTCModifyTag(mod_ctlexif, 122S, oldEStruct.IPTC.Caption_Writer, newEStruct.IPTC.Caption_Writer, bBatchAdd)
                UpdateString(oldEStruct.IPTC.Caption_Writer, newEStruct.IPTC.Caption_Writer, bBatchAdd, bUpdate)
            Catch ex As System.Exception
                DP.dpEx(ex, "Failure setting user supplied IPTC tags", True)
                bOk = False
            End Try


            ' XMP creator and rights fields are only copied through UpdateString and never written
            ' to the file by the control. This happens only when bUpdate is True and the new
            ' record has XMP data.
            If bUpdate AndAlso newEStruct.XMP IsNot Nothing Then
                If oldEStruct.XMP Is Nothing Then
                    oldEStruct.XMP = New imageDB.XMPData(DP.DPDB.dbSession)
                End If
                UpdateString(oldEStruct.XMP.CreatorAddress, newEStruct.XMP.CreatorAddress, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorCity, newEStruct.XMP.CreatorCity, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorCountry, newEStruct.XMP.CreatorCountry, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorEmailWork, newEStruct.XMP.CreatorEmailWork, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorPostalCode, newEStruct.XMP.CreatorPostalCode, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorRegion, newEStruct.XMP.CreatorRegion, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorTelWork, newEStruct.XMP.CreatorTelWork, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.CreatorURLWork, newEStruct.XMP.CreatorURLWork, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.IntellectualGenre, newEStruct.XMP.IntellectualGenre, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.Location, newEStruct.XMP.Location, bBatchAdd, bUpdate)
                UpdateString(oldEStruct.XMP.RightsUsageTerms, newEStruct.XMP.RightsUsageTerms, bBatchAdd, bUpdate)
            End If
        End If

        Try
            ' Keywords run before categories, and both run even when bSync is True. They get the
            ' bSync and bUpdate flags, so those callees decide how to behave in sync mode.
            IPTCUpdateKeywords(mod_ctlexif, newEStruct, bBatchAdd, bSync, bUpdate, oldEStruct)
            IPTCUpdateCategories(mod_ctlexif, newEStruct, bBatchAdd, bSync, bUpdate, oldEStruct)
        Catch ex As System.Exception
            DP.dpEx(ex, "Failure updating Keywords and Categories IPTC tags", True)
            bOk = False
        End Try
        ' True only if none of the guarded groups raised an exception. A tag that failed inside
        ' IPTCModifyTag does not change this result.
        Return bOk

    End Function


End Module
End Namespace
