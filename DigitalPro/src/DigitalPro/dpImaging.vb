' Shared helpers for images loaded through the Atalasoft imaging library. They convert pixel
' formats and color spaces, and they run histogram-based tone and color corrections that end in
' lookup tables applied in place. They also classify files by extension, build and check cached
' preview paths, resize workspace images, and run commands over the main form's current selection.
' The tone routines share one chain: channel histograms feed GetLowThreshhold and
' GetHighThreshhold, whose bins feed LevelsLUT, and the resulting 256-byte tables go to
' ApplyLutCommand. Shared fields carry state between calls, among them the preview size set by
' Init or SetPreview, the first and last image bounds and the RGB color bias values.
Imports System.IO
Imports System.Messaging
Imports System.ComponentModel
Imports System.Threading
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Effects
Imports Atalasoft.Imaging.ImageProcessing.Channels
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.Codec.Jpeg2000
Imports Atalasoft.Imaging.ColorManagement

Imports System.Threading.Thread
Imports DevExpress.XtraEditors
Imports DigitalPro.imageDB
Imports DevExpress.Xpo

Namespace DigitalPro
Friend Class dpImaging
    ''' <summary>
    ''' Set only by Init from the application setting "tiff_read_region". It is True only when the
    ''' first configured value equals "true" in any letter case.
    ''' </summary>
    Friend Shared TIFFReadRegion As Boolean
    ''' <summary>
    ''' Set by Init in the same way from the "tiff_read_fast" setting.
    ''' </summary>
    Friend Shared TIFFReadFast As Boolean
#Region " Variables init "
    ' Image progress filenames
    Private Const CLIP_DEFAULT As Double = 0.001
    ''' <summary>
    ''' A gamma of 1.0 makes LevelsLUT's power curve linear, because x raised to 1/1 is x.
    ''' CLIP_DEFAULT above is a fraction of the pixel count: 0.001 trims 0.1% of pixels from each
    ''' end of a histogram before the stretch.
    ''' </summary>
    Private Const GAMMA_DEFAULT As Double = 1.0
    ''' <summary>
    ''' The full 0..255 byte range used as the output span by AutoContrast and by the CMYK branches
    ''' of Levels and AutoColor.
    ''' </summary>
    Private Const CONTRAST_HIGH_DEFAULT As Integer = 255
    Private Const CONTRAST_LOW_DEFAULT As Integer = 0

    ''' <summary>
    ''' Levels reads the B, G and R components of these colors as the per-channel output floor and
    ''' ceiling, so the defaults map the darkest kept value to 0 and the brightest to 255 in every
    ''' channel.
    ''' </summary>
    Private Shared OUT_LOW_DEFAULT As Color = Color.FromArgb(0, 0, 0)
    Private Shared OUT_HIGH_DEFAULT As Color = Color.FromArgb(255, 255, 255)


    ' ctlEXIF - handles all exif data on pictures

    ' ctlView - image display ctl
    Public Shared MainStatusBar As String = "StatusBar Lock"

    ' A fixed array for reading image data/writing to monitors
    ' MemSize be no larger than SHAREDBMPSIZE, eqv 40000.
    Private Const TURBO_LEN As Integer = 40000
    ''' <summary>
    ''' Sequential layout with Pack 1 and a ByValArray of TURBO_LEN bytes, so the unmanaged form of
    ''' this structure is one flat block of exactly 40000 bytes with no padding.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Private Structure fixedBuf
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=TURBO_LEN)> Public byteArray As Byte()

    End Structure 'fixedBuf - for reading/writing direct to memory

    Private Shared bInShow As Boolean
    Private Shared bInNextPage As Boolean
    Private Shared bInPreviousPage As Boolean

    ''' <summary>
    ''' Result codes of IsImageFile. The implicit values 0, 1 and 2 match the numbering listed in
    ''' that function's comment.
    ''' </summary>
    Public Enum eImageType
        dp_ignore
        dp_show
        dp_image
    End Enum

    ''' <summary>
    ''' Semicolon-separated wildcard patterns, the form a file dialog filter entry takes.
    ''' </summary>
    Public Const DP_IMAGE_FILE_FILTER As String = "*.jpg;*.pdf;*.cmp;*.tif;*.psd;*.nef;*.bmp;*.pcs"

    ''' <summary>
    ''' The values are numbered explicitly, so each mode keeps its integer value wherever it is
    ''' stored or passed as a number.
    ''' </summary>
    Public Enum DeMosaicMode
        FullSize = 0
        HalfSize = 1
        HalfNarrowSize = 2
        NarrowSize = 3
        QuarterSize = 4
        QuarterNarrowSize = 5
        RawData = 6
    End Enum

    Public Shared pNoFileBitmap As System.Drawing.Bitmap ' Image that is loaded when no file exists for an image entry

    Public Shared pubCache As clICache

    ''' <summary>
    ''' These constants index pImageArea. Slides is entry 0 ("Slide sheet Preview") and Fixed 200 is
    ''' entry 8. DP_IMAGEMODE_NUMBER equals the highest index, 8, not the count of nine entries.
    ''' </summary>
    Public Const DP_IMAGEMODE_SLIDES As Short = 0
    Public Const DP_IMAGEMODE_SLIDES_WIDE As Short = 1
    Public Const DP_IMAGEMODE_LARGE As Short = 2
    Public Const DP_IMAGEMODE_FILES As Short = 3
    Public Const DP_IMAGEMODE_SLIDES_VERTICAL As Short = 4
    Public Const DP_IMAGEMODE_SLIDES_VERTICAL_WIDE As Short = 5
    Public Const DP_IMAGEMODE_THUMBS As Short = 6
    Public Const DP_IMAGEMODE_PANO As Short = 7
    Public Const DP_IMAGEMODE_FIXED_200 As Short = 8
    Public Const DP_IMAGEMODE_NUMBER As Short = 8

    ''' <summary>
    ''' Section names used for grouping tag settings.
    ''' </summary>
    Public Const gINIPrioritySection As String = "Priority_Tags"
    Public Const gALLTagsSection As String = "All"

    ''' <summary>
    ''' Default file names for the monitor, web and working color profiles.
    ''' </summary>
    Private Const DP_DEFAULT_MONITOR_PROFILE As String = "monitor.icm"
    Private Const DP_DEFAULT_WEB_PROFILE As String = "sRGB.icm"
    Private Const DP_DEFAULT_WORKING_PROFILE As String = "AdobeRGB.icc"

    ''' <summary>
    ''' Tag type codes, with 0 reserved for all tag types.
    ''' </summary>
    Public Const dp_TAG_TYPE_PRIORITY As Short = 1
    Public Const dp_TAG_TYPE_ROTATION As Short = 2
    Public Const dp_TAG_TYPE_PROXY As Short = 3
    Public Const dp_TAG_TYPE_VOLSERIAL As Short = 4
    Public Const dp_TAG_TYPE_VOLNAME As Short = 5
    Public Const dp_TAG_TYPE_FILEPATH As Short = 6
    Public Const dp_TAG_TYPE_ALL As Short = 0

    Public Shared pcurrentImageArea As Integer

    Private Const LoadDirectly As Boolean = False

    Public Shared fPath() As System.IO.Path
    Public Shared gBrowseIndex As Integer
    Public Shared gImageFileName As String

    Private Shared gCalcCols As Short
    Private Shared gCalcRows As Short
    Private Shared pCurPage As Short

    Public Shared iGreen As Short
    Public Shared iRed As Short
    Public Shared iBlue As Short

    Private Shared cArray() As Byte

    Public Shared lWidth As Integer
    Public Shared lX As Integer
    Public Shared lY As Integer
    Public Shared lHeight As Integer

    Private Const gDesiredHorizontalSpacing As Short = 3
    Private Const gDesiredVerticalSpacing As Short = 3
    Private Const gDesiredSlidesWide As Short = 5
    Private Const gDesiredSlidesHigh As Short = 4
    Private Const gMinSlideWidth As Short = 128
    Private Const gMinSlideHeight As Short = 84
    Private Const gSlideEdges As Short = 30
    Private Const gSlideTopBottom As Short = 25

    ''' <summary>
    ''' 570 x 375 matches the size Init passes to SetPreview for the "High" and "Medium" thumbnail
    ''' quality.
    ''' </summary>
    Public Const gPreviewWidth As Short = 570
    Public Const gPreviewHeight As Short = 375
    ''' <summary>
    ''' JPEG quality levels for saved previews (70) and thumbnails (40).
    ''' </summary>
    Public Const gPreviewSaveQuality As Integer = 70
    Public Const gThumbnailSaveQuality As Integer = 40
    Public Const gWebQuality As Short = 12

    Public Shared gThumbnailBitmap As Integer
    Public Shared glImage As Integer
    Public Shared glItems As Integer

    ''' <summary>
    ''' Shared encoder instances with quality 75 for previews and 30 for web output. FileRotate
    ''' declares a parameter with the same name, which hides this field inside that routine.
    ''' </summary>
    Public Shared gPreviewFormat As JpegEncoder = New JpegEncoder(75)
    Public Shared gWebFormat As JpegEncoder = New JpegEncoder(30)

    ''' <summary>
    ''' A VB array declared with upper bound 8 holds nine entries, 0 through 8, and Init fills every
    ''' one of them.
    ''' </summary>
    Public Shared pImageArea(8) As tImageArea

    ''' <summary>
    ''' Describes one display layout. Grid layouts set columns and rows and leave iWidth and iHeight
    ''' at 0. The two fixed-size entries (6 and 8) set columns and rows to 0 and give a pixel size
    ''' instead.
    ''' </summary>
    Public Structure tImageArea
        Public sAreaName As String
        Public iAreaColumns As Short
        Public iAreaRows As Short
        Public sAspect As String
        Public iWidth As Integer
        Public iHeight As Integer
    End Structure

