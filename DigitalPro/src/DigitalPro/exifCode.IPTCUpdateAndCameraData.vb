Option Strict Off
Option Explicit On 

Imports DPEXIFLib
Imports Atalasoft.Imaging.Metadata
Imports DigitalPro.imageDB
Imports DigitalPro.dpUtil

Namespace DigitalPro
Partial Module exifCode

#Region "IPTC Support"


    ''' <summary>
    ''' Copies inString into outString under the batch rules below.
    ''' </summary>
    Private Sub UpdateString(ByRef outString As String, ByVal inString As String, ByVal Batch As Boolean, ByVal Update As Boolean)

        ' AndAlso binds tighter than OrElse, so the test reads: not batch, or (incoming string
        ' non-empty and different). Outside batch mode even Nothing or "" overwrites outString;
        ' with Update False nothing changes.
        If Update = False Then Exit Sub

        ' a clever way of determining whether to update the data based on the below criteria
        ' NOBATCH - Don't care if the string is NULL - just update the data
        ' BATCH - there has to be a string to update into the data
        ' BATCH - Only update if the incoming string is different than the old data
        If Batch = False OrElse (inString IsNot Nothing AndAlso inString <> "") AndAlso outString <> inString Then _
                outString = inString

    End Sub

    ' To update the keywords in the EXIF structure we need to TRY and put the keyword into
    ' the structure by comparing the string position in the IPTC Tag Collection array. We need to be
    ' able to do this without trashing any hard earned keyword data:
    ' BATCH MODE      - Check for the keyword being there first and don't batch unless necessary
    ' SYNC MODES      - Check the keywords carefully first, sync them and then save the changes
    ' NOBATCH mode    - Overwrite all the data.
    Public Sub IPTCUpdateKeywords(ByVal mod_ctlexif As DPEXIFCtrl, ByVal eMeta As imageDB.ImageMetaData, Optional ByVal bBatchAdd As Boolean = False, Optional ByVal bSync As Boolean = False, _
                                  Optional ByVal bUpdate As Boolean = False, Optional ByVal eOldMeta As imageDB.ImageMetaData = Nothing)

        Try
            Dim alHeld As New ArrayList
            If bBatchAdd = False OrElse bSync Then
                Dim bOK As Boolean = mod_ctlexif.IPTCFirstTag
                Dim iTagCode As Integer
                While bOK
                    iTagCode = mod_ctlexif.IPTCGetTagCode
                    If iTagCode = 25 Then
                        ' bOK comes from the delete itself, so no NextTag follows a delete.
                        ' Deleting runs unless this is a batch add without sync; a batch add
                        ' keeps the existing keywords and inserts only those the file lacks.
                        bOK = mod_ctlexif.IPTCDeleteTag
                    Else
                        bOK = mod_ctlexif.IPTCNextTag
                    End If
                End While
            Else
                Dim bOK As Boolean = mod_ctlexif.IPTCFirstTag
                While bOK
                    If mod_ctlexif.IPTCGetTagCode = 25 Then alHeld.Add(mod_ctlexif.IPTCGetTagDataVBString)
                    bOK = mod_ctlexif.IPTCNextTag
                End While
            End If
            Dim i As Integer
            For Each keyw As imageDB.Keyword In eMeta.Keywords
                If Not alHeld.Contains(keyw.KeywordName) Then i = mod_ctlexif.IPTCInsertTag(25, keyw.KeywordName)
                If bUpdate = True Then
                    ' eOldMeta must be supplied when bUpdate is True. Otherwise this throws, the
                    ' error is logged, and the remaining keywords are not inserted.
                    eOldMeta.AddKeyword(keyw, False, False)
                End If
            Next

        Catch ex As Exception
            dpEx(ex, "Error Updating keywords", False)
        End Try

    End Sub

    ''' <summary>
    ''' Same scheme as IPTCUpdateKeywords, using tag 20 for category paths.
    ''' </summary>
    Public Sub IPTCUpdateCategories(ByVal mod_ctlexif As DPEXIFCtrl, ByVal eMeta As imageDB.ImageMetaData, Optional ByVal bBatchAdd As Boolean = False, Optional ByVal bSync As Boolean = False, _
                                    Optional ByVal bUpdate As Boolean = False, Optional ByVal eOldMeta As imageDB.ImageMetaData = Nothing)

        Try

            dpLog("Updating " & eMeta.Categories.Count.ToString & " categories for image: " & eMeta.FullPath, "", False)

            Dim alHeld As New ArrayList
            If bBatchAdd = False OrElse bSync Then
                Dim bOK As Boolean = mod_ctlexif.IPTCFirstTag
                Dim iTagCode As Integer
                While bOK
                    iTagCode = mod_ctlexif.IPTCGetTagCode
                    If iTagCode = 20 Then
                        bOK = mod_ctlexif.IPTCDeleteTag
                    Else
                        bOK = mod_ctlexif.IPTCNextTag
                    End If
                End While
            Else
                Dim bOK As Boolean = mod_ctlexif.IPTCFirstTag
                While bOK
                    If mod_ctlexif.IPTCGetTagCode = 20 Then alHeld.Add(mod_ctlexif.IPTCGetTagDataVBString)
                    bOK = mod_ctlexif.IPTCNextTag
                End While
            End If
            Dim i As Integer
            For Each cat As imageDB.Category In eMeta.Categories
                dpLog("Inserting category: " & cat.IPTCCategoryPath & " for image: " & eMeta.FullPath, "", False)
                ' Empty paths, and in a batch add those the file holds, are not written to the
                ' file but are still added to eOldMeta when bUpdate is True.
                If Not cat.IPTCCategoryPath Is Nothing AndAlso cat.IPTCCategoryPath <> "" AndAlso Not alHeld.Contains(cat.IPTCCategoryPath) Then
                    i = mod_ctlexif.IPTCInsertTag(20, cat.IPTCCategoryPath)
                End If
                If bUpdate = True Then
                    eOldMeta.AddCategory(cat, False, False)
                End If
            Next
        Catch ex As Exception
            dpEx(ex, "Failed to update categories", False)
        End Try

    End Sub

    ' Save the IPTC changes held by the DPEXIF control into the image file,
    ' going through a temporary file so that the original stays untouched on failure.
    Public Function IPTCSaveFile(ByVal cEXIF As DPEXIFLib.DPEXIFCtrl, ByVal sFileName As String) As Integer

        ' Now Create a temp file to save our data too and init the control
        Dim sTempFile As String = dpLocalTempFile(sFileName) ' Make sure this is a local filename
        ' A return of 0 means the temporary copy failed. The control is then left open and the
        ' original file is not touched.
        Dim iRet As Integer = cEXIF.SaveAs(sTempFile)
        If iRet = 0 Then
            dpLog("Unable to save IPTC info for file: " & sFileName & ". Unable to create temporary file. Original image untouched.", "", True)
            Exit Function
        End If
        ' The control is closed only after a successful SaveAs, before the temp file replaces the
        ' original.
        cEXIF.Close()

        ' Move that file
        Try
            Files.SafeMove(sTempFile, sFileName, False, True)
            Files.NudgeDate(sFileName)
        Catch ex As Exception
            dpEx(ex, "Failed to update image: " & sFileName & " with IPTC information.", True)
        End Try

    End Function

    ' Does a full refresh of the IPTC data information into the IPTC collection from the image metadata
    ' This is kind of an ugly function, it doesn't check for metadata being present so it also deletes
    ' Holding it together is an error trap and hope for the best.
    Public Function exifTransferIPTCData(ByVal eMeta As imageDB.ImageMetaData, ByRef tMetaData As IptcCollection) As Boolean
        ' Now loop through the collection and update the tag from the provided dataset
        Try
            With eMeta

                ' tMetaData is ByRef, so a collection created here reaches the caller.
                If tMetaData Is Nothing Then tMetaData = New IptcCollection

                ' Go through the whole list and add/edit/remove tags as necessary
                iptcUpdateATag(tMetaData, 5, .IPTC.Object_Name)
                iptcUpdateATag(tMetaData, 10, .IPTC.Urgency)
                iptcUpdateATag(tMetaData, 15, .IPTC.Category)
                iptcUpdateATag(tMetaData, 40, .IPTC.Special_Instructions)
                iptcUpdateATag(tMetaData, 55, .IPTC.Creation_Date)
                iptcUpdateATag(tMetaData, 60, .IPTC.Creation_Time)
                iptcUpdateATag(tMetaData, 65, .IPTC.Originating_Program)
                iptcUpdateATag(tMetaData, 80, .IPTC.Byline)
                iptcUpdateATag(tMetaData, 85, .IPTC.ByTitle)
                iptcUpdateATag(tMetaData, 90, .IPTC.City)
                iptcUpdateATag(tMetaData, 95, .IPTC.State)
                iptcUpdateATag(tMetaData, 100, .IPTC.Country_0)
                iptcUpdateATag(tMetaData, 101, .IPTC.Country_1)
                iptcUpdateATag(tMetaData, 103, .IPTC.Transref)
                iptcUpdateATag(tMetaData, 105, .IPTC.Headline)
                iptcUpdateATag(tMetaData, 110, .IPTC.Credit)
                iptcUpdateATag(tMetaData, 115, .IPTC.Source)
                iptcUpdateATag(tMetaData, 116, .IPTC.Copyright)
                iptcUpdateATag(tMetaData, 120, .IPTC.Caption)
                iptcUpdateATag(tMetaData, 122, .IPTC.Caption_Writer)

                ' Remove and delete all the keywords
                If tMetaData.Count > 0 Then
                    ' Walk from the last index down so each Remove only shifts entries already
                    ' visited; a forward walk would skip the tag that slides into the removed
                    ' slot.
                    Dim c As Integer = tMetaData.Count - 1
                    While c >= 0
                        Dim iptc As IptcTag = tMetaData(c)
                        If iptc.ID = 25 Then
                            tMetaData.Remove(iptc)
                        ElseIf iptc.ID = 20 Then
                            tMetaData.Remove(iptc)
                        End If
                        c -= 1
                    End While
                End If

                ' Build the new keyword information
                If .Keywords.Count > 0 Then
                    Dim z As Integer = 0
                    For Each kw As Keyword In .Keywords
                        iptcUpdateATag(tMetaData, 25, kw.KeywordName, z)
                        z = z + 1
                    Next
                End If

                ' Update any Categories
                If .Categories.Count > 0 Then
                    Dim z As Integer = 0
                    For Each cat As Category In .Categories
                        If Not cat.IPTCCategoryPath Is Nothing AndAlso cat.IPTCCategoryPath <> "" Then
                            iptcUpdateATag(tMetaData, 20, cat.IPTCCategoryPath, z)
                            ' z advances only when a tag is written, so occurrence indexes stay 0,
                            ' 1, 2 with no gaps.
                            z = z + 1
                        End If
                    Next
                End If

            End With

            ' False comes back only when an exception escapes this block.
            Return True
        Catch ex As Exception
            dpEx(ex, "Failed to update IPTC data", False)
            Return False
        End Try
    End Function

    ' Will move data from the database into the Data Structure
    Public Sub iptcUpdateATag(ByVal tMetaData As Atalasoft.Imaging.Metadata.IptcCollection, ByVal id As Integer, ByVal sData As String, Optional ByVal iIndex As Integer = 0)

        Try
            ' Fnd a tag with the correct ID and try and edit it if it exists
            Dim tTag As Atalasoft.Imaging.Metadata.IptcTag = tMetaData.LookupTag(id, iIndex)
            ' iIndex picks which occurrence of a repeated tag ID to edit; it is 0 for
            ' single-valued fields.
            If tTag Is Nothing Then

                ' Tag doesn't exist so we add it if the data isn't nothing
                If Not sData Is Nothing AndAlso sData <> "" Then
                    tMetaData.Add(New IptcTag(2, id, iIndex, sData))
                End If

            Else

                ' Good, Tag exists so let's update it if we have data
                If Not sData Is Nothing AndAlso sData <> "" Then
                    ' An empty or Nothing value deletes an existing tag, so a blank database field
                    ' clears that field in the file.
                    tTag.Data = sData
                Else
                    ' New data is empty, so we want to delete this one
                    tMetaData.Remove(tTag)
                End If

            End If

        Catch ex As Exception
            dpEx(ex, "Failed to update IPTC Tag ID: " & id.ToString & " Data: " & sData, True)
        End Try

    End Sub

