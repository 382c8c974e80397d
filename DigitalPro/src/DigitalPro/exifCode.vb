' Reads image metadata through the DPEXIF COM control into an ImageMetaData record. exifLoad opens
' the image's metadata path and walks each IFD the control reports through exifReadTags: EXIF,
' primary image, makernote, Nikon CCD, thumbnail, embedded JPEG and GPS. exifReadTags hands each
' tag to a parser chosen by IFD and camera make. exifLoad then reads IPTC through IPTCReadTags,
' stamps file times and length, and can merge XMP and save. CRW files the control cannot open fall
' back to a Canon loader. The control is positioned on an IFD's first tag before each walk, and a
' tag code only has meaning together with the IFD it came from.
Imports DPEXIFLib
Imports System.IO
Imports DevExpress.XtraEditors
Imports DigitalPro.imageDB

Namespace DigitalPro
Partial Module exifCode
    Private sBuffer As String

    Private Const BUF_LEN As Integer = 2048
    ''' <summary>
    ''' Field type codes as returned by GetTagType; CCDParseTag compares the type against
    ''' EXIF_TYPE_SHORT to choose a 16-bit or a 32-bit read for the image dimensions.
    ''' </summary>
    Private Const EXIF_TYPE_BYTE As Short = 1
    Private Const EXIF_TYPE_ASCII As Short = 2
    Private Const EXIF_TYPE_SHORT As Short = 3
    Private Const EXIF_TYPE_LONG As Short = 4
    Private Const EXIF_TYPE_RATIONAL As Short = 5
    Private Const EXIF_TYPE_UNDEFINED As Short = 7
    Private Const EXIF_TYPE_SLONG As Short = 9
    Private Const EXIF_TYPE_SRATIONAL As Short = 10

    ''' <summary>
    ''' These tag codes are declared Integer because their values do not fit a positive Short; for
    ''' example, &amp;H829A is 33434. They are compared with the Integer from GetTagCode.
    ''' </summary>
    Private Const EXIF_TAG_EXPOSURE As Integer = &H829A
    Private Const EXIF_TAG_FSTOP As Integer = &H829D
    Private Const EXIF_TAG_PROGRAM As Integer = &H8822
    Private Const EXIF_TAG_ISO As Integer = &H8827
    Private Const EXIF_TAG_TIME_ORIG As Integer = &H9003
    Private Const EXIF_TAG_COMPONENT_CONFIGURATION As Integer = &H9101
    Private Const EXIF_TAG_COMPPRESSED_BITS_PER_PIXEL As Integer = &H9102
    Private Const EXIF_TAG_SHUTTER_SPEED As Integer = &H9201
    Private Const EXIF_TAG_EXP_COMP As Integer = &H9204
    Private Const EXIF_TAG_MAX_AP As Integer = &H9205
    Private Const EXIF_TAG_METER_MODE As Integer = &H9207
    Private Const EXIF_TAG_LIGHT_SOURCE As Integer = &H9208
    Private Const EXIF_TAG_FLASH As Integer = &H9209
    Private Const EXIF_TAG_FOCAL As Integer = &H920A
    Private Const EXIF_TAG_ORIG_SUBSEC As Integer = &H9290
    Private Const EXIF_TAG_FLASH_PIX_VERSION As Integer = &HA000
    Private Const EXIF_TAG_EXIF_COLOR_SPACE As Integer = &HA001
    Private Const EXIF_TAG_PIXELX As Integer = &HA002
    Private Const EXIF_TAG_PIXELY As Integer = &HA003
    Private Const EXIF_TAG_INTEROPERABILITY_POINTER As Integer = &HA005
    Private Const EXIF_TAG_SENSING As Integer = &HA217
    Private Const EXIF_TAG_SCENE As Integer = &HA301
    Private Const EXIF_TAG_CFA As Integer = &HA302

    Private Const EXIF_TAG_GPS_DOP As Short = 11

    Private Const EXIF_TAG_ARTIST As Short = &H13B
    Private Const EXIF_TAG_COPYRIGHT As Integer = &H8298

    ''' <summary>
    ''' Makernote tag codes reuse small values that other tables also use, for example &amp;H1 is
    ''' also EXIF_TAG_CANON_DATA1 and GPS_TAG_LAT_REF. A code is only meaningful together with the
    ''' IFD and camera make that exifReadTags uses to pick a parser.
    ''' </summary>
    Private Const EXIF_TAG_CAM_VERSION As Short = &H1
    Private Const EXIF_TAG_NIKON_ISO As Short = &H2
    Private Const EXIF_TAG_NIKON_COLOR As Short = &H3
    Private Const EXIF_TAG_NIKON_QUALITY As Short = &H4
    Private Const EXIF_TAG_NIKON_WB As Short = &H5
    Private Const EXIF_TAG_NIKON_SHARPEN As Short = &H6
    Private Const EXIF_TAG_NIKON_FOCUS_MODE As Short = &H7
    Private Const EXIF_TAG_NIKON_FLASH_MODE As Short = &H8
    Private Const EXIF_TAG_NIKON_FLASH_SETTING As Short = &H9
    Private Const EXIF_TAG_NIKON_WB_ADJUST As Short = &HB
    Private Const EXIF_TAG_NIKON_COLOR_BIAS As Short = &HC
    Private Const EXIF_TAG_NIKON_13 As Short = &HD
    Private Const EXIF_TAG_NIKON_EXPOSURE_DIFFERENCE As Short = &HE
    Private Const EXIF_TAG_NIKON_15 As Short = &HF
    Private Const EXIF_TAG_NIKON_THUMB_IFD_OFFSET As Short = &H11
    Private Const EXIF_MAGIC_THUMB_IFD_LENGTH As Short = &H76

    Private Const EXIF_TAG_NIKON_FLASH_COMP As Short = &H12
    Private Const EXIF_TAG_NIKON_ISO_REQUESTED As Short = &H13
    Private Const EXIF_TAG_NIKON_FLASH_COMP_NEW As Short = &H17
    Private Const EXIF_TAG_NIKON_D2X_SERIAL_NUMBER As Short = &H1D
    Private Const EXIF_TAG_NIKON_DLIGHT As Short = &H22
    Private Const EXIF_TAG_NIKON_PICTURE_CONTROL As Short = &H23
    Private Const EXIF_TAG_TONE As Short = &H81

    Private Const EXIF_TAG_LENS_TYPE As Short = &H83
    Private Const EXIF_TAG_LENS_INFO As Short = &H84

    Private Const EXIF_TAG_NIKON_FLASH_COMMAND_MODE As Short = &H87
    Private Const EXIF_TAG_AFPOS As Short = &H88
    Private Const EXIF_TAG_NIKON_SHOOTING_MODE As Short = &H89
    Private Const EXIF_TAG_NIKON_139 As Short = &H8B
    Private Const EXIF_TAG_NIKON_TONE_CURVE As Short = &H8C
    Private Const EXIF_TAG_NIKON_COLOR_SPACE As Short = &H8D
    Private Const EXIF_TAG_NIKON_COLOR_BALANCE As Short = &H8E
    Private Const EXIF_TAG_NIKON_SCENE_MODE As Short = &H8F
    Private Const EXIF_TAG_NIKON_LIGHTSOURCE As Short = &H90
    Private Const EXIF_TAG_NIKON_IMAGE_INFO As Short = &H91
    Private Const EXIF_TAG_NIKON_HUE As Short = &H92
    Private Const EXIF_TAG_NIKON_SATURATION As Short = &H94
    Private Const EXIF_TAG_NIKON_NR As Short = &H95
    Private Const EXIF_TAG_NIKON_ALTERNATE_TONE_CURVE As Short = &H96
    Private Const EXIF_TAG_NIKON_HIDDEN_INFO As Short = &H97
    Private Const EXIF_TAG_NIKON_SERIAL_NUMBER As Short = &HA0

    Private Const EXIF_TAG_NIKON_SHUTTER_RELEASES As Short = &HA7

    Private Const EXIF_TAG_NIKON_CAPTURE_PREVIEW_OFFSET As Short = &HE0E

    Private Const EXIF_TAG_NC2_COLOR_TEMP As Short = &HE10

    Private Const EXIF_TAG_IMAGEWIDTH As Short = &H100
    Private Const EXIF_TAG_IMAGELENGTH As Short = &H101
    Private Const EXIF_TAG_DESCRIPTION As Short = &H10E

    Private Const EXIF_TAG_MAKE As Short = &H10F
    Private Const EXIF_TAG_MODEL As Short = &H110
    Private Const EXIF_TAG_XRES As Short = &H11A
    Private Const EXIF_TAG_YRES As Short = &H11B

    Private Const EXIF_TAG_RESUNIT As Short = &H128
    Private Const EXIF_TAG_SOFTWARE As Short = &H131
    Private Const EXIF_TAG_FILEDATE As Short = &H132
    Private Const EXIF_TAG_USER_COMMENT As Integer = &H9286


    Private Const EXIF_TAG_SENSING_METHOD As Integer = &HA217
    Private Const EXIF_TAG_SCENE_TYPE As Integer = &HA301
    Private Const EXIF_TAG_ORIENTATION As Short = &H112
    Private Const EXIF_TAG_NIKON_CCD_LAYOUT As Integer = &H828E


    ''' <summary>
    ''' CCDParseTag matches these codes in the Nikon CCD IFD to track the largest embedded JPEG
    ''' offset and length.
    ''' </summary>
    Private Const EXIF_TAG_NIKON_THUMB_OFFSET As Short = &H201
    Private Const EXIF_TAG_NIKON_THUMB_LENGTH As Short = &H202

    Private Const EXIF_TAG_NIKON_CAPTURE_INFO As Short = &HE01


    ''' <summary>
    ''' Canon makernote codes, used when the camera make begins with "canon" and exifReadTags routes
    ''' makernote tags to ParseCanonTag.
    ''' </summary>
    Private Const EXIF_TAG_CANON_DATA1 As Short = &H1
    Private Const EXIF_TAG_CANON_DATA4 As Short = &H4
    Private Const EXIF_TAG_CANON_IMAGE_TYPE As Short = &H6
    Private Const EXIF_TAG_CANON_FIRMWARE_VERSION As Short = 7
    Private Const EXIF_TAG_CANON_OWNER_NAME As Short = 9
    Private Const EXIF_TAG_CANON_SERIAL_NUMBER As Short = &HC
    Private Const EXIF_TAG_CANON_PREVIEW_OFFSET As Short = &H111
    Private Const EXIF_TAG_CANON_PREVIEW_LENGTH As Short = &H117
    Private Const EXIF_TAG_CANON_CUSTOM_FUNCTIONS As Short = &H90

    ' Makernote Olympus Tag Values
    Private Const EXIF_TAG_OLYMPUS_WB As Short = &H80

    ' GPS IFD Tags
    Private Const GPS_TAG_VERSION As Short = &H0S
    ''' <summary>
    ''' The S suffix makes each literal a Short, matching the declared constant type.
    ''' </summary>
    Private Const GPS_TAG_LAT_REF As Short = &H1S
    Private Const GPS_TAG_LAT As Short = &H2S
    Private Const GPS_TAG_LONG_REF As Short = &H3S
    Private Const GPS_TAG_LONG As Short = &H4S
    Private Const GPS_TAG_ALT_REF As Short = &H5S
    Private Const GPS_TAG_ALT As Short = &H6S
    Private Const GPS_TAG_TIME As Short = &H7S
    Private Const GPS_TAG_SATELLITES As Short = &H8S
    Private Const GPS_TAG_STATUS As Short = &H9S
    Private Const GPS_TAG_MEASURE_MODE As Short = &HAS
    Private Const GPS_TAG_DEGREE_OF_PRECISION As Short = &HBS
    Private Const GPS_TAG_SPEED_REF As Short = &HCS
    Private Const GPS_TAG_SPEED As Short = &HDS
    Private Const GPS_TAG_TRACK_REF As Short = &HES
    Private Const GPS_TAG_TRACK As Short = &HFS
    Private Const GPS_TAG_IMAGE_DIRECTION_REF As Short = &H10S
    Private Const GPS_TAG_IMAGE_DIRECTION As Short = &H11S
    Private Const GPS_TAG_DATUM As Short = &H12S
    Private Const GPS_TAG_DEST_LATITUDE_REF As Short = &H13S
    Private Const GPS_TAG_DEST_LATITUDE As Short = &H14S
    Private Const GPS_TAG_DEST_LONGITUDE_REF As Short = &H15S
    Private Const GPS_TAG_DEST_LONGITUDE As Short = &H16S
    Private Const GPS_TAG_DEST_BEARING_REF As Short = &H17S
    Private Const GPS_TAG_DEST_BEARING As Short = &H18S
    Private Const GPS_TAG_DEST_DISTANCE_REF As Short = &H19S
    Private Const GPS_TAG_DEST_DISTANCE As Short = &H1AS
    Private Const GPS_TAG_PROCESSING_METHOD As Short = &H1BS
    Private Const GPS_TAG_AREA_INFORMATION As Short = &H1CS
    Private Const GPS_TAG_DATE_STAMP As Short = &H1DS
    Private Const GPS_TAG_DIFFERENTIAL As Short = &H1ES

    Private Const EXIF_TAG_VERSION As Integer = &H9000
    Private Const EXIF_TAG_DATE_DIGITIZED As Integer = &H9004
    Private Const EXIF_TAG_COMPONENT_CONFIG As Integer = &H9101
    Private Const EXIF_TAG_COMP_BITS_PER_PIXEL As Integer = &H9102
    Private Const EXIF_TAG_MAKER_NOTE As Integer = &H927C
    Private Const EXIF_TAG_DATE_ORIG_SUBSEC As Integer = &H9291
    Private Const EXIF_TAG_DATE_DIGI_SUBSEC As Integer = &H9292
    Private Const EXIF_TAG_FLASHPIX_VERSION As Integer = &HA000
    Private Const EXIF_TAG_INEROP_IFD As Integer = &HA005
    Private Const EXIF_TAG_FILE_SOURCE As Integer = &HA300
    Private Const EXIF_TAG_CFA_PATTERN As Integer = &HA302

    ''' <summary>
    ''' Public, unlike the EXIF codes, so IPTC dataset numbers can be referenced outside this
    ''' module.
    ''' </summary>
    Public Const IPTC_TAG_OBJECT_NAME As Short = &H5
    Public Const IPTC_URGENCY As Short = &HA
    Public Const IPTC_CATEGORY As Short = &HF
    Public Const IPTC_SUPP_CATEGORY As Short = &H14
    Public Const IPTC_KEYWORDS As Short = &H19
    Public Const IPTC_SPECIAL_INSTRUCTIONS As Short = &H28
    Public Const IPTC_CREATION_DATE As Short = &H37
    Public Const IPTC_CREATION_TIME As Short = &H3C
    Public Const IPTC_ORIGINATING_PROGRAM As Short = &H41
    Public Const IPTC_BYLINE As Short = &H50
    Public Const IPTC_BYTITLE As Short = &H55
    Public Const IPTC_CITY As Short = &H5A
    Public Const IPTC_STATE As Short = &H5F
    Public Const IPTC_COUNTRY_0 As Short = &H64
    Public Const IPTC_COUNTRY_1 As Short = &H65
    Public Const IPTC_TRANSREF As Short = &H67
    Public Const IPTC_HEADLINE As Short = &H69
    Public Const IPTC_CREDIT As Short = &H6E
    Public Const IPTC_SOURCE As Short = &H73
    Public Const IPTC_COPYRIGHT As Short = &H74
    Public Const IPTC_CAPTION As Short = &H78
    Public Const IPTC_CAPTION_WRITER As Short = &H7A

    Public Const IPTC_COMPANY As Short = &HE7
    Public Const IPTC_ADDR As Short = &HE7
    Public Const IPTC_DESCRIPTION As Short = &HE8

    ''' <summary>
    ''' Public and shared by all callers; it is set from the system's current time zone when the
    ''' module is first initialized.
    ''' </summary>
    Public tTZ As TimeZone = System.TimeZone.CurrentTimeZone

