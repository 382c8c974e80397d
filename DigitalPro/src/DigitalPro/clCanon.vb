' Wraps a native Canon raw-image library so the program can read camera metadata from raw files
' and convert raw files into temporary image files. Both entry points, LoadMeta and LoadRaw, start
' the library on first use through init, which sets the shared canonOK flag; Close shuts the
' library down and clears the flag so a later load starts it again. LoadMeta walks two property
' enumerations, copies each value into the shared cBuf byte buffer, and hands it to
' ParseCanonBaseProperty or ParseCanonProperty. Those parsers decode the little-endian bytes with
' MakeShort, MakeInteger or BitConverter into the ImageMetaData object. Each of the two loaders
' holds its own lock for its whole run.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports DevExpress
Imports DigitalPro.exifCode

Namespace DigitalPro
Friend Class clCanon
	'==============================================================================================================
	' Module:       clCanon
	' Purpose:      Canon SDK Support
	'==============================================================================================================
	
	' Canon API
	Public Const DEVICE_NOT_CHOICE As Short = -1
	Public Const IMAGE_FIND_ERROR As Short = -1
	Public Const cdTRUE As Short = 1
	Public Const cdFALSE As Short = 0
	
	Private m_SourceInfo As CDTYPES.cdSourceInfo
	Private m_EventID As Integer
	
	''' <summary>
	''' Standard Win32 values: GWL_STYLE is the GetWindowLong index for a window's style bits, and
	''' ES_NUMBER is the edit-control style that accepts digits only.
	''' </summary>
	Public Const GWL_STYLE As Short = (-16)
	Public Const ES_NUMBER As Short = &H2000
	''' <summary>
	''' Size of the shared property buffer. LoadMeta puts each enumerated property's requested size
	''' back to this value before the next enumeration step.
	''' </summary>
	Private Const DP_CANON_BUFFER_SIZE As Integer = 4096
	
    ''' <summary>
    ''' ANSI entry points from user32.dll. The handle and the style value are passed as 32-bit
    ''' Integers.
    ''' </summary>
    Public Declare Function GetWindowLong Lib "user32.dll" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    Public Declare Function SetWindowLong Lib "user32.dll" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Public Declare Function CDFreeImageItem Lib "RCSDK.DLL" (ByVal hItem As Integer) As Integer
	
	Public Const kReductDenominator As Integer = 4096
	
	' Member Variables
    <VBFixedArray(DP_CANON_BUFFER_SIZE)> Private Shared cBuf(DP_CANON_BUFFER_SIZE) As Byte
    ''' <summary>
    ''' Set only by init after the SDK starts, and cleared only by Close. Both loaders call init
    ''' while this is False, so the SDK starts lazily on the first load.
    ''' </summary>
    Private Shared canonOK As Boolean = False

    ''' <summary>
    ''' Guards the check-and-start sequence in init so two threads cannot both start the SDK.
    ''' </summary>
    Private Shared ReadOnly initLock As New Object
    ''' <summary>
    ''' The string values of these two fields serve as lock objects, one for LoadRaw and one for
    ''' LoadMeta. A metadata read and a raw conversion can therefore run at the same time, but never
    ''' two of the same kind.
    ''' </summary>
    Private Shared CanonLoadRaw As String = "CANONLOADRAW"
    Private Shared CanonLoadMeta As String = "CANONLOADMETA"

    ''' <summary>
    ''' Keeps only the low 16 bits of an SDK return code, e.g. &amp;H00A10005 gives 5. LoadRaw logs
    ''' this masked value.
    ''' </summary>
    Shared Function GETERRORID(ByRef ID As Integer) As Integer
        GETERRORID = ID And &HFFFF
    End Function

    ''' <summary>
    ''' Records the most recent SDK event ID in the instance field m_EventID and always returns 0.
    ''' </summary>
    Function EventCallbackFunc(ByVal eventID As Integer, ByRef pData As Object, ByVal DataSize As Integer, ByVal Context As Integer) As Integer
        m_EventID = eventID
        Return 0
    End Function

    ''' <summary>
    ''' Progress callback handed to RCDevelop. It has no body, so it returns the Integer default 0
    ''' on every call.
    ''' </summary>
    Shared Function DevelopProgressFunc(ByVal progress As Integer, ByVal status As Integer, ByVal Context As Integer) As Integer

    End Function

    ''' <summary>
    ''' Opens sFileName as an SDK image item and fills pMeta in place. It reads the picture's base
    ''' properties first, then the image item's own properties. It returns False when any SDK step
    ''' returns non-zero. A property that fails to fetch or parse is logged and skipped, and the
    ''' function still returns True.
    ''' </summary>
    Friend Shared Function LoadMeta(ByVal sFileName As String, ByVal pMeta As DigitalPro.imageDB.ImageMetaData) As Boolean
        Dim lhImage, hImage, lRetVal As Integer
        Dim structCDImgPropItem As CDTYPES.cdBaseImagePropertyStruct
        Dim pStgMedium As CDTYPES.cdStgMedium
        Dim iStgMedium As Integer

        pStgMedium = New CDTYPES.cdStgMedium
        hImage = 0

        ' Type 0 with lpszFileName makes the storage medium describe a file on disk by name.
        pStgMedium.Type = 0
        pStgMedium.u.lpszFileName = sFileName
        iStgMedium = 0

        ' Held for the whole read because every property is copied into the single shared cBuf, so
        ' two concurrent reads would overwrite each other's bytes.
        SyncLock CanonLoadMeta 'This code can only be called by one thread at a time (or recursively).
            Dim enumProperties, propertyCount As Integer

            Try
                If canonOK = False Then
                    If init() = False Then
                        Return False
                    End If
                End If

                ' A failure here returns before the Try whose Finally calls RCCloseImage, so no
                ' close is attempted for an image that was never opened.
                lRetVal = CDSDK.RCMakeImageItem(pStgMedium, iStgMedium, hImage)

                If 0 <> lRetVal Then
                    dpLog("Canon SDK failed to load Raw image: " & sFileName, "", True)
                    Return False
                End If

            Catch ex As Exception
                dpEx(ex, "Failed to open Canon Raw image: " & sFileName, False)
            End Try

            Try
                ' Any Return from here to the end of this Try still runs the Finally below, so the
                ' image is closed on every early exit.
                lRetVal = CDSDK.RCOpenImage(hImage)

                If 0 <> lRetVal Then
                    dpLog("Canon SDK failed to load Raw image: " & sFileName, "", True)
                    Return False
                End If

                Dim lhPicture As Integer 'cdHContainer Handle of the picture object
                lhPicture = 0

                'Get a Picture object from image item object
                lRetVal = CDSDK.RCGetPicture(hImage, lhPicture)

                If lRetVal <> 0 Then
                    dpLog("Canon SDK failed to load Raw image: " & sFileName, "", True)
                    Return False
                End If

                'Get handle to enumerate base image data property
                lhImage = 0 'hContainer Handle which enumerates image properties
                ' lhImage now holds the enumeration handle for base properties, not the image. It
                ' must be released with RCEnumBaseImageDataPropertyRelease.
                lRetVal = CDSDK.RCEnumBaseImageDataPropertyReset(lhPicture, lhImage)
                If lRetVal <> 0 Then
                    dpLog("Canon SDK failed to load Raw image: " & sFileName, "", True)
                    Return False
                End If

                propertyCount = 0

                lRetVal = CDSDK.RCGetBaseImageDataPropertyCount(lhImage, propertyCount)

                If lRetVal <> 0 Then
                    ' Released here because the Return that follows skips the normal release after
                    ' the loop.
                    CDSDK.RCEnumBaseImageDataPropertyRelease(lhImage)
                    dpLog("Canon SDK failed to load Raw image: " & sFileName, "", True)
                    Return False
                End If

                If propertyCount > 0 Then
                    ' The SDK returns 0 while another property is available. Each step fills the
                    ' property's ID and size into structCDImgPropItem.
                    While (CDSDK.RCEnumBaseImageDataPropertyNext(lhImage, structCDImgPropItem) = 0)
                        Try
                            ' Copies up to DataSizeas bytes of the property into cBuf. Only a 0
                            ' return code leads to parsing.
                            lRetVal = CDSDK.RC_VB_GetBaseImageDataProperty(lhPicture, structCDImgPropItem.BaseImgPropID, structCDImgPropItem.DataSizeas, cBuf)

                            If lRetVal = 0 Then
                                'if we got a piece of data parse it.
                                ParseCanonBaseProperty(structCDImgPropItem, cBuf, pMeta)
                            End If

                        Catch ex As Exception
                            dpEx(ex, "Error getting Image Property from: " & sFileName, False)
                        End Try

                        ' Puts the size back to the full buffer and clears the ID, so nothing from
                        ' the previous property carries into the next step.
                        structCDImgPropItem.DataSizeas = DP_CANON_BUFFER_SIZE
                        structCDImgPropItem.BaseImgPropID = 0
                    End While
                End If

                ' Release the base property enumeration handle
                lRetVal = CDSDK.RCEnumBaseImageDataPropertyRelease(lhImage)

                If lRetVal <> 0 Then
                    dpLog("Canon SDK failed to release image: " & sFileName, "", True)
                    Return False
                End If


                'Get the handle to enumerate ImageItemProperty
                ' hImage is a handle of ImageItem object.

                lRetVal = CDSDK.RC_VB_EnumImageItemPropertyReset(hImage, enumProperties)
                If lRetVal <> 0 Then
                    dpLog("Canon SDK failed to enumerate image: " & sFileName, "", True)
                    Return False
                End If

                Dim itemImageProperty As New CDTYPES.cdImagePropertyStruct

                While CDSDK.RC_VB_EnumImageItemPropertyNext(enumProperties, itemImageProperty) = 0
                    Try
                        ' Properties with zero or one byte of data are skipped without calling the
                        ' SDK.
                        If itemImageProperty.DataSize > 1 Then 'Only if valid data length exists.
                            lRetVal = CDSDK.RC_VB_GetImageItemProperty(hImage, CInt(itemImageProperty.PicPropID), itemImageProperty.DataSize, cBuf)

                            If lRetVal = 0 Then
                                'if we got a piece of data parse it.
                                ParseCanonProperty(itemImageProperty, cBuf, pMeta)
                            End If
                        End If

                    Catch ex As Exception
                        dpEx(ex, "Error getting Image Property from: " & sFileName, False)
                    End Try

                    itemImageProperty.DataSize = DP_CANON_BUFFER_SIZE
                    itemImageProperty.PicPropID = 0
                End While
                ' Ends the item-property enumeration. Its return code is not checked.
                CDSDK.RC_VB_EnumImageItemPropertyRelease(enumProperties)

            Catch ex As Exception
                dpEx(ex, "Failed to open raw file: " & sFileName, False)
                Return False
            Finally
                ' Runs on success, on exception and after each early Return in this Try. A
                ' non-zero close result is only logged.
                lRetVal = CDSDK.RCCloseImage(hImage)

                If lRetVal <> 0 Then
                    dpLog("Canon SDK failed to Close Raw image: " & sFileName, "", True)
                End If
            End Try
        End SyncLock

        ' Reached only when no step returned early. Failures while parsing individual properties
        ' were already logged in the loops.
        Return True

    End Function

    Friend Sub LoadThumbnail(ByVal sFileName As String)

    End Sub


	''' <summary>
	''' Converts the raw file into a file at a temporary path and returns that path, or "" on any
	''' failure. bThumbnail only appears in the log lines. The SDK raw object is disposed on every
	''' path after it is created.
	''' </summary>
	Friend Shared Function LoadRaw(ByRef sFileName As String, ByRef bThumbnail As Boolean) As String
		Dim lRetVal As Integer
		Dim lImgIndex As Integer
        Dim lhImage As Integer
        Dim sTempFile As String = DP.dpTempFile("bmp", "")
        Dim bResult As Boolean = False

        ' Serializes conversions: only one thread at a time can run RCDevelop through this method.
        SyncLock CanonLoadRaw 'Only one thread can run this at a time!

            dpLog("Starting Canon Raw load of: " & sFileName & " with thumbnail: " & bThumbnail.ToString, "", True)

            Dim pDevelopMode As Integer
            Dim pSizing As Integer
            Dim pMaxRect As CDTYPES.cdDevT_Dimension
            Dim iStgMedium As Integer
            Dim pStgMedium As CDTYPES.cdStgMedium
            Dim waiter As DevExpress.Utils.WaitDialogForm
            Dim lContext As Integer

            pStgMedium = New CDTYPES.cdStgMedium
            pStgMedium.Type = 0

            ' This first medium names the input raw file. A second medium, built inside the Try,
            ' names the output file.
            pStgMedium.u.lpszFileName = sFileName
            iStgMedium = 257

            If canonOK = False Then
                If init() = False Then
                    Return ""
                End If
            End If

            lImgIndex = 0 'Index of Image item to develop

            pMaxRect = New CDTYPES.cdDevT_Dimension

            'Create Image Item object from image file
            lRetVal = CDSDK.RCCreateRAWObject(pStgMedium, lhImage)
            If 0 <> lRetVal Then
                dpLog("Canon SDK failed to load Raw image: " & sFileName, "", True)
                Return ""
            End If

            Try

                lContext = 0
                pDevelopMode = 1  '1 = JPG

                ' A fresh medium points the develop step at sTempFile, so the converted image
                ' lands at the path this method returns.
                pStgMedium = New CDTYPES.cdStgMedium
                pStgMedium.Type = 0

                pStgMedium.u.lpszFileName = sTempFile
                pSizing = 13 'Sizing is no sizing, White balance is white config.
                ' The numerator is set to the same constant value as kReductDenominator.
                pMaxRect.ReductNumerator = kReductDenominator

                ' A wait dialog stays on screen during the blocking RCDevelop call. The inner
                ' Finally closes it on every exit.
                waiter = New DevExpress.Utils.WaitDialogForm("for: " & System.IO.Path.GetFileName(sFileName), "Canon Raw Processing", New System.Drawing.Size(300, 50))

                Try
                    waiter.AutoScale = True
                    waiter.Show()

                    dpLog("About to do Canon Raw conversion.", "", False)
                    ' Runs synchronously. DevelopProgressFunc is passed as the progress callback,
                    ' and lContext is passed through as its context argument.
                    lRetVal = CDSDK.RCDevelop(lhImage, lImgIndex, pSizing, pMaxRect, pStgMedium, AddressOf DevelopProgressFunc, lContext, pDevelopMode)
                    dpLog("Got return code: " & clCanon.GETERRORID(lRetVal).ToString & " from Canon Raw conversion.", "", False)
                    If 0 <> lRetVal Then
                        Return ""
                    End If

                    ' Before this path goes back to the caller, both Finally blocks run: the
                    ' dialog closes and the raw object is disposed.
                    Return sTempFile

                Catch ex As Exception
                    dpEx(ex, "Error using Canon SDK to decode: " & sFileName, True)

                Finally
                    waiter.Close()
                End Try


            Catch ex As Exception
                dpEx(ex, "Opening image: " & sFileName, True)
            Finally
                ' Frees the raw object created above on every path, including the successful
                ' Return of sTempFile.
                lRetVal = CDSDK.RCDisposeRAWObject(lhImage)
            End Try

            dpLog("Ending Canon Raw load of: " & sFileName & " with thumbnail: " & bThumbnail.ToString, "", True)
            ' Reached only when an exception was caught above, so the caller receives "" just as
            ' for an SDK error code.
            Return ""
        End SyncLock
	End Function
	
    ''' <summary>
    ''' Starts the SDK once per process, or once after each Close, and records success in canonOK.
    ''' Later calls return True without touching the SDK.
    ''' </summary>
    Friend Shared Function init() As Boolean
        Dim lRetVal As Integer
        ' Static, so it persists across calls. It lets a load failure show its exception report
        ' only the first time, while every call still returns False.
        Static fBeenHere As Boolean = False
        Dim structVersionInfo As CDTYPES.cdVersionInfo

        structVersionInfo = New CDTYPES.cdVersionInfo

        structVersionInfo.MajorVersion = 8
        structVersionInfo.MinorVersion = 1
        ' The structure passes its own byte size, computed with Len, to the SDK together with the
        ' requested version numbers.
        structVersionInfo.Size = Len(structVersionInfo)

        ' The canonOK test and the RCStartSDK call happen under the same lock, so concurrent
        ' loaders cannot start the SDK twice.
        SyncLock initLock
        If canonOK = False Then
            Try
                ' Initialize the SDK.
                lRetVal = CDSDK.RCStartSDK(structVersionInfo, 0)
                ' canonOK stays False on failure, so the next load attempts the start again.
                If lRetVal <> 0 Then
                    Return False
                End If
            Catch ex As Exception
                If Not fBeenHere Then
                    dpEx(ex, "Unable to find or initialize Canon SDK", True)
                    fBeenHere = True
                End If

                Return False
            End Try

            canonOK = True
            Return True

        Else
            'we are already OK.
            Return True
        End If
        End SyncLock
	End Function

    ''' <summary>
    ''' Shuts down the SDK only if it was started. No lock is taken here.
    ''' </summary>
    Friend Shared Sub Close()

        If Not canonOK Then
            Return
        End If

        Try
            CDSDK.RCFinishSDK()

        Catch ex As Exception
            dpEx(ex, "Error closing Canon SDK", False)
        Finally
            ' Cleared even when RCFinishSDK throws, so a later load calls init and restarts the
            ' SDK.
            canonOK = False
        End Try

    End Sub
    ''' <summary>
    ''' Assembles a little-endian 32-bit value from bytes 0 to 3, for example {1, 2, 0, 0} gives 1 +
    ''' 2*256 = 513. A byte 3 of &amp;H80 or more gives a negative value, as for a signed 32-bit
    ''' integer.
    ''' </summary>
    Friend Shared Function MakeInteger(ByVal pBuf() As Byte) As Integer
        Try
            Return CInt(pBuf(0)) Or (CInt(pBuf(1)) << 8) Or (CInt(pBuf(2)) << 16) Or (CInt(pBuf(3)) << 24)
        Catch ex As Exception
            ' Also reached when the buffer holds fewer than 4 bytes. The function then ends with
            ' no Return and yields 0.
            dpEx(ex, "Error creating canon integer", False)
        End Try
    End Function


    ''' <summary>
    ''' Little-endian 16-bit value from bytes 0 and 1, e.g. {&amp;H20, &amp;H03} gives 32 + 3*256 =
    ''' 800. The sum is computed as an Integer. With Option Strict Off it converts implicitly to
    ''' Short, so results above 32767 throw, are caught and yield 0.
    ''' </summary>
    Friend Shared Function MakeShort(ByVal pBuf() As Byte) As Short
        Try
            Return pBuf(0) + 256 * pBuf(1)
        Catch ex As Exception
            dpEx(ex, "Error creating canon integer", False)
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 unless dpIsGALNORIA() is True. In that case it shows the four raw bytes and the
    ''' decoded value in message boxes, and returns the first four bytes read as a Single by
    ''' BitConverter.
    ''' </summary>
    Friend Shared Function MakeSingle(ByVal pBuf() As Byte) As Single
        If Not dpIsGALNORIA() Then Return 0
        Try
            Dim fValue As Single

            XtraEditors.XtraMessageBox.Show("Got Single of: " + pBuf(0).ToString + pBuf(1).ToString + pBuf(2).ToString + pBuf(3).ToString)


            fValue = System.BitConverter.ToSingle(pBuf, 0)
            XtraEditors.XtraMessageBox.Show("Got Single of: " + fValue.ToString)
            Return fValue

        Catch ex As Exception
            dpEx(ex, "Failed to make single precision result from Canon Meta data", False)
        End Try
    End Function

    ''' <summary>
    ''' Handles properties from the base-image enumeration. Width and height are read as 16-bit
    ''' values into pMeta. Rotation is only logged, and every other ID is ignored. No return value
    ''' is assigned.
    ''' </summary>
    Friend Shared Function ParseCanonBaseProperty(ByVal PropStruct As CDTYPES.cdBaseImagePropertyStruct, _
                                              ByVal cBuf() As Byte, _
                                              ByVal pMeta As DigitalPro.imageDB.ImageMetaData) As Boolean
        ' Purpose: Parse a property int meta data.

        With PropStruct
            Select Case .BaseImgPropID
                Case CDTYPES.ImageProperty.cdBASE_IMG_PROP_WIDTH
                    pMeta.Width = MakeShort(cBuf)

                Case CDTYPES.ImageProperty.cdBASE_IMG_PROP_HEIGHT
                    pMeta.Height = MakeShort(cBuf)

                Case CDTYPES.ImageProperty.cdBASE_IMG_PROP_ROTATION_ANGLE
                    dpLog("Got Image Rotation for Canon file.", "", False)

                Case Else
                    'Just drop it.
            End Select

        End With

    End Function
	
    ''' <summary>
    ''' Decodes one image-item property from cBuf into pMeta.Exif, chosen by PicPropID. Any
    ''' exception is logged with the property ID and not rethrown, so the caller's loop continues.
    ''' Unlisted IDs, and Case lines with no statements, leave pMeta unchanged.
    ''' </summary>
    Friend Shared Function ParseCanonProperty(ByVal PropStruct As CDTYPES.cdImagePropertyStruct, _
                                              ByVal cBuf() As Byte, _
                                              ByVal pMeta As DigitalPro.imageDB.ImageMetaData) As Boolean
        ' Purpose: Parse a property int meta data.

        Try

            ' One eRational is shared by the cases below. Each case that uses it fills it with
            ' FromFloat before storing it.
            Dim l As New eRational

            With PropStruct
                Select Case .PicPropID
                    Case CDTYPES.ImageProperty.cdIMG_PROP_FLASH_COMP

                    ' A rational made of two 32-bit values: the numerator from bytes 0–3 and the
                    ' denominator from bytes 4–7. For example {1,0,0,0,125,0,0,0} gives 1/125.
                    Case CDTYPES.ImageProperty.cdIMG_PROP_SHUTTERSPEED_DCF
                        Dim lNum, lDen As Integer

                        lNum = MakeInteger(cBuf)
                        lDen = System.BitConverter.ToInt32(cBuf, 4)

                        Dim r As New eRational
                        r.Numerator = lNum
                        r.Denominator = lDen

                        pMeta.Exif.lShutter = r

                    Case CDTYPES.ImageProperty.cdIMG_PROP_AV_MAX

                    Case CDTYPES.ImageProperty.cdIMG_PROP_FOCAL_LENGTH_TELE

                    Case CDTYPES.ImageProperty.cdIMG_PROP_FOCAL_LENGTH_WIDE

                    Case CDTYPES.ImageProperty.cdIMG_PROP_AV_OPEN

                    Case CDTYPES.ImageProperty.cdIMG_PROP_IS_SETTING

                    Case CDTYPES.ImageProperty.cdIMG_PROP_AIAE

                    Case CDTYPES.ImageProperty.cdIMG_PROP_FOCUS_MODE
                        Dim lFocusMode As CDTYPES.FocusMode
                        lFocusMode = MakeShort(cBuf)

                        Select Case lFocusMode
                            ' AI Focus and AI Servo both map to "Servo AF". A mode not listed here
                            ' leaves FocusMode unchanged.
                            Case CDTYPES.FocusMode.cdFOCUS_MODE_AI_FOCUS_AF, CDTYPES.FocusMode.cdFOCUS_MODE_AI_SERVO_AF
                                pMeta.Exif.FocusMode = "Servo AF"

                            Case CDTYPES.FocusMode.cdFOCUS_MODE_CONTINUOUS_AF
                                pMeta.Exif.FocusMode = "Continuous AF"

                            Case CDTYPES.FocusMode.cdFOCUS_MODE_MF
                                pMeta.Exif.FocusMode = "Manual Focus"

                            Case CDTYPES.FocusMode.cdFOCUS_MODE_ONE_SHOT_AF
                                pMeta.Exif.FocusMode = "One Shot AF"

                            Case CDTYPES.FocusMode.cdFOCUS_MODE_PAN_FOCUS
                                pMeta.Exif.FocusMode = "Pan Focus"

                            Case CDTYPES.FocusMode.cdFOCUS_MODE_SINGLE_AF
                                pMeta.Exif.FocusMode = "Single AF"

                            Case CDTYPES.FocusMode.cdFOCUS_MODE_UNKNOWN
                                pMeta.Exif.FocusMode = "Unknown"
                        End Select

                    Case CDTYPES.ImageProperty.cdIMG_PROP_FOCUS_POSITION

                    Case CDTYPES.ImageProperty.cdIMG_PROP_BODY_ID

                    Case CDTYPES.ImageProperty.cdIMG_PROP_EF

                    Case CDTYPES.ImageProperty.cdIMG_PROP_WB_COLOR_TEMP
                        If dpIsGALNORIA() Then
                            XtraEditors.XtraMessageBox.Show("Got WB Kelvin of: " + MakeShort(cBuf).ToString)
                        End If

                    Case CDTYPES.ImageProperty.cdBASE_IMG_PROP_ROTATION_ANGLE
                        If dpIsGALNORIA() Then
                            XtraEditors.XtraMessageBox.Show("Got Rotation ANgle of: " + MakeInteger(cBuf).ToString)
                        End If

                    Case CDTYPES.ImageProperty.cdIMG_PROP_AEB_EXPOSURE_COMP
                        If dpIsGALNORIA() Then
                            XtraEditors.XtraMessageBox.Show("Got Exposure: " + System.BitConverter.ToSingle(cBuf, 0).ToString)
                        End If

                    Case CDTYPES.ImageProperty.cdIMG_PROP_AF_DISTANCE

                    Case CDTYPES.ImageProperty.cdIMG_PROP_APERTUREVALUE_DCF
                        If dpIsGALNORIA() Then
                            XtraEditors.XtraMessageBox.Show("Got Ap Value")
                        End If

                    Case CDTYPES.ImageProperty.cdIMG_PROP_AUTOWHITEBALANCE_DCF

                    Case CDTYPES.ImageProperty.cdIMG_PROP_AV
                        ' Bytes 0–3 are read as a Single and turned into a rational for the
                        ' f-stop.
                        l.FromFloat(System.BitConverter.ToSingle(cBuf, 0))
                        pMeta.Exif.lFStop = l

                    Case CDTYPES.ImageProperty.cdIMG_PROP_TV
                        l.FromFloat(System.BitConverter.ToSingle(cBuf, 0))

                    ' Select Case runs only the first Case whose label matches. This and the later
                    ' repeats of IDs already handled above (BODY_ID, FOCUS_MODE, FLASH_COMP, focal
                    ' length tele/wide) are never reached.
                    Case CDTYPES.ImageProperty.cdIMG_PROP_AV_MAX

                    Case CDTYPES.ImageProperty.cdIMG_PROP_BODY_ID

                    Case CDTYPES.ImageProperty.cdIMG_PROP_BODY_ID_DESC

                    Case CDTYPES.ImageProperty.cdIMG_PROP_COLORSPACE_DCF

                    Case CDTYPES.ImageProperty.cdIMG_PROP_COLORSPACE_EX

                    Case CDTYPES.ImageProperty.cdIMG_PROP_COMMENT

                    Case CDTYPES.ImageProperty.cdIMG_PROP_CONFIG_NAME
                        Dim stemp As String
                        ' The string is built from DataSize bytes of cBuf and held only in this
                        ' local variable.
                        stemp = dpUtil.Utility.ToString(cBuf, PropStruct.DataSize)

                    Case CDTYPES.ImageProperty.cdIMG_PROP_EXPOSURE_COMP
                        l.FromFloat(System.BitConverter.ToSingle(cBuf, 0))
                        pMeta.Exif.lEComp = l

                    Case CDTYPES.ImageProperty.cdIMG_PROP_EXPOSUREMODE_DCF

                    Case CDTYPES.ImageProperty.cdIMG_PROP_FOCAL_LENGTH_DCF

                    Case CDTYPES.ImageProperty.cdIMG_PROP_FOCAL_LENGTH_TELE

                    Case CDTYPES.ImageProperty.cdIMG_PROP_FOCAL_LENGTH_WIDE

                    Case CDTYPES.ImageProperty.cdIMG_PROP_FOCUS_MODE

                    Case CDTYPES.ImageProperty.cdIMG_PROP_FLASH_COMP

                    Case CDTYPES.ImageProperty.cdIMG_PROP_MODEL_NAME
                        ' DataSize limits how many bytes of cBuf are turned into the model name.
                        pMeta.Exif.Model = dpUtil.Utility.ToString(cBuf, PropStruct.DataSize)

                    Case CDTYPES.ImageProperty.cdIMG_PROP_SERIAL_NUMBER
                        pMeta.Exif.SerialNumber = MakeInteger(cBuf)

                    Case CDTYPES.ImageProperty.cdIMG_PROP_EF_GUIDE_NUMBER

                    ' A Case with no statements does nothing; Visual Basic does not fall through.
                    ' Lens type is therefore dropped, and only FOCAL_LENGTH reaches the division
                    ' below.
                    Case CDTYPES.ImageProperty.cdIMG_PROP_LENS_TYPE
                    Case CDTYPES.ImageProperty.cdIMG_PROP_FOCAL_LENGTH
                        ' The stored value is in 1/32 units, e.g. 1600 / 32 gives 50.
                        l.FromFloat(MakeShort(cBuf) / 32)
                        pMeta.Exif.lFocal = l

                    Case CDTYPES.ImageProperty.cdIMG_PROP_WHITE_BALANCE

                    ' Empty, like lens type above, so slow-shutter values are ignored. Only
                    ' SHOOTING_MODE reaches the mapping.
                    Case CDTYPES.ImageProperty.cdIMG_PROP_SLOW_SHUTTER
                    Case CDTYPES.ImageProperty.cdIMG_PROP_SHOOTING_MODE
                        Dim lShootMode As CDTYPES.ShootingMode
                        lShootMode = MakeShort(cBuf)

                        ' Codes 1–8 follow the EXIF ExposureProgram numbering (1 manual, 2 normal,
                        ' 3 aperture priority, 5 creative, 6 action, 7 portrait, 8 landscape).
                        ' Unmatched modes get 0, which EXIF defines as not defined.
                        Select Case lShootMode
                            Case CDTYPES.ShootingMode.cdSHOOTING_MODE_AUTO
                                pMeta.Exif.Program = 101 ' Not sure about this number, it does not appear any EXIF 2.2 or earlier mode numbers match
                            Case CDTYPES.ShootingMode.cdSHOOTING_MODE_AV
                                pMeta.Exif.Program = 3
                            Case CDTYPES.ShootingMode.cdSHOOTING_MODE_BULB
                                pMeta.Exif.Program = 1
                            Case CDTYPES.ShootingMode.cdSHOOTING_MODE_BW
                                pMeta.Exif.Program = 100 ' Not sure about this number, it does not appear any EXIF 2.2 or earlier mode numbers match
                            Case CDTYPES.ShootingMode.cdSHOOTING_MODE_FAR_SCENE
                                pMeta.Exif.Program = 8
                            Case CDTYPES.ShootingMode.cdSHOOTING_MODE_FAST_SHUTTER
                                pMeta.Exif.Program = 6
                            Case CDTYPES.ShootingMode.cdSHOOTING_MODE_PORTRAIT
                                pMeta.Exif.Program = 7
                            Case CDTYPES.ShootingMode.cdSHOOTING_MODE_PROGRAM
                                pMeta.Exif.Program = 2
                            Case CDTYPES.ShootingMode.cdSHOOTING_MODE_SPOT
                                pMeta.Exif.Program = 5
                            Case Else
                                pMeta.Exif.Program = 0
                        End Select

                    Case CDTYPES.ImageProperty.cdIMG_PROP_COLOR_GAIN

                    Case CDTYPES.ImageProperty.cdIMG_PROP_SHARPNESS

                    Case CDTYPES.ImageProperty.cdIMG_PROP_SENSITIVITY
                        Dim lSens As Integer

                        lSens = MakeShort(cBuf)
                        ' Only values above 16384 are used, with that offset removed, e.g. 16784
                        ' gives ISO 400. Lower values leave ISO unchanged.
                        If lSens > 16384 Then
                            pMeta.Exif.ISO = lSens - 16384
                        End If

                    Case CDTYPES.ImageProperty.cdIMG_PROP_ISO_SPEED_RATINGS
                        ' When both sensitivity properties are present, whichever the enumeration
                        ' delivers last sets ISO.
                        pMeta.Exif.ISO = MakeShort(cBuf)

                    Case Else
                        'Just drop it.
                End Select

            End With

        Catch ex As Exception
            dpEx(ex, "Error parsing canon property: " & PropStruct.PicPropID.ToString, False)
        End Try

    End Function
	
    ''' <summary>
    ''' Laid out sequentially with ANSI strings so it can be marshaled. Initialize allocates indices
    ''' 0 to DP_CANON_BUFFER_SIZE - 1, i.e. 4096 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> Public Structure fixedBuf
        <VBFixedArray(DP_CANON_BUFFER_SIZE)> Dim Data() As Byte
        Public Sub Initialize()
            ReDim Data(DP_CANON_BUFFER_SIZE - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' Has the same signature as DevelopProgressFunc, the callback LoadRaw hands to RCDevelop.
    ''' </summary>
    Public Delegate Function DevelopProgressFuncDelegate(ByVal progress As Integer, ByVal status As Integer, ByVal Context As Integer) As Integer
End Class
End Namespace
