' Reduces TIFF images for display through two routes on top of the library's TiffDecoder.
' ReadScaledConvert asks the base decoder for a scaled frame and normalises it to 24-bit BGR using
' the AdobeRGB profile, falling back to an unconverted base read if anything throws. ReadInPieces
' builds a smaller image from a file without decoding the whole frame at once. It allocates a
' white canvas at the target size, reads horizontal bands of frame 0, shrinks each with
' nearest-neighbour resampling and overlays them at increasing Y offsets. Failures are logged
' through DP.dpEx and end in Nothing rather than an exception.
Imports Atalasoft.Imaging
Imports System.IO
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ColorManagement
Imports System.Drawing

Namespace DigitalPro
    Friend Class ResamplingTiffDecoder
        Inherits TiffDecoder

        ''' <summary>
        ''' Returns the scaled frame in 24bpp BGR, or Nothing when the base read yields nothing or
        ''' both read attempts fail.
        ''' </summary>
        Friend Overloads Function ReadScaledConvert(ByVal stream As System.IO.Stream, ByVal frameIndex As Integer, ByVal scaleFactor As Double, ByVal progress As Atalasoft.Imaging.ProgressEventHandler) As Atalasoft.Imaging.AtalaImage
            ' Static, so the profile is fetched on the first call and then reused by later calls
            ' on this decoder instance.
            Static adobeRGBProfile As ColorProfile = DigitalPro.dpWorkspace.AdobeRGB
            Try
                Dim imgResampled As AtalaImage = MyBase.ReadScaled(stream, frameIndex, scaleFactor, progress)
                If imgResampled Is Nothing Then
                    Return Nothing
                End If
                ' Images already in 24bpp BGR pass through untouched. Every other format is
                ' converted, with the profile guiding the colour mapping.
                Select Case imgResampled.PixelFormat
                    Case PixelFormat.Pixel24bppBgr
                        Return imgResampled
                    Case Else
                        'Convert to 24-bit to best preserve the data
                        Dim ccpf As New ChangePixelFormatCommand(PixelFormat.Pixel24bppBgr, adobeRGBProfile)
                        Dim irPixelFormat As ImageResults = ccpf.Apply(imgResampled)
                        ' When the command produced a separate image, the original is no longer
                        ' needed and is disposed. Otherwise the command handed back the same
                        ' object, which must stay alive because it is being returned.
                        If Not irPixelFormat.IsImageSourceImage Then
                            imgResampled.Dispose()
                            Return irPixelFormat.Image
                        Else
                            Return imgResampled
                        End If
                End Select
            Catch exResampled As Exception
                ' On any failure, including in the conversion, the frame is read again with the
                ' base decoder and returned in whatever pixel format it has.
                DP.dpEx(exResampled, "Failed to readscaled image", False)
                Try
                    Return MyBase.ReadScaled(stream, frameIndex, scaleFactor, progress)
                Catch exResampledBase As Exception
                    DP.dpEx(exResampled, "Failed to readscaled with base reader image", False)
                    Return Nothing
                End Try
            End Try
        End Function

        ''' <summary>
        ''' Target number of bands per image. Rounding of the band height can add one more, thin
        ''' band (see the loop below).
        ''' </summary>
        Private Const NumberOfPieces As Integer = 6

        Friend Function ReadInPieces(ByVal filename As String, ByVal ratio As Double) As Atalasoft.Imaging.AtalaImage
            Dim atalimg_Region As Atalasoft.Imaging.AtalaImage
            Dim atalimg_ResampledRegion As Atalasoft.Imaging.AtalaImage
            Dim iFrameIndex As Integer = 0
            ' The reader is used only for its BaseStream. It is closed on the early exits and in
            ' the outer Finally.
            Dim stRd As New StreamReader(filename)

            If Not IsValidFormat(stRd.BaseStream) Then
                stRd.Close()
                Return Nothing
            End If
            ' Rewinds after the format check so GetImageInfo parses the header from the start.
            stRd.BaseStream.Seek(0, SeekOrigin.Begin)

            Dim iiTiff As ImageInfo = GetImageInfo(stRd.BaseStream, iFrameIndex)

            ' A ratio above 1 is treated as a divisor. The resulting width then picks a fixed
            ' multiplier, so the ratio finally used is always 1 or less. Example: width 1000 with
            ' ratio 20 gives 50, which falls in 11..99, so the ratio becomes 1/10 and the canvas
            ' is 100 wide. With ratio 4 it gives 250, so the ratio becomes 1/2. A ratio of 1 or
            ' less is used directly as the multiplier.
            If ratio > 1 Then
                Dim nNewWidth As Integer = iiTiff.Size.Width / ratio
                If nNewWidth = 0 Then
                    ratio = 1
                Else
                    If nNewWidth = 1 Then
                        ratio = 1
                    Else
                        If nNewWidth = 2 Then
                            ratio = 1 / 2
                        Else
                            If nNewWidth = 3 Then
                                ratio = 0.3
                            Else
                                If nNewWidth = 4 Then
                                    ratio = 1 / 4
                                Else
                                    If nNewWidth = 5 Then
                                        ratio = 1 / 5
                                    Else
                                        If nNewWidth >= 6 AndAlso nNewWidth <= 10 Then
                                            ratio = 0.15
                                        Else
                                            If nNewWidth >= 11 AndAlso nNewWidth <= 99 Then
                                                ratio = 1 / 10
                                            Else
                                                ratio = 1 / 2
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Integer assignment rounds the product, for example 1000 * 0.5 = 500.
            Dim nNewImageWidth As Integer = iiTiff.Size.Width * ratio
            Dim nNewImageHeight As Integer = iiTiff.Size.Height * ratio
            Dim wsImage As New Workspace
            Try
                ' The canvas keeps the source pixel format and starts white, so any area no band
                ' covers stays white.
                wsImage.Image = New Atalasoft.Imaging.AtalaImage(nNewImageWidth, nNewImageHeight, iiTiff.PixelFormat, Color.White)
            Catch exAllocateScalableImage As Exception
                ' On an allocation failure, the canvas dimensions and the ratio are halved
                ' together so bands still fit the smaller canvas. GetTotalMemory(True) forces a
                ' collection before the one retry.
                DP.dpEx(exAllocateScalableImage, "Unable to allocate Atalimage for image", False)
                nNewImageWidth = nNewImageWidth \ 2
                nNewImageHeight = nNewImageHeight \ 2
                ratio = ratio / 2

                Try
                    DP.dpLog("Memory before GC is: " & GC.GetTotalMemory(False).ToString, "", True)
                    DP.dpLog("Memory after GC is: " & GC.GetTotalMemory(True).ToString, "", True)

                    wsImage.Image = New Atalasoft.Imaging.AtalaImage(nNewImageWidth, nNewImageHeight, iiTiff.PixelFormat, Color.White)
                Catch exAllocateSmallerRegion As Exception
                    DP.dpEx(exAllocateSmallerRegion, "Failed to allocate smaller TIFF region", False)
                    If Not stRd Is Nothing Then
                        stRd.Close()
                    End If
                    Return Nothing
                End Try

            End Try
            wsImage.AutoDispose = False

            ' Rounded, not truncated. Height 1000 gives 166.67, which becomes 167. With ratio 0.5
            ' the scaled band height is 167 * 0.5 = 83.5, which rounds to even and becomes 84.
            Dim nSliceHeight As Integer = iiTiff.Size.Height / NumberOfPieces
            Dim nOriginalWidth As Integer = iiTiff.Size.Width
            Dim sizeScaledBand As System.Drawing.Size = New System.Drawing.Size(nOriginalWidth * ratio, nSliceHeight * ratio)

            Dim szBand As Size = New Size(nOriginalWidth, nSliceHeight)

            Dim nScaledProgressY As Integer = 0

            ' One command is reused for every band and always outputs sizeScaledBand. A shorter
            ' final band is therefore stretched to the full scaled band height.
            Dim cmdResampleBand As New ResampleCommand(sizeScaledBand, ResampleMethod.NearestNeighbor)
            Try
                ' The step is fixed when the loop starts, so the shrinking of nSliceHeight below
                ' does not change it. For height 1003 with slice 167, starts run 0, 167, ..., 835,
                ' 1002, and the seventh band is 1 row tall.
                For nStartHeight As Integer = 0 To iiTiff.Size.Height - 1 Step nSliceHeight
                    Dim nEndHeight As Integer = nStartHeight + nSliceHeight
                    ' Clamps the last band so the region does not extend past the image bottom.
                    ' Example: height 1000, start 835, end 1002 gives a slice of 165.
                    If nEndHeight > iiTiff.Size.Height Then
                        nSliceHeight = iiTiff.Size.Height - nStartHeight
                        szBand = New Size(nOriginalWidth, nSliceHeight)
                    End If

                    ' Rewinds before every region read, just as before the header read.
                    stRd.BaseStream.Seek(0, SeekOrigin.Begin)

                    ' A failed read is retried once after a forced collection. A second failure
                    ' discards the canvas and returns Nothing.
                    Try
                        DP.dpLog(String.Format("Before ReadRegion Memory: {0:###,###,###,###}", GC.GetTotalMemory(False)), "", False)
                        atalimg_Region = ReadRegion(stRd.BaseStream, New Rectangle(New Point(0, nStartHeight), szBand), iFrameIndex, Nothing)
                        DP.dpLog(String.Format("After ReadRegion Memory: {0:###,###,###,###}", GC.GetTotalMemory(False)), "", False)
                    Catch exReadRegion As Exception
                        DP.dpEx(exReadRegion, "Failed to Read Region for file: " & filename, False)
                        If Not atalimg_Region Is Nothing Then
                            atalimg_Region.Dispose()
                        End If

                        DP.dpLog("After ReadRegion Exception Memory: " & GC.GetTotalMemory(False).ToString, "", False)

                        Try
                            If Not atalimg_Region Is Nothing Then
                                atalimg_Region.Dispose()
                            End If
                            GC.Collect()

                            DP.dpLog("Before GC ReadRegion Memory: " & GC.GetTotalMemory(False).ToString, "", False)
                            atalimg_Region = ReadRegion(stRd.BaseStream, New Rectangle(New Point(0, nStartHeight), szBand), iFrameIndex, Nothing)
                            DP.dpLog("After GC ReadRegion Memory: " & GC.GetTotalMemory(False).ToString, "", False)
                        Catch exReadRegion2nd As Exception
                            If Not atalimg_Region Is Nothing Then
                                atalimg_Region.Dispose()
                            End If
                            DP.dpEx(exReadRegion2nd, "Exception within exception!", False)
                            wsImage.Dispose()
                            Return Nothing
                        End Try

                    End Try

                    Try
                        ' The Finally disposes the full-resolution band whether or not resampling
                        ' succeeded, so only the scaled band survives to the overlay.
                        atalimg_ResampledRegion = cmdResampleBand.Apply(atalimg_Region).Image
                    Catch exResample As Exception
                        DP.dpEx(exResample, "Failed to Resample Region for file: " & filename, False)
                        atalimg_Region.Dispose()
                        wsImage.Dispose()
                        Return Nothing

                    Finally
                        If Not atalimg_Region Is Nothing Then
                            atalimg_Region.Dispose()
                        End If
                    End Try

                    Try
                        ' Places the scaled band at the running offset. With band height 84 the
                        ' offsets are 0, 84, 168, and so on.
                        wsImage.ApplyCommand(New ImageProcessing.OverlayCommand(atalimg_ResampledRegion, New Point(0, nScaledProgressY)))
                    Catch exOverlay As Exception
                        DP.dpEx(exOverlay, "Failed to Overlay Region for file: " & filename, False)
                        atalimg_Region.Dispose()
                        atalimg_ResampledRegion.Dispose()

                        wsImage.Dispose()
                        Return Nothing
                    End Try

                    Try
                        DP.dpLog(String.Format("Before Dispose Memory: {0:###,###,###,###}", GC.GetTotalMemory(False)), "", False)
                        atalimg_Region.Dispose()
                        atalimg_ResampledRegion.Dispose()
                        DP.dpLog(String.Format("After Dispose Memory: {0:###,###,###,###}", GC.GetTotalMemory(False)), "", False)
                    Catch exDisposeOfRegions As Exception
                        DP.dpEx(exDisposeOfRegions, "Failed to dispose of regions for file: " & filename, False)
                    End Try

                    ' Advances by the fixed scaled band height, even for a clamped last band,
                    ' because resampling always outputs that height.
                    nScaledProgressY += sizeScaledBand.Height
                Next
                ' The canvas image is returned without disposing the workspace, so it outlives
                ' this call. The Finally still closes the file and releases leftover band images.
                Return wsImage.Image
            Catch exReadResample As Exception
                DP.dpEx(exReadResample, "Failed to use region based reader! on: " & filename, False)
                wsImage.Dispose()
                Return Nothing
            Finally
                If Not stRd Is Nothing Then
                    stRd.Close()
                End If
                If Not atalimg_Region Is Nothing Then
                    atalimg_Region.Dispose()
                End If
                If Not atalimg_ResampledRegion Is Nothing Then
                    atalimg_ResampledRegion.Dispose()
                End If

            End Try
        End Function
    End Class
End Namespace
