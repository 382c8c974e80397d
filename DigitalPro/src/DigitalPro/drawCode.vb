' Renders image histograms into a viewer. drawHist computes brightness and per-channel histograms
' from a raster and keeps them in Static locals, so later calls can redraw without recomputing. It
' paints a fresh black image sized to the viewer and hands each value to DrawHistogramLine. That
' routine turns one count into a filled bar, scaled to the viewer's height and width. drawHist
' returns a text line giving the red, green and blue averages, or an empty string when nothing
' could be drawn.
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging.Drawing
Imports Atalasoft.Imaging.ImageProcessing
Namespace DigitalPro
Module drawCode
    ''' <summary>
    ''' Stride used when sampling bins to find the peak, so only even bins 0, 2, …, 254 set the
    ''' scale.
    ''' </summary>
    Const DRAW_HIST_OFFSET As Short = 2
    ''' <summary>
    ''' Draws a 10-pixel black diagonal from the top-left to the bottom-right corner directly on the
    ''' workspace image.
    ''' </summary>
    Public Sub drawtest(ByRef ctlImage As dpWorkspace)
        Try
            Dim cGS As Graphics
            cGS = ctlImage.Image.GetGraphics
            Dim cPen As New Pen(Color.Black, 10)

            cGS.DrawLine(cPen, 0, 0, ctlImage.Image.Width, ctlImage.Image.Height)
        Catch ex As Exception
            DP.dpEx(ex, "Tesing Drawing", True)
        End Try
    End Sub

    ''' <summary>
    ''' Reload=False redraws from the histograms kept by the previous call and ignores cRaster's
    ''' pixel data.
    ''' </summary>
    Public Function drawHist(ByRef ctlImage As WorkspaceViewer, ByVal cRaster As AtalaImage, Optional ByVal Reload As Boolean = True) As String
        Dim lMax, lComp As Integer
        Dim iRedOffset, iGreenOffset, iBlueOffset As Integer
        Dim i As Short
        Dim cBlackCanvas As Canvas
        Dim lRedSum, lBlueSum As Long
        Dim lGreenSum As Long
        Dim lBright, iRed, iGreen, iBlue As Integer
        Dim bAverage As Boolean = False
        Dim cWPF As PixelFormat
        Dim dAverageRed As Double
        Dim dAverageGreen As Double
        Dim dAverageBlue As Double
        Try
            Dim rVal As String
            cWPF = cRaster.PixelFormat
            ' Grayscale images have one channel, so all three colour histograms read channel 0 and
            ' come out identical. Other formats are treated as BGR, with blue at 0, green at 1 and
            ' red at 2.
            Select Case cWPF
                Case PixelFormat.Pixel16bppGrayscale, PixelFormat.Pixel8bppGrayscale
                    iRedOffset = 0
                    iGreenOffset = 0
                    iBlueOffset = 0
                Case Else
                    iRedOffset = 2
                    iGreenOffset = 1
                    iBlueOffset = 0
            End Select
            ' Static initialisers run only on the first call. The values then persist across
            ' calls, which is what makes Reload=False possible. On a first call with Reload=True
            ' the histograms are built twice.
            Static tBright As New Histogram(cRaster)
            Static BData() As Integer = tBright.GetBrightnessHistogram
            Static RData() As Integer = tBright.GetChannelHistogram(iRedOffset)
            Static GData() As Integer = tBright.GetChannelHistogram(iGreenOffset)
            Static BlueData() As Integer = tBright.GetChannelHistogram(iBlueOffset)

            If Reload Then
                tBright = New Histogram(cRaster)
                BData = tBright.GetBrightnessHistogram
                RData = tBright.GetChannelHistogram(iRedOffset)
                GData = tBright.GetChannelHistogram(iGreenOffset)
                BlueData = tBright.GetChannelHistogram(iBlueOffset)
            End If

            ' Replacing the viewer's image with a black 24-bit canvas of the control's size gives
            ' a blank background. Bars are drawn in the order white, red, green, blue, so later
            ' colours paint over earlier ones.
            ctlImage.Image = New AtalaImage(ctlImage.Width, ctlImage.Height, PixelFormat.Pixel24bppBgr, Color.Black)
            If dpImaging.IsValid(ctlImage.Image) Then
                cBlackCanvas = New Canvas(ctlImage.Image)
                lMax = 0
                ' The peak comes from brightness only. An odd bin, or a colour channel, that is
                ' taller gets clipped to lMax by the Math.Min calls below.
                For i = 0 To 255 Step DRAW_HIST_OFFSET
                    If BData(i) > lMax Then
                        lMax = BData(i)
                        If lMax > 10000 Then
                            'We will not manipulate too much.
                        End If
                    End If
                Next
                ' Every pixel falls in exactly one red bin, so summing red counts gives the pixel
                ' total used as the divisor for all three averages.
                lComp = 0
                For i = 0 To 255
                    lComp += RData(i)
                    lBright = Math.Min(BData(i), lMax)
                    iRed = Math.Min(RData(i), lMax)
                    iGreen = Math.Min(GData(i), lMax)
                    iBlue = Math.Min(BlueData(i), lMax)
                    ' Multiplying in Long keeps count × level (up to 255 times the pixel count)
                    ' from overflowing Integer.
                    lRedSum += CLng(RData(i)) * i
                    lGreenSum += CLng(GData(i)) * i
                    lBlueSum += CLng(BlueData(i)) * i
                    'Need to scale lMax to the scale of the height of the pictureBox.
                    DrawHistogramLine(ctlImage, cBlackCanvas, lBright, Color.White, i, lMax)
                    DrawHistogramLine(ctlImage, cBlackCanvas, iRed, Color.Red, i, lMax)
                    DrawHistogramLine(ctlImage, cBlackCanvas, iGreen, Color.Green, i, lMax)
                    DrawHistogramLine(ctlImage, cBlackCanvas, iBlue, Color.Blue, i, lMax)
                Next
                ' For example, 2 pixels at red 10 and 20 give lRedSum 30 and lComp 2, so the
                ' average is 15. VB's / yields a Double here.
                dAverageRed = lRedSum / lComp
                dAverageGreen = lGreenSum / lComp
                dAverageBlue = lBlueSum / lComp
                rVal = "Average Red: " & Format(dAverageRed, "###") & ", " & "Green: " & Format(dAverageGreen, "###") & ", " & "Blue: " & Format(dAverageBlue, "###")
            Else
                rVal = ""
            End If
            drawHist = rVal
        Catch ex As Exception
            DP.dpEx(ex, "Drawing Histogram", True)
            drawHist = ""
        End Try

    End Function
    ''' <summary>
    ''' Paints one filled bar for bin i. If iData is 0 or less, nothing is drawn, which also guards
    ''' the division by lMax when lMax is 0.
    ''' </summary>
    Private Sub DrawHistogramLine(ByVal ctlImage As WorkspaceViewer, ByVal tCanvas As Canvas, ByVal iData As Integer, ByVal lColor As Color, ByVal i As Integer, ByVal lMax As Integer)
        Dim iXlate As Double
        Dim cPT As Point
        Dim lOfs As Integer
        Dim lstart As Integer
        Dim lend As Integer
        If iData > 0 Then
            ' For example, iData 500, lMax 1000 and a height of 200 give a bar 100 pixels tall.
            iXlate = iData / lMax * ctlImage.Height
            If iXlate > 0 Then
                ' Spreads bins 0–255 across the control's width, with a minimum x of 1. For
                ' example, i=128 with width 510 gives x 256.
                lOfs = Math.Max(CInt(i / 255 * ctlImage.Width), 1)
                ' The factor is 1/255, so the bar is about one bin wide plus 1 pixel. For example,
                ' width 510 gives 2+1=3.
                lstart = Math.Max(CInt(0.00392156862745098 * ctlImage.Width), 1) + 1
                cPT = New Point(lOfs, ctlImage.Height)

                ' The rectangle is anchored at the bottom edge with a negative height, so it spans
                ' upward by iXlate pixels.
                lend = -1 * CInt(iXlate)
                Try
                    Dim rLine As Rectangle = New Rectangle(cPT, New Size(lstart, lend))
                    Dim cFill As SolidFill = New SolidFill(lColor)
                    tCanvas.DrawRectangle(rLine, New AtalaPen(lColor), cFill)
                Catch ex As Exception
                    ' The local Try means a failed bar is logged with the last argument False, and
                    ' the loop in drawHist goes on with the next bar.
                    DP.dpEx(ex, "Drawing Hist with Start: " & cPT.ToString & " End: " & lend.ToString & " I: " & i.ToString, False)
                End Try
            End If
        Else
            iXlate = 0
        End If
    End Sub
    Private Function drawScale(ByVal x As Integer) As Double
        drawScale = Math.Sqrt(x)
    End Function

    Public Function DrawSelected(ByVal ctlImage As dpWorkspace) As Integer


    End Function

End Module
End Namespace
