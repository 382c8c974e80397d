' Loads image files into the inherited workspace image and manages their color profiles. Load
' sends each file by type to OpenJPEG, OpenTIFF, OpenJ2K or a decoder matched from the file
' header. Raw files go through LoadNEF or LoadCanon. LoadNEF may first take the embedded JPEG
' through LoadTurbo. Otherwise both ask the DPEXIFCtrl COM control for a GDI bitmap: GetNEF
' prepares the control with BalanceNEF, SetNEFMap and GetRawBitmap, and ProcessNEF turns the
' bitmap into the image through LoadNEFBitmap and post-processes it. The raw paths read the
' MetaData field, so it must be set first, while ConvertToWorking, ConvertToMonitor and
' ConvertToSRGB retag or convert the result using the shared cached profiles MonitorProfile and
' AdobeRGB.
Imports System.Data.OleDb
Imports System.IO


Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports Atalasoft
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.Metadata
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ColorManagement
Imports DigitalPro.dpImaging


Namespace DigitalPro
''' <summary>
''' Holds one image at a time in the inherited Image property. The loaders replace that image rather
''' than return a new one, and report their outcome as an Integer code where 0 means success, or as
''' a Boolean.
''' </summary>
Friend Class dpWorkspace
    Inherits Workspace

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Builds the workspace from a GDI bitmap handle. LoadNEFBitmap deletes the handle whether or
    ''' not the conversion succeeds. A failure is reported through dpEx here instead of being
    ''' thrown, so the new workspace is returned without that image.
    ''' </summary>
    Sub New(ByVal lBitmap As Long)
        MyBase.New()
        Try
            LoadNEFBitmap(lBitmap)
        Catch ex As System.Exception
            dpEx(ex, "Failed to create image workspace", True)
        End Try
    End Sub

    ''' <summary>
    ''' Catalog metadata for the file being loaded. LoadCanon and LoadNEF read MetaData.EXIF without
    ''' a null check, and LoadCanon also writes the model back and saves it, so this must be
    ''' assigned before either is called.
    ''' </summary>
    Friend MetaData As imageDB.ImageMetaData
    ''' <summary>
    ''' Display and output settings that LoadCanon passes to ProcessNEF; its outputType decides
    ''' between bicubic and bilinear resampling of oversized "NIKON D1X" images.
    ''' </summary>
    Friend UseImageProfiles As dpImaging.DisplayInfo
    ''' <summary>
    ''' Set to True by LoadCanon when it ends up loading the preview file instead of decoding the
    ''' raw data, marking this image as a preview.
    ''' </summary>
    Friend DontCache As Boolean = False
    ''' <summary>
    ''' Set together with DontCache on the same preview fallback in LoadCanon.
    ''' </summary>
    Friend NoRotate As Boolean = False
    ''' <summary>
    ''' Drives the regional TIFF read in OpenTIFF: Normal divides the base scale by 4, Higher by 2
    ''' and Maximum by 1.
    ''' </summary>
    Friend Quality As dpImageQuality = dpImageQuality.Normal
    ''' <summary>
    ''' ProcessNEF compares width plus height against this bound before resampling "NIKON D1X"
    ''' images.
    ''' </summary>
    Private Const MAX_IMAGE_WIDTH As Integer = 4000
    Private Const MAX_IMAGE_HEIGHT As Integer = 4000

    ''' <summary>
    ''' Minimum embedded-preview resolutions that LoadNEF needs before it accepts the preview for
    ''' half, large and full views. A preview below the full threshold is still used for large, half
    ''' and other non-full views, but LoadNEF then sets bDontCache.
    ''' </summary>
    Private Const DP_MIN_HALF_REZ As Integer = 370
    Private Const DP_MIN_LARGE_REZ As Integer = 800
    Private Const DP_MIN_FULL_REZ As Integer = 1200


    Private PSDTHUMBNAILLOCK As String = "PSDThumbnailLock"

    ''' <summary>
    ''' Returns a 24-bit BGR copy for the listed formats (CMYK, grayscale, indexed, 48-bit and
    ''' 32-bit) and a plain clone for any other format. Returns Nothing when the image is invalid or
    ''' the conversion throws.
    ''' </summary>
    Friend Function ImageClone() As AtalaImage

        If Not dpImaging.IsValid(Me.Image) Then
            dpLog("Passed invalid image to imageclone", "", True)
            Return Nothing
        End If

        Dim mRet As AtalaImage = Nothing
        Try
            Select Case Me.Image.PixelFormat
                Case PixelFormat.Pixel32bppCmyk, PixelFormat.Pixel16bppGrayscale, PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscaleAlpha, PixelFormat.Pixel1bppIndexed, PixelFormat.Pixel4bppIndexed, PixelFormat.Pixel48bppBgr, PixelFormat.Pixel8bppIndexed, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra, PixelFormat.Pixel8bppIndexed
                    ' The profile is cleared before GetChangedPixelFormat, so the conversion
                    ' changes the pixel format only. This clears the profile on the workspace's
                    ' own image as well, not just on the copy.
                    Me.Image.ColorProfile = Nothing
                    mRet = Me.Image.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)

                Case Else
                    mRet = CType(Me.Image.Clone, AtalaImage)
            End Select
            Return mRet
        Catch ex As System.Exception
            dpEx(ex, "Error cloning bitmap of format: " & Me.Image.PixelFormat.ToString, False)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Turns a GDI bitmap handle made by the raw control into the workspace image. The Finally
    ''' releases the handle on every path, so callers must not use lBitmap after this returns or
    ''' throws.
    ''' </summary>
    Friend Sub LoadNEFBitmap(ByVal lBitmap As Long)
        Dim Y As New AtalaImage
        Try

            Try
                dpLog("Begin workspace", "", False)
                Me.Image = AtalaImage.FromHBitmap(New System.IntPtr(lBitmap))
                dpLog("End Workspace", "", False)
            Catch ex As System.Exception
                ' A failed conversion is logged and then rethrown, so callers do not go on with
                ' whatever Me.Image held before.
                dpEx(ex, "Failed to create image workspace for NEF file.", False)
                Throw
            End Try
            Return

        Finally
            ' Runs after the rethrow as well, so a failed conversion still releases the GDI
            ' object.
            Call winCode.DeleteObject(lBitmap)
        End Try
    End Sub


    ''' <summary>
    ''' Rotates the current image in place by lAmount degrees. ProcessNEF passes negative amounts to
    ''' undo the rotation recorded in the raw file.
    ''' </summary>
    Friend Sub Rotate(ByVal lAmount As Integer)
        dpLog("Before Rotate", "", False)
        Me.ApplyCommand(New ImageProcessing.Transforms.RotateCommand(lAmount))
        dpLog("After Rotate", "", False)
    End Sub
    ''' <summary>
    ''' Reads a TIFF-structured file into the workspace. Returns 0 on success or a negative code:
    ''' -999 missing file, -202 or -203 stream or format rejection, -101 decode failure, -119 reader
    ''' exception, -313 invalid TIFF in the regional reader, -229 error in the Workspace branch,
    ''' -998 no valid image. Load turns any nonzero code into -3.
    ''' </summary>
    Friend Function OpenTIFF(ByVal sFileName As String, Optional ByVal bThumbnail As Boolean = False) As Integer
        Dim strmImage As System.IO.StreamReader

        Try
            If System.IO.File.Exists(sFileName) = False Then Return -999


            ' Paths whose extension is neither .tif nor .tiff are decoded here directly from a
            ' stream with TiffDecoder, with a GDI+ Bitmap as the fallback. LoadThumbnail sends raw
            ' files here, so they take this branch. Files with .tif or .tiff extensions take the
            ' Workspace-based branch below.
            If LCase(System.IO.Path.GetExtension(sFileName)) <> ".tif" AndAlso LCase(System.IO.Path.GetExtension(sFileName)) <> ".tiff" Then

                Try
                    Dim tDecoder As New TiffDecoder
                    strmImage = New IO.StreamReader(sFileName)
                    If strmImage Is Nothing Then
                        DevExpress.XtraEditors.XtraMessageBox.Show("We were unable to open the file.")
                        Return -202
                    End If

                    If Not tDecoder.IsValidFormat(strmImage.BaseStream) Then
                        dpLog("invalid TIFF image: ", sFileName, True)
                        strmImage.Close()
                        Return -203
                    End If
                    ' IsValidFormat reads from the stream, so it is rewound to offset 0 before the
                    ' full decode of frame 0.
                    strmImage.BaseStream.Seek(0, 0)

                    Try
                        Dim tthumb As AtalaImage = New AtalaImage(strmImage.BaseStream, 0, tDecoder, Nothing)
                        If Not tthumb Is Nothing AndAlso dpImaging.IsValid(tthumb) Then
                            Me.Image = tthumb
                            Return 0
                        Else
                            If Not tthumb Is Nothing Then tthumb.Dispose()
                            Return -101
                        End If
                    Catch ex As System.Exception
                        dpEx(ex, "Failed to file using TIFF/NEF for image: " & sFileName, False)
                        Try
                            ' The stream is closed before GDI+ opens the same path. The Using
                            ' block disposes the Bitmap after FromBitmap has built the workspace
                            ' image.
                            If Not strmImage Is Nothing Then
                                strmImage.Close()
                            End If

                            Using b As New Bitmap(sFileName)
                                Me.Image = AtalaImage.FromBitmap(b)
                            End Using

                            Return 0
                        Catch ex2 As System.Exception
                            dpEx(ex2, "Failed with WIndows code to open image: " & sFileName, False)
                            Return -101
                        End Try
                    End Try

                Catch ex As System.Exception
                    dpEx(ex, "Failed using TIFF/NEF reader on: " & sFileName, False)
                    Return -119
                Finally
                    If Not strmImage Is Nothing Then
                        strmImage.Close()
                    End If

                End Try

            Else

                ' The read goes into a temporary Workspace with AutoDispose turned off; only at
                ' the end is its image handed to Me.Image, and only if it is valid.
                Dim ws As Atalasoft.Imaging.Workspace
                Dim fr As IO.FileStream
                ws = New Atalasoft.Imaging.Workspace
                ws.AutoDispose = False

                Try
                    dpLog("+++++Prior to read: " & sFileName, " we have #mem: " & GC.GetTotalMemory(False).ToString, True)
                    ' TIFFReadFast and TIFFReadRegion are global switches. With both on, the file
                    ' is read at a reduced scale. With only TIFFReadFast, it is opened whole and
                    ' passed through ICC.FixProfile. With neither, it is opened whole and
                    ' ICC.FixProfile is not called.
                    If dpImaging.TIFFReadFast Then
                        Dim bFast As Boolean = False
                        Try
                            Dim tFile As String = IO.Path.GetTempFileName
                            IO.File.Delete(tFile)

                            If dpImaging.TIFFReadRegion Then
                                'Regional read, scaled to the display quality
                                Dim tDecode As New TiffDecoder
                                Dim scale As Double
                                Try
                                    strmImage = New IO.StreamReader(sFileName)

                                    If Not tDecode.IsValidFormat(strmImage.BaseStream) Then
                                        dpLog("Image file: " & tFile & " is not a valid TIFF file", "", True)
                                        Return -313
                                    End If
                                    strmImage.BaseStream.Seek(0, 0)

                                    Dim di As ImageInfo = tDecode.GetImageInfo(strmImage.BaseStream, 0)

                                    ' The shorter side sets the band, so a 6000 x 4000 image is
                                    ' banded by 4000.
                                    Dim lAll As Integer = Math.Min(di.Size.Width, di.Size.Height)

                                    Dim lOverride As Double = 1
                                    Select Case Quality
                                        Case dpImageQuality.Normal
                                            lOverride = 4
                                        Case dpImageQuality.Higher
                                            lOverride = 2
                                        Case dpImageQuality.Maximum
                                            lOverride = 1
                                    End Select

                                    ' Select Case takes the first matching range, so a boundary
                                    ' value such as 2400 falls in the lower band. Worked example
                                    ' at Normal quality: a shorter side of 6000 lies in 4800 To
                                    ' 10000, giving scale = 0.5 / 4 = 0.125. A shorter side of
                                    ' 1000 or less always asks for scale 1.
                                    Select Case lAll
                                        Case 0 To DP_MIN_FULL_REZ
                                            scale = 1D
                                        Case DP_MIN_FULL_REZ To 2400
                                            scale = 1 / lOverride
                                        Case 2400 To 4800
                                            scale = 1 / lOverride
                                        Case 4800 To 10000
                                            scale = 0.5 / lOverride
                                        Case 10000 To 200000
                                            scale = 0.25 / lOverride
                                    End Select

                                    ' GetBestScale turns the requested scale into one the decoder
                                    ' supports for frame 0. Below 1 the decoder reads scaled.
                                    ' Otherwise ResamplingTiffDecoder reads the file in pieces at
                                    ' the requested scale, not the adjusted one.
                                    Dim sc As Double = tDecode.GetBestScale(strmImage.BaseStream, 0, scale)

                                    dpLog("Before ReadScaled of: ", sFileName & " with scale: " & sc.ToString, False)

                                    If sc < 1 Then
                                        ws.Image = tDecode.ReadScaled(strmImage.BaseStream, 0, sc, Nothing)
                                        dpLog("After ReadScaled of: ", sFileName, False)
                                    Else

                                        Dim tiffDecoder As New ResamplingTiffDecoder
                                        ws.Image = tiffDecoder.ReadInPieces(sFileName, scale)
                                        dpLog("After ReadScaled INPIECES of: ", sFileName & " with scale: " & scale.ToString, False)
                                    End If

                                    ' Both scaled readers are followed by ICC.FixProfile with the
                                    ' source path, the same as the whole-file open in the
                                    ' TIFFReadRegion-off branch.
                                    ICC.FixProfile(ws.Image, sFileName)
                                Catch ex As System.Exception
                                    dpEx(ex, "Failed to use scaling reader to open file: " & tFile, False)
                                    ' If the scaled read throws, the same open stream is decoded
                                    ' again at full size; the Finally closes it afterwards.
                                    ws.Image = tDecode.Read(strmImage.BaseStream, Nothing)
                                Finally
                                    If Not strmImage Is Nothing Then strmImage.Close()
                                End Try


                            Else
                                ws.Open(sFileName, 0)
                                ICC.FixProfile(ws.Image, sFileName)
                            End If

                        Catch ex As System.Exception
                            ' Any error in the fast path ends in a plain ws.Open. If that fails
                            ' too, it is only logged, and the validity check below decides between
                            ' 0 and -998.
                            dpEx(ex, "Failed opening TIFF File: " & sFileName, False)
                            Try
                                ws.Open(sFileName, 0)
                            Catch ex2 As System.Exception
                                dpEx(ex2, "Failed simple opening of TIFF File: " & sFileName, False)
                            End Try
                        End Try
                    Else

                        ws.Open(sFileName, 0)
                    End If

                Catch ex As System.Exception
                    dpEx(ex, "General exception in newer decoder reading tiff file: " & sFileName, False)
                    Return -229
                Finally
                    dpLog("+++++After read: " & sFileName, " we have #mem: " & GC.GetTotalMemory(False).ToString, True)
                    If Not fr Is Nothing Then fr.Close()
                End Try

                ' Only a valid image replaces the current one. Otherwise Me.Image keeps its
                ' previous content and -998 is returned.
                If dpImaging.IsValid(ws.Image) Then
                    Me.Image = ws.Image
                    Return 0
                Else
                    Return -998
                End If

            End If


        Catch ex As System.Exception
            dpEx(ex, "General exception reading tiff file: " & sFileName, False)
            Return -119

        End Try

    End Function

    ''' <summary>
    ''' Decodes frame 0 of a JPEG 2000 file. Returns 0 on success, -999 when the file is missing,
    ''' -102 when the decoded image is invalid, and -101 on a decode exception. Load turns a nonzero
    ''' result into -4.
    ''' </summary>
    Friend Function OpenJ2K(ByVal sFileName As String) As Integer

        If Not System.IO.File.Exists(sFileName) Then Return -999


        Dim TF As New Atalasoft.Imaging.Codec.Jpeg2000.Jp2Decoder

        Dim HeaderStream As IO.StreamReader

        HeaderStream = New IO.StreamReader(sFileName)

        Try

            TF.ProgressiveDecodeSteps = 16
            Dim X As Atalasoft.Imaging.AtalaImage = New AtalaImage(HeaderStream.BaseStream, 0, TF, Nothing)

            If dpImaging.IsValid(X) Then Me.Image = X : Return 0 Else Return -102

        Catch ex As System.Exception
            dpEx(ex, "Failed to open NEF thumb using TIFF for image: " & sFileName, False)
            Return -101
        Finally
            If Not HeaderStream Is Nothing Then HeaderStream.Close()
        End Try

    End Function
    ''' <summary>
    ''' Loads a JPEG fully for Factor1, or reduced by the chosen scale factor otherwise. Any decoder
    ''' error falls back to the inherited Workspace.Open. Returns True when an image was loaded, and
    ''' then gives a file without a usable profile a default one.
    ''' </summary>
    Friend Function OpenJPEG(ByVal FilePath As String, Optional ByVal Quality As Atalasoft.Imaging.Codec.JpegScaleFactor = JpegScaleFactor.Factor1) As Boolean

        Dim ws As FileStream
        Dim dJPEGScale As Double
        Dim bResult As Boolean

        If System.IO.File.Exists(FilePath) = False Then Return False

        dpLog("Before JPEG have: " & GC.GetTotalMemory(False) & " bytes allocated.", "", False)

        SyncLock FilePath

            Select Case Quality
                Case Atalasoft.Imaging.Codec.JpegScaleFactor.Factor1
                    Try
                        dpLog("Before Stream Open of: " & FilePath, "", False)

                        ' FileShare.ReadWrite lets the file be opened even while other handles
                        ' have it open for writing.
                        ws = New FileStream(FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        If Not ws Is Nothing Then

                            Dim AJPEG As JpegDecoder = New JpegDecoder
                            Me.Image = AJPEG.Read(ws, Nothing)

                            bResult = True

                            dpLog("After Stream Open of: " & FilePath, "", False)
                        Else
                            bResult = False
                        End If
                    Catch ex As System.Exception
                        dpEx(ex, "Failed first attempt to open JPEG: " & FilePath, False)
                        bResult = False
                        Try
                            ' Last resort is the inherited Workspace.Open. The failure of the
                            ' dedicated decoder has already been logged.
                            Me.Open(FilePath)
                            bResult = True
                        Catch ex2 As System.Exception
                            dpEx(ex2, "Failed to Open JPEG: " & FilePath, False)
                            bResult = False
                        End Try
                    Finally
                        If Not ws Is Nothing Then ws.Close()
                    End Try
                Case Else
                    Try
                        SyncLock FilePath

                            ws = New FileStream(FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                            If Not ws Is Nothing Then

                                Dim AJPEG As JpegDecoder
                                AJPEG = New JpegDecoder

                                ' Worked example: Factor4 requests 0.25, and GetBestScale maps it
                                ' to the closest scale the decoder offers for frame 0; Factor8
                                ' requests 0.125 and Factor2 requests 0.5.
                                Select Case Quality
                                    Case Atalasoft.Imaging.Codec.JpegScaleFactor.Factor8
                                        dJPEGScale = 0.125
                                    Case Atalasoft.Imaging.Codec.JpegScaleFactor.Factor4
                                        dJPEGScale = 0.25
                                    Case Atalasoft.Imaging.Codec.JpegScaleFactor.Factor2
                                        dJPEGScale = 0.5
                                    Case Atalasoft.Imaging.Codec.JpegScaleFactor.Factor1
                                        dJPEGScale = 1.0
                                End Select

                                Dim sc As Double = AJPEG.GetBestScale(ws, 0, dJPEGScale)

                                Try
                                    Me.Image = AJPEG.ReadScaled(ws, 0, sc, Nothing)
                                Catch wex As System.Exception
                                    ' A failed ReadScaled falls back to a full-size Read of the
                                    ' same stream.
                                    Me.Image = AJPEG.Read(ws, Nothing)
                                End Try

                                bResult = True
                            Else
                                bResult = False
                            End If
                        End SyncLock
                    Catch ex As System.Exception
                        dpEx(ex, "Error reading JPEG in OpenJPEG: " & FilePath, False)
                        Try
                            Me.Open(FilePath)
                            bResult = True
                        Catch ex2 As System.Exception
                            dpEx(ex2, "Failed base read for JPEG in OpenJPEG: " & FilePath, False)
                            bResult = False
                        End Try
                    Finally
                        If Not ws Is Nothing Then ws.Close()
                    End Try
            End Select

        End SyncLock

        dpLog("Middle JPEG have: " & GC.GetTotalMemory(False) & " bytes allocated.", "", False)


        If bResult Then
            ' A profile whose class is Unknown counts as no profile. Files whose name starts with
            ' an underscore, such as _DSC0001.jpg, get the AdobeRGB working profile. All others
            ' are tagged sRGB without any pixel conversion.
            If Me.Image.ColorProfile Is Nothing OrElse Me.Image.ColorProfile.Class = ProfileClass.Unknown Then
                Try
                    If Left(IO.Path.GetFileNameWithoutExtension(FilePath), 1) = "_" Then
                        Me.Image.ColorProfile = AdobeRGB
                    Else

                        Me.AssignSRGB(False)
                    End If
                Catch ex As System.Exception
                    dpEx(ex, "Unable to assign default pofile to image: " & FilePath, False)
                End Try
            End If
        End If
        dpLog("End JPEG have: " & GC.GetTotalMemory(False) & " bytes allocated.", "", False)

        Return bResult

    End Function


    ''' <summary>
    ''' Fills the workspace with a small image for tImage and stops at the first valid result. For
    ''' TIFF-type files it tries the library Thumbnail, the PhotoshopResourceParser thumbnail
    ''' resource and the second frame. For PSD files it uses the decoder thumbnail. Otherwise it
    ''' uses the EXIF thumbnail with orientation, a CRW's THM sidecar, or, for NEF files, a full
    ''' OpenTIFF read.
    ''' </summary>
    Friend Function LoadThumbnail(ByVal tImage As clImage) As Boolean

        Dim sFullPath As String

        sFullPath = tImage.sFullPath


        ' Locking on the type serializes thumbnail loads across all workspaces. It also excludes
        ' the generic-decoder section of Load, which takes the same lock.
        SyncLock GetType(dpWorkspace)

            If sFullPath = "" Then Return False
            If System.IO.File.Exists(sFullPath) = False Then Return False

            Dim lTmp As Integer
            Dim bLoadThumbnail As Boolean = False

            Try

                If DP.dpIsTIFF(sFullPath) Then
                    Try

                        Dim [tO] As New Thumbnail(sFullPath, 0, sFullPath, sFullPath)

                        If Not [tO] Is Nothing AndAlso dpImaging.IsValid([tO].Image) Then
                            Me.Image = [tO].Image
                            Return True
                        End If


                    Catch ex As System.Exception
                        dpEx(ex, "Failed to read TIFF thumbnail using library for file: " & sFullPath, False)

                    End Try


                    'Load up the PSD Thumbnail
                    Try
                        Dim psdParse As New PhotoshopResourceParser
                        Dim psdCol As PhotoshopResourceCollection

                        psdCol = psdParse.ParseFromImage(sFullPath)
                        If Not psdCol Is Nothing Then
                            Try
                                Dim psdRes As PhotoshopResource

                                ' The data of resource 1036 is read as the thumbnail: its first 28
                                ' bytes are skipped and the rest is decoded as an image.
                                psdRes = psdCol.LookupResource(1036)
                                If Not psdRes Is Nothing Then
                                    Dim byData() As Byte = CType(psdRes.Data, Byte())
                                    ' Retrieve the thumbnail from the Data property.

                                    Dim ms As New IO.MemoryStream(byData, 28, byData.Length - 28)
                                    Dim atalaThumb As AtalaImage = New AtalaImage(ms)
                                    ms.Close()

                                    If dpImaging.IsValid(atalaThumb) Then
                                        Me.Image = atalaThumb
                                        Return True
                                    End If
                                End If
                            Catch ex As System.Exception
                                dpEx(ex, "Unable to get Photoshop Thumbnail resource, grabbing thumbnail the old way for: " & sFullPath, False)
                            End Try
                        End If


                        Try
                            dpLog("Before GetImageInfo on: ", sFullPath, False)
                            ' GetImageInfo is used only to count frames. For a file with more than
                            ' one frame, frame index 1, the second frame, is taken as the
                            ' thumbnail.
                            Dim ainfo As ImageInfo = Atalasoft.Imaging.Codec.RegisteredDecoders.GetImageInfo(sFullPath)
                            dpLog("After GetImageInfo on: ", sFullPath & " with framecount: " & ainfo.FrameCount.ToString, False)

                            If Not ainfo Is Nothing And ainfo.FrameCount > 1 Then
                                Dim tDI As New AtalaImage(sFullPath, 1, Nothing)
                                If dpImaging.IsValid(tDI) Then
                                    Me.Image = tDI
                                    Return True
                                End If

                            End If

                        Catch ex As System.Exception
                            dpEx(ex, "Unable to get Frame 1 from TIFF as Thumbnail", False)
                        End Try


                    Catch ex As System.Exception
                        dpEx(ex, "Error getting Photoshop Thumbnail from: " & sFullPath, False)

                    End Try

                End If
                ' Reached by any file that has not returned yet, including TIFF files whose
                ' TIFF-specific steps all failed.
                If dpImaging.IsPSD(sFullPath) = True Then
                    dpLog("About to load PSD Thumbnail for: " & sFullPath, "", False)

                    Dim fr As FileStream = Nothing

                    Try
                        Dim Z As New PsdDecoder
                        fr = New FileStream(sFullPath, FileMode.Open, FileAccess.Read)

                        If fr Is Nothing Then

                        Else
                            Dim tImg As AtalaImage = Z.GetThumbnail(fr)
                            dpLog("Got PSD thumbnail for: " & sFullPath, "", False)

                            Me.Image = tImg
                            dpLog("Assigned Image of PSD thumbnail for: " & sFullPath, "", False)
                            If Not Me.Image Is Nothing And dpImaging.IsValid(Me.Image) Then
                                bLoadThumbnail = True
                                Return True

                            End If

                        End If

                    Catch ex As System.Exception
                        dpEx(ex, "Error getting PSD thumbnail from: " & sFullPath, False)
                        ' A PSD decode error ends the whole lookup with False; the Finally still
                        ' closes the stream.
                        Return False
                    Finally
                        Try
                            If Not fr Is Nothing Then
                                fr.Close()
                            End If
                        Catch ex As System.Exception
                            dpEx(ex, "Failed to close stream after thumbnail failure", False)
                        End Try

                    End Try
                Else
                    ' Files that are neither NEF nor CRW use the thumbnail embedded in EXIF. EXIF
                    ' is parsed only for JPEG and TIFF paths, so other formats reach the thumbnail
                    ' check with an empty collection and the method returns False.
                    If DP.dpIsNEF(sFullPath) = False And dpImaging.IsCRW(sFullPath) = False Then
                        Dim TheThumb As Atalasoft.Imaging.AtalaImage
                        Dim EXIFInfo As Atalasoft.Imaging.Metadata.ExifCollection

                        EXIFInfo = New Atalasoft.Imaging.Metadata.ExifCollection
                        Dim WEXIF As New Atalasoft.Imaging.Metadata.ExifParser

                        Try
                            If dpImaging.IsJPEG(sFullPath) = True OrElse DP.dpIsTIFF(sFullPath) = True OrElse DP.dpIsNEF(sFullPath) OrElse dpImaging.IsCRW(sFullPath) = True Then
                                EXIFInfo = WEXIF.ParseFromImage(sFullPath, 0)
                            End If
                        Catch ex As System.Exception
                            dpEx(ex, "Failed to parse exif from: " & sFullPath, False)
                        End Try
                        Try
                            If Not EXIFInfo Is Nothing AndAlso Not EXIFInfo.ThumbnailStream Is Nothing Then
                                TheThumb = New Atalasoft.Imaging.AtalaImage(EXIFInfo.ThumbnailStream)
                            Else
                                TheThumb = Nothing
                            End If
                        Catch ex As System.Exception
                            dpEx(ex, "Error getting thumbnail for: " & sFullPath, False)
                        End Try

                        If Not TheThumb Is Nothing AndAlso TheThumb.Width > 0 Then
                            bLoadThumbnail = True
                            ' The EXIF thumbnail is cloned into the workspace and then rotated in
                            ' place there.
                            Me.Image = CType(TheThumb.Clone, Atalasoft.Imaging.AtalaImage)
                            dpLog("Before getting Orientation", "", False)
                            Dim Orientation As Integer

                            If Not EXIFInfo Is Nothing Then
                                Dim texiftag As ExifTag
                                ' Orientation is read from the thumbnail IFD. Val takes the
                                ' leading number of the tag data, so text data such as "Left
                                ' Bottom" yields 0, and the special case below maps that text to
                                ' 8.
                                texiftag = EXIFInfo.LookupTag(ExifTagID.Orientation, ExifTagIfd.ThumbnailIFD)
                                If Not texiftag Is Nothing Then
                                    Orientation = CInt(Val(texiftag.Data))
                                    If Orientation = 0 Then
                                        If CStr(texiftag.Data) = "Left Bottom" Then
                                            'PATCH to handle a bunch of NEFs that I have that are incorrectly orientated.
                                            Orientation = 8
                                        End If
                                    End If
                                Else
                                    Orientation = 0
                                End If
                            Else
                                Orientation = 0
                            End If


                            dpLog("After getting Orientation", "", False)


                            ' A rotation stored in the catalog takes precedence over the EXIF
                            ' orientation. A stored rotation of 90 applies RotateCommand(360 - 90)
                            ' = RotateCommand(270).
                            If Not tImage.Meta Is Nothing AndAlso tImage.Meta.Rotation <> 0 Then
                                ApplyCommand(New ImageProcessing.Transforms.RotateCommand(360 - tImage.Meta.Rotation))
                            Else
                                ' EXIF orientation 8 turns the thumbnail by -90 degrees and 6 by
                                ' 90. Orientation 2 applies a zero-degree rotation, which leaves
                                ' it unchanged, and all other values are ignored.
                                Select Case Orientation
                                    Case 8
                                        ApplyCommand(New ImageProcessing.Transforms.RotateCommand(-90))
                                    Case 6
                                        ApplyCommand(New ImageProcessing.Transforms.RotateCommand(90))
                                    Case 2
                                        ApplyCommand(New ImageProcessing.Transforms.RotateCommand(0))
                                    Case Else
                                End Select
                            End If
                        End If
                        If bLoadThumbnail Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        If dpImaging.IsCRW(sFullPath) Then


                            ' CRW thumbnails come only from the THM sidecar file. Without one the
                            ' method returns False, and a catalog rotation is applied the same way
                            ' as for EXIF thumbnails.
                            If System.IO.File.Exists(tImage.GetTHMPath) Then


                                Me.Image = New AtalaImage(tImage.GetTHMPath)

                                If Not Me.Image Is Nothing AndAlso Not tImage.Meta Is Nothing AndAlso tImage.Meta.Rotation <> 0 Then
                                    ApplyCommand(New ImageProcessing.Transforms.RotateCommand(360 - tImage.Meta.Rotation))
                                End If

                                Return True
                            Else
                                Return False
                            End If

                        Else
                            Try
                                ' NEF files are read whole through OpenTIFF. A nonzero code is not
                                ' returned to the caller; the method ends with False instead.
                                lTmp = OpenTIFF(sFullPath, False)
                                If lTmp <> 0 Then
                                Else
                                    Return True
                                End If


                            Catch ex As System.Exception
                                dpEx(ex, "Failed loading TIFF thumbnail from: " & sFullPath, False)
                                Return False
                            End Try


                        End If

                    End If
                End If


            Catch ex As System.Exception
                ' Any unexpected error yields False without being logged.
                Return False
            End Try


        End SyncLock

    End Function


    ''' <summary>
    ''' Loads a Canon raw file through a fallback chain: the Canon SDK when it is enabled, then the
    ''' raw control's own bitmap for the listed EOS models, then the SDK or the library's
    ''' Workspace.Open, and finally the preview file from PreviewPath. Returns True when one of
    ''' these produced an image.
    ''' </summary>
    Friend Function LoadCanon(ByVal iPreview As dpImaging.imageType, ByVal FileName As String, ByVal bThumbnail As Boolean, ByVal bProfile As Boolean) As Boolean
        Dim NEFBMP As Integer = 0
        Dim CanonRaw As New DPEXIFLib.DPEXIFCtrl
        Dim NEFMax As Integer
        Dim lNEFLOW As Integer
        Dim sImageModel As String
        Dim tDivide As Integer
        Dim bIsUsed As Boolean = False

        lNEFLOW = 0
        NEFMax = 4095
        Try


            NEFBMP = dpMeta.Open(CanonRaw, FileName)
            ' dpMeta.Open returns 0 on failure, so one retry is made before going on.
            If NEFBMP = 0 Then
                NEFBMP = dpMeta.Open(CanonRaw, FileName)

            End If

            ' A model missing from the catalog is filled in from the raw control and saved, so
            ' later loads find it in MetaData.
            sImageModel = UCase(MetaData.EXIF.Model)
            If sImageModel = "" Then
                sImageModel = UCase(CanonRaw.GetModelVBString)
                MetaData.EXIF.Model = sImageModel
                MetaData.Save()
            End If

            ' tDivide is the mode passed to GetRawBitmap: 0 for full, 1 for large and half, and 4
            ' for thumbnails. Any other preview type leaves it at 0, the full-size value.
            Select Case iPreview
                Case dpImaging.imageType.dp_image_full
                    tDivide = 0
                Case dpImaging.imageType.dp_image_large, dpImaging.imageType.dp_image_half
                    tDivide = 1

                Case dpImaging.imageType.dp_image_thumb_large, dpImaging.imageType.dp_image_thumb_any
                    tDivide = 4
            End Select


            ' With the SDK enabled, it is tried first for every thumbnail request, and also for
            ' full, large and half views.
            If DP.dpSettings_Renamed.bUseCanon = True AndAlso bThumbnail <> False Then

                bIsUsed = LoadCanonSDK(FileName, bThumbnail)

            ElseIf DP.dpSettings_Renamed.bUseCanon = True AndAlso (tDivide = 0 Or tDivide = 1) Then

                bIsUsed = LoadCanonSDK(FileName, bThumbnail)

            End If

            If bIsUsed = False Then


                CanonRaw.SetDisplayProfilePaths("", "")
                Dim lRed As Single, lGreen As Single, lBlue As Single, lOffset As Single
                lRed = 1
                lGreen = 1
                lBlue = 1
                lOffset = 0

                Select Case sImageModel

                    ' An empty model is handled like "CANON EOS-1D". With lRed and lBlue left at
                    ' 1, the gains passed are Int(110 * 1) = 110, 100 and Int(90 * 1) = 90. The
                    ' two model cases differ only in the flag passed to BalanceCRW.
                    Case "CANON EOS-1D", ""
                        Call dpImaging.BalanceCRW(CanonRaw, MetaData, True)
                        SetNEFMap(CanonRaw, NEFMapType.NEFD1)
                        NEFBMP = GetRawBitmap(MetaData, CanonRaw, NEFMax, Int(110 * lRed), 100, Int(90 * lBlue), tDivide)
                    Case "CANON EOS-1DS"
                        Call dpImaging.BalanceCRW(CanonRaw, MetaData, False)
                        SetNEFMap(CanonRaw, NEFMapType.NEFD1)
                        NEFBMP = GetRawBitmap(MetaData, CanonRaw, NEFMax, Int(110 * lRed), 100, Int(90 * lBlue), tDivide)


                    Case Else
                        NEFBMP = 0

                End Select

                ' A nonzero value is a GDI bitmap handle. ProcessNEF converts and frees it,
                ' without gamma correction, with the caller's bProfile and with UseImageProfiles
                ' as display settings.
                If NEFBMP <> 0 Then
                    Dim tBoolean As Boolean = False
                    Call ProcessNEF(NEFBMP, MetaData, tBoolean, bProfile, UseImageProfiles, iPreview)
                    bIsUsed = True
                Else
                    If DP.dpSettings_Renamed.bUseCanon = True Then

                        bIsUsed = LoadCanonSDK(FileName, bThumbnail)

                    End If

                    If bIsUsed = False Then

                        Try

                            Me.Open(FileName)

                            Dim tccb As New ImageProcessing.Effects.AutoWhiteBalanceCommand()
                            If IsValid(Me.Image) = True Then
                                bIsUsed = True
                            End If

                        Catch ex As System.Exception
                            dpEx(ex, "Failed to open Canon Raw using Library", False)

                            ' If the library open fails and the SDK was disabled, the SDK is still
                            ' tried here as a fallback.
                            If DP.dpSettings_Renamed.bUseCanon = False Then
                                bIsUsed = LoadCanonSDK(FileName, bThumbnail)

                            Else
                                bIsUsed = False
                            End If
                        End Try


                    End If

                    If bIsUsed = False Then
                        Dim thmFile As String
                        ' Final fallback is the preview file. Load returns 0 on success, and the
                        ' two flags record that the image is a preview, not a decode of the raw
                        ' data.
                        thmFile = PreviewPath(FileName)
                        If System.IO.File.Exists(thmFile) = True Then
                            NEFBMP = Me.Load(thmFile, JpegScaleFactor.Factor1)
                            If NEFBMP = 0 Then
                                DontCache = True
                                NoRotate = True
                                bIsUsed = True
                            End If
                        Else
                            If Not CanonRaw Is Nothing Then
                                CanonRaw.Close()
                            End If
                            Return False
                        End If
                    End If
                End If
            End If

            Return bIsUsed


        Catch ex As System.Exception
            dpEx(ex, "Failed to Load Canon Raw file", False)
            Return False
        Finally
            ' Runs for every return inside the Try, including the early Return False, so the COM
            ' control is closed and released.
            CanonRaw.Close()
            Dim oCanon As Object = CanonRaw
            winCode.FreeCOM(oCanon)

        End Try

    End Function
    ''' <summary>
    ''' clCanon.LoadRaw returns the path of a file to load, or an empty string on failure. That file
    ''' is loaded through Load and then deleted, and True is returned whenever a path came back.
    ''' </summary>
    Friend Function LoadCanonSDK(ByVal sFileName As String, ByVal bThumbnail As Boolean) As Boolean

        Dim sTmpFile As String

        sTmpFile = clCanon.LoadRaw(sFileName, bThumbnail)

        If sTmpFile <> "" Then
            Me.Load(sTmpFile, JpegScaleFactor.Factor1)
            System.IO.File.Delete(sTmpFile)
            Return True
        Else
            Return False

        End If

    End Function

    ''' <summary>
    ''' Turns a raw GDI bitmap handle into the workspace image and post-processes it. It undoes the
    ''' recorded raw rotation, resamples oversized D1X images, applies optional gamma and
    ''' conditional auto white balance, sharpens unless bProfile is set, and assigns a default
    ''' profile if none is attached. Returns False when the bitmap conversion, auto white balance or
    ''' the outer block fails; other steps only log.
    ''' </summary>
    Friend Function ProcessNEF(ByVal lNEFBitmap As Integer, ByRef eStruct As imageDB.ImageMetaData, ByRef bGamma As Boolean, ByVal bProfile As Boolean, ByVal iccRequested As dpImaging.DisplayInfo, Optional ByVal Quality As dpImaging.imageType = dpImaging.imageType.dp_image_large) As Boolean
        Dim bDestroy As Boolean
        Dim rcRect As Rectangle

        Try

            Static sharedColorArray As New exifCode.ColorBalanceArray()

            If sharedColorArray.VOne = 0 Then
                sharedColorArray.VOne = 0.5F
                sharedColorArray.VTwo = -0.0813F
                sharedColorArray.VThree = -0.1687F
                sharedColorArray.VFour = 0.5F
            End If


            Try
                Call LoadNEFBitmap(lNEFBitmap)

                ' RawRotation of 90, 180 or 270 is undone by rotating the same amount in the other
                ' direction. Any other value leaves the image as decoded.
                Select Case eStruct.RawRotation
                    Case 90
                        Call Rotate(-90)
                    Case 180
                        Call Rotate(-180)
                    Case 270
                        Call Rotate(-270)
                End Select

            Catch ex As System.Exception
                dpEx(ex, "Converting NEF bitmap to image.", True)
                Return False

            Finally
            End Try


            '--- See if we need to clip and rotate image
            Try

                Select Case UCase(Trim(eStruct.EXIF.Model))
                    Case "NIKON D1X", "NIKON D1", "NIKON D100", "NIKON D1H", "CANON EOS-1D", "CANON EOS 1D", "CANON EOS-10D", "CANON EOS 10D", "NIKON D70", "NIKON D70S", "NIKON D50", "NIKON D2HS", "NIKON D200"
                        If bDestroy Then
                            ApplyCommand(New ImageProcessing.CropCommand(rcRect))
                        End If
                End Select

            Catch ex As System.Exception
                dpEx(ex, "Error clipping image.", True)
            End Try

            Try

                ' Worked example: a 4024 x 1324 "NIKON D1X" image has width plus height 5348,
                ' above 4000, and width over twice the height, so it is resampled to 3008 x 1960.
                ' Bicubic is used when outputType is "File" and bilinear otherwise. Images within
                ' a 2:1 ratio are left alone.
                If UCase(Trim(eStruct.EXIF.Model)) = "NIKON D1X" Then
                    If Me.Image.Width + Me.Image.Height > MAX_IMAGE_WIDTH Then

                        Select Case iccRequested.outputType
                            Case "File"
                                If Me.Image.Width > 2 * Me.Image.Height Then
                                    ApplyCommand(New ImageProcessing.ResampleCommand(New Size(3008, 1960), ImageProcessing.ResampleMethod.BiCubic))
                                ElseIf Me.Image.Height > 2 * Me.Image.Width Then
                                    ApplyCommand(New ImageProcessing.ResampleCommand(New Size(1960, 3008), ImageProcessing.ResampleMethod.BiCubic))
                                End If
                            Case Else
                                If Me.Image.Width > 2 * Me.Image.Height Then
                                    ApplyCommand(New ImageProcessing.ResampleCommand(New Size(3008, 1960), ImageProcessing.ResampleMethod.BiLinear))
                                ElseIf Me.Image.Height > 2 * Me.Image.Width Then
                                    ApplyCommand(New ImageProcessing.ResampleCommand(New Size(1960, 3008), ImageProcessing.ResampleMethod.BiLinear))
                                End If


                        End Select
                    End If
                End If

            Catch ex As System.Exception
                dpEx(ex, "Error resizing D1X image", True)
            End Try

            Try
                ' Gamma 250 is applied only on request: LoadNEF passes its useNeutral flag here,
                ' and LoadCanon passes False.
                If bGamma = True Then
                    ApplyCommand(New ImageProcessing.Effects.GammaCommand(250))
                End If

            Catch ex As System.Exception
                dpEx(ex, "Error Correcting Gamma", True)
            End Try

            Try

                ' AndAlso binds tighter than OrElse, so this runs when WB is "AUTO", or when WB is
                ' Nothing and the file is a CRW. AutoWB is then applied only if a red or blue bias
                ' is zero and the make is exactly NIKON.
                If UCase(Trim(eStruct.EXIF.WB)) = "AUTO" OrElse eStruct.EXIF.WB Is Nothing AndAlso (dpImaging.IsCRW(MetaData.FullPath) = True) Then

                    If eStruct.EXIF.BiasArray_BBias = 0 OrElse eStruct.EXIF.BiasArray_RBias = 0 Then

                        If Not MetaData.EXIF Is Nothing AndAlso UCase(MetaData.EXIF.Make) = "NIKON" Then
                            dpImaging.AutoWB(Me.Image)
                        End If
                    End If
                End If

            Catch ex As System.Exception
                dpEx(ex, "Failure setting auto WB", False)
                Return False
            End Try


            ' bProfile True skips sharpening entirely. LoadNEF passes False here, so its images
            ' are sharpened when the model is listed or the make contains NIKON.
            If bProfile = False Then


                Try

                    Select Case UCase(Trim(eStruct.EXIF.Model))
                        Case "NIKON D1H", "NIKON D1X", "NIKON D1", "NIKON D100", "NIKON D2H", "NIKON D70", "NIKON D", "NIKON D70S", "NIKON D50", "NIKON D2HS", "NIKON D200", "NIKON D40X", "NIKON D40", "NIKON D300", "NIKON D3"
                            SharpenNormal(Quality)
                        ' The listed "CANON EOS-10D" model strings are not sharpened. Unlisted
                        ' models are sharpened only when the make contains NIKON.
                        Case "CANON EOS-10D", "CANON EOS 10D"

                        Case Else
                            If InStr(UCase(eStruct.EXIF.Make), "NIKON") > 0 Then
                                SharpenNormal(Quality)
                            Else
                            End If

                    End Select

                Catch ex As System.Exception
                    dpEx(ex, "Error Unsharpening NEF", True)
                End Try
            End If

        Catch ex As System.Exception
            dpEx(ex, "Error processing NEF: " & MetaData.FullPath, True)
            Return False
        End Try

        ' Only an image without a profile gets one: EXIF color space "MODE2" selects the working
        ' profile, and anything else gets sRGB.
        If Me.Image.ColorProfile Is Nothing Then
            Try
                If eStruct.EXIF.ColorSpace = "MODE2" Then
                    AssignAdobeRGB(False)
                Else
                    AssignSRGB(False)
                End If
            Catch ex As System.Exception
                dpEx(ex, "Failed to assign profile to nef", False)
            End Try
        End If

        Return True

    End Function

    ''' <summary>
    ''' Does nothing; ProgressInstance keeps one delegate to it, which Load hands to every generic
    ''' decode.
    ''' </summary>
    Private Sub ProgressReporter(ByVal sender As Object, ByVal e As ProgressEventArgs)

    End Sub

    Private ProgressInstance As ProgressEventHandler = AddressOf ProgressReporter

    ''' <summary>
    ''' Main loading entry. JPEG goes to OpenJPEG with the scale factor, "tif" to OpenTIFF, and j2k,
    ''' jp2 and j2c to OpenJ2K; everything else, including "tiff" and "dng", goes to a stream
    ''' decoder. Returns 0 on success, or -2, -3 or -4 when the JPEG, TIFF or JPEG 2000 reader
    ''' fails, -33 when no decoder matches and -30 on a decode error. Returns -10 after an outer
    ''' error leaves a blank 100 x 100 image, and -20 if even that fails.
    ''' </summary>
    Friend Function Load(ByVal sFileName As String, Optional ByVal Quality As Atalasoft.Imaging.Codec.JpegScaleFactor = JpegScaleFactor.Factor1) As Integer
        Dim ws As StreamReader
        Dim dc As ImageDecoder

        Try
            dpLog("BITMAPLOAD START: ", sFileName, False)
            If dpImaging.IsJPEG(sFileName) = True Then
                If Me.OpenJPEG(sFileName, Quality) = False Then
                    Return -2
                Else

                End If
            ElseIf DP.dpExt(sFileName) = "tif" Then

                Dim tRet As Integer = Me.OpenTIFF(sFileName, False)
                If tRet <> 0 Then
                    Return -3
                End If

            ElseIf DP.dpExt(sFileName) = "j2k" OrElse DP.dpExt(sFileName) = "jp2" OrElse DP.dpExt(sFileName) = "j2c" Then
                Dim tRet As Integer = Me.OpenJ2K(sFileName)
                If tRet <> 0 Then
                    Return -4

                End If
            Else


                ' Takes the same type lock as LoadThumbnail, so only one generic decode or
                ' thumbnail load runs at a time across all workspaces.
                SyncLock GetType(dpWorkspace)
                    Try

                        dpLog("Opening with stream: ", sFileName, True)
                        ws = New StreamReader(sFileName)
                        ws.BaseStream.Seek(0, 0)
                        ' DNG files always get a RawDecoder. Other files are matched by
                        ' RegisteredDecoders from the stream contents, and a Nothing result gives
                        ' -33.
                        If DP.dpExt(sFileName) = "dng" Then
                            dc = New RawDecoder
                        Else


                            dc = Atalasoft.Imaging.Codec.RegisteredDecoders.GetDecoder(ws.BaseStream)
                        End If


                        If dc Is Nothing Then
                            Return -33
                        End If

                        If TypeOf (dc) Is Atalasoft.Imaging.Codec.RawDecoder Then
                            ' Raw decoding uses fast interpolation and daylight white balance. Any
                            ' scale factor other than Factor1 switches to half-scale decoding, so
                            ' the caller's JPEG quality hint also shrinks raw files.
                            CType(dc, Atalasoft.Imaging.Codec.RawDecoder).Interpolation = Atalasoft.Imaging.Codec.RawInterpolationMethods.Fast
                            CType(dc, Atalasoft.Imaging.Codec.RawDecoder).WhiteBalance = Atalasoft.Imaging.Codec.RawWhiteBalanceMethods.Daylight

                            If Quality <> JpegScaleFactor.Factor1 Then
                                CType(dc, Atalasoft.Imaging.Codec.RawDecoder).HalfScale = True
                            End If
                        End If
                        ' GetDecoder reads the header, so the stream is rewound again before the
                        ' decode.
                        ws.BaseStream.Seek(0, 0)

                        Dim X As New Atalasoft.Imaging.AtalaImage(ws.BaseStream, 0, dc, ProgressInstance)

                        Me.Image = X


                        dpLog("Finished Opening with stream: ", sFileName, True)

                    Catch ex As System.Exception
                        dpEx(ex, "Failed to load image: " & sFileName, False)
                        Return -30
                    Finally
                        If Not ws Is Nothing Then ws.Close()
                    End Try
                End SyncLock
            End If

            '--- Return our results
            Dim tImg As AtalaImage = Me.Image

            ' Every successful path reaches this point, so FixFormat with no target profile is
            ' applied to images from all readers before 0 is returned.
            dpImaging.FixFormat(tImg, Nothing)
            Me.Image = tImg

        Catch ex As System.Exception
            dpEx(ex, "Failed using imported imagedecoder!", False)
            Try
                Me.Image = New AtalaImage(100, 100, PixelFormat.Pixel24bppBgr)
                dpLog("Created empty new image", "", True)

                Return -10
            Catch ex2 As System.Exception
                dpEx(ex2, "Failed in imgbitmap load of: " & sFileName, False)
                Return -20
            End Try
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Loads a raw file for the models listed below into the workspace. When tmpimage.TurboOkay is
    ''' set, it first tries the embedded JPEG through LoadTurbo, subject to per-view size
    ''' thresholds. Otherwise, or if that fails, it decodes through GetNEF at a demosaic size chosen
    ''' from the view type and display quality, then hands the bitmap to ProcessNEF. Returns 0 on
    ''' success and a negative code otherwise, and sets bDontCache when a low-resolution preview is
    ''' used.
    ''' </summary>
    Friend Function LoadNEF(ByRef imageProfiles As dpImaging.DisplayInfo, ByVal tmpimage As clImage, ByVal iPreview As dpImaging.imageType, ByRef bDontCache As Boolean) As Integer

        If tmpimage Is Nothing Then
            Exit Function
        End If


        '--- Get the exif data from the associated NEF file
        Dim NEFEXIF As DPEXIFLib.DPEXIFCtrl
        Try
            NEFEXIF = New DPEXIFLib.DPEXIFCtrl

            ' The matrix stays off until BalanceNEF enables it for the model, and GetNEF turns it
            ' off again afterwards.
            NEFEXIF.EnableMatrix(0)

        Catch ex As System.Exception
            dpEx(ex, "Unable to create EXIF Control. in LoadNEF", False)
            Return -1234
        End Try

        Try


            Dim NEFBMP As Integer
            Dim lOpenResult As Integer

            Dim NEFMax As Integer = 4090
            Dim sngNEFGreenGain As Single
            Dim sngNEFBlueGain As Single
            Dim sngNEFRedGain As Single
            Dim sngNEFAdjust As Single
            Dim sImageModel As String
            Dim iMode As dpImaging.DeMosaicMode
            Dim useNeutral As Boolean
            Dim tWB As Atalasoft.Imaging.AtalaImage = Nothing

            Dim fH As New IO.FileInfo(tmpimage.sFullPath)


            ' Files under 100000 bytes are rejected as corrupt with -901 before the control opens
            ' them.
            If fH.Length < 100000 Then

                dpLog("Corrupt NEF: " & tmpimage.sFullPath & " of size: " & fH.Length.ToString & " bytes found. Skipping.", "", True)
                Return -901
            End If


            ' dpMeta.Open returns 0 on failure, giving -301. Missing EXIF in MetaData gives -302.
            lOpenResult = dpMeta.Open(NEFEXIF, tmpimage.sFullPath)
            If lOpenResult = 0 Then
                Return -301
            End If

            If MetaData.EXIF Is Nothing Then
                Return -302
            End If
            'Determine W.B.

            GetWhiteBalance(sngNEFRedGain, sngNEFGreenGain, sngNEFBlueGain, sngNEFAdjust, tWB)

            'Versions that are full size can either be loaded
            '  from the intact NEF or the JPEG...

            If tmpimage.TurboOkay Then

                ' For "NIKON D3", "NIKON D300" and "NIKON D60" the embedded JPEG is tried first
                ' for every view type. A failure falls through to raw decoding.
                Select Case UCase(MetaData.EXIF.Model)
                    Case "NIKON D3", "NIKON D300", "NIKON D60"
                        If LoadTurbo(tmpimage, True, iPreview) Then
                            Return 0

                        Else

                        End If
                    Case Else
                        Select Case iPreview
                            Case dpImaging.imageType.dp_image_actual
                                'Do nothing for now
                            Case dpImaging.imageType.dp_image_full
                                ' Each view size needs a large enough preview: the JPEG length,
                                ' the known turbo resolution, or, when that resolution is 0, the
                                ' turbo length must pass the view's threshold. Worked example for
                                ' a full view: JPEGLen 700000 is above 600000, so LoadTurbo is
                                ' tried.
                                If MetaData.EXIF.JPEGLen > 600000 OrElse MetaData.EXIF.TurboResolution > DP_MIN_FULL_REZ OrElse (MetaData.EXIF.TurboResolution = 0 AndAlso MetaData.EXIF.TurboLen > 500000) Then
                                    Dim bTurbo4 As Boolean = False
                                    bTurbo4 = LoadTurbo(tmpimage, True, iPreview)
                                    If bTurbo4 Then
                                        Return 0
                                    Else

                                    End If
                                End If
                            Case dpImaging.imageType.dp_image_large
                                If MetaData.EXIF.JPEGLen > 240000 OrElse MetaData.EXIF.TurboResolution > DP_MIN_LARGE_REZ OrElse (MetaData.EXIF.TurboResolution = 0 AndAlso MetaData.EXIF.TurboLen > 200000) Then
                                    Dim bTurbo2 As Boolean = False
                                    bTurbo2 = LoadTurbo(tmpimage, True, iPreview)
                                    If bTurbo2 Then
                                        ' A preview with resolution below DP_MIN_FULL_REZ (1200)
                                        ' is used but flagged through bDontCache. For example,
                                        ' resolution 1000 passes the large-view threshold of 800
                                        ' but is not cached.
                                        If MetaData.EXIF.TurboResolution < DP_MIN_FULL_REZ Then
                                            bDontCache = True
                                        End If
                                        Return 0
                                    Else

                                    End If
                                End If

                            Case dpImaging.imageType.dp_image_half
                                If MetaData.EXIF.JPEGLen > 120000 OrElse MetaData.EXIF.TurboResolution > DP_MIN_HALF_REZ OrElse (MetaData.EXIF.TurboResolution = 0 AndAlso MetaData.EXIF.TurboLen > 100000) Then
                                    Dim bTurbo3 As Boolean = False
                                    bTurbo3 = LoadTurbo(tmpimage, True, iPreview)
                                    If bTurbo3 Then
                                        If MetaData.EXIF.TurboResolution < DP_MIN_FULL_REZ Then
                                            bDontCache = True
                                        End If
                                        Return 0

                                    End If
                                End If
                            Case Else

                                ' Thumbnail and other view types accept any preview with a nonzero
                                ' JPEG length.
                                If MetaData.EXIF.JPEGLen > 0 OrElse MetaData.EXIF.TurboResolution > DP_MIN_HALF_REZ OrElse (MetaData.EXIF.TurboResolution = 0 AndAlso MetaData.EXIF.TurboLen > 100000) Then
                                    Dim bTurbo As Boolean = False
                                    bTurbo = LoadTurbo(tmpimage, True, iPreview)
                                    If bTurbo Then
                                        If MetaData.EXIF.TurboResolution < DP_MIN_FULL_REZ Then
                                            bDontCache = True
                                        End If


                                        Return 0

                                    Else

                                    End If
                                End If
                        End Select
                End Select
            End If


            'Actual NEF Loaders from here on down


            sImageModel = UCase(Trim(MetaData.EXIF.Model))

            ' Each model group maps the view type and the global ImageDisplayQuality to a demosaic
            ' size and sets the profile type on imageProfiles. In every group full and actual
            ' views decode at full size, and thumbnails at quarter size or the quarter narrow
            ' size.
            Select Case sImageModel
                Case "NIKON D1H", "NIKON D2H", "NIKON D2HS", "NIKON D200"

                    imageProfiles.imageIsType = dpImaging.imageFileType.dp_image_file_d1hraw

                    useNeutral = False

                    Select Case iPreview


                        'FYI: Might need to adjust half and actual to be the same 
                        'FYI: To keep from locking up the unmanaged code on the quarter versions
                        Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_actual

                            iMode = dpImaging.DeMosaicMode.FullSize
                        Case dpImaging.imageType.dp_image_large
                            Select Case dpSettings_Renamed.ImageDisplayQuality
                                Case dpImageQuality.Normal
                                    iMode = dpImaging.DeMosaicMode.HalfSize

                                Case dpImageQuality.Higher, dpImageQuality.Maximum
                                    iMode = dpImaging.DeMosaicMode.FullSize

                            End Select
                        Case dpImaging.imageType.dp_image_half
                            Select Case dpSettings_Renamed.ImageDisplayQuality
                                Case dpImageQuality.Normal
                                    iMode = dpImaging.DeMosaicMode.HalfSize

                                Case dpImageQuality.Higher
                                    iMode = dpImaging.DeMosaicMode.HalfSize

                                Case dpImageQuality.Maximum
                                    iMode = dpImaging.DeMosaicMode.FullSize

                            End Select

                        Case dpImaging.imageType.dp_image_thumb_large, dpImaging.imageType.dp_image_thumb_any
                            'Big Cached thumbnail 
                            iMode = dpImaging.DeMosaicMode.QuarterSize

                    End Select

                    NEFBMP = Me.GetNEF(NEFEXIF, MetaData, CShort(NEFMax), sngNEFRedGain, sngNEFGreenGain, sngNEFBlueGain, iMode, imageProfiles)

                ' For this group the same settings give one size smaller than in the group above:
                ' Normal large views decode at quarter size and Maximum large views at half size.
                Case "NIKON D2X", "NIKON D2XS", "NIKON D3", "NIKON D300"

                    imageProfiles.imageIsType = dpImaging.imageFileType.dp_image_file_d1hraw

                    useNeutral = False

                    Select Case iPreview


                        'FYI: Might need to adjust half and actual to be the same 
                        'FYI: To keep from locking up the unmanaged code on the quarter versions
                        Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_actual

                            iMode = dpImaging.DeMosaicMode.FullSize
                        Case dpImaging.imageType.dp_image_large
                            Select Case dpSettings_Renamed.ImageDisplayQuality
                                Case dpImageQuality.Normal
                                    iMode = dpImaging.DeMosaicMode.QuarterSize

                                Case dpImageQuality.Higher, dpImageQuality.Maximum
                                    iMode = dpImaging.DeMosaicMode.HalfSize

                            End Select
                        Case dpImaging.imageType.dp_image_half
                            Select Case dpSettings_Renamed.ImageDisplayQuality
                                Case dpImageQuality.Normal
                                    iMode = dpImaging.DeMosaicMode.QuarterSize

                                Case dpImageQuality.Higher
                                    iMode = dpImaging.DeMosaicMode.QuarterSize

                                Case dpImageQuality.Maximum
                                    iMode = dpImaging.DeMosaicMode.HalfSize

                            End Select

                        Case dpImaging.imageType.dp_image_thumb_large, dpImaging.imageType.dp_image_thumb_any
                            'Big Cached thumbnail 
                            iMode = dpImaging.DeMosaicMode.QuarterSize

                    End Select

                    NEFBMP = Me.GetNEF(NEFEXIF, MetaData, NEFMax, sngNEFRedGain, sngNEFGreenGain, sngNEFBlueGain, iMode, imageProfiles)

                Case "NIKON D100", "NIKON D70", "NIKON D70S", "NIKON D50"

                    imageProfiles.imageIsType = dpImaging.imageFileType.dp_image_file_d100raw

                    useNeutral = False

                    Select Case iPreview


                        'FYI: Might need to adjust half and actual to be the same 
                        'FYI: To keep from locking up the unmanaged code on the quarter versions
                        Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_actual

                            iMode = dpImaging.DeMosaicMode.FullSize
                        Case dpImaging.imageType.dp_image_large
                            Select Case dpSettings_Renamed.ImageDisplayQuality
                                Case dpImageQuality.Normal, dpImageQuality.Higher
                                    iMode = dpImaging.DeMosaicMode.HalfSize

                                Case dpImageQuality.Maximum
                                    iMode = dpImaging.DeMosaicMode.FullSize

                            End Select
                        Case dpImaging.imageType.dp_image_half
                            Select Case dpSettings_Renamed.ImageDisplayQuality
                                Case dpImageQuality.Normal
                                    iMode = dpImaging.DeMosaicMode.QuarterSize

                                Case dpImageQuality.Higher
                                    iMode = dpImaging.DeMosaicMode.HalfSize

                                Case dpImageQuality.Maximum
                                    iMode = dpImaging.DeMosaicMode.FullSize

                            End Select

                        Case dpImaging.imageType.dp_image_thumb_large, dpImaging.imageType.dp_image_thumb_any
                            'Big Cached thumbnail 
                            iMode = dpImaging.DeMosaicMode.QuarterSize

                    End Select

                    NEFBMP = Me.GetNEF(NEFEXIF, MetaData, NEFMax, sngNEFRedGain, sngNEFGreenGain, sngNEFBlueGain, iMode, imageProfiles)

                ' "NIKON D1X" uses the Narrow modes: NarrowSize for Maximum large views,
                ' HalfNarrowSize for other large views and all half views, and QuarterNarrowSize
                ' for the remaining non-full views.
                Case "NIKON D1X"

                    imageProfiles.imageIsType = dpImaging.imageFileType.dp_image_file_d1xraw


                    'FYI: Might need to adjust half and actual to be the same 
                    'FYI: To keep from locking up the unmanaged code on the quarter versions
                    useNeutral = False

                    Select Case iPreview
                        Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_actual
                            iMode = dpImaging.DeMosaicMode.FullSize
                        Case dpImaging.imageType.dp_image_large
                            Select Case dpSettings_Renamed.ImageDisplayQuality

                                Case dpImageQuality.Maximum
                                    iMode = dpImaging.DeMosaicMode.NarrowSize

                                Case dpImageQuality.Normal, dpImageQuality.Higher
                                    iMode = dpImaging.DeMosaicMode.HalfNarrowSize

                            End Select
                        Case dpImaging.imageType.dp_image_half
                            'Cached small

                            Select Case dpSettings_Renamed.ImageDisplayQuality

                                Case dpImageQuality.Maximum
                                    iMode = dpImaging.DeMosaicMode.HalfNarrowSize

                                Case dpImageQuality.Higher
                                    iMode = dpImaging.DeMosaicMode.HalfNarrowSize

                                Case dpImageQuality.Normal
                                    iMode = dpImaging.DeMosaicMode.HalfNarrowSize

                            End Select


                        Case Else

                            'Cached tiny
                            iMode = dpImaging.DeMosaicMode.QuarterNarrowSize
                    End Select


                    NEFBMP = Me.GetNEF(NEFEXIF, MetaData, NEFMax, sngNEFRedGain, sngNEFGreenGain, sngNEFBlueGain, iMode, imageProfiles)

                ' These models use the d1raw profile type. useNeutral stays False, so ProcessNEF
                ' applies no gamma.
                Case "NIKON D1", "NIKON E5700", "E5700", "E5700.", "E8700", "E8700."

                    imageProfiles.imageIsType = dpImaging.imageFileType.dp_image_file_d1raw


                    Select Case iPreview
                        Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_actual
                            iMode = dpImaging.DeMosaicMode.FullSize
                        Case dpImaging.imageType.dp_image_large
                            Select Case dpSettings_Renamed.ImageDisplayQuality
                                Case dpImageQuality.Higher, dpImageQuality.Maximum
                                    iMode = dpImaging.DeMosaicMode.FullSize

                                Case dpImageQuality.Normal
                                    iMode = dpImaging.DeMosaicMode.HalfSize

                            End Select
                        Case dpImaging.imageType.dp_image_half
                            Select Case dpSettings_Renamed.ImageDisplayQuality
                                Case dpImageQuality.Maximum
                                    iMode = dpImaging.DeMosaicMode.FullSize

                                Case dpImageQuality.Normal, dpImageQuality.Higher
                                    iMode = dpImaging.DeMosaicMode.HalfSize

                            End Select


                        Case Else

                            'Cached tiny
                            iMode = dpImaging.DeMosaicMode.QuarterSize
                    End Select


                    useNeutral = False
                    NEFBMP = Me.GetNEF(NEFEXIF, MetaData, NEFMax, sngNEFRedGain, sngNEFGreenGain, sngNEFBlueGain, iMode, imageProfiles)

                Case "CANON EOS-1D", "CANON EOS-1D MARK II", "CANON EOS-1D MARK II N", "CANON EOS-1DS", "CANON EOS 20D", "CANON EOS 5D"

                    NEFBMP = Me.GetNEF(NEFEXIF, MetaData, NEFMax, sngNEFRedGain, sngNEFGreenGain, sngNEFBlueGain, iMode, imageProfiles)

                Case Else

                    ' An unknown model triggers the message once per process through the shared
                    ' bNewRawMessage flag. Later unknown files, and files without a make, are only
                    ' logged. NEFBMP stays 0, so the embedded preview is tried below.
                    If bNewRawMessage = False AndAlso MetaData.EXIF.Make IsNot Nothing Then
                        DevExpress.XtraEditors.XtraMessageBox.Show("Raw file: " & tmpimage.sFullPath & " from a " & MetaData.EXIF.Model & " Please check the DigitalPro website for updates. The current version will display preview images.")
                        bNewRawMessage = True
                    Else
                        dpLog("Raw file: " & tmpimage.sFullPath & " Error.", "", False)
                    End If
            End Select


            If NEFBMP <> 0 Then
                Dim tBoolean As Boolean = False
                ' ProcessNEF gets bProfile False, so the image is sharpened. A False result
                ' becomes -15.
                If ProcessNEF(NEFBMP, MetaData, useNeutral, tBoolean, imageProfiles, iPreview) Then
                    Return 0
                Else
                    Return -15
                End If
            Else
                ' With no raw bitmap, the embedded preview is tried once more, returning -21 if it
                ' fails, or -20 is returned when previews are not allowed.
                If tmpimage.TurboOkay Then
                    If LoadTurbo(tmpimage, True, iPreview) Then
                        Return 0
                    Else
                        Return -21
                    End If
                Else

                    Return -20
                End If
            End If

        Catch ex As System.Exception
            dpEx(ex, "Failed to Load NEF file: " & tmpimage.sFullPath, False)
            Return -10

        Finally
            ' For every return inside the main Try, the COM control is closed here and released
            ' through FreeCOM.
            If Not NEFEXIF Is Nothing Then
                NEFEXIF.Close()

                Dim o As Object = NEFEXIF
                winCode.FreeCOM(o)
            End If
        End Try

    End Function


    ''' <summary>
    ''' Prepares the raw control and requests a bitmap. ICC.iccGetProfiles picks a profile case,
    ''' BalanceNEF sets the model's color matrix, and SetNEFMap loads the D1 map, or for case -1 the
    ''' linear map when the NEFLinear registry value is nonzero. Any other case leaves the control's
    ''' map as it was. Gains are passed as percentages, so a red gain of 1.5 becomes 150. Returns
    ''' the bitmap handle, or 0 on error.
    ''' </summary>
    Private Function GetNEF(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef iNEFMAX As Integer, ByRef fRED As Single, ByRef fGREEN As Single, ByRef fBLUE As Single, ByRef iMode As dpImaging.DeMosaicMode, ByRef useProfiles As dpImaging.DisplayInfo) As Integer
        Dim iTemp As Integer

        Try

            iTemp = ICC.iccGetProfiles(useProfiles, eStruct, useProfiles.imageIsType)

            BalanceNEF(ctlEXIF, eStruct)

            Select Case iTemp

                Case 1 ' Nikon D1, D1 pro, D1X
                    ctlEXIF.SetDisplayProfilePaths("", "")

                    Call SetNEFMap(ctlEXIF, NEFMapType.NEFD1)

                Case -1 'Nikon D100

                    ctlEXIF.SetDisplayProfilePaths("", "")

                    If Val(GetSetting(SPLicense.RegName, "ICC", "NEFLinear", "0")) <> 0 Then
                        SetNEFMap(ctlEXIF, NEFMapType.NEFLinear)
                    Else
                        SetNEFMap(ctlEXIF, NEFMapType.NEFD1)

                    End If

                Case 0 'No Profile
                    ctlEXIF.SetDisplayProfilePaths("", "")
                    SetNEFMap(ctlEXIF, NEFMapType.NEFD1)

            End Select

            Return GetRawBitmap(eStruct, ctlEXIF, iNEFMAX, CSng(fRED * 100), CSng(fGREEN * 100), CSng(fBLUE * 100), iMode)

        Catch ex As System.Exception
            dpEx(ex, "Error getting Raw file.", False)
            Return 0
        Finally
            ' Disables the matrix on every path, so a later call starts without the previous
            ' model's coefficients.
            ctlEXIF.EnableMatrix(0)

        End Try


    End Function
    ''' <summary>
    ''' Selects which map text SetNEFMap sends to the raw control; Clear sends an empty string.
    ''' </summary>
    Public Enum NEFMapType
        NEFD1
        NEFLinear
        Clear
    End Enum

    ''' <summary>
    ''' Sends the chosen map text together with the fixed value 2048. Failures are logged, not
    ''' thrown, so GetNEF goes on with whatever map the control already holds.
    ''' </summary>
    Private Sub SetNEFMap(ByVal ctlExif As DPEXIFLib.DPEXIFCtrl, ByVal maptype As NEFMapType)

        Dim s As String = Nothing
        Try


            Select Case maptype
                Case NEFMapType.NEFD1
                    s = dpRaw.NEFD1.ToString
                Case NEFMapType.NEFLinear
                    s = dpRaw.NEFLinear.ToString
                Case NEFMapType.Clear
                    s = ""
            End Select

            ctlExif.SetNEFColorMapVBString(s, 2048)

        Catch ex As System.Exception
            dpEx(ex, "Failed to set colormap", False)
        Finally
            s = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Serialized per workspace by locking on Me. When IsRelease is true the gains are fixed at
    ''' 100, 100 and 100 and the computed ones are ignored. Otherwise each gain is truncated with
    ''' Int, so 149.9 becomes 149. Returns the control's bitmap handle, or 0 when the control is
    ''' Nothing or the call throws.
    ''' </summary>
    Friend Function GetRawBitmap(ByVal estruct As imageDB.ImageMetaData, ByRef ctlexif As DPEXIFLib.DPEXIFCtrl, ByVal NEFMax As Integer, ByVal fRed As Single, ByVal fGreen As Single, ByVal fBlue As Single, ByVal Mode As Integer) As Integer

        Dim rNEFBMP As Integer
        rNEFBMP = 0
        SyncLock Me
            rNEFBMP = 0
            If ctlexif Is Nothing Then
                GetRawBitmap = 0
            Else


                Try
                    If IsRelease() = True Then
                        rNEFBMP = ctlexif.GetNEFBitmap(NEFMax, 100, 100, 100, Mode)
                    Else
                        rNEFBMP = ctlexif.GetNEFBitmap(NEFMax, Int(fRed), Int(fGreen), Int(fBlue), Mode)
                    End If

                    GetRawBitmap = rNEFBMP

                    Exit Function

                Catch ex As System.Exception
                    dpEx(ex, "Error getting Raw bitmap for file: ", False)

                    GetRawBitmap = 0
                End Try
            End If
        End SyncLock

    End Function


    ''' <summary>
    ''' Enables the control's color matrix and writes a 3 x 3 set of coefficients per model, each
    ''' given by row, column and two integer values. The first and second model groups also get
    ''' larger diagonal values for color space "MODE3" and a change to the third row for
    ''' "FLUORESCENT" white balance. Returns True for the D2H, D200, D2HS, D2X and D1 cases, and
    ''' False for the first two groups and for unknown models, which leave the matrix untouched.
    ''' </summary>
    Private Function BalanceNEF(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData) As Boolean
        'simulate WB through ColorMatrix
        Dim NEFD1Changes As Boolean = False

        Dim DPC As DPEXIFLib.DPEXIFCtrl
        DPC = ctlEXIF


        Select Case UCase(eStruct.EXIF.Model)

            Case "NIKON D1H", "D1H", "NIKON D1X", "D1X", "NIKON D100", "D100"
                ctlEXIF.EnableMatrix(1)

                If UCase(eStruct.EXIF.Model) = "NIKON D100" Then
                    DPC.SetMatrixValue(0, 0, 115, 100)
                Else
                    DPC.SetMatrixValue(0, 0, 130, 100)
                End If

                DPC.SetMatrixValue(0, 1, -5, 100)
                DPC.SetMatrixValue(0, 2, -5, 100)

                DPC.SetMatrixValue(1, 0, 0, 10)

                If UCase(eStruct.EXIF.Model) = "NIKON D100" Then
                    DPC.SetMatrixValue(1, 1, 120, 100)
                Else

                    DPC.SetMatrixValue(1, 1, 100, 100)
                End If
                DPC.SetMatrixValue(1, 2, 0, 10)

                DPC.SetMatrixValue(2, 0, -10, 100)
                DPC.SetMatrixValue(2, 1, -10, 100)
                DPC.SetMatrixValue(2, 2, 130, 100)

                If eStruct.EXIF.ColorSpace = "MODE3" Then
                    DPC.SetMatrixValue(0, 0, 150, 100)
                    DPC.SetMatrixValue(1, 1, 115, 100)
                    DPC.SetMatrixValue(2, 2, 150, 100)
                End If

                If eStruct.EXIF.WB = "FLUORESCENT" Then
                    ctlEXIF.SetMatrixValue(2, 1, 1, 10)
                    ctlEXIF.SetMatrixValue(2, 2, 90, 100)
                End If

            Case "NIKON D70", "D70", "NIKON D50", "D50", "NIKON D70S", "D70S"

                ctlEXIF.EnableMatrix(1)



                DPC.SetMatrixValue(0, 0, 120, 100)
                DPC.SetMatrixValue(0, 1, -5, 100)
                DPC.SetMatrixValue(0, 2, -5, 100)

                DPC.SetMatrixValue(1, 0, 0, 10)
                DPC.SetMatrixValue(1, 1, 110, 100)
                DPC.SetMatrixValue(1, 2, 0, 10)

                DPC.SetMatrixValue(2, 0, -5, 100)
                DPC.SetMatrixValue(2, 1, -5, 100)
                DPC.SetMatrixValue(2, 2, 120, 100)

                If eStruct.EXIF.ColorSpace = "MODE3" Then
                    DPC.SetMatrixValue(0, 0, 150, 100)
                    DPC.SetMatrixValue(1, 1, 115, 100)
                    DPC.SetMatrixValue(2, 2, 150, 100)
                End If


                If eStruct.EXIF.WB = "FLUORESCENT" Then
                    ctlEXIF.SetMatrixValue(2, 1, 1, 10)
                    ctlEXIF.SetMatrixValue(2, 2, 90, 100)
                End If

            Case "NIKON D2H", "D2H"

                ctlEXIF.EnableMatrix(1)

                DPC.SetMatrixValue(0, 0, 140, 100)
                DPC.SetMatrixValue(0, 1, -7, 100)
                DPC.SetMatrixValue(0, 2, -7, 100)

                DPC.SetMatrixValue(1, 0, 0, 10)
                DPC.SetMatrixValue(1, 1, 100, 100)
                DPC.SetMatrixValue(1, 2, 0, 10)

                DPC.SetMatrixValue(2, 0, -5, 100)
                DPC.SetMatrixValue(2, 1, -20, 100)
                DPC.SetMatrixValue(2, 2, 145, 100)

                Return True

            Case "NIKON D200", "D200"

                ctlEXIF.EnableMatrix(1)

                DPC.SetMatrixValue(0, 0, 125, 100)
                DPC.SetMatrixValue(0, 1, -7, 100)
                DPC.SetMatrixValue(0, 2, -7, 100)

                DPC.SetMatrixValue(1, 0, 0, 10)
                DPC.SetMatrixValue(1, 1, 120, 100)
                DPC.SetMatrixValue(1, 2, 0, 10)

                DPC.SetMatrixValue(2, 0, -5, 100)
                DPC.SetMatrixValue(2, 1, -10, 100)
                DPC.SetMatrixValue(2, 2, 120, 100)


                Return True

            Case "D2HS", "NIKON D2HS"

                ctlEXIF.EnableMatrix(1)

                DPC.SetMatrixValue(0, 0, 230, 100)
                DPC.SetMatrixValue(0, 1, 0, 100)
                DPC.SetMatrixValue(0, 2, -7, 100)

                DPC.SetMatrixValue(1, 0, 0, 10)
                DPC.SetMatrixValue(1, 1, 100, 100)
                DPC.SetMatrixValue(1, 2, 0, 10)

                DPC.SetMatrixValue(2, 0, -5, 100)
                DPC.SetMatrixValue(2, 1, -5, 100)
                DPC.SetMatrixValue(2, 2, 150, 100)

                Return True

            Case "D2X", "NIKON D2X"

                ctlEXIF.EnableMatrix(1)


                DPC.SetMatrixValue(0, 0, 120, 100)
                DPC.SetMatrixValue(0, 1, -3, 100)
                DPC.SetMatrixValue(0, 2, -3, 100)

                DPC.SetMatrixValue(1, 0, -1, 10)
                DPC.SetMatrixValue(1, 1, 110, 105)
                DPC.SetMatrixValue(1, 2, -1, 10)

                DPC.SetMatrixValue(2, 0, -5, 100)
                DPC.SetMatrixValue(2, 1, -20, 100)
                DPC.SetMatrixValue(2, 2, 145, 100)
                Return True

            Case "NIKON D1", "D1"

                ' The D1 models run with the matrix disabled.
                ctlEXIF.EnableMatrix(0)
                Return True


            Case Else

        End Select

        DPC = Nothing
        Return False

    End Function

    ''' <summary>
    ''' Tries the embedded preview once. On failure it reloads tImage.Meta's volatile data and tries
    ''' once more, since LoadTurboThumbnail depends entirely on the offsets and lengths in
    ''' tImage.Meta.EXIF.
    ''' </summary>
    Friend Function LoadTurbo(ByVal tImage As clImage, ByVal bPreview As Boolean, Optional ByVal Quality As dpImaging.imageType = dpImaging.imageType.dp_image_half) As Boolean

        If LoadTurboThumbnail(tImage, bPreview, Quality) = True Then
            Return True
        Else
            tImage.Meta.ReloadVolatileData()
            Return LoadTurboThumbnail(tImage, bPreview, Quality)
        End If

    End Function

    ''' <summary>
    ''' Reads an embedded JPEG from a raw file, at an offset and length taken from metadata, and
    ''' decodes it into the workspace. Only an image larger than 300 x 300 counts as success. On
    ''' failure it tries a second, fixed position in the file.
    ''' </summary>
    Friend Function LoadTurboThumbnail(ByVal tImage As clImage, ByVal bPreview As Boolean, Optional ByVal Quality As dpImaging.imageType = dpImaging.imageType.dp_image_half) As Boolean

        Dim dScaleFactor As Atalasoft.Imaging.Codec.JpegScaleFactor = JpegScaleFactor.Factor1

        Dim bReturn As Boolean

        Dim lLength As Integer
        Dim s As MemoryStream

        ' With bPreview, the JPEG preview is used when it is longer than the turbo image, decoded
        ' at half scale except for full and actual views. Otherwise a turbo length between 1 and
        ' 10240000 bytes is used at full scale, and 240 * 240 = 57600 bytes as a last resort.
        If bPreview AndAlso tImage.Meta.EXIF.JPEGLen > 0 AndAlso tImage.Meta.EXIF.JPEGLen > tImage.Meta.EXIF.TurboLen Then

            lLength = tImage.Meta.EXIF.JPEGLen

            Select Case Quality
                Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_actual

                Case Else
                    'We really should use a faster scaling loading up high res images for print, etc.
                    dScaleFactor = JpegScaleFactor.Factor2

            End Select
        ElseIf tImage.Meta.EXIF.TurboLen > 0 And tImage.Meta.EXIF.TurboLen < 10 * 1024000 Then

            lLength = tImage.Meta.EXIF.TurboLen
            dScaleFactor = JpegScaleFactor.Factor1
        Else
            lLength = 240 * 240
            dScaleFactor = JpegScaleFactor.Factor1
        End If

        Dim lOff2 As Integer = 0

        ' The offset follows the same preference: JPEG offset when previewing, then the turbo
        ' offset, then a fixed default when no turbo offset is known.
        If bPreview AndAlso tImage.Meta.EXIF.JPEGOff > 0 Then
            lOff2 = tImage.Meta.EXIF.JPEGOff

        ElseIf tImage.Meta.EXIF.TurboOff > 0 Then
            lOff2 = tImage.Meta.EXIF.TurboOff

        ElseIf tImage.Meta.EXIF.TurboOff <= 0 Then
            lOff2 = 1404

        Else

        End If

        '--- Make sure NEF file exists
        If System.IO.File.Exists(tImage.sFullPath) = False Then
            Return False
        End If

        Dim fs1 As FileStream

        Try

            ' fs1 is shared by the marker check, the main read and the fallback read below.
            fs1 = New FileStream(tImage.sFullPath, FileMode.Open, FileAccess.Read)

            fs1.Seek(lOff2, SeekOrigin.Begin)

        Catch ex As System.Exception
            dpEx(ex, "Background load of Turbo Image", False)
            If Not fs1 Is Nothing Then
                fs1.Close()
            End If
            Return False
        End Try

        Dim bJPEGFound As Boolean
        Dim [sByte] As Integer
        Dim lByte As Integer

        Try

            'This byte search handles differences between the camera JPEGs within the meta data and those in the raw file itself.
            [sByte] = 0

            lByte = 0
            bJPEGFound = False

            Do
                lByte = fs1.ReadByte
                ' The bytes 255 then 216 are the JPEG start-of-image marker. After the check the
                ' stream steps back one byte, so the second byte is not consumed.
                If lByte = 255 Then
                    If fs1.ReadByte = 216 Then
                        bJPEGFound = True
                    End If
                    'Back up a byte b/c we skipped one already
                    fs1.Seek(-1, SeekOrigin.Current)
                End If

                [sByte] = [sByte] + 1

            Loop While 0 <> 0 AndAlso bPreview AndAlso bJPEGFound = False AndAlso [sByte] < 1000

            If bJPEGFound = True Then
                'Now after getting the starting point go back to the begining...
                fs1.Seek(-1 * [sByte], SeekOrigin.Current)


                Dim b() As Byte

                Try
                    ' ReDim b(lLength) allocates lLength + 1 bytes. Exactly lLength bytes are
                    ' requested, and a short read counts as failure.
                    ReDim b(lLength)

                    Dim FileLength As Integer
                    FileLength = fs1.Read(b, 0, lLength)

                    If FileLength = lLength Then
                        s = New MemoryStream(b)

                        ' Full-scale reads use IppJpegDecoder when IsIntel is true. Reduced scales
                        ' use JpegDecoder with the scale factor.
                        If dScaleFactor = JpegScaleFactor.Factor1 AndAlso (dpUtil.Utility.IsIntel()) Then
                            Dim IA As IppJpeg.IppJpegDecoder
                            IA = New IppJpeg.IppJpegDecoder

                            Me.Image = New AtalaImage(s, 0, IA, Nothing)

                        Else
                            Dim IA As JpegDecoder

                            IA = New JpegDecoder(dScaleFactor)
                            Me.Image = New AtalaImage(s, 0, IA, Nothing)

                        End If


                        If IsValid(Me.Image) _
                                     AndAlso Me.Image.Width > 300 _
                                     AndAlso Me.Image.Height > 300 Then

                            Dim lMult As Integer = 1
                            ' The recorded turbo size is the full preview size: a preview decoded
                            ' at Factor2 to 1500 x 1000 records 3000 x 2000.
                            Select Case dScaleFactor
                                Case JpegScaleFactor.Factor8
                                    lMult = 8
                                Case JpegScaleFactor.Factor4
                                    lMult = 4
                                Case JpegScaleFactor.Factor2
                                    lMult = 2
                                Case JpegScaleFactor.Factor1
                            End Select

                            tImage.Meta.EXIF.TurboHeight = Me.Image.Height * lMult
                            tImage.Meta.EXIF.TurboWidth = Me.Image.Width * lMult


                            bReturn = True

                            fs1.Close()
                        End If
                    Else
                        bReturn = False

                    End If

                Catch ex As System.Exception
                    dpEx(ex, "Failure loading turbo thumbnail: " & tImage.sFullPath, False)

                    bReturn = False
                Finally

                    s.Close()
                End Try
            Else
                bReturn = False
            End If
        Catch ex As System.Exception
            bReturn = False
        End Try

        '--- If we need to try a full turbo thumb do so now
        If bReturn = False Then
            Dim lTurboX As Integer

            ' Fallback read at a fixed position, accepted only if the byte after it is 255. The
            ' stream then steps back one byte, so the read starts on that 255.
            lTurboX = 4878
            fs1.Seek(lTurboX + 1, SeekOrigin.Begin)
            Dim lRet As Integer
            If fs1.ReadByte = 255 Then
                fs1.Seek(-1, SeekOrigin.Current)

                Try

                    Dim b() As Byte

                    ReDim b(lLength)

                    Dim FileLength As Integer
                    FileLength = fs1.Read(b, 0, lLength)

                    If FileLength = lLength Then
                        s = New MemoryStream(b)
                        Me.Image = New AtalaImage(s)
                        ' This read is at full scale with the default decoder, so the recorded
                        ' size is the decoded size, with the same 300 x 300 minimum.
                        If IsValid(Me.Image) AndAlso Me.Image.Width > 300 AndAlso Me.Image.Height > 300 Then
                            tImage.Meta.EXIF.TurboHeight = Me.Image.Height
                            tImage.Meta.EXIF.TurboWidth = Me.Image.Width

                            lRet = 0
                            bReturn = True

                        Else
                            lRet = -101
                            bReturn = False
                        End If
                    Else
                        bReturn = False
                        lRet = -96
                    End If
                Catch ex As System.Exception
                    lRet = -95
                Finally
                    If Not fs1 Is Nothing Then
                        fs1.Close()
                    End If
                    If Not s Is Nothing Then
                        s.Close()
                    End If

                End Try
                If lRet = 0 Then
                    bReturn = True
                Else
                    bReturn = False
                End If
            Else
                ' When the fallback marker is missing, the workspace image is cleared and the
                ' stream closed.
                Me.Image = Nothing
                If Not fs1 Is Nothing Then
                    fs1.Close()
                End If
            End If
        End If


        Return bReturn

    End Function


    ''' <summary>
    ''' Computes red, green and blue gains for GetNEF, with green defaulting to 1. For models other
    ''' than the D1 with positive red and blue EXIF biases, each gain is the EXIF bias times the
    ''' camera bias from GetCameraColorBias, e.g. 1.8 * 1.1 = 1.98; green is scaled only when its
    ''' EXIF bias is positive. Otherwise the camera defaults are used, scaled by the camera biases
    ''' when those are positive. Without MetaData, red and blue fall back to 1.
    ''' </summary>
    Friend Sub GetWhiteBalance(ByRef fRED As Single, ByRef fGREEN As Single, ByRef fBLUE As Single, ByRef fAdjust As Single, Optional ByRef UseImage As Atalasoft.Imaging.AtalaImage = Nothing)
        Dim b As exifCode.BiasArray

        fGREEN = 1

        If Not MetaData Is Nothing Then

            b = exifCode.GetCameraColorBias(MetaData)

            If MetaData.EXIF.Model <> "D1" AndAlso UCase(MetaData.EXIF.Model) <> "NIKON D1" AndAlso MetaData.EXIF.BiasArray_RBias > 0 AndAlso MetaData.EXIF.BiasArray_BBias > 0 Then
                fRED = (MetaData.EXIF.BiasArray_RBias * b.RBias)
                If MetaData.EXIF.BiasArray_GBias > 0 Then
                    fGREEN = (MetaData.EXIF.BiasArray_GBias * b.GBias)
                End If
                fBLUE = (MetaData.EXIF.BiasArray_BBias * b.BBias)
            ElseIf MetaData.EXIF.Model <> "D2X" AndAlso UCase(MetaData.EXIF.Model) <> "NIKON D2X" AndAlso MetaData.EXIF.BiasArray_RBias > 0 AndAlso MetaData.EXIF.BiasArray_BBias > 0 AndAlso MetaData.EXIF.Model <> "D1" AndAlso UCase(MetaData.EXIF.Model) <> "NIKON D1" Then

                fRED = (MetaData.EXIF.BiasArray_RBias)
                If MetaData.EXIF.BiasArray_GBias > 0 Then
                    fGREEN = (MetaData.EXIF.BiasArray_GBias)
                End If
                fBLUE = (MetaData.EXIF.BiasArray_BBias)
            Else


                If b.RBias > 0 AndAlso b.BBias > 0 Then
                    fRED = (b.RBias * b.RDefault)
                    fGREEN = (b.GBias * b.GDefault)
                    fBLUE = (b.BBias * b.BDefault)
                Else

                    fRED = (b.RDefault)
                    fGREEN = (b.GDefault)
                    fBLUE = (b.BDefault)
                End If


            End If

        Else
            'Panic
            fRED = 1
            fBLUE = 1
        End If


    End Sub
    ''' <summary>
    ''' Strength comes from the NEFSharpen registry value, default 150. A value from 1 to 500 gives
    ''' an unsharp amount of value / 500 and a matrix strength of value \ 10, so 150 gives 0.3 and
    ''' 15. Anything else gives 0.3 and 10. Full views use the unsharp mask; other view types use
    ''' the matrix sharpen.
    ''' </summary>
    Friend Sub SharpenNormal(ByVal Quality As dpImaging.imageType)
        Dim lSharp As Integer
        Dim newSharp As Double
        Dim lMatrixSharp As Integer

        Try

            lSharp = CInt(Val(GetSetting(SPLicense.RegName, "Settings", "NEFSharpen", "150")))

            If lSharp > 0 AndAlso lSharp <= 500 Then

                newSharp = (CDbl(lSharp) / 500.0#)
                lMatrixSharp = lSharp \ 10

            Else

                newSharp = 0.3
                lMatrixSharp = 10

            End If


            dpLog("Before Sharpen with width: " & Me.Image.Width.ToString & ", and bFast: " & Quality.ToString, "", False)


            Select Case Quality
                Case dpImaging.imageType.dp_image_full
                    Me.ApplyCommand(New ImageProcessing.Filters.UnsharpMaskCommand(0, newSharp, 1.2))

                Case Else
                    Me.ApplyCommand(New ImageProcessing.Filters.SharpenCommand(lMatrixSharp, 3))
            End Select
            dpLog("After Sharpen with matrix: ", "", False)


        Catch ex As System.Exception
            dpEx(ex, "Error sharpening image", False)
        End Try

    End Sub

    ''' <summary>
    ''' Cached for the process on first use: the screen profile if one is reported, otherwise sRGB.
    ''' A later display change does not replace the cached profile.
    ''' </summary>
    Friend Shared ReadOnly Property MonitorProfile() As Atalasoft.Imaging.ColorManagement.ColorProfile
        Get
            If mvar_MonitorProfile Is Nothing Then
                If ColorProfile.GetProfileFromScreen IsNot Nothing Then
                    mvar_MonitorProfile = ColorProfile.GetProfileFromScreen

                Else
                    mvar_MonitorProfile = ColorProfile.FromSrgb
                End If
            End If

            Return mvar_MonitorProfile
        End Get
    End Property

    Private Shared mvar_MonitorProfile As Atalasoft.Imaging.ColorManagement.ColorProfile


    ''' <summary>
    ''' Cached working-space profile loaded from the sICC_WORKING path, initializing the profile
    ''' paths first when that path is unset. If loading fails, sRGB is cached instead and returned
    ''' for the rest of the process.
    ''' </summary>
    Friend Shared ReadOnly Property AdobeRGB() As Atalasoft.Imaging.ColorManagement.ColorProfile
        Get
            If mvar_AdobeRGB Is Nothing Then
                Try
                    If DP.dpSettings_Renamed.sICC_WORKING Is Nothing Then
                        ICC.iccInitProfiles()
                    End If


                    mvar_AdobeRGB = New ColorProfile(DP.dpSettings_Renamed.sICC_WORKING)
                Catch ex As System.Exception
                    DP.dpEx(ex, "problem initializing Adobe RGB profile", False)
                    mvar_AdobeRGB = ColorProfile.FromSrgb
                End Try

            End If

            Return mvar_AdobeRGB

        End Get
    End Property

    Private Shared mvar_AdobeRGB As Atalasoft.Imaging.ColorManagement.ColorProfile


    ''' <summary>
    ''' Moves the image into the working space. 16-bit grayscale, gray-alpha, 1-bit and 4-bit images
    ''' are left as they are. CMYK is first turned into RGB, through the working profile when it
    ''' carries a profile. An untagged image is then just tagged with the working profile without
    ''' pixel conversion. A profile with an empty description or one starting with "Adobe RGB" is
    ''' kept. Any other profile is converted with relative colorimetric intent to 24-bit and
    ''' retagged.
    ''' </summary>
    Friend Sub ConvertToWorking()

        If Not (dpImaging.IsValid(Me.Image)) Then
            DP.dpLog("---- Invalid Image Panic: invalid image entering ConvertToWorking", "", True)
        End If

        Select Case Me.Image.PixelFormat
            Case PixelFormat.Pixel16bppGrayscale, PixelFormat.Pixel16bppGrayscaleAlpha, PixelFormat.Pixel1bppIndexed, PixelFormat.Pixel4bppIndexed
                Exit Sub
            Case PixelFormat.Pixel32bppCmyk


                If Me.Image.ColorProfile Is Nothing Then
                    Me.Image = Me.Image.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)

                Else


                    Dim cTrans As ColorTransform = New ColorTransform(Me.Image.ColorProfile, dpWorkspace.AdobeRGB)

                    ' CMYK with a profile is converted to 32bpp BGR in the working space; the
                    ' result then goes through the profile checks below.
                    Me.Image = cTrans.ConvertColorSpace(Me.Image, PixelFormat.Pixel32bppBgr)


                End If


        End Select

        If Me.Image.ColorProfile Is Nothing Then
            Me.Image.ColorProfile = dpWorkspace.AdobeRGB
        Else


            ' The comparison is case-insensitive on the first nine characters, so a description
            ' such as "Adobe RGB (1998)" is not converted.
            If Me.Image.ColorProfile.Description = "" OrElse UCase(Left(Me.Image.ColorProfile.Description, Len("Adobe RGB"))) = "ADOBE RGB" Then
                'do not try to convert Adobe Color Profile
            Else
                Try

                    Dim cTrans As ColorTransform = _
                                New ColorTransform(Me.Image.ColorProfile, _
                                dpWorkspace.AdobeRGB, _
                                Atalasoft.Imaging.ColorManagement.RenderingIntent.RelativeColorimetric)

                    Me.Image = cTrans.ConvertColorSpace(Me.Image, PixelFormat.Pixel24bppBgr)

                    'Make sure we have the right color profile
                    Me.Image.ColorProfile = dpWorkspace.AdobeRGB

                    If Not (dpImaging.IsValid(Me.Image)) Then
                        DP.dpLog("---- Invalid Image Panic: invalid image leaving ConvertToWorking", "", True)
                    End If

                Catch ex As System.Exception
                    ' If the transform fails, the image is forced to 24-bit, with its profile
                    ' dropped first so the change is a plain format conversion. It is then tagged
                    ' with the working profile unless it is grayscale.
                    dpEx(ex, "Converting image to Adobe RGB working space", False)
                    Try
                        If Me.Image.PixelFormat <> PixelFormat.Pixel24bppBgr Then
                            Me.Image.ColorProfile = Nothing
                            Dim atmpImage As Atalasoft.Imaging.AtalaImage
                            atmpImage = Me.Image.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)
                            Me.Image = atmpImage

                        End If
                        If Me.Image.PixelFormat <> PixelFormat.Pixel16bppGrayscale AndAlso Me.Image.PixelFormat <> PixelFormat.Pixel8bppGrayscale Then


                            Me.Image.ColorProfile = dpWorkspace.AdobeRGB

                        End If
                    Catch ex2 As System.Exception
                        dpEx(ex, "Converting image to 24-bit", False)
                    End Try

                End Try
            End If

        End If

    End Sub


    ''' <summary>
    ''' Converts the image to the monitor profile for display, assuming the working profile when it
    ''' has none. Grayscale formats keep their pixels, and every other format is converted to 24-bit
    ''' through MonitorProfile. Errors are logged and leave the image unchanged.
    ''' </summary>
    Friend Sub ConvertToMonitor()

        If Me.Image.ColorProfile Is Nothing Then
            Me.Image.ColorProfile = dpWorkspace.AdobeRGB
        End If

        Try

            Select Case (Me.Image.PixelFormat)
                Case PixelFormat.Pixel24bppBgr
                    Dim cTrans As ColorTransform = New ColorTransform(Me.Image.ColorProfile, dpWorkspace.MonitorProfile)
                    Dim aImage As AtalaImage = cTrans.ConvertColorSpace(Me.Image, PixelFormat.Pixel24bppBgr)
                    Me.Image = aImage

                Case PixelFormat.Pixel16bppGrayscale, PixelFormat.Pixel16bppGrayscaleAlpha, PixelFormat.Pixel8bppGrayscale

                Case Else
                    Dim cTrans As ColorTransform = New ColorTransform(Me.Image.ColorProfile, dpWorkspace.MonitorProfile)
                    Dim aImage As AtalaImage = cTrans.ConvertColorSpace(Me.Image, PixelFormat.Pixel24bppBgr)
                    Me.Image = aImage

            End Select

        Catch ex As System.Exception
            dpEx(ex, "Converting image to MonitorProfile", False)
        End Try

    End Sub


    ''' <summary>
    ''' Tags an untagged image with sRGB without converting its pixels; bForce replaces an existing
    ''' profile instead. A failed assignment is only logged.
    ''' </summary>
    Friend Sub AssignSRGB(Optional ByVal bForce As Boolean = False)

        If bForce = False AndAlso Not Me.Image.ColorProfile Is Nothing Then
            Exit Sub
        End If

        Dim tprofile As Atalasoft.Imaging.ColorManagement.ColorProfile
        tprofile = ColorProfile.FromSrgb

        If tprofile Is Nothing Then

            Exit Sub
        End If
        Try
            Me.Image.ColorProfile = tprofile
        Catch ex As System.Exception
            dpLog("unable to assign sRGB profile to image", "", True)

        End Try

    End Sub

    ''' <summary>
    ''' Same contract as AssignSRGB but with the working profile; a failed assignment jumps to Fix
    ''' and is dropped without logging.
    ''' </summary>
    Friend Sub AssignAdobeRGB(Optional ByVal bForce As Boolean = False)

        If bForce = False AndAlso Me.Image.ColorProfile IsNot Nothing Then
            Exit Sub
        End If

        Try
            Me.Image.ColorProfile = dpWorkspace.AdobeRGB
        Catch ex As System.Exception
            GoTo Fix
        End Try
        Exit Sub
Fix:

    End Sub

    ''' <summary>
    ''' Converts the image toward sRGB. The sRGB profile is cached in a Static local per instance,
    ''' falling back to the sICC_WEB file, and nothing happens if neither is available. An untagged
    ''' non-24-bit image becomes 24-bit tagged sRGB, while an untagged 24-bit one is left alone. A
    ''' matching sRGB description is kept, an empty description is only logged, and any other
    ''' profile goes through FixFormat with sRGB.
    ''' </summary>
    Friend Sub ConvertToSRGB()
        Static mrgbProfile As Atalasoft.Imaging.ColorManagement.ColorProfile

        Try
            If mrgbProfile Is Nothing Then

                mrgbProfile = ColorProfile.FromSrgb
            End If
        Catch ex As System.Exception
            dpEx(ex, "Failed to get sRGB from Libs, setting manually", False)
            Try
                If mrgbProfile Is Nothing Then

                    mrgbProfile = New ColorProfile(DP.dpSettings_Renamed.sICC_WEB)
                End If
            Catch ex2 As System.Exception

                dpEx(ex2, "Failed to set sRGB profile", False)
            End Try
        End Try

        If mrgbProfile Is Nothing Then
            Exit Sub
        End If

        If Me.Image.ColorProfile Is Nothing Then
            Try

                Select Case Me.Image.PixelFormat

                    Case PixelFormat.Pixel24bppBgr

                    Case Else
                        Dim rgbImage As AtalaImage = Me.Image.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)
                        Me.Image = rgbImage
                        Me.Image.ColorProfile = mrgbProfile


                End Select


            Catch ex As System.Exception
                dpEx(ex, "Converting image to 24-bit", False)

            End Try


        Else
            'Need to handle for other profiles that seem like sRGB

            If Me.Image.ColorProfile.Description = mrgbProfile.Description Then
                Exit Sub
            End If


            If Me.Image.ColorProfile.Description = "" Then
                DP.dpLog("Un-usable profile found", "", True)
            Else
                dpImaging.FixFormat(Me.Image, mrgbProfile)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Handles the base class DisposeImage event by logging only; the event arguments are left
    ''' unchanged.
    ''' </summary>
    Private Sub dpWorkspace_DisposeImage(ByVal sender As Object, ByVal e As Atalasoft.Imaging.ImageCancelEventArgs) Handles MyBase.DisposeImage
        DP.dpLog("IMAGE DISPOSING!", "", False)
        Return

    End Sub

    ''' <summary>
    ''' Shared, so the unknown-camera message in LoadNEF appears once per process rather than once
    ''' per file or per workspace.
    ''' </summary>
    Private Shared bNewRawMessage As Boolean
End Class
End Namespace