#End Region
    ''' <summary>
    ''' ByRef, so on success the caller's variable points to the converted image. With a profile,
    ''' the image goes through a ColorTransform from its own profile to that target as 24bpp BGR,
    ''' and sRGB is attached if the result has no profile. Without one, grayscale and indexed images
    ''' are repixeled to 24bpp BGR, CMYK is brought into AdobeRGB, and 48/64-bit images drop to
    ''' 24bpp. Any other format, such as 24bpp or 32bppBgr, passes through untouched. A False return
    ''' means the first path threw, even when the fallback managed a 24-bit conversion.
    ''' </summary>
    Friend Shared Function FixFormat(ByRef ourImage As Atalasoft.Imaging.AtalaImage, Optional ByVal ourProfile As ColorProfile = Nothing) As Boolean
        Try
            If ourProfile IsNot Nothing Then
                ' The source side of the transform is whatever profile the image already carries.
                Dim tColor As ColorTransform = New ColorTransform(ourImage.ColorProfile, ourProfile)
                ourImage = tColor.ConvertColorSpace(ourImage, PixelFormat.Pixel24bppBgr)
                If ourImage.ColorProfile Is Nothing Then
                    ourImage.ColorProfile = ColorProfile.FromSrgb
                End If

            Else
                Select Case ourImage.PixelFormat
                    ' These formats have no separate color channels or carry palette indices, so
                    ' they are widened to three 8-bit channels before color work.
                    Case PixelFormat.Pixel16bppGrayscale, _
                        PixelFormat.Pixel16bppGrayscaleAlpha, _
                        PixelFormat.Pixel1bppIndexed, _
                        PixelFormat.Pixel4bppIndexed, _
                        PixelFormat.Pixel8bppGrayscale, _
                        PixelFormat.Pixel8bppIndexed

                        ourImage = ourImage.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)
                    Case PixelFormat.Pixel32bppCmyk
                        ' With no embedded profile, the CMYK data is only repixeled and then
                        ' labelled with the AdobeRGB working profile. With an embedded profile, a
                        ' real color transform into AdobeRGB is done instead.
                        If ourImage.ColorProfile Is Nothing Then
                            Dim tIm As AtalaImage = ourImage.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)
                            tIm.ColorProfile = dpWorkspace.AdobeRGB
                            ourImage = tIm
                        Else

                            Dim transform As New ColorTransform(ourImage.ColorProfile, dpWorkspace.AdobeRGB)
                            ourImage = transform.ConvertColorSpace(ourImage, PixelFormat.Pixel24bppBgr)
                        End If
                    ' Sixteen bits per channel drop to eight. The 64bppBgra alpha channel is
                    ' discarded by the move to 24bpp.
                    Case PixelFormat.Pixel48bppBgr, PixelFormat.Pixel64bppBgra
                        ourImage = ourImage.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)
                End Select

            End If
            Return True
        Catch exp As Exception
            ' The error is logged without stopping, and a plain pixel-format change is tried
            ' before giving up.
            dpEx(exp, "Converting image to fixed format and color space", False)
            Try
                ' This method seems to work well when there's a color space/indexed color problem
                If ourImage.PixelFormat <> Atalasoft.Imaging.PixelFormat.Pixel24bppBgr Then
                    ourImage = ourImage.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)
                End If
            Catch exp2 As Exception
                dpEx(exp2, "Converting image to 24-bit", False)
                Return False
            End Try
        End Try
    End Function  ' FixFormat

    ''' <summary>
    ''' Must run before preview sizes are read, because PreviewWidth, PreviewHeight and PreviewBits
    ''' return 0 until SetPreview is called. It fills the nine layout entries and applies the stored
    ''' thumbnail quality. It then registers the JPEG 2000 and raw decoders and reads the two TIFF
    ''' options. Each stage has its own Try, so a failure in one stage does not stop the later ones.
    ''' </summary>
    Friend Shared Sub Init()
        Try

            With pImageArea(0)
                .sAreaName = "Slide sheet Preview"
                .iAreaColumns = 5
                .iAreaRows = 4
                .sAspect = "Square"
            End With
            With pImageArea(1)
                .sAreaName = "Wide Slide sheet Preview"
                .iAreaColumns = 4
                .iAreaRows = 3
                .sAspect = "Landscape"
            End With
            With pImageArea(2)
                .sAreaName = "Large Previews"
                .iAreaColumns = 2
                .iAreaRows = 2
                .sAspect = "Square"
            End With
            With pImageArea(3)
                .sAreaName = "Full Page Preview"
                .iAreaColumns = 1
                .iAreaRows = 1
                .sAspect = "Square"
            End With
            With pImageArea(4)
                .sAreaName = "Vertical Slide Page"
                .iAreaColumns = 5
                .iAreaRows = 3
                .sAspect = "Portrait"
            End With
            With pImageArea(5)
                .sAreaName = "Wide Vertical Slide Preview"
                .iAreaColumns = 4
                .iAreaRows = 2
                .sAspect = "Portrait"
            End With
            With pImageArea(6)
                .sAreaName = "Thumbnail Preview"
                .iAreaColumns = 0
                .iAreaRows = 0
                .sAspect = "Square"
                ' Width only. This fixed entry leaves iHeight at 0, unlike entry 8.
                .iWidth = 160
            End With
            With pImageArea(7)
                .sAreaName = "Panoramic Images"
                .iAreaColumns = 1
                .iAreaRows = 8
                .sAspect = "Panoramic"
            End With

            With pImageArea(8)
                .sAreaName = "200 x 200 fixed size"
                .iAreaColumns = 0
                .iAreaRows = 0
                .sAspect = "Square"
                .iWidth = 200
                .iHeight = 200
            End With

            Dim sResult As String = ""
            Dim pWidth, pHeight, pBits As Integer
            Dim sTmp As String = "Before Setting Thumbnail Quality"
            tracePrint(sTmp)

            Try
                ' GetSetting returns "High" when the key is absent. A stored value other than
                ' High, Medium or Low matches no case and leaves the preview size and stamp
                ' setting as they were. Errors here are swallowed by the empty catch.
                sResult = GetSetting(SPLicense.RegName, "Settings", "ThumbnailQuality", "High")
                Select Case sResult
                    Case "High", "Medium"
                        pWidth = 570
                        pHeight = 375
                        pBits = 24
                        SetPreview(pWidth, pHeight, pBits)
                        dpSettings_Renamed.UseJPEGStamps = False
                    Case "Low"
                        ' Low quality is half the High preview size: 570 / 2 = 285, and 375 / 2 =
                        ' 187.5, written as 187. It also uses 8 bits and turns JPEG stamps on,
                        ' which UseStamp later reads.
                        pWidth = 285
                        pHeight = 187
                        pBits = 8
                        SetPreview(pWidth, pHeight, pBits)
                        dpSettings_Renamed.UseJPEGStamps = True
                End Select

            Catch exp As Exception
            End Try

            sTmp = "End of imginit"
            tracePrint(sTmp)
        Catch exp As Exception
            dpEx(exp, "Unable to initialize Image Display", True)
        End Try ' Init

        ' Register a JP2 decoder
        Try
            ' Adding the decoder appends it to the end of the registered list.
            Dim jp2decoder As New Jp2Decoder
            RegisteredDecoders.Decoders.Add(jp2decoder)
        Catch exp As Exception
            dpEx(exp, "Failed to initialize JPEG 2000 support", False)
        End Try

        ' Finally, register Raw files with us
        Try
            ' Nearest-neighbour interpolation is set on the raw decoder before it is registered.
            Dim rd As New RawDecoder()
            rd.Interpolation = RawInterpolationMethods.Nearest

            ' Insert at position 0 puts the raw decoder ahead of every decoder registered before
            ' it, including the JPEG 2000 decoder added just above.
            RegisteredDecoders.Decoders.Insert(0, rd)
            Dim tmp As String = "Registered Raw file decoder"
            tracePrint(tmp)

        Catch exp As Exception
            dpEx(exp, "Failed to register J2K decoder", False)
        End Try

        ' Now if allowed, set default options for TIFFs
        Dim vRegion() As String = System.Configuration.ConfigurationSettings.AppSettings.GetValues("tiff_read_region")
        ' GetValues returns Nothing when the key is missing, so both null and empty results count
        ' as False. Only the first value is examined, and LCase lets "True" or "TRUE" count as
        ' true.
        If vRegion IsNot Nothing AndAlso vRegion.Length > 0 AndAlso _
            LCase(vRegion(0)) = "true" Then
            TIFFReadRegion = True
        Else
            TIFFReadRegion = False
        End If

        Dim vFast() As String = System.Configuration.ConfigurationSettings.AppSettings.GetValues("tiff_read_fast")
        If vFast IsNot Nothing AndAlso vFast.Length > 0 AndAlso _
            LCase(vFast(0)) = "true" Then
            TIFFReadFast = True
        Else
            TIFFReadFast = False
        End If

    End Sub ' Init

    ''' <summary>
    ''' The Static profile is created on the first successful call and shared by every image
    ''' returned afterwards. If it cannot be created, each call returns Nothing until a later
    ''' attempt succeeds. Each call builds a new 100 x 100 gray 32bppBgr image that the caller owns.
    ''' </summary>
    Friend Shared Function EmptyImage() As AtalaImage
        ' Generally, create a gray placeholder image that would be displayed when an image is offline
        Static sRGBProfile As ColorProfile
        ' Create a 100 x 100 pixel image with a gray background with a srgb color profile
        Try
            If sRGBProfile Is Nothing Then sRGBProfile = ColorProfile.FromSrgb()
        Catch exp As Exception
            dpEx(exp, "Failed to set sRGB profile", False)
        End Try
        If sRGBProfile Is Nothing Then
            Return Nothing
        End If
        Try
            Dim tImage As AtalaImage = New AtalaImage(100, 100, PixelFormat.Pixel32bppBgr, Color.Gray)
            ' Assign the sRGB color profile to it
            If tImage.ColorProfile Is Nothing Then tImage.ColorProfile = sRGBProfile
            Return tImage
        Catch exp As Exception
            dpEx(exp, "Unable to create empty image", False)
            Return Nothing
        End Try

    End Function ' EmptyImage 

    ''' <summary>
    ''' The editor is chosen in this order: UseEditor when it names an existing file, then the path
    ''' returned by PSUtil.PS.GetEditorLocation(1) when that file exists, then the shell's "Edit"
    ''' verb on the image through RunFile. The cursor is saved first and restored in Finally, so it
    ''' comes back even after the early Returns or an exception.
    ''' </summary>
    Friend Shared Function EditImage(ByVal FileName As String, ByVal UseEditor As String, _
                              ByVal iRotate As Short, ByVal bAlternate As Boolean, _
                               ByVal ImageIsRaw As Boolean) As Boolean

        ' Use this for both RAW and regular plugin based updating

        ' Attempt to edit image using generalized update routine

        Dim sRaw As String = ""

        If ImageIsRaw Then sRaw = "RAW"

        Dim NEFcursor As Cursor = Nothing
        Try
            NEFcursor = fMain.Cursor
            fMain.Cursor = Cursors.AppStarting

            If UseEditor = "" OrElse Not File.Exists(UseEditor) Then

                ' Default to PS setting else default windows app
                If File.Exists(PSUtil.PS.GetEditorLocation(1)) Then
                    ' The location is fetched a second time here rather than reusing the value
                    ' checked just above.
                    Dim PSEditorLoc As String = PSUtil.PS.GetEditorLocation(1)
                    RunFileEditor(PSEditorLoc, FileName, False, "Edit", AppWinStyle.NormalFocus)
                    Return True
                Else
                    ' try generic default editing instead--and hope for the best.
                    RunFile(FileName, False, "Edit", AppWinStyle.NormalFocus)
                    Return True
                End If
            Else
                RunFileEditor(UseEditor, FileName, False, "Edit", AppWinStyle.NormalFocus)
                Return True
            End If

        Catch exp As Exception
            dpEx(exp, "Failed editing image: " & FileName & " with editor: " & UseEditor, True)
            Return False
        Finally
            fMain.Cursor = NEFcursor

        End Try

    End Function ' EditImage - all purpose external editor routine

    ''' <summary>
    ''' Color-manages the workspace according to sColorCorrect, then hands back a GDI bitmap handle
    ''' as a Long. "ICC" converts the workspace image to the monitor profile in place, so the
    ''' caller's workspace is changed as well. "Off", "Proof" and any other value leave it as is.
    ''' The managed Bitmap is disposed by Using, but the handle from GetHbitmap is a separate GDI
    ''' object that whoever receives it must release with DeleteObject.
    ''' </summary>
    Friend Shared Function HBitmap(ByVal tWorkspace As dpWorkspace) As Long
        ' Draw the image to the workspace
        ' take the tWorkspace image, convert it, and pass it back to the lighttable
        ' CODE ADDITION FOR MONITOR COLOR CORRECTION ON DISPLAY
        ' - Should intercept the bitmap image before writing now.

        Try
            Select Case dpSettings_Renamed.sColorCorrect
                Case "Off"
                    Exit Select
                Case "ICC"
                    tWorkspace.ConvertToMonitor()

                    Exit Select
                Case "Proof"
                    ' Do nothing for the moment.

            End Select
        Catch exp As Exception
            dpEx(exp, "Error color managing light table", False)
        End Try
        Using bmp As System.Drawing.Bitmap = tWorkspace.Image.ToBitmap()
            Return bmp.GetHbitmap().ToInt64
        End Using

    End Function ' HBitmap


    ''' <summary>
    ''' Passes 1, 0, 0 and a dampening of 2. The second percentage is 0, so WhiteBalance always
    ''' recalculates all three percentages and the 1 is overwritten. No value is assigned, so the
    ''' function returns the default 0.
    ''' </summary>
    Friend Shared Function AutoWB(ByRef tImage As AtalaImage) As Integer
        WhiteBalance(tImage, 1, 0, 0, 2)
    End Function ' AutoWB

    ''' <summary>
    ''' Takes the per-channel averages of the histogram and shifts the red and blue channels toward
    ''' each other, divided by Dampen. Example for 24bpp BGR with red average 120, blue average 100
    ''' and Dampen 2: the third percentage is 100 * (20 / 100 / 2) = 10, the first is 100 * (-20 /
    ''' 120 / 2) ≈ -8.33, and the second stays 0. Explicit percentages are used only when all three
    ''' are nonzero.
    ''' </summary>
    Private Shared Function WhiteBalance(ByRef tImage As AtalaImage, _
                                  Optional ByVal cOnePercent As Double = 0, _
                                  Optional ByVal cTwoPercent As Double = 0, _
                                  Optional ByVal cThreePercent As Double = 0, _
                                  Optional ByVal Dampen As Double = 2.0) As Integer

        ' We need a 24bpp image to do color balancing with this method,
        ' so try to assume anything greater than that can be converted w/o much loss.
        Try
            Select Case tImage.PixelFormat
                Case PixelFormat.Pixel32bppBgr
                    ' Need an official command here
                    Dim command As New ChangePixelFormatCommand(PixelFormat.Pixel24bppBgr)
                    ' When the command works in place, tImage itself is modified. Otherwise its
                    ' output is cloned into the ByRef tImage and the intermediate image is
                    ' disposed, so the caller still sees the converted image.
                    If command.InPlaceProcessing = True Then
                        command.Apply(tImage)
                    Else
                        ' Works only if the in place parameter is set to FAlse
                        Dim outimage As AtalaImage = command.Apply(tImage).Image
                        tImage = CType(outimage.Clone, AtalaImage)
                        outimage.Dispose()
                    End If
            End Select

        Catch exp As Exception
            dpEx(exp, "Failed to convert image to 24-bit", False)
        End Try

        ' get the histograms for all three channels
        Dim iHistogram As Histogram = New Histogram(tImage)
        ' Channel 0 is blue and channel 2 is red.
        Dim blueHist() As Integer = iHistogram.GetChannelHistogram(0)
        ' Index 1 is green in BGR order, between blue (0) and red (2).
        Dim greenHist() As Integer = iHistogram.GetChannelHistogram(1)
        Dim redHist() As Integer = iHistogram.GetChannelHistogram(2)
        ' get the average color values of each channel's histogram
        Dim iBlueAverage As Integer = dpAverage(blueHist)
        Dim iGreenAverage As Integer = dpAverage(greenHist)
        Dim iRedAverage As Integer = dpAverage(redHist)

        ' Balance the image by sweeping the color balancing sliders 
        ' to the average color values calculated from the histogram

        If cThreePercent = 0 OrElse cTwoPercent = 0 OrElse cOnePercent = 0 Then
            ' We need to autocalculate percentages

            If tImage.PixelFormat = PixelFormat.Pixel24bppBgr OrElse _
                tImage.PixelFormat = PixelFormat.Pixel32bppBgr Then
                ' The 24/32-bit BGR branch applies these values in the order given, so the third
                ' value moves with the red-versus-blue difference and the first value moves the
                ' opposite way. The Else branch swaps that assignment for every other pixel
                ' format.
                cThreePercent = 100 * ((iRedAverage - iBlueAverage) / iBlueAverage / Dampen)
                cTwoPercent = 0
                cOnePercent = 100 * ((iBlueAverage - iRedAverage) / iRedAverage / Dampen)
            Else
                cOnePercent = 100 * ((iRedAverage - iBlueAverage) / iBlueAverage / Dampen)
                cTwoPercent = 0
                cThreePercent = 100 * ((iBlueAverage - iRedAverage) / iRedAverage / Dampen)
            End If

        End If

        ' The three percentages are passed in channel order one, two, three. The command is
        ' applied only when it reports in-place processing; otherwise a message box is shown and
        ' the image is unchanged.
        Dim changeColorBalanceCmd As New AdjustChannelCommand(True, _
                                                      cOnePercent, _
                                                      cTwoPercent, _
                                                      cThreePercent)

        Try

            If changeColorBalanceCmd.InPlaceProcessing = True Then
                changeColorBalanceCmd.Apply(tImage)
            Else
                XtraMessageBox.Show("NOT INPLACE!")
            End If

        Catch exp As Exception
            dpEx(exp, "Failed applying channel command", False)
        End Try


    End Function ' WhiteBalance

    ''' <summary>
    ''' Returns the image from the command's result. The ByRef tImage is never reassigned, so
    ''' callers must use the return value.
    ''' </summary>
    Friend Shared Function MagicColor(ByRef tImage As AtalaImage) As AtalaImage
        Dim magicCmd As New PhotoColorMagicCommand()
        Return magicCmd.Apply(tImage).Image
    End Function

    ''' <summary>
    ''' Same pattern as MagicColor: the result image comes back as the return value and tImage is
    ''' not reassigned.
    ''' </summary>
    Friend Shared Function PortraitMagic(ByRef tImage As AtalaImage) As AtalaImage
        Dim improvePortraitCmd As New PhotoPortraitCommand()
        Return improvePortraitCmd.Apply(tImage).Image
    End Function


    ''' <summary>
    ''' Levels with black and white output limits, so each channel is stretched over the full 0..255
    ''' range.
    ''' </summary>
    Friend Shared Sub AutoLevels(ByVal tImage As AtalaImage, _
                            Optional ByVal Clip As Double = CLIP_DEFAULT, _
                            Optional ByVal Gamma As Double = GAMMA_DEFAULT)

        Levels(tImage, OUT_LOW_DEFAULT, OUT_HIGH_DEFAULT, Clip, Gamma)


    End Sub 'AutoLevels

    ''' <summary>
    ''' Stretches each channel on its own. For BGR formats, histogram channels 0, 1 and 2 pair with
    ''' the B, G and R components of the output colors, in the same order ApplyLutCommand takes its
    ''' tables. Grayscale uses only the G component. CMYK ignores the given colors and uses 0..255
    ''' for all four channels. Any other format, such as 16bppGrayscale, indexed or 48bpp, returns
    ''' without change.
    ''' </summary>
    Friend Shared Sub Levels(ByVal tImage As AtalaImage, _
                     ByVal Out_Low As Color, _
                     ByVal Out_High As Color, _
                     Optional ByVal Clip As Double = CLIP_DEFAULT, _
                     Optional ByVal Gamma As Double = GAMMA_DEFAULT)

        Dim lutCmd As ApplyLutCommand
        Dim tHist(3)() As Integer

        Dim tH As Histogram = New Histogram(tImage)
        Dim lutData(3)() As Byte

        Select Case tImage.PixelFormat
            Case PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscaleAlpha
                tHist(0) = tH.GetChannelHistogram(0)
                lutData(0) = AutoLevelsLut(tHist(0), Clip, Out_Low.G, Out_High.G, Gamma)
                ' generate channel command with lut data
                lutCmd = New ApplyLutCommand(lutData(0))

            Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
                tHist(0) = tH.GetChannelHistogram(0)
                tHist(1) = tH.GetChannelHistogram(1)
                tHist(2) = tH.GetChannelHistogram(2)
                lutData(0) = AutoLevelsLut(tHist(0), Clip, Out_Low.B, Out_High.B, Gamma)
                lutData(1) = AutoLevelsLut(tHist(1), Clip, Out_Low.G, Out_High.G, Gamma)
                lutData(2) = AutoLevelsLut(tHist(2), Clip, Out_Low.R, Out_High.R, Gamma)

                ' generate channel command with lut data
                lutCmd = New ApplyLutCommand(lutData(0), lutData(1), lutData(2))

            Case PixelFormat.Pixel32bppCmyk
                tHist(0) = tH.GetChannelHistogram(0)
                tHist(1) = tH.GetChannelHistogram(1)
                tHist(2) = tH.GetChannelHistogram(2)
                tHist(3) = tH.GetChannelHistogram(3)
                lutData(0) = AutoLevelsLut(tHist(0), Clip, 0, CONTRAST_HIGH_DEFAULT, Gamma)
                lutData(1) = AutoLevelsLut(tHist(1), Clip, 0, CONTRAST_HIGH_DEFAULT, Gamma)
                lutData(2) = AutoLevelsLut(tHist(2), Clip, 0, CONTRAST_HIGH_DEFAULT, Gamma)
                lutData(3) = AutoLevelsLut(tHist(3), Clip, 0, CONTRAST_HIGH_DEFAULT, Gamma)

                ' generate channel command with lut data
                lutCmd = New ApplyLutCommand(lutData(0), lutData(1), lutData(2), lutData(3))

            Case Else
                Exit Sub
        End Select

        ' draw to workspace
        Try
            ' Applied only when the command works in place on tImage. Otherwise a message box
            ' appears and the image is left unchanged.
            If lutCmd.InPlaceProcessing Then
                lutCmd.Apply(tImage)
            Else
                XtraMessageBox.Show("Doesn't run in place")
            End If

        Catch exp As Exception
            dpEx(exp, "Failed to remap LUTs for AutoLevels", False)
        End Try

    End Sub 'Levels

    ''' <summary>
    ''' Builds one table from the brightness histogram, or from channel 0 for grayscale, and gives
    ''' that same table to every channel. Levels instead builds a separate curve per channel, so
    ''' this routine raises contrast without moving channels apart by different amounts. Out_Low and
    ''' Out_High take the place of the 0..255 defaults at the clipped ends.
    ''' </summary>
    Friend Shared Sub AutoContrast(ByVal tImage As AtalaImage, _
                            Optional ByVal Clip As Double = CLIP_DEFAULT, _
                            Optional ByVal Out_Low As Integer = CONTRAST_LOW_DEFAULT, _
                            Optional ByVal Out_High As Integer = CONTRAST_HIGH_DEFAULT, _
                            Optional ByVal Gamma As Double = GAMMA_DEFAULT)
        ' Autocontrast works slightly differently than autolevels

        Dim iHistogram As Histogram = New Histogram(tImage)
        ' A single table shared by all channels.
        Dim lutData() As Byte

        Dim bHistogram() As Integer
        '
        ' Make sure that if it's a single channel image we grab the right channel
        ' Default to the true brightness

        Try
            Select Case tImage.PixelFormat
                Case PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscaleAlpha
                    bHistogram = iHistogram.GetChannelHistogram(0)
                Case Else
                    bHistogram = iHistogram.GetBrightnessHistogram
            End Select
        Catch exp As Exception
            dpEx(exp, "Failed to get brightness histogram", False)
            Exit Sub
        End Try

        ' generate master contrast lut
        lutData = AutoLevelsLut(bHistogram, Clip, Out_Low, Out_High, Gamma)

        ' generate channel command with lut data
        Try
            ' Stays Nothing for formats outside the three cases below.
            Dim ApplyLut As ApplyLutCommand = Nothing

            Select Case tImage.PixelFormat
                Case PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscaleAlpha
                    ApplyLut = New ApplyLutCommand(lutData)
                Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
                    ApplyLut = New ApplyLutCommand(lutData, lutData, lutData)
                Case PixelFormat.Pixel32bppCmyk
                    ApplyLut = New ApplyLutCommand(lutData, lutData, lutData, lutData)

            End Select

            If ApplyLut.InPlaceProcessing Then
                ApplyLut.Apply(tImage)
            Else
                XtraMessageBox.Show("Runs in place")
            End If

        Catch exp As Exception
            dpEx(exp, "Failed to remap LUTs for AutoLevels", False)


        End Try

    End Sub 'AutoContrast

    ''' <summary>
    ''' Finds the brightness levels at the low and high clip points, then averages the B, G and R
    ''' values of pixels at those levels. Each channel is then stretched so its dark average maps to
    ''' 0 and its bright average maps to 255. Example: with a red dark average of 20 and bright
    ''' average of 230, red 20 or lower becomes 0, 230 or higher becomes 255, and 125 gives (125 -
    ''' 20) / 210 = 0.5, which becomes 0.5 * 255 + 0.5 = 128.
    ''' </summary>
    Friend Shared Sub AutoColor(ByVal tImage As AtalaImage, _
                            Optional ByVal Clip As Double = CLIP_DEFAULT)

        ' find the darkest and lightest colors
        ' the darkest and lightest colors in the image and adjust it so that 
        ' the darkest color is black and the lightest color is composed of
        ' the average darkest shades of each channel        

        Dim x%, y%, iDarkAreaCount%, iBrightAreaCount%
        Dim iH As Histogram = New Histogram(tImage)
        Dim bBrite() As Integer
        Try
            Select Case tImage.PixelFormat
                Case PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscaleAlpha
                    XtraMessageBox.Show("Autocolor is not supported for Grayscale images--nothing to color--use AutoContrast instead.")
                    Exit Sub
                Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
                    bBrite = iH.GetBrightnessHistogram
                Case PixelFormat.Pixel32bppCmyk
                    XtraMessageBox.Show("Need Brightness histogram & CMYK Pixel color support to do AutoColor for CMYK")
                    Exit Sub
                Case Else
                    XtraMessageBox.Show("AutoColor is only supported for continuous tone images.")
                    Exit Sub

            End Select

        Catch exp As Exception
            dpEx(exp, "Failed to get brightness histogram", False)
            XtraMessageBox.Show("Autocolor is not supported for this image because BrightnessHistogram is not available.", SPLicense.AppName & " Dialog")
            Exit Sub
        End Try

        ' Both clip points come from the same brightness histogram, so they are luminance levels
        ' rather than per-channel values.
        Dim iLoClip As Integer = GetLowThreshhold(bBrite, Clip)
        Dim iHighClip As Integer = GetHighThreshhold(bBrite, Clip)

        'figure out an avg of the darkest and lightest areas of the image
        'subtract the bias for the average sampled area to find the median.
        'compare the medians to the gamma correct for a given channel

        Dim iDarkAreaAvg() As Integer = New Integer(2) {}
        Dim iBrightAreaAvg() As Integer = New Integer(2) {}


        ' The scan calls GetPixelColor once per pixel, so its cost grows with width times height.
        For x = 0 To tImage.Width - 1
            For y = 0 To tImage.Height - 1
                Dim pColor As Color = tImage.GetPixelColor(x, y)
                ' The weights sum to 1, so the result stays within 0..255. Math.Round rounds
                ' halves to even, so pure red gives 255 * 0.3 = 76.5, which rounds to 76.
                Dim iBri As Double = Math.Round(pColor.R * 0.3 + pColor.G * 0.59 + pColor.B * 0.11)
                ' Dark pixels are taken within one level of the low clip. Bright pixels must match
                ' the high clip exactly.
                If Math.Abs(iBri - iLoClip) <= 1 Then
                    iDarkAreaAvg(0) += pColor.B : iDarkAreaAvg(1) += pColor.G : iDarkAreaAvg(2) += pColor.R
                    iDarkAreaCount += 1
                End If
                If iBri = iHighClip Then
                    iBrightAreaAvg(0) += pColor.B : iBrightAreaAvg(1) += pColor.G : iBrightAreaAvg(2) += pColor.R
                    iBrightAreaCount += 1
                End If
            Next
        Next

        'get the avg color
        Dim lDarkest As Color = Color.FromArgb(iDarkAreaAvg(2) \ iDarkAreaCount, iDarkAreaAvg(1) \ iDarkAreaCount, iDarkAreaAvg(0) \ iDarkAreaCount)
        ' Integer division truncates each average. Color.FromArgb takes R, G, B in that order,
        ' which is why the sums are read at indexes 2, 1, 0.
        Dim lBrightest As Color = Color.FromArgb(iBrightAreaAvg(2) \ iBrightAreaCount, iBrightAreaAvg(1) \ iBrightAreaCount, iBrightAreaAvg(0) \ iBrightAreaCount)

        Dim lutData(3)() As Byte
        Dim tHist(3)() As Integer
        ' CalculateGamma applies its 0.1..10 clamp to each channel's dark and bright pair.
        Dim gamR As Double = CalculateGamma(lDarkest.R, lBrightest.R)

        Dim gamG As Double = CalculateGamma(lDarkest.G, lBrightest.G)
        Dim gamB As Double = CalculateGamma(lDarkest.B, lBrightest.B)

        Try
            Select Case tImage.PixelFormat
                Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
                    tHist(0) = iH.GetChannelHistogram(0)
                    tHist(1) = iH.GetChannelHistogram(1)
                    tHist(2) = iH.GetChannelHistogram(2)
                    ' LevelsLut is given a gamma of 1 and output 0..255, with the channel's dark
                    ' and bright averages as the clip bounds, so the mapping between them is
                    ' linear.
                    lutData(0) = LevelsLut(tHist(0), 0, CONTRAST_HIGH_DEFAULT, 1, lDarkest.B, lBrightest.B)
                    lutData(1) = LevelsLut(tHist(1), 0, CONTRAST_HIGH_DEFAULT, 1, lDarkest.G, lBrightest.G)
                    lutData(2) = LevelsLut(tHist(2), 0, CONTRAST_HIGH_DEFAULT, 1, lDarkest.R, lBrightest.R)
                Case PixelFormat.Pixel32bppCmyk
                    tHist(0) = iH.GetChannelHistogram(0)
                    tHist(1) = iH.GetChannelHistogram(1)
                    tHist(2) = iH.GetChannelHistogram(2)
                    tHist(3) = iH.GetChannelHistogram(3)

                    lutData(0) = LevelsLut(tHist(0), 0, CONTRAST_HIGH_DEFAULT, 1, lDarkest.B, lBrightest.B)
                    lutData(1) = LevelsLut(tHist(1), 0, CONTRAST_HIGH_DEFAULT, 1, lDarkest.G, lBrightest.G)
                    lutData(2) = LevelsLut(tHist(2), 0, CONTRAST_HIGH_DEFAULT, 1, lDarkest.R, lBrightest.R)
                    lutData(3) = LevelsLut(tHist(2), 0, CONTRAST_HIGH_DEFAULT, 1, lDarkest.G, lBrightest.G)
            End Select
        Catch exp As Exception
            dpEx(exp, "Failed to get brightness histogram", False)
            Exit Sub
        End Try
        Try
            ' generate channel command with lut data
            Dim lutColor As ApplyLutCommand = Nothing
            Select Case tImage.PixelFormat
                Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
                    lutColor = New ApplyLutCommand(lutData(0), lutData(1), lutData(2))
                Case PixelFormat.Pixel32bppCmyk
                    lutColor = New ApplyLutCommand(lutData(0), lutData(1), lutData(2), lutData(3))

            End Select

            If lutColor.InPlaceProcessing Then
                lutColor.Apply(tImage)
            Else
                XtraMessageBox.Show("Runs in place")
            End If
        Catch exp As Exception
            dpEx(exp, "Failed to remap LUTs for AutoLevels", False)
        End Try


    End Sub 'AutoColor

    ''' <summary>
    ''' Turns a histogram into a 256-entry table through the two clip points. When both clip points
    ''' land on the same bin, as in a single-color image, an identity table is returned instead.
    ''' That keeps LevelsLUT from dividing by clipMax - clipMin = 0 and leaves the image unchanged.
    ''' </summary>
    Private Shared Function AutoLevelsLUT(ByVal Channel() As Integer, ByVal Clip As Double, _
                                   ByVal Out_Low As Integer, ByVal Out_High As Integer, ByVal Gamma As Double) As Byte()

        ' generate clip bounds
        Dim LowClip As Integer = GetLowThreshhold(Channel, Clip)
        Dim HighClip As Integer = GetHighThreshhold(Channel, Clip)

        If LowClip <> HighClip Then
            ' return lut data
            Return LevelsLUT(Channel, Out_Low, Out_High, Gamma, LowClip, HighClip)
        Else
            Dim tBuf(255) As Byte
            Dim iInc As Integer = 0
            ' Fills entries 0..255 with their own index. The loop stops once iInc passes
            ' CONTRAST_HIGH_DEFAULT, at 256.
            Do
                tBuf(iInc) = CByte(iInc)
                iInc += 1
            Loop Until Not iInc <= CONTRAST_HIGH_DEFAULT

            Return tBuf
        End If


    End Function 'AutoLevelsLut

    ''' <summary>
    ''' For each input i: values at or below clipMin become Out_Low, values at or above clipMax
    ''' become Out_High. Between them, (i - clipMin) / (clipMax - clipMin) is raised to 1/Gamma,
    ''' scaled by 255 and rounded by adding 0.5. A Gamma of 0 is treated as linear. Example with
    ''' clipMin 10, clipMax 210 and Gamma 2: i = 60 gives 0.25, its square root is 0.5, and 0.5 *
    ''' 255 + 0.5 = 128. A Gamma above 1 lifts the midtones.
    ''' </summary>
    Private Shared Function LevelsLUT(ByVal Channel() As Integer, ByVal Out_Low As Integer, ByVal Out_High As Integer, ByVal Gamma As Double, _
                              ByVal clipMin As Integer, ByVal clipMax As Integer) As Byte()
        Try
            ' generate lut for this channel
            Dim ans(255) As Byte
            Dim i As Integer = 0
            For i = 0 To 255
                If (i <= clipMin) Then
                    ans(i) = CByte(Out_Low)
                Else
                    If (i >= clipMax) Then
                        ans(i) = CByte(Out_High)
                    Else
                        Dim normalizedValue As Double = (i - clipMin) / (clipMax - clipMin)
                        Dim gammaValue As Double
                        If (Gamma <> 0) Then
                            gammaValue = Math.Pow(normalizedValue, 1 / Gamma)
                        Else
                            gammaValue = normalizedValue
                        End If
                        ans(i) = CByte(gammaValue * 255 + 0.5)
                    End If
                End If
            Next i
            Return ans
        Catch exp As Exception
            dpEx(exp, "Failed to calculate LUT for AutoLevels", False)
        End Try
    End Function 'Levels_LUT


    ''' <summary>
    ''' Returns the first bin at which the running pixel count passes Clip times the total; Clip is
    ''' forced into 0..1 first. Example: with 1,000,000 pixels and Clip 0.001, the result is the
    ''' first bin where the cumulative count exceeds 1000. Clip 0 gives the first non-empty bin. An
    ''' empty histogram, with a total of 0, never passes and returns 0.
    ''' </summary>
    Private Shared Function GetLowThreshhold(ByVal Channel() As Integer, ByVal Clip As Double) As Integer

        Clip = Clamp(Clip, 0, 1)

        Dim i As Integer
        Dim total As Integer = 0
        For i = 0 To Channel.Length - 1
            total += Channel(i)
        Next i

        'Find lowchannel
        Dim low As Integer = 0
        Dim subtot As Integer
        For i = 0 To Channel.Length - 1
            subtot += Channel(i)
            If (subtot > total * Clip) Then
                low = i
                Exit For
            End If
        Next i

        Return low
    End Function 'GetLowThreshhold

    ''' <summary>
    ''' Mirror of GetLowThreshhold, accumulating from bin 255 downward. It returns 0 when no bin
    ''' passes, so an empty histogram gives 0 for both clip points, and AutoLevelsLUT then returns
    ''' its identity table.
    ''' </summary>
    Private Shared Function GetHighThreshhold(ByVal channel() As Integer, ByVal Clip As Double) As Integer

        Clip = Clamp(Clip, 0, 1)

        Dim i As Integer
        Dim total As Integer = 0
        For i = 0 To channel.Length - 1
            total += channel(i)
        Next i

        Dim high As Integer
        Dim subtot As Integer = 0
        For i = channel.Length - 1 To 0 Step -1
            subtot += channel(i)
            If (subtot > total * Clip) Then
                high = i
                Exit For
            End If
        Next i
        Return high
    End Function 'GetHighThreshhold

    ''' <summary>
    ''' MidValue is half the span between the two values, not their midpoint. Example: Low 20 and
    ''' High 220 give MidValue 100 and a normalized value of (100 - 20) / 200 = 0.4. Then -1.4427 *
    ''' ln(0.4) ≈ 1.322, which lies inside the 0.1..10 clamp.
    ''' </summary>
    Private Shared Function CalculateGamma(ByVal LowValue As Double, ByVal HighValue As Double) As Double
        Dim MidValue As Double = (HighValue - LowValue) / 2.0
        Dim NormalizedValue As Double = (MidValue - LowValue) / (HighValue - LowValue)
        Try
            Return Clamp(-1.4427 * Math.Log(NormalizedValue), 0.1, 10.0)
        Catch ex As Exception
            Return 1.0
        End Try
    End Function 'CalculateGamma

    ''' <summary>
    ''' Returns Minimum or Maximum when the input falls outside them; otherwise the input unchanged.
    ''' </summary>
    Private Shared Function Clamp(ByVal InputVariable As Double, ByVal Minimum As Double, ByVal Maximum As Double) As Double
        If (InputVariable < Minimum) Then
            Return Minimum
        Else
            If (InputVariable > Maximum) Then
                Return Maximum
            Else
                Return InputVariable
            End If
        End If

    End Function 'Clamp

    Public Shared Sub SetMemoryMap(ByVal bOn As Boolean)
    End Sub ' SetMemoryMap

    ''' <summary>
    ''' The lower-cased extension from dpExt is compared against a fixed list, so ".jpeg" returns
    ''' False.
    ''' </summary>
    Public Shared Function IsJPEG(ByVal sFileName As String) As Boolean

        Dim sExt As String = LCase(dpExt(sFileName))

        Select Case sExt
            Case "jpg", "cmp", "ofl"
                Return True
            Case Else
                Return False
        End Select

    End Function 'IsJPEG


    ''' <summary>
    ''' Canon raw extensions in either letter case.
    ''' </summary>
    Public Shared Function IsCRW(ByVal sImageName As String) As Boolean

        If LCase(dpExt(sImageName)) = "crw" OrElse LCase(dpExt(sImageName)) = "cr2" Then
            Return True
        Else
            Return False
        End If

    End Function ' IsCRW

    Public Shared Function IsRawPath(ByVal sImagename As String) As Boolean
        ' See if it's a RAW image type
        Dim sExt As String
        If IsCRW(sImagename) Then Return True

        sExt = dpExt(sImagename)
        ' dpExt gives the extension in lower case. tif counts as raw here,
        ' while IsImageFile treats it as an ordinary image.
        Select Case sExt
            Case "nef", "raf", "orf", "mrw", "dcr", "mos", "cr2", "dng", "erf"
                ' These are registered still as raw for the moment
                Return True
            Case "tif", "crw"
                Return True
            Case Else
                Return False
        End Select

    End Function ' IsRawPath

    ''' <summary>
    ''' Case-insensitive check for the "psd" extension.
    ''' </summary>
    Public Shared Function IsPSD(ByVal sImageName As String) As Boolean

        If LCase(dpExt(sImageName)) = "psd" Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Matching ignores case because the extension is lower-cased. Select Case takes the first
    ''' matching Case, so extensions listed twice (jp2, j2k, cr2) resolve in the first group, and
    ''' every one of those groups returns dp_image anyway. Examples: "IMG.JPG" gives dp_image,
    ''' "clip.avi" gives dp_show, and "IMG.THM" or any unlisted extension gives dp_ignore. The ByRef
    ''' path is never changed.
    ''' </summary>
    Public Shared Function IsImageFile(ByRef sPathName As String) As eImageType

        'This function is to determine the type of file being read 
        'It tells the loading program how to deal with the input
        'returns a
        '0 - do nothing--non-image file. 
        '1 - file won't be shown, but show the registered icon (ie typelib icon)
        '2 - file prob should be shown--either has a thumbnail to display or not.

        If sPathName = "" Then Return eImageType.dp_ignore

        Dim tStr As String = dpExt(sPathName)

        Select Case LCase(tStr)
            Case "jpg", "png", "pcx", "cmp", "pcd", "tif", "tiff", "psd", "nef", "bmp", "pcs", "crw", "cr2", "gif", _
                    "wmf", "emf", "tga", "wbmp", "jp2", "j2k", "cal", _
                    "srf", "cr2", "dcr", "tla", "ofl"
                Return eImageType.dp_image

            Case "jp2", "j2k", "j2c", "jpc", "jpf"
                Return eImageType.dp_image

            Case "raf", "erf"
                Return eImageType.dp_image

            Case "dng"
                Return eImageType.dp_image

            Case "thm", "wav", "ndf"
                Return eImageType.dp_ignore

            Case "doc"
                Return eImageType.dp_show

            Case "stn", "avi", "mov"
                Return eImageType.dp_show

            Case "zip", "log"
                Return eImageType.dp_show

            Case "pdf"
                Return eImageType.dp_show

            Case "raw"
                Return eImageType.dp_image

            Case Else
                Return eImageType.dp_ignore

        End Select

    End Function ' IsImageFile

    ''' <summary>
    ''' Stores the lower bound that GetFirst returns and DecrementFirst lowers. The ByRef argument
    ''' is only read.
    ''' </summary>
    Public Shared Sub SetFirst(ByRef lLong As Integer)
        pFirstImage = lLong
    End Sub ' SetFirst

    ''' <summary>
    ''' Stores the upper bound read by GetLast and lowered by DecrementLast.
    ''' </summary>
    Public Shared Sub SetLast(ByRef lLong As Integer)
        pLastImage = lLong
    End Sub ' SetLast

    ''' <summary>
    ''' The preview is opened only when PreviewPath yields a path and PreviewOkay finds the file at
    ''' least as new as the image. On success the caller's ctlImage is replaced by a new workspace
    ''' opened on the preview file. Otherwise ctlImage is left alone and False is returned.
    ''' PreviewPath creates the mirrored preview folder as a side effect, even when no preview
    ''' exists yet.
    ''' </summary>
    Public Shared Function LoadPreview(ByRef ctlImage As dpWorkspace, ByRef tmpImage As clImage) As Boolean
        ' Load the cached preview of an image if it is still current
        Try
            Dim sPreview As String = PreviewPath(tmpImage.sFullPath)
            If sPreview <> "" Then
                If PreviewOkay(tmpImage.sFullPath, Nothing) Then
                    ctlImage = New dpWorkspace
                    ctlImage.Open(sPreview)
                    Return True
                End If
            End If
            Return False
        Catch exp As Exception
            dpError("Loading image preview")
            Return False
        End Try
    End Function ' LoadPreview

    ''' <summary>
    ''' Returns Nothing when the file is missing, is not classed as dp_image, or LoadFile returns a
    ''' nonzero code. The image is loaded as a large thumbnail into the given workspace with output
    ''' type "Working". When ctlPreview is Nothing, a new workspace is created and, being ByRef,
    ''' handed back to the caller. When an exception is caught, the error is logged and the clImage
    ''' built so far is still returned, not Nothing.
    ''' </summary>
    Public Shared Function BackGeneratePreview(ByVal sFileName As String, ByVal iSelected As Short, ByVal bUseTurbo As Boolean, _
                                        Optional ByVal tImage As clImage = Nothing, _
                                        Optional ByRef ctlPreview As dpWorkspace = Nothing) As clImage
        Static sGenerating As String
        Dim tDisplay As DisplayInfo
        Dim cImage As clImage = Nothing
        Dim bOwnPreview As Boolean = True
        Dim iResult As Integer
        Dim fFile As FileInfo

        Try
            Try
                If tImage Is Nothing Then
                    cImage = New clImage
                    cImage.Init(sFileName, True)
                Else
                    cImage = tImage
                End If

                fFile = New FileInfo(sFileName)
                If fFile.Exists Then
                    If IsImageFile(fFile.FullName) <> eImageType.dp_image Then Return Nothing
                Else
                    Return Nothing
                End If

                ' Metadata is loaded before the pixels, so LoadFile runs with the image's metadata
                ' already read.
                cImage.MetaLoad(DPDB.dbSession, False, True, False, True)
                tDisplay.outputType = "Working"

                If ctlPreview Is Nothing Then
                    ctlPreview = New dpWorkspace
                    bOwnPreview = False
                End If

                iResult = cImage.LoadFile(ctlPreview, -1, imageType.dp_image_thumb_large, tDisplay, bUseTurbo, False, Nothing, True)
                If iResult <> 0 Then Return Nothing

            Catch exp As Exception
                dpEx(exp, "Failed generating preview for: " & sFileName, False)
            End Try
        Finally
            sGenerating = ""
        End Try

        Return cImage
    End Function ' BackGeneratePreview

    ''' <summary>
    ''' Scales the workspace image to fit inside lWidth x lHeight with its aspect ratio kept.
    ''' Example: 3000 x 2000 into 570 x 375 gives ratios 5.26 and 5.33. Height limits, so the height
    ''' is 375 and the width is 375 * 3000 / 2000 = 562.5, which CInt rounds half-to-even to 562.
    ''' True means a resample was applied or the thumbnail was close enough already. False means the
    ''' image was left as it was.
    ''' </summary>
    Public Shared Function BitmapSizeToFit(ByRef imgControl As dpWorkspace, ByVal lWidth As Integer, ByVal lHeight As Integer, _
                                    ByVal bAdjust As Boolean, ByVal bUpscale As Boolean, _
                                    Optional ByVal eSize As imageType = imageType.dp_image_half, _
                                    Optional ByVal InterpolationType As String = "") As Boolean
        Dim sngHeight, sngWidth As Single
        Dim rMethod As ResampleMethod
        Dim newSize As Size

        ' A thumbnail that is already close enough in size is left alone
        If eSize = imageType.dp_image_thumb_any Then
            ' Example with a 570 x 375 target: a 500 x 300 thumbnail is smaller on both sides, and
            ' 500 exceeds 0.8 * 570 = 456, so True is returned with no resample.
            If imgControl.Image.Width < lWidth AndAlso imgControl.Image.Height < lHeight Then
                If imgControl.Image.Width > 0.8 * lWidth OrElse imgControl.Image.Height > 0.8 * lHeight Then
                    Return True
                End If
            End If
        End If

        Try
            Try
                ' An image smaller on both sides is never enlarged unless bUpscale is set. If
                ' reading the size throws, the error is logged and execution goes on to the next
                ' block.
                If Not bUpscale AndAlso imgControl.Image.Width < lWidth AndAlso imgControl.Image.Height < lHeight Then
                    Return False
                End If
            Catch exp As Exception
                dpEx(exp, "Invalid bitmap passed to resize routine.", True)
            End Try

            Try
                ' Without bAdjust, an image within 1.5 times the target on both sides is kept.
                ' Example: 800 x 500 against 570 x 375, where 800 ≤ 855 and 500 ≤ 562.5, returns
                ' False unchanged.
                If Not bAdjust AndAlso imgControl.Image.Width <= 1.5 * lWidth AndAlso imgControl.Image.Height <= 1.5 * lHeight Then
                    Return False
                End If

                ' keep proportions
                If imgControl.Image.Width / lWidth > imgControl.Image.Height / lHeight Then
                    sngWidth = lWidth
                    sngHeight = sngWidth * imgControl.Image.Height / imgControl.Image.Width
                Else
                    sngHeight = lHeight
                    sngWidth = sngHeight * imgControl.Image.Width / imgControl.Image.Height
                End If
                newSize.Width = CInt(sngWidth)
                newSize.Height = CInt(sngHeight)

                ' A zero or negative size, for instance from a zero target, stops here before any
                ' command is built.
                If newSize.Width <= 0 OrElse newSize.Height <= 0 Then
                    Return False
                End If

                ' An explicit "Lanczos" or "Thumbnail" overrides the quality setting. Otherwise
                ' only Maximum quality on non-thumbnail sizes selects BiCubic, and every other
                ' combination uses the library default.
                If InterpolationType = "Lanczos" Then
                    rMethod = ResampleMethod.LanczosFilter
                ElseIf InterpolationType = "Thumbnail" Then
                    rMethod = ResampleMethod.NearestNeighbor
                Else
                    Select Case dpSettings_Renamed.ImageDisplayQuality
                        Case dpImageQuality.Maximum
                            Select Case eSize
                                Case imageType.dp_image_thumb_large, imageType.dp_image_thumb_any
                                    rMethod = ResampleMethod.Default
                                Case Else
                                    rMethod = ResampleMethod.BiCubic
                            End Select
                        Case dpImageQuality.Higher
                            Select Case eSize
                                Case imageType.dp_image_thumb_large, imageType.dp_image_thumb_any
                                    rMethod = ResampleMethod.Default
                                Case Else
                                    rMethod = ResampleMethod.Default
                            End Select
                        Case dpImageQuality.Normal
                            Select Case eSize
                                Case imageType.dp_image_thumb_large, imageType.dp_image_thumb_any
                                    rMethod = ResampleMethod.Default
                                Case imageType.dp_image_large, imageType.dp_image_half
                                    rMethod = ResampleMethod.Default
                                Case imageType.dp_image_full
                                    rMethod = ResampleMethod.Default
                            End Select
                        Case Else
                            rMethod = ResampleMethod.Default
                    End Select
                End If

            Catch exp As Exception
                dpEx(exp, "Error setting bitmap size in resize routine", True)
            End Try

            dpLog("Before resize: " & imgControl.Image.Width.ToString() & " x " & imgControl.Image.Height.ToString() & _
                  " Quality: " & rMethod.ToString(), "", False)
            ' Only the larger of the two computed sides is passed to the resample command.
            imgControl.ApplyCommand(New ResampleCommand(Math.Max(newSize.Width, newSize.Height), rMethod))
            dpLog("After resize: " & newSize.ToString(), "", False)
            Return True

        Catch exp As Exception
            dpEx(exp, "Error resizing bitmap", False)
        End Try
        Return False
    End Function ' BitmapSizeToFit

    ''' <summary>
    ''' Looks at the last three characters of the trimmed, lower-cased extension. For "jpg" the
    ''' result is the UseJPEGStamps setting, which Init turns on only for "Low" thumbnail quality.
    ''' ".jpeg" ends in "peg" and returns False.
    ''' </summary>
    Public Shared Function UseStamp(ByRef sFileName As String) As Boolean
        Dim sExt As String = Right(LCase(Trim(dpExt(sFileName))), 3)
        If sExt = "jpg" Then
            If dpSettings_Renamed.UseJPEGStamps Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function ' UseStamp

#Region " Directory navigation code "

    ''' <summary>
    ''' Written only by SetPreview and read through PreviewWidth, PreviewHeight and PreviewBits.
    ''' </summary>
    Private Shared pPreviewWidth As Integer
    Private Shared pPreviewHeight As Integer
    Private Shared pPreviewBits As Integer


    ''' <summary>
    ''' Range bounds written by SetFirst and SetLast, lowered by DecrementFirst and DecrementLast,
    ''' and read through GetFirst and GetLast.
    ''' </summary>
    Private Shared pFirstImage As Integer
    Private Shared pLastImage As Integer

#End Region

    ''' <summary>
    ''' The requested size class. BitmapSizeToFit uses it to pick a resample method and to apply its
    ''' near-size shortcut for dp_image_thumb_any.
    ''' </summary>
    Public Enum imageType
        dp_image_full
        dp_image_large
        dp_image_half
        dp_image_thumb_large
        dp_image_thumb_any
        dp_image_actual
        dp_image_web
        dp_proof
        dp_true
        dp_sample
        it_ALL
        Save
    End Enum

    Public Enum imageFileType
        dp_image_file_JPEG 'An embedded color Or gray-level JPEG bitstream contained within a TIFF file
        dp_image_file_TIF         ' normal tiff file 
        dp_image_file_d1raw       ' saved from Kodak Mono S
        dp_image_file_d1hraw      ' saved from Kodak Color S
        dp_image_file_d1xraw      ' saved from Kodak Color Pro
        dp_image_file_d100raw     ' saved from Durst walk around
        dp_image_file_NikonJPEG   ' saved from Nikon E2/3
        dp_image_file_NikonTIFF   ' saved from Nikon D1/D1X
        dp_image_file_1DRaw       ' saved from Canon 
        dp_image_file_CanonJPEG   ' saved from Canon EOSDCS1
        dp_image_file_D30Raw      ' saved from Canon D30
        dp_image_file_Cache       ' a cache file generated for thumbnailing
        dp_image_file_other       ' another datatype?!
    End Enum

    ''' <summary>
    ''' A value type, so each copy is independent. Members declared with Dim inside a Structure are
    ''' Public in VB. BackGeneratePreview sets only outputType, to "Working", before passing it to
    ''' LoadFile.
    ''' </summary>
    Public Structure DisplayInfo
        ' how it must be displayed, what output profile to use, etc
        Dim imageIsType As imageFileType
        Public outputType As String 'Prepress, Web, viewing, editing
        Dim rawProfile As String
        Dim inputProfile As String
        Dim outputProfile As String
        Dim outputProfileData As ColorProfile
        Dim proofProfile As String
        Dim bDeleteInputProfile As Boolean
    End Structure ' DisplayInfo

#Region " Preview source and destination paths "
    ''' <summary>
    ''' Reads the current selection into a SortedList. When it is not empty, gImageFileName is set
    ''' to the chosen image's full path. Otherwise the user is prompted to select one.
    ''' </summary>
    Public Shared Sub Properties(ByRef sType As String)
        ' Show the properties of the first tmpImage selected in the subdir.
        Dim tmpImages As New SortedList
        frmMain.pubImages.GetSelected(tmpImages)
        If tmpImages.Count > 0 Then
            Dim tmpImage As clImage = CType(tmpImages.Item(1), clImage)
            gImageFileName = tmpImage.sFullPath
        Else
            XtraMessageBox.Show("Please select an image to view its properties.")
        End If
    End Sub ' Properties () 

#End Region

#Region " Remake thumbnail "
    ''' <summary>
    ''' An empty selection simply returns here. The "No images selected" message appears only when
    ''' ReThumbnailCollection is called directly with an empty list.
    ''' </summary>
    Public Shared Sub ReThumbnailSelected()
        Dim tmpImages As New SortedList
        frmMain.pubImages.GetSelected(tmpImages)
        If tmpImages.Count > 0 Then
            ReThumbnailCollection(tmpImages)

        End If
    End Sub ' ReThumbnailSelected

    ''' <summary>
    ''' GetByIndex(0) takes the first entry in the list's key order.
    ''' </summary>
    Public Shared Sub SetWallpaperSelected()
        Dim tmpImages As New SortedList
        frmMain.pubImages.GetSelected(tmpImages)
        Try
            If tmpImages.Count > 0 Then
                Dim tmpImage As clImage = CType(tmpImages.GetByIndex(0), clImage)
                winCode.SetWallpaper(tmpImage.sFullPath)
            End If
        Catch exp As Exception
            dpEx(exp, "Unable to set wallpaper", False)
        End Try

    End Sub ' SetWallpaperSelected

    ''' <summary>
    ''' Each selected image is renamed through RenameImage with an empty argument.
    ''' </summary>
    Public Shared Sub RenameSelected()
        Dim tmpImages As New SortedList
        ' should have a running dialog that goes down a list of 
        ' selected files and renames them or marks to not rename, 
        ' so if have 30 photos, can just keep clicking on "OK" as it 
        ' shows the XIF or generic name. 
        'If the rename ID is the same as the last one on the one it displays,
        'it should not show the entry

        frmMain.pubImages.GetSelected(tmpImages)

        If tmpImages.Count > 0 Then
            Dim tmpImage As clImage
            For Each tmpImage In tmpImages.Values
                tmpImage.RenameImage("")
            Next tmpImage
        End If
    End Sub ' RenameSelected ()

    ''' <summary>
    ''' Only non-raw entries whose HasRaw(False) reports a non-empty result are touched. After
    ''' DeleteRaw, the image's display cell is redrawn so the list reflects the change.
    ''' </summary>
    Public Shared Sub DeleteRawSelected()
        ' delete all raw images embedded in selected jpeg entries
        Dim tmpImages As New SortedList
        frmMain.pubImages.GetSelected(tmpImages)
        If tmpImages.Count > 0 Then
            Dim tmpImage As clImage = Nothing
            For Each tmpImage In tmpImages.Values
                If Not tmpImage.IsRaw Then
                    If tmpImage.HasRaw(False) <> "" Then
                        tmpImage.DeleteRaw()
                        frmMain.pubImages.SetCell(tmpImage.lDisplayIndex, tmpImage, True, False)

                    End If
                End If
            Next
        End If ' delete raw selected image

    End Sub

    ''' <summary>
    ''' Summarizes the selection and asks Yes/No. For each image it re-fetches the current instance
    ''' from ImgCollection, deletes any existing preview file and calls BackGeneratePreview. The
    ''' display cell is redrawn only when a clImage comes back. Once On Error is enabled, a later
    ''' runtime error jumps to HandleErr and ends the routine, and any images not yet processed are
    ''' skipped.
    ''' </summary>
    Public Shared Sub ReThumbnailCollection(ByRef cTmpImages As System.Collections.SortedList)
        ' Redo a collection of tmpImages.
        If cTmpImages.Count = 0 Then
            XtraMessageBox.Show("No images selected, so none to re-create thumbnails for")
            Exit Sub
        End If

        Dim sImageList As String = Nothing, sTitleList As String = Nothing
        Dim bListTooLong As Boolean = False
        Dim tmpImage As clImage
        For Each tmpImage In cTmpImages.Values
            ' create list of names of selected images
            If Len(sImageList) < 256 Then
                sImageList = sImageList & tmpImage.sTitle & ", "
            Else
                bListTooLong = True
            End If
            ' Full paths are joined with null characters and the list ends with an extra null,
            ' giving a double-null-terminated list.
            sTitleList = sTitleList & tmpImage.sFullPath & vbNullChar
        Next
        sTitleList = sTitleList & vbNullChar

        If bListTooLong Then sImageList = sImageList & " ... "

        ' Str puts a leading space before a positive number, so the count appears with a space
        ' before it.
        Dim sMsg As String = "Do you want to re-create thumbnails for " & Str(cTmpImages.Count) & _
                    " images?  including: " & sImageList

        Dim Response As System.Windows.Forms.DialogResult = XtraMessageBox.Show(sMsg, SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
        If Response = DialogResult.Yes Then
            ' delete the existing preview first
            fMain.Cursor = Cursors.WaitCursor

            For Each tmpImage In cTmpImages.Values

                ' The image is looked up again by its index key so that the newest object in the
                ' collection is used rather than the one captured in the selection.
                Dim iIndex As Integer = tmpImage.lIndex
                ' reload in the most recent instance of the image
                tmpImage = CType(frmMain.pubImages.ImgCollection(dpKey(iIndex)), clImage)

                Dim sPath As String = PreviewPath(tmpImage.sFullPath)
                If sPath <> "" AndAlso File.Exists(sPath) Then
                    ' The old preview is removed before regeneration, so PreviewOkay cannot treat
                    ' a stale preview file as current.
                    dpSafeDelete(sPath)
                Else
                    ' No preview existed.  Ignore problem with delete error.
                End If

                Dim iResult As Short
                Dim cResult As clImage
                Background.backSetStatus("", "", "Generating thumbnail for: " & tmpImage.sTitle, True, False)
                cResult = BackGeneratePreview(tmpImage.sFullPath, 0, True, Nothing, Nothing)

                ' -101 marks a failed regeneration. Only 0 leads to the cell refresh.
                If cResult Is Nothing Then iResult = -101 Else iResult = 0

                If iResult = 0 Then
                    On Error GoTo HandleErr
                    frmMain.pubImages.SetCell(tmpImage.lDisplayIndex, tmpImage, True, False)
                End If
            Next
            fMain.Cursor = Cursors.Default
        End If
        Exit Sub

HandleErr:
    End Sub ' ReThumbnailCollection

#End Region

#Region " Adjust size for preview "
    ''' <summary>
    ''' The ByRef arguments are only read. Init calls this with 570/375/24 or 285/187/8.
    ''' </summary>
    Public Shared Sub SetPreview(ByRef lWidth As Integer, ByRef lHeight As Integer, ByRef lBits As Integer)
        pPreviewWidth = lWidth
        pPreviewHeight = lHeight
        pPreviewBits = lBits

    End Sub ' SetPreview ()

    Public Shared Function PreviewWidth() As Integer
        Return pPreviewWidth
    End Function ' PreviewWidth ()

    Public Shared Function PreviewHeight() As Integer
        Return pPreviewHeight
    End Function ' PreviewHeight ()

    Public Shared Function PreviewBits() As Integer
        Return pPreviewBits
    End Function ' PreviewBits ()

    ''' <summary>
    ''' Both arguments are ignored. It only resets the status text by calling UpdateStatus with
    ''' Nothing.
    ''' </summary>
    Public Shared Sub DeletedImage(ByRef lCollectionIndex As Integer, ByRef lIndex As Integer)
        UpdateStatus(Nothing)
    End Sub ' DeletedImage ()

    ''' <summary>
    ''' With Nothing, a fixed placeholder text is shown. Otherwise metadata is loaded, and a result
    ''' of 0 builds the line in this order: shutter followed by "s", f-number, exposure
    ''' compensation, focal length in mm, then white balance and its adjustment. Any nonzero result
    ''' shows "No shooting data found". The text goes into the second status argument.
    ''' </summary>
    Public Shared Sub UpdateStatus(ByRef ourImage As clImage)
        'set status bar to show the shooting data of the image
        Dim lResult As Integer
        Dim sTmp As String
        If ourImage Is Nothing Then
            sTmp = "show next status"
        Else
            lResult = ourImage.MetaLoad(DPDB.dbSession, False, True, False, True)
            If lResult = 0 Then
                sTmp = "   " & exifCode.displayNormalRational(ourImage.Meta.EXIF.lShutter) & "s, at f/" & _
                    exifCode.displayRational(ourImage.Meta.EXIF.lFStop) & ", E.Comp:" & _
                    exifCode.displayRational(ourImage.Meta.EXIF.lEComp) & ", " & _
                    exifCode.displayRational(ourImage.Meta.EXIF.lFocal) & "mm. WB: " & _
                    ourImage.Meta.EXIF.WB & " " & Str(ourImage.Meta.EXIF.WBAdj) & "."
            Else
                sTmp = "No shooting data found"
            End If
        End If

        Background.backSetStatus("", sTmp, "", False, False)
    End Sub 'UpdateStatus

    ''' <summary>
    ''' Mirrors the source folder under sPreviewDir and names the preview after the image with a
    ''' ".CMP" extension. Example: "D:\Photos\Trip\IMG_1.NEF" becomes
    ''' "&lt;sPreviewDir&gt;\D_\Photos\Trip\IMG_1-nef.CMP", while "IMG_2.jpg" becomes "IMG_2.CMP"
    ''' because JPEG extensions are not appended. As a result "IMG.jpg" and "IMG.jpeg" in one folder
    ''' share one preview file. The mirrored folder is created if missing, and "" is returned on
    ''' each guard failure.
    ''' </summary>
    Public Shared Function PreviewPath(ByRef sPath As String) As String

        Dim sFullPath As String
        Dim sSubPath As String
        Dim sProfilePath As String
        Dim sDirectory As String

        Dim sPreviewFolder As String
        Dim sFileName As String
        Dim sExt As String
        Dim sNewFile As String
        Dim sPreview As String

        Try
            sPreviewFolder = Path.GetDirectoryName(sPath)
            ' A folder shorter than three characters, such as the empty folder of a bare file
            ' name, is rejected. Len of Nothing is 0.
            If Len(sPreviewFolder) < 3 Then
                XtraMessageBox.Show("Panic: source file folder is: " & sPreviewFolder & _
                    " for image: " & sPath)

                Return ""
            End If

            ' Colons become underscores and leading (back)slashes are stripped below because
            ' Path.Combine returns its second argument alone when that argument is rooted. Without
            ' this, a drive or UNC folder would land outside sPreviewDir.
            Dim sFoldersWOSlash As String = Replace(sPreviewFolder, ":", "_")
            If Len(dpSettings_Renamed.sPreviewDir) < 3 Then
                XtraMessageBox.Show("Panic: preview folder is: " & dpSettings_Renamed.sPreviewDir)
                Return ""
            End If

            While Left(sFoldersWOSlash, 1) = "\" OrElse Left(sFoldersWOSlash, 1) = "/"
                sFoldersWOSlash = Right(sFoldersWOSlash, Len(sFoldersWOSlash) - 1)
            End While

            ' By this point the relative part has no colon and no leading slash, so Path.Combine
            ' keeps it under the preview root.
            sSubPath = Path.Combine(dpSettings_Renamed.sPreviewDir, sFoldersWOSlash)

            ' Create the preview path if it doesn't exist
            If Not Directory.Exists(sSubPath) Then
                dpMkDir(sSubPath)
            End If

            sFileName = Path.GetFileNameWithoutExtension(sPath)
            sExt = dpExt(sPath)

            If LCase(sExt) <> "jpeg" AndAlso LCase(sExt) <> "jpg" AndAlso LCase(sExt) <> "jpeg" Then
                sFileName = sFileName & "-" & Trim(sExt)
            End If

            sNewFile = sFileName & ".CMP"
            ' combine file name with preview sub-directory path

            sPreview = Path.Combine(sSubPath, sNewFile)

            ' This guard keeps the image path from ever being handed back as its own preview,
            ' where writing a preview would overwrite the source.
            If sPreview = sPath Then
                XtraMessageBox.Show("Panic: Got same preview path as image path for: " & sPath)
                Return ""
            End If
            Return sPreview

        Catch exp As Exception
            dpEx(exp, "Error generating Preview Path!", True)
            Return ""
        End Try
    End Function ' PreviewPath ()
#End Region


#Region " Move to next picture using pFirstImage and pLastImage "
    ''' <summary>
    ''' Accessors and decrements for the bounds set by SetFirst and SetLast. The decrements only
    ''' subtract one, with no check against the other bound or against zero.
    ''' </summary>
    Public Shared Function GetLast() As Integer
        Return pLastImage

    End Function

    Public Shared Function GetFirst() As Integer
        Return pFirstImage

    End Function

    Public Shared Sub DecrementFirst()
        pFirstImage -= 1
    End Sub 'DecrementFirst

    Public Shared Sub DecrementLast()
        pLastImage -= 1
    End Sub ' DecrementLast

#End Region

    ''' <summary>
    ''' Tags the current selection with the given priority and an empty keyword.
    ''' </summary>
    Public Shared Sub TagSelected(ByRef iPriority As Short)
        frmMain.pubImages.TagSelected(iPriority, "")

    End Sub ' TagSelected ()

    ''' <summary>
    ''' Passes the priority and keyword to each image with True as the last argument.
    ''' </summary>
    Public Shared Sub MakePriority(ByRef tmpImages As SortedList, ByVal iPriority As Integer, ByRef sKeyword As String)
        Dim tmpImage As clImage
        For Each tmpImage In tmpImages.Values
            tmpImage.MakePriority(iPriority, sKeyword, True)
        Next

    End Sub 'MakePriority

    ''' <summary>
    ''' Holds a lock on ImgList while cells are scanned from last to first, so removing a cell never
    ''' shifts an index not yet visited. Each cell whose user string equals sPath is removed,
    ''' together with its collection entry. An empty string key means the key is rebuilt from the
    ''' cell's user data. The lowest removed index is returned, or -1 if nothing matched. Example:
    ''' matches in cells 7 and 3 are removed in that order and 3 is returned.
    ''' </summary>
    Public Shared Function DeleteAllDisplayed(ByVal sPath As String, ByRef sKey As Object) As Integer
        'display SO THE LIGHT table does not get confused,and since everything's getting reindexed anyway
        Dim lResult As Integer = -1
        Dim lDeletedIndex As Integer ' actual slot to remove
        Dim sDeletedKey As String
        Dim lImages As Short

        SyncLock frmMain.pubImages.ImgList
            Try
                ' Cell indexes are converted with CShort, so this routine handles at most 32767
                ' cells.
                lImages = frmMain.pubImages.ImgList.CellTotal ' this is actual number of thumbnails
                lDeletedIndex = lImages - 1
                While lDeletedIndex >= 0
                    ' See if this particular matches the key we want to get rid of
                    If frmMain.pubImages.ImgList.GetCellUserString(CShort(lDeletedIndex)) = sPath Then
                        ' Found our match--now to remove it from the list.
                        If TypeOf sKey Is String AndAlso CStr(sKey) = "" Then
                            ' We are deleting based on name and need to find the name
                            sDeletedKey = dpKey(frmMain.pubImages.ImgList.GetCellUserData(CShort(lDeletedIndex)))

                        Else
                            sDeletedKey = CStr(sKey)
                        End If
                        frmMain.pubImages.ImgList.RemoveCell(CShort(lDeletedIndex))
                        frmMain.pubImages.ImgCollection.Remove(sDeletedKey)
                        If frmMain.pubImages.ImgCollection IsNot frmMain.pubImages.ImgCollection Then
                            frmMain.pubImages.ImgCollection.Remove(sDeletedKey)
                        End If
                        lResult = lDeletedIndex
                        ' DeletedImage runs once per removed cell and resets the status text each
                        ' time.
                        DeletedImage(CInt(Val(sDeletedKey)), lDeletedIndex)
                    End If
                    lDeletedIndex -= 1
                End While ' found items match loop

            Catch exp As Exception
                dpEx(exp, "Failed in Delete all displayed for: " & lDeletedIndex.ToString, False)
            End Try

        End SyncLock

        Return lResult
    End Function ' DeleteAllDisplayed

    ''' <summary>
    ''' The Static collection of Priority objects is created once and reused by every call. Priority
    ''' is ByRef, so a value of 10 is written back to the caller as 0. For 1 to 9 the color stored
    ''' on the Priority object at that position is returned, read as an ARGB integer. Any other
    ''' value returns black.
    ''' </summary>
    Public Shared Function previewDrawSelected(ByRef Priority As Integer) As Color

        Static xpPriority As XPCollection

        If xpPriority Is Nothing Then
            xpPriority = New XPCollection(GetType(DigitalPro.imageDB.Priority))
        End If

        If Priority = 10 Then Priority = 0

        Dim tmpPriority As DigitalPro.imageDB.Priority = CType(xpPriority.Object(CInt(Val(Priority.ToString))), DigitalPro.imageDB.Priority)


        Select Case CDbl(Val(Priority))
            Case 1, 2, 3, 4, 5, 6, 7, 8, 9
                Return Color.FromArgb(tmpPriority.Color)
            Case Else
                Return Color.Black
        End Select

    End Function

#Region " Check if preview still valid "

    ''' <summary>
    ''' True only when the preview file exists and the image's LastWriteTime is not later than the
    ''' preview's; equal times count as current. An empty name, a missing preview or any runtime
    ''' error, through On Error, gives False. A caller that already has the FileInfo can pass it to
    ''' skip creating another.
    ''' </summary>
    Public Shared Function PreviewOkay(ByRef sFileName As String, ByVal fImage As FileInfo) As Boolean
        'compares date images to previews to check if preview is older than image

        On Error GoTo HandleErr
        If sFileName Is Nothing OrElse Len(sFileName) = 0 Then Return False

        Dim sPreview As String = PreviewPath(sFileName)
        If sPreview = "" Then
            Return False
        Else
            If File.Exists(sPreview) Then

                If fImage Is Nothing Then fImage = New FileInfo(sFileName)

                Dim fPreview As New FileInfo(sPreview)

                If fImage.LastWriteTime > fPreview.LastWriteTime Then
                    Return False
                Else
                    Return True
                End If

            End If

        End If

        If fImage IsNot Nothing Then fImage = New FileInfo(sFileName)

        Return False

HandleErr:

        Return False

    End Function ' PreviewOkay ()

#End Region


    ''' <summary>
    ''' Fits the image to lWidth when it is wider than tall; otherwise, including square images, to
    ''' lHeight. Example: 4000 x 3000 with lWidth 570 gives 570 x 427.5, and the conversion rounds
    ''' half-to-even to 428; a 2000 x 3000 portrait with lHeight 375 gives 250 x 375. Shrinking on
    ''' both sides uses the default method, while any other case uses BiCubic. Nothing is done when
    ''' IsValid rejects the image.
    ''' </summary>
    Public Shared Sub BackPreviewSize(ByRef imgloadcontrol As dpWorkspace, _
                                ByVal lWidth As Integer, ByVal lHeight As Integer, _
                                Optional ByVal Tiny As Boolean = False)
        ' Set the preview size variables.
        Dim lPrevH As Single
        Dim lPrevW As Single
        Dim tmpsize As New Size

        Try
            If imgloadcontrol.Image.Width > imgloadcontrol.Image.Height Then
                lPrevW = lWidth
                lPrevH = lPrevW * imgloadcontrol.Image.Height / imgloadcontrol.Image.Width
                tmpsize.Width = CType(lPrevW, Integer)
                tmpsize.Height = CType(lPrevH, Integer)
            Else
                lPrevH = lHeight
                lPrevW = lPrevH * imgloadcontrol.Image.Width / imgloadcontrol.Image.Height
                tmpsize.Width = CType(lPrevW, Integer)
                tmpsize.Height = CType(lPrevH, Integer)
            End If

            If lPrevW < imgloadcontrol.Image.Width AndAlso _
                lPrevH < imgloadcontrol.Image.Height AndAlso _
                IsValid(imgloadcontrol.Image) Then
                imgloadcontrol.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.ResampleCommand(tmpsize, Atalasoft.Imaging.ImageProcessing.ResampleMethod.Default))
            ElseIf IsValid(imgloadcontrol.Image) Then
                imgloadcontrol.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.ResampleCommand(tmpsize, Atalasoft.Imaging.ImageProcessing.ResampleMethod.BiCubic))
            End If

        Catch exp As Exception
            dpEx(exp, "Error resizing thumbnail image.", False)

        End Try

    End Sub ' BackPreviewSize ()

#Region " Set up color correction parameters "
    ''' <summary>
    ''' Only values from 51 to 300 are accepted. Index 0 is red, 1 green and 2 blue, and any other
    ''' index is ignored.
    ''' </summary>
    Public Shared Sub SetColorBias(ByRef icolor As Short, ByRef iValue As Short)

        'sets the internal calibration screen for RGB
        If iValue > 50 And iValue < 301 Then
            Select Case icolor
                Case 0
                    iRed = iValue
                Case 1
                    iGreen = iValue
                Case 2
                    iBlue = iValue
            End Select
        End If

    End Sub ' SetColorBias ()


    ''' <summary>
    ''' A red bias of 0 means nothing has been loaded yet, so the values are read from settings
    ''' first. SetColorBias never stores a value of 50 or less, so a red value it set is never
    ''' mistaken for unloaded. An index outside 0..2 returns the default 0.
    ''' </summary>
    Public Shared Function GetColorBias(ByRef icolor As Short) As Integer
        If iRed = 0 Then initColorBias(False)

        Select Case icolor
            Case 0
                Return iRed
            Case 1
                Return iGreen
            Case 2
                Return iBlue
        End Select

    End Function ' Color correction for RGB pictures from camera when monitor is on

    ''' <summary>
    ''' The reset values 240, 100 and 125 match the defaults used when a setting is absent. Val
    ''' turns a non-numeric stored value into 0.
    ''' </summary>
    Private Shared Sub initColorBias(ByVal bReset As Boolean)
        If bReset Then
            iRed = 240 : iGreen = 100 : iBlue = 125
        Else
            iRed = CType(Val(GetSetting(SPLicense.RegName, "Settings", "R-RedBias", "240")), Short)
            iGreen = CType(Val(GetSetting(SPLicense.RegName, "Settings", "R-GreenBias", "100")), Short)
            iBlue = CType(Val(GetSetting(SPLicense.RegName, "Settings", "R-BlueBias", "125")), Short)
        End If

    End Sub

    Friend Shared Sub SaveColorBias()
        ' Save colorbias to whatever class we are using
    End Sub 'SaveColorBias

#End Region

#Region " Cleaning image pipeline-- remove Noise and Amplify level "

    Private Shared Function MatrixAmplify(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl) As Boolean
    End Function ' MatrixAmplify

    ''' <summary>
    ''' Writes 1 to the three diagonal entries (0,0), (1,1) and (2,2) and 0 to the six others, each
    ''' with a last argument of 1. EnableMatrix(1) comes before the writes and EnableMatrix(0) after
    ''' them.
    ''' </summary>
    Private Shared Sub ZeroMatrix(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl)

        ' Simplest way to work is build a new matrix
        ctlEXIF.EnableMatrix(1)
        ctlEXIF.SetMatrixValue(0, 0, 1, 1)
        ctlEXIF.SetMatrixValue(0, 1, 0, 1)
        ctlEXIF.SetMatrixValue(0, 2, 0, 1)
        ctlEXIF.SetMatrixValue(1, 0, 0, 1)
        ctlEXIF.SetMatrixValue(1, 1, 1, 1)
        ctlEXIF.SetMatrixValue(1, 2, 0, 1)
        ctlEXIF.SetMatrixValue(2, 0, 0, 1)
        ctlEXIF.SetMatrixValue(2, 1, 0, 1)
        ctlEXIF.SetMatrixValue(2, 2, 1, 1)
        ctlEXIF.EnableMatrix(0)

    End Sub ' ZeroMatrix
#End Region

#Region " Rotate files by turning exif flag "

    ''' <summary>
    ''' Loads the file into the Static workspace, which every call reuses. It rotates by the given
    ''' amount, where 90 and -270, 180 and -180, and 270 and -90 are treated alike. The file is then
    ''' saved back in place with the encoder passed in. Any other amount, such as 0, skips the
    ''' rotation but still re-saves the file. Afterwards, the modified time is set back to the
    ''' original only if the new one is earlier.
    ''' </summary>
    Public Shared Sub FileRotate(ByVal sFileName As String, ByVal lAmount As Integer, _
                          ByVal gPreviewFormat As ImageEncoder, ByVal iSaveQuality As Integer)
        Static pribImgCtrl As dpWorkspace = New dpWorkspace

        Try
            Dim fFile As New System.IO.FileInfo(sFileName)
            ' JpegScaleFactor.None loads the image without reduced-scale decoding.
            Dim lCol As Integer = pribImgCtrl.Load(sFileName, JpegScaleFactor.None)
            Select Case lAmount
                Case 90, -270
                    pribImgCtrl.Rotate(90)
                Case 180, -180
                    pribImgCtrl.Rotate(180)
                Case 270, -90
                    pribImgCtrl.Rotate(270)
            End Select
            ' The file is written back with the encoder given, the preview format for a preview.
            pribImgCtrl.Save(sFileName, gPreviewFormat)

            ' Get the new fix date for the file and save it  
            Dim fNewFile As New System.IO.FileInfo(sFileName)
            If fNewFile.LastWriteTime < fFile.LastWriteTime Then
                fNewFile.LastWriteTime = fFile.LastWriteTime
            End If

        Catch exp As Exception
            dpEx(exp, "Rotating file: " & sFileName, True)
        End Try

    End Sub

    ''' <summary>
    ''' Example: "D:\Pics\IMG_1.CRW" gives "D:\Pics\IMG_1.thm".
    ''' </summary>
    Public Shared Function THMPath(ByVal sImageName As String) As String
        ' Gives the thumbnail file name beside the image
        Return Path.Combine(Path.GetDirectoryName(sImageName), _
            Path.GetFileNameWithoutExtension(sImageName) & ".thm")
    End Function ' THMPath

#End Region

    ''' <summary>
    ''' With Balance, the matrix is enabled and filled with 140, 90 and 100 on the diagonal and -10
    ''' in every other entry, each with a last argument of 100. Without Balance, the matrix is only
    ''' disabled. No value is assigned, so the function returns False in both cases.
    ''' </summary>
    Public Shared Function BalanceCRW(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As DigitalPro.imageDB.ImageMetaData, Optional ByVal Balance As Boolean = True) As Boolean
        If Balance Then
            ctlEXIF.EnableMatrix(1)
            ' Brighten and desaturate the red/green/blue
            ctlEXIF.SetMatrixValue(0, 0, 140, 100)
            ctlEXIF.SetMatrixValue(0, 1, -10, 100)
            ctlEXIF.SetMatrixValue(0, 2, -10, 100)

            ctlEXIF.SetMatrixValue(1, 0, -10, 100)
            ctlEXIF.SetMatrixValue(1, 1, 90, 100)
            ctlEXIF.SetMatrixValue(1, 2, -10, 100)

            ctlEXIF.SetMatrixValue(2, 0, -10, 100)
            ctlEXIF.SetMatrixValue(2, 1, -10, 100)
            ctlEXIF.SetMatrixValue(2, 2, 100, 100)

        Else
            ctlEXIF.EnableMatrix(0)
        End If
    End Function ' BalanceCRW

#Region " Function to Test integrity of an atalaimage "
    ''' <summary>
    ''' An image counts as usable only when it is not Nothing, its pixel memory pointer is nonzero,
    ''' and both dimensions are positive. Any exception during these checks is logged and gives
    ''' False.
    ''' </summary>
    Public Shared Function IsValid(ByVal cImage As AtalaImage) As Boolean
        Try
            If cImage IsNot Nothing Then

                If Memory.PixelMemory.PixelDataFromPixelMemory(cImage).ToInt32() <> 0 Then

                    If ((cImage.Height > 0) AndAlso (cImage.Width > 0)) Then
                        Return True
                    End If

                End If

            End If
            Return False
        Catch exp As Exception
            dpEx(exp, "Invalid Image", False)
            Return False
        End Try

    End Function 'IsValid
#End Region

#Region " raw file viewer currently a stub function "
    ''' <summary>
    ''' Calls Edit on every image in the collection with the given editor, True and False.
    ''' </summary>
    Public Shared Sub EditRaw(ByVal UseEditor As String, ByVal tCollection As SortedList)
        ' Take a bunch of jpegs and put their associated raw data into a new editor window?
        Dim tImage As clImage
        For Each tImage In tCollection.Values
            tImage.Edit(UseEditor, True, False)
        Next
    End Sub ' EditRaw

    ''' <summary>
    ''' An image is played only when HasAudio returns a non-empty value, which is taken as the sound
    ''' file's path.
    ''' </summary>
    Public Shared Sub PlayAudio(ByVal tCollection As SortedList)
        ' Take a bunch of images
        Dim tImage As clImage
        For Each tImage In tCollection.Values
            If tImage.HasAudio <> "" Then
                Dim tWAV As String = tImage.HasAudio
                SoundClass.PlaySoundFile(tWAV)
            End If
        Next
    End Sub ' PlayAudio

#End Region
End Class
End Namespace