End Module

Partial Module exifCode

    ''' <summary>
    ''' Reports whether the control can position on the first tag of a segment; an ifd of -1 selects
    ''' the IPTC block instead of a numbered IFD. Positioning is a side effect, so a True result
    ''' leaves the control ready for a tag walk. Any exception is logged and counted as no segment.
    ''' </summary>
    Private Function exifSegmentExists(ByVal ctlExif As DPEXIFCtrl, ByVal ifd As Integer) As Boolean
        Try
            If ifd = -1 Then
                exifSegmentExists = ctlExif.IPTCFirstTag
            Else
                exifSegmentExists = ctlExif.FirstTag(ifd)
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed EXIF First Tag", True)
            exifSegmentExists = False
        End Try
    End Function

End Module

Partial Module exifCode
    ''' <summary>
    ''' Shared records created when the module initializes, so DP.DPDB.dbSession must already be
    ''' usable by then; both records are bound to that session.
    ''' </summary>
    Public gNewEstruct As New ImageMetaStruct(DP.DPDB.dbSession)
    Public gOldEstruct As New ImageMetaData(DP.DPDB.dbSession)
    Private ZeroChar As Char = "0"c
    ''' <summary>
    ''' The attribute declares a fixed length of 256 for VB file and marshaling use, and the
    ''' initializer fills the string to that length with '0' characters.
    ''' </summary>
    <VBFixedString(256)> Private sBuf As String = New String(ZeroChar, 256)
End Module

Partial Module exifCode


    ''' <summary>
    ''' Loads all metadata for tmpImage into tmpImage.Meta, creating Meta and its EXIF part when
    ''' missing. It returns 0 on success; -10 when bLeaveOpen is set without a control or the file
    ''' cannot be opened; -9 when the CRW fallback fails; and the VB Err number after an exception.
    ''' A control created here is closed and released in Finally. A caller's control is closed
    ''' unless bLeaveOpen is True, so the caller can keep reading from it.
    ''' </summary>
    Public Function exifLoad(ByRef tmpImage As clImage, ByRef txtMisc As TextBox, ByRef bLeaveOpen As Boolean, Optional ByRef pCtlEXIF As DPEXIFCtrl = Nothing, Optional ByVal bNoSave As Boolean = False) As Integer


        Dim ctlEXIF As DPEXIFCtrl = Nothing
        Dim bRes As Boolean
        Dim bCloseAtEnd As Boolean = False

        Dim dbs As DevExpress.Xpo.Session = DP.DPDB.dbSession
        Dim iError As Integer

        Try
            ' A Nothing image exits with the Integer default of 0, the same value as success.
            If tmpImage Is Nothing Then Exit Function

            If tmpImage.Meta Is Nothing Then
                ' Meta is first loaded from the database, and a fresh record is created only if
                ' none exists.
                DP.DPDB.LoadImageMetaData(DP.DPDB.dbSession, tmpImage)
                If tmpImage.Meta Is Nothing Then tmpImage.Meta = New imageDB.ImageMetaData(DP.DPDB.dbSession, tmpImage)
            End If


            Try
                ' bLeaveOpen only works with a caller-owned control, because a control created
                ' here is closed in Finally.
                If pCtlEXIF Is Nothing Then
                    If bLeaveOpen Then
                        XtraMessageBox.Show("Need to pass an EXIF control to EXIFLoad to leave it open.")
                        Return -10
                    Else
                        ctlEXIF = New DPEXIFCtrlClass()
                        ' Marks the control as owned here, so Finally closes it and releases the
                        ' COM object.
                        bCloseAtEnd = True
                    End If
                Else
                    ctlEXIF = pCtlEXIF
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Failed to set ctlEXIF in exifLoad", False)
            End Try

            ' this is the metadata path.... if the image has been converted to DNG
            ' EXIF found in the original RAW will be loaded into the DNG file.
            Dim sFilePath As String = tmpImage.MetaPath()


            DP.dpLog("Started EXIF Load for: ", sFilePath, False)

            Try
                iError = dpMeta.Open(ctlEXIF, sFilePath)
                DP.dpLog("After EXIF Open for: ", sFilePath, False)
                ' The code treats an Open result of 0 as failure to open. The control is then
                ' closed and, for CRW files, the Canon reader loads the metadata directly instead.
                If iError = 0 Then
                    ctlEXIF.Close()
                    If dpImaging.IsCRW(sFilePath) Then
                        If tmpImage.Meta.EXIF Is Nothing Then
                            tmpImage.Meta.EXIF = New imageDB.EXIFData(DP.DPDB.dbSession)
                        End If

                        ' Returns 0 if the Canon reader succeeds and -9 otherwise; none of the
                        ' EXIF, IPTC, file-info or XMP steps run on this path.
                        If clCanon.LoadMeta(sFilePath, tmpImage.Meta) Then
                            Return 0
                        Else
                            Return -9 ' file open failure
                        End If
                    Else
                        Return -10 ' file open failure
                    End If
                End If

            Catch ex As Exception
                DP.dpEx(ex, "Error Opening image: " & tmpImage.sFullPath & " for EXIF data.", False)
                Return -10
            End Try


            Try
                ' When the file has no EXIF, every IFD pass is skipped, but file times, IPTC and
                ' XMP are still processed.
                If ctlEXIF.IsEXIFFile Then

                    If tmpImage.Meta.EXIF Is Nothing Then tmpImage.Meta.EXIF = New imageDB.EXIFData(DP.DPDB.dbSession)

                    ' Read "Global" EXIF tag
                    If ctlEXIF.FirstTag(IFD_Type.IFD_EXIF) Then
                        bRes = exifReadTags(ctlEXIF, IFD_Type.IFD_EXIF, tmpImage.Meta, txtMisc)
                    Else
                        ' A CRW whose EXIF IFD cannot be positioned falls back to the Canon
                        ' reader, and its result is ignored here.
                        If dpImaging.IsCRW(sFilePath) Then clCanon.LoadMeta(sFilePath, tmpImage.Meta)
                    End If

                    ' Ugly Hack to reset some EXIF values.  
                    ' When we open an embedded EXIF segment, they are populated with values from the thumbnail.
                    ' we need to reset them becuase they are no longer valid for the EXIF image.
                    tmpImage.Meta.EXIF.JPEGLen = 0
                    ' CCDParseTag only raises JPEGOff and JPEGLen, keeping the largest value seen,
                    ' so both must start at zero for the later passes to set them.
                    tmpImage.Meta.EXIF.JPEGOff = 0

                    ' Read IFD0
                    If ctlEXIF.FirstTag(IFD_Type.IFD_IMAGE) Then
                        ' The makernote pass below picks its parser from eStruct.EXIF.Make, so any
                        ' pass that fills Make must stay ahead of it when passes are reordered.
                        bRes = exifReadTags(ctlEXIF, IFD_Type.IFD_IMAGE, tmpImage.Meta, txtMisc)
                    End If

                    ' Read Makernote
                    If ctlEXIF.FirstTag(IFD_Type.IFD_MAKERNOTE) Then
                        DP.dpLog("Before read Makernote", "", False)
                        ' Only Nikon and Canon makernotes are parsed; for any other make the tags
                        ' are walked without being stored.
                        bRes = exifReadTags(ctlEXIF, IFD_Type.IFD_MAKERNOTE, tmpImage.Meta, txtMisc)
                        DP.dpLog("After read Makernote", "", False)
                    End If

                    ' Read Nikon CCD
                    If ctlEXIF.FirstTag(IFD_Type.IFD_NIKON_CCD) Then
                        ' CCD tags set Width, Height and the largest JPEG offset and length
                        ' through CCDParseTag.
                        bRes = exifReadTags(ctlEXIF, IFD_Type.IFD_NIKON_CCD, tmpImage.Meta, txtMisc)
                    End If

                    ' Read Nikon Thumbnail
                    If ctlEXIF.FirstTag(IFD_Type.IFD_NIKON_THUMB) Then
                        bRes = exifReadTags(ctlEXIF, IFD_Type.IFD_NIKON_THUMB, tmpImage.Meta, txtMisc)
                    End If

                    ' Read Nikon Embedded JPG
                    If ctlEXIF.FirstTag(IFD_Type.IFD_NIKON_JPEG) Then
                        bRes = exifReadTags(ctlEXIF, IFD_Type.IFD_NIKON_JPEG, tmpImage.Meta, txtMisc)
                    End If

                    ' Read GPS IFD
                    If ctlEXIF.FirstTag(IFD_Type.IFD_GPS) Then
                        bRes = exifReadTags(ctlEXIF, IFD_Type.IFD_GPS, tmpImage.Meta, txtMisc)
                    End If

                Else
                End If

                ' File times and length are taken from Meta.FullPath, not from the metadata path
                ' opened above.
                Dim oFI As New FileInfo(tmpImage.Meta.FullPath)

                tmpImage.Meta.FileModifiedUTC = oFI.LastWriteTimeUtc
                tmpImage.Meta.FileModifiedLocal = oFI.LastWriteTime
                tmpImage.Meta.FileCreated = oFI.CreationTime

                Try
                    ' CInt overflows for files longer than 2,147,483,647 bytes; the exception is
                    ' logged and FileLength keeps its previous value.
                    tmpImage.Meta.FileLength = CInt(oFI.Length)
                Catch ex As Exception
                    DP.dpEx(ex, "Failed to convert length to int", False)
                End Try

                DP.dpLog("After EXIF Load Set Meta Data for: ", sFilePath, False)
                ' IPTCFirstTag positions the control on the first IPTC record, which IPTCReadTags
                ' processes before advancing.
                If ctlEXIF.IPTCFirstTag Then
                    bRes = IPTCReadTags(ctlEXIF, IFD_Type.IFD_IPTC, tmpImage.Meta, txtMisc)
                    DP.dpLog("After EXIF ReadTags IPTC for: ", sFilePath, False)
                    ' An Urgency whose numeric value is 1 to 10 is stored as an integer through
                    ' the image's default property indexed with (False, False). Val turns
                    ' non-numeric text into 0, so such text is skipped. For example, "3" stores 3,
                    ' while "0" and "12" store nothing.
                    If Not tmpImage.Meta.IPTC Is Nothing Then If tmpImage.Meta.IPTC.Urgency IsNot Nothing Then If Val(tmpImage.Meta.IPTC.Urgency) > 0 AndAlso Val(tmpImage.Meta.IPTC.Urgency) <= 10 Then tmpImage(False, False) = CInt(Val(tmpImage.Meta.IPTC.Urgency))
                Else
                End If
                DP.dpLog("After EXIF ReadTags IPTC Save for: ", sFilePath, False)
                ' A caller's control stays open when bLeaveOpen is True; a control created here is
                ' closed now and again in Finally.
                If bLeaveOpen = False Then ctlEXIF.Close()
                ' XMP is read from the same metadata path, and the metadata is saved only inside
                ' this branch and only when bNoSave is False.
                If tmpImage.LoadXMP Then
                    Dim xmpData As clXMP = New clXMP(sFilePath)
                    xmpData.ReadIntoMeta(tmpImage, tmpImage.Meta.XMP.RawData)
                    Try
                        If Not bNoSave Then tmpImage.MetaSave(True)
                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to save EXIF data!", False)
                    End Try

                End If
                Return 0

            Catch ex As Exception
                DP.dpEx(ex, "Loading EXIF Info.", False)
                ctlEXIF.Close()
                ' Returns the VB Err number set by the caught exception; the outer Finally still
                ' releases a control created here.
                Return Err.Number
            End Try

        Catch ex As Exception
            DP.dpEx(ex, "EXIF Load failure", True)
            Return Err.Number
        Finally
            ' Runs on every exit, including the early Returns, so a locally created control that
            ' exists is closed and its COM reference released.
            If bCloseAtEnd Then
                If Not ctlEXIF Is Nothing Then
                    ctlEXIF.Close()
                    FreeCOM(CObj(ctlEXIF))
                End If
            End If
        End Try

    End Function

    ' exifReadTags
    '
    ' Utility function to read all exif/ipct/gps data from the given image segment.
    '
    ' Returns:  Nada.
    '
    Private Function exifReadTags(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eStruct As imageDB.ImageMetaData, ByRef txtMisc As TextBox) As Boolean

        ' Walks the IFD from the tag the control is already on, since callers call FirstTag first,
        ' and hands each tag to a parser chosen by ifd. Text a parser leaves in tmpStr is appended
        ' to txtMisc. The walk ends when NextTag returns False or after 1000 tags, which bounds a
        ' tag chain that never ends.
        Dim tmpVal As Integer
        Dim iVal(1) As Integer
        Dim tmpCode As Integer
        Dim tmpType As Integer
        Dim tmpSize As Integer
        Dim tmpParse As Integer
        Dim tmpStr As String = ""
        Dim bRes As Boolean
        Dim sValue As String


        ' Read all tags from previous tag
        Try
            bRes = True
            While bRes AndAlso tmpParse < 1000
                tmpParse = tmpParse + 1

                tmpCode = ctlEXIF.GetTagCode
                tmpType = ctlEXIF.GetTagType
                tmpSize = ctlEXIF.GetTagSize
                ' Tags with a type code of 64000 or more, or a size of 10,000,000 or more, are not
                ' parsed, but the loop still advances past them.
                If tmpType < 64000 And tmpSize < 10000000 Then

                    ' Handle this tag for input image
                    Select Case ifd
                        Case IFD_Type.IFD_GPS
                            tmpVal = GPSParseTag(ctlEXIF, eStruct, ifd, tmpCode, tmpType, tmpStr)
                        Case IFD_Type.IFD_IPTC
                            tmpVal = IPTCParseTag(ctlEXIF, eStruct, ifd, tmpCode, tmpType, tmpStr)
                        Case IFD_Type.IFD_EXIF
                            sValue = ParseTag(ctlEXIF, eStruct, ifd, tmpCode, tmpType, tmpStr)
                        Case IFD_Type.IFD_NIKON_THUMB
                            sValue = ParseTag(ctlEXIF, eStruct, ifd, tmpCode, tmpType, tmpStr)
                        Case IFD_Type.IFD_NIKON_JPEG
                            sValue = ParseTag(ctlEXIF, eStruct, ifd, tmpCode, tmpType, tmpStr)
                        Case IFD_Type.IFD_MAKERNOTE
                            ' The first five lowercase characters of the trimmed Make pick the
                            ' parser: "NIKON CORPORATION" gives "nikon" and "Canon" gives "canon".
                            ' Any other make leaves makernote tags unparsed.
                            Dim sMake As String = Left(Trim(LCase(eStruct.EXIF.Make)), 5)
                            If sMake = "nikon" Then
                                sValue = ParseTag(ctlEXIF, eStruct, ifd, tmpCode, tmpType, tmpStr)
                            ElseIf sMake = "canon" Then
                                sValue = ParseCanonTag(ctlEXIF, eStruct, ifd, tmpCode, tmpType, tmpStr)
                            Else
                            End If
                        Case IFD_Type.IFD_NIKON_CCD
                            tmpVal = CCDParseTag(ctlEXIF, eStruct, ifd, tmpCode, tmpType, tmpStr)
                        Case Else
                            ' IFD_IMAGE and any other unlisted IFD use the general parser.
                            sValue = ParseTag(ctlEXIF, eStruct, ifd, tmpCode, tmpType, tmpStr)
                    End Select
                    If txtMisc Is Nothing Then
                        ' do nothing
                    Else
                        If Not tmpStr Is Nothing Then
                            ' tmpStr is reset only after it has been appended, so the same text is
                            ' not written twice.
                            If tmpStr <> "" Then
                                txtMisc.Text = txtMisc.Text & tmpStr
                                tmpStr = ""
                            End If
                        End If
                    End If
                End If
                ' NextTag moves the control to the following tag; a False result ends the loop.
                bRes = ctlEXIF.NextTag(ifd)
            End While

        Catch ex As Exception
            ' An exception stops the walk, and tags parsed before it remain in eStruct.
            DP.dpEx(ex, "Failure to read tags for image: " & eStruct.FullPath, False)
        End Try
    End Function

    ' IPTCReadTags
    '
    ' Utility function to read all exif/ipct/gps data from the given image segment.
    '
    ' Returns:  Nada.
    '
    Private Function IPTCReadTags(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eStruct As imageDB.ImageMetaData, ByRef txtMisc As TextBox) As Boolean

        ' Processes the current IPTC record and then each following one until IPTCNextTag returns
        ' False. bFirst makes the first pass unconditional, because bRes starts False and the
        ' caller has already positioned the control with IPTCFirstTag. Unlike exifReadTags, this
        ' loop has no tag-count limit.
        Dim tmpVal As Integer
        Dim iVal(1) As Integer
        Dim tmpCode As Integer
        Dim tmpType As Integer
        Dim tmpSize As Integer
        Dim tmpStr As String = ""
        Dim bRes As Boolean

        ' Any exception ends the IPTC walk and is logged, and tags parsed before it stay in eStruct.
        Try
            Dim bFirst As Boolean = True
            ' Read all tags from previous tag
            While bRes OrElse bFirst
                bFirst = False

                tmpCode = ctlEXIF.IPTCGetTagCode
                tmpSize = ctlEXIF.IPTCGetTagLength

                tmpVal = IPTCParseTag(ctlEXIF, eStruct, ifd, tmpCode, tmpType, tmpStr)
                If txtMisc Is Nothing Then
                Else
                End If
                bRes = ctlEXIF.IPTCNextTag
            End While
        Catch ex As Exception
            DP.dpEx(ex, "Failure to read IPTC tags for image: " & eStruct.FullPath, False)
        End Try

    End Function

    ' CCDParseTag
    '
    ' Utility function to parse global meta data from NIKON IFD1 CCD Segment.
    '
    ' Returns:  Nada.
    '
    Private Function CCDParseTag(ByRef ctlEXIF As DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef ifd As IFD_Type, ByRef lCode As Integer, ByRef lType As Integer, ByRef txtMisc As String) As Integer
        ' Handles the Nikon CCD IFD tags for image size and embedded JPEG position. Other codes
        ' are ignored and return 100; for handled codes, the return is whatever exifShort or
        ' exifLong returns.
        Dim bArray(128) As Byte
        Dim iArray(2) As Integer
        Dim tVal As Integer
        Dim iVal As Short


        CCDParseTag = 100

        Try
            Select Case lCode
                Case EXIF_TAG_IMAGEWIDTH
                    ' Width may be stored as a 16-bit SHORT or a 32-bit LONG. The tag's type
                    ' decides which reader is used, and a SHORT value passes through a Short local
                    ' before assignment.
                    If ctlEXIF.GetTagType = EXIF_TYPE_SHORT Then
                        CCDParseTag = exifShort(ctlEXIF, ifd, iVal, -1)
                        eStruct.Width = iVal
                    Else
                        CCDParseTag = exifLong(ctlEXIF, ifd, eStruct.Width)
                    End If
                Case EXIF_TAG_IMAGELENGTH
                    If ctlEXIF.GetTagType = EXIF_TYPE_SHORT Then
                        CCDParseTag = exifShort(ctlEXIF, ifd, iVal, -1)
                        eStruct.Height = iVal
                    Else
                        CCDParseTag = exifLong(ctlEXIF, ifd, eStruct.Height)
                    End If
                Case EXIF_TAG_NIKON_THUMB_OFFSET
                    CCDParseTag = exifLong(ctlEXIF, ifd, tVal)
                    ' Only a larger offset replaces the stored one, so across several thumbnail
                    ' tags the largest wins: offsets 8192 then 4096 leave 8192. exifLoad zeroes
                    ' JPEGOff first, so any positive first value is taken.
                    If tVal > eStruct.EXIF.JPEGOff Then
                        eStruct.EXIF.JPEGOff = tVal

                    End If
                Case EXIF_TAG_NIKON_THUMB_LENGTH
                    CCDParseTag = exifLong(ctlEXIF, ifd, tVal)
                    ' Same largest-value rule as the offset. Offset and length are raised
                    ' independently, so they may come from different tags.
                    If tVal > eStruct.EXIF.JPEGLen Then
                        eStruct.EXIF.JPEGLen = tVal

                    End If
            End Select
        Catch ex As Exception
            ' Errors are logged with the IFD and tag code, and the function returns the value it
            ' already held, which is 100 if no reader finished first.
            DP.dpEx(ex, "Error parsing image data in IFD: " & Str(ifd) & " for code: " & Str(lCode), False)
        End Try

    End Function


End Module
End Namespace