#End Region

    ' Actually we need to check the white balance to find out the 
    ' default.
    Function GetCameraColorBias(ByVal estruct As imageDB.ImageMetaData) As BiasArray

        ' Every factor starts at 1, so a model not listed below keeps 1.0 biases and only the
        ' white-balance scaling applies.
        GetCameraColorBias = New BiasArray(1, 1, 1)

        With GetCameraColorBias
            ' Model is compared as stored, with no trimming or case folding; WB below is trimmed
            ' and upper-cased first.
            Select Case estruct.EXIF.Model

                ' Both of these worked with the old color correct
                Case "PowerShot 600", "Canon PowerShot 600"
                    .RBias = 1.137
                    .GBias = 1.257
                Case "PowerShot A5", "Canon PowerShot A5"
                    .RBias = 1.5842
                    .GBias = 1.2966
                    .BBias = 1.0419
                    ''''''''''''''''''''''''''''''''''''''''''''''''''
                    ''  Nikon D1 ''
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''
                Case "D1", "NIKON D1"
                    .RBias = 1.0
                    .BBias = 1.0
                Case "D1H", "NIKON D1H"
                    .RBias = 1.0
                    .BBias = 1.0
                    .RDefault = 2.4
                    .BDefault = 1.22
                Case "D1X", "NIKON D1X"
                    .RBias = 1.0
                    .BBias = 1.0
                    .RDefault = 2.4
                    .BDefault = 1.22
                Case "D200", "NIKON D200"
                    .RBias = 1.2
                    .BBias = 1.2
                    .RDefault = 1.2
                    .BDefault = 1.0
                Case "D2HS", "NIKON D2HS"
                    .RBias = 1.7
                    .BBias = 1.5
                    .RDefault = 1.4
                    .BDefault = 1.2
                    ' D100, D2H and D2X variants
                Case "D100", "NIKON D100", "D2H", "NIKON D2H", _
                     "D2X", "NIKON D2X"
                    .RBias = 1.2
                    .BBias = 1.2
                    .RDefault = 1.2
                    .BDefault = 1.0
                    ' D50 variants
                Case "D70", "D70S", "D50", "NIKON D70", _
                     "NIKON D70S", "NIKON D50"
                    .RBias = 1.2
                    .BBias = 1.1
                    .RDefault = 1.4
                    .BDefault = 1.1
                Case "Canon EOS-1D", "Canon EOS-1D Mark II", "Canon EOS-1D Mark II N", _
                     "Canon EOS 20D"
                    .RBias = 2.0      ' trying a middle value between the D70 Normal and Tungsten/Incand
                    .BBias = 1.3
                    .RDefault = 1.0
                    .BDefault = 1.0
                Case "Canon EOS-1Ds", "Canon EOS-1DS"
                    .RBias = 2.04
                    .GBias = 1.2
                    .BBias = 1.32
                    .RDefault = 1.0
                    .GDefault = 1.0
                    .BDefault = 1.0
                Case "CANON POWERSHOT G2", "CANON POWERSHOT G3", _
                     "CANON POWERSHOT G4", "CANON POWERSHOT G5", _
                     "CANON POWERSHOT G6"
                    .RBias = 1.855
                    .GBias = 1.0
                    .BBias = 1.339
                Case Else
                    dpLog("Can't find Camera: " & estruct.EXIF.Model, "", True)
            End Select

            ' Each branch scales the model's defaults. For example, a D70 in SHADE gives RDefault
            ' 1.23 * 1.4 = 1.722 and BDefault 0.82 * 1.1 = 0.902.
            Dim scmpWB As String = UCase(Trim(estruct.EXIF.WB))
            ' It _is_ needed to set RGB defaults 
            If scmpWB = "SUNNY" Then
                .RDefault = 1.02F * .RDefault
            ElseIf scmpWB = "FLASH" Then
                .RDefault = 1.03F * .RDefault
                .BDefault = 0.97F * .BDefault
            ElseIf scmpWB = "AUTO" Then
                .RDefault = 1.03F * .RDefault
                .BDefault = 0.98F * .BDefault
            ElseIf scmpWB = "SHADE" Or scmpWB = "SHADY" Then
                .RDefault = 1.23F * .RDefault
                .BDefault = 0.82F * .BDefault
            ElseIf scmpWB = "OVERCAST" Or scmpWB = "CLOUDY" Then
                .RDefault = 1.07F * .RDefault
                .BDefault = 0.91F * .BDefault
            ElseIf scmpWB = "FLUORESCENT" Then
                .RDefault = 0.88F * .RDefault
                .BDefault = 1.69F * .BDefault
            ElseIf scmpWB = "INCANDESCENT" Then
                .RDefault = 0.63F * .RDefault
                .BDefault = 1.61F * .BDefault
            Else
                ' Any other WB text, including an empty one, gets a small red boost and blue cut.
                ' SUNNY alone leaves BDefault unchanged.
                .RDefault = 1.02F * .RDefault
                .BDefault *= 0.98F
            End If

            ' Use the Camera driven manual White balance ajdustment
            ' Values of 3-12 give us 7 adjustments in the red channel
            ' Values of -3 through -1 give us 3 more adustments in the blue channel
            If estruct.EXIF.WBAdj Then
                ' A non-zero WBAdj counts as True under Option Strict Off. For example, WBAdj 3
                ' gives inc 0.09, taking the SHADE D70 to 1.632 red and 0.992 blue; negative
                ' values raise red and lower blue.
                Dim inc As Single = estruct.EXIF.WBAdj * 0.03F
                .RDefault -= inc
                .BDefault += inc
            End If
        End With

    End Function

    ''' <summary>
    ''' Returns the shutter count, or 0 when the file cannot be opened or the count is not found;
    ''' SerialNumber is filled in when a serial tag precedes the count.
    ''' </summary>
    Friend Function GetShutterCount(ByVal sPath As String, ByRef SerialNumber As String) As Integer

        Try
            Dim bOpen As Boolean = False
            Dim exif As New DPEXIFLib.DPEXIFCtrl
            Dim iret As Integer
            Try
                iret = exif.Open(sPath)
                ' 0 from Open means the file could not be read. bOpen stays False, so Finally
                ' skips Close and only frees the control.
                If iret = 0 Then Return 0
                bOpen = True

                Const baseIFD As Short = 5
                Dim bOk As Boolean
                bOk = exif.FirstTag(baseIFD)
                If bOk Then
                    Dim iIdx As Integer = 0
                    Dim iTagCode, iTypeCode As Integer
                    Dim iValueSize As Integer
                    Dim shutterActuations As Integer
                    ' The 1000-step cap ends the walk even if NextTag never returns False.
                    Do While bOk AndAlso iIdx < 1000
                        iIdx += 1
                        iTagCode = exif.GetTagCode
                        iTypeCode = exif.GetTagType
                        iValueSize = exif.GetTagSize
                        ' The type and size limits skip entries too large to be plausible, so a
                        ' damaged entry does not drive the read.
                        If iTagCode = 167 AndAlso iTypeCode < 64000 AndAlso iValueSize < 10000000 Then
                            ' Returns as soon as tag 167 is read, so a serial number is captured
                            ' only if its tag comes earlier in the IFD. Leaving the loop without
                            ' tag 167 returns 0, the Integer default.
                            iret = exifLong(exif, IFD_Type.IFD_MAKERNOTE, shutterActuations)
                            If iret > 0 Then Return shutterActuations
                            Return 0
                        ElseIf iTagCode = 160 OrElse iTagCode = 29 Then
                            ' Tags 160 and 29 are both read as the serial number, and the later
                            ' one read wins.
                            iret = exifString(exif, IFD_Type.IFD_MAKERNOTE, SerialNumber)
                        End If
                        bOk = exif.NextTag(baseIFD)
                    Loop
                End If
            Catch ex As Exception
                dpEx(ex, "EXIF Load failure getting shutter count", True)
                Return 0
            Finally
                ' The Finally block also runs on the early Returns, so every path that opened the
                ' file closes it and frees the COM object.
                If bOpen Then exif.Close()
                FreeCOM(exif)
            End Try
        Catch ex As Exception
            ' Failures in creating or freeing the control land here, and the function then returns
            ' 0.
            dpEx(ex, "Failure in allocating/freeing dpexif in shutter count", False)
        End Try

    End Function

    ''' <summary>
    ''' Same walk as GetShutterCount, but only tag 160 is read as the serial number.
    ''' </summary>
    Friend Function GetShutterAndSerialNumber(ByVal sPath As String, ByVal SerialNumber As String) As Integer

        Try
            Dim bOpen As Boolean = False
            Dim exif As New DPEXIFLib.DPEXIFCtrl
            Dim iret As Integer
            Try
                iret = exif.Open(sPath)
                If iret = 0 Then Return 0
                bOpen = True

                Const baseIFD As Short = 5
                Dim bOk As Boolean
                bOk = exif.FirstTag(baseIFD)
                If bOk Then
                    Dim iIdx As Integer = 0
                    Dim iTagCode, iTypeCode As Integer
                    Dim iValueSize As Integer
                    Dim shutterActuations As Integer
                    Dim tempSerialNumber As String
                    Do While bOk AndAlso iIdx < 1000
                        iIdx += 1
                        iTagCode = exif.GetTagCode
                        iTypeCode = exif.GetTagType
                        iValueSize = exif.GetTagSize
                        If iTagCode = 167 AndAlso iTypeCode < 64000 AndAlso iValueSize < 10000000 Then
                            iret = exifLong(exif, IFD_Type.IFD_MAKERNOTE, shutterActuations)
                            If iret > 0 Then Return shutterActuations
                            Return 0
                        ElseIf iTagCode = 160 Then
                            ' Reset before each read so a failed or empty read never replaces a
                            ' serial number found earlier.
                            tempSerialNumber = ""
                            iret = exifString(exif, IFD_Type.IFD_MAKERNOTE, tempSerialNumber)
                            If Not tempSerialNumber Is Nothing AndAlso tempSerialNumber <> "" Then
                                SerialNumber = tempSerialNumber
                            End If
                        End If
                        bOk = exif.NextTag(baseIFD)
                    Loop
                End If
            Catch ex As Exception
                dpEx(ex, "EXIF Load failure getting shutter count", True)
                Return 0
            Finally
                If bOpen Then exif.Close()
                FreeCOM(exif)
            End Try
        Catch ex As Exception
            dpEx(ex, "Failure in allocating/freeing dpexif in shutter count", False)
        End Try

    End Function

    ' This is a VERY VERY addhoc reload of the Nikon Offsets.
    ' Really it'll rewrite the offsets from the way they are in the file.
    ' It _ONLY_ does jpeg thumbs, no other thumbs 
    Friend Function ReloadNikonOffsets(ByVal Meta As imageDB.ImageMetaData) As Integer

        ' Exits before opening the file unless Make starts with NIKON in any case. Every path
        ' returns 0, the Integer default.
        If Meta Is Nothing OrElse Meta.EXIF Is Nothing OrElse UCase(Left(Meta.EXIF.Make, 5)) <> "NIKON" Then Exit Function

        Dim bOpen As Boolean = False
        Dim exif As New DPEXIFLib.DPEXIFCtrl
        Try
            Dim iret As Integer

            ' Now also use the EXIF object as well to get the nikon thumb data size
            iret = exif.Open(Meta.FullPath)
            If iret = 0 Then Exit Function
            bOpen = True

            Dim bOk As Boolean = True
            Dim i As Integer = 0
            Dim itc, its, itt As Integer
            Dim tempOffset As Integer
            If exif.FirstTag(IFD_Type.IFD_NIKON_THUMB) Then
                While bOk AndAlso i < 1000
                    i = i + 1
                    itc = exif.GetTagCode
                    itt = exif.GetTagType
                    its = exif.GetTagSize
                    If itc = EXIF_TAG_NIKON_THUMB_OFFSET Then
                        iret = exifLong(exif, IFD_Type.IFD_NIKON_THUMB, tempOffset)
                        ' The tag value is relative to the maker note, so the maker note's file
                        ' offset is added. For example, 1000 plus a MakerNoteOffset of 2000 stores
                        ' 3000.
                        Meta.EXIF.TurboOff = tempOffset + exif.MakerNoteOffset
                    ElseIf itc = EXIF_TAG_NIKON_THUMB_LENGTH Then
                        ' The length is written straight into Meta.EXIF.TurboLen.
                        iret = exifLong(exif, IFD_Type.IFD_NIKON_THUMB, Meta.EXIF.TurboLen)
                    End If
                    bOk = exif.NextTag(IFD_Type.IFD_NIKON_THUMB)
                End While
            End If

            If exif.FirstTag(IFD_Type.IFD_NIKON_JPEG) Then
                ' bOK is reset because the first walk ends with it False, and i is reset so each
                ' IFD gets its own 1000-tag cap.
                bOk = True
                i = 0
                Dim tempJPEGOffset As Integer
                While bOk AndAlso i < 1000
                    i = i + 1
                    itc = exif.GetTagCode
                    itt = exif.GetTagType
                    its = exif.GetTagSize
                    If itc = 513 Then
                        iret = exifLong(exif, IFD_Type.IFD_NIKON_JPEG, tempJPEGOffset)
                        If Meta.IsCamera("NIKON CORPORATION", "NIKON D70", "Ver.1.00") Then
                            ' Hokey Temporary Work Around to stop breaking the D70
                            Meta.EXIF.JPEGOff = tempJPEGOffset + exif.MakerNoteOffset
                        Else
                            ' Models other than the one above take the value as it stands, and a
                            ' zero value keeps the JPEGOff already held.
                            If tempJPEGOffset > 0 Then
                                Meta.EXIF.JPEGOff = tempJPEGOffset
                            End If
                        End If
                    ElseIf itc = 514 Then
                        iret = exifLong(exif, IFD_Type.IFD_NIKON_JPEG, Meta.EXIF.JPEGLen)
                    End If
                    bOk = exif.NextTag(IFD_Type.IFD_NIKON_JPEG)
                End While
            End If

        Catch ex As Exception
            dpEx(ex, "EXIF Load failure rereading Nikon Offsets", False)
            Return 0
        Finally
            If bOpen Then exif.Close()
            FreeCOM(exif)
        End Try

    End Function

End Module
End Namespace
