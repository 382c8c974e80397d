' Lays out a grid of images as a printable contact sheet on a DevExpress printing system, with
' optional captions under each image, a page title and a footer. The constructor takes the
' printing system, a SortedList whose values are clImage objects and an optional progress bar, and
' it sets default margins. PrintContactSheet then reads a PrintTemplate and sizes the grid cells
' in document units (1/300 inch). It loads and fits each image and emits image and caption bricks
' between ps.Begin and ps.End. Header and footer text passes through TextReplace and is drawn as
' page-info bricks, and PrintImage is a standalone byte-array-to-Bitmap helper.
Option Explicit On 
Option Strict On

Namespace DigitalPro
Friend Class clContactSheet
	''' <summary>
	''' Layout settings for one contact sheet. Margins are multiplied by 100 when copied to page
	''' settings and spacings by 300 document units, so both are given in inches. bHeader controls
	''' both the page title and the footer.
	''' </summary>
	Friend Structure PrintTemplate
		Public Name_Renamed As String
		Public Description As String
		Public ImagesAcross As Short
		Public ImagesDown As Short
		Public SpaceVertical As Single
		Public SpaceHorizontal As Single
		Public PortraitMode As Boolean
		Public SideMargin As Single
		Public TopMargin As Single
		Public BottomMargin As Single
		Public PrintPageTitle As Boolean
		Public PageTitle As String
		Public PageFooter As String
		Public FontName As String
		Public FontSize As Single
		Public TitleFontSize As Single
		Public bHeader As Boolean
		Public bImageNames As Boolean
		Public bImageDescription As Boolean
	End Structure
	

    ''' <summary>
    ''' Declared WithEvents so that ps_StartPrint receives StartPrint.
    ''' </summary>
    Private WithEvents ps As DevExpress.XtraPrinting.PrintingSystem
    Private pb As DevExpress.XtraEditors.ProgressBarControl
    ''' <summary>
    ''' Values are clImage objects, read by index in the list's sorted key order. Print position n
    ''' takes the value at index n-1.
    ''' </summary>
    Private printImages As SortedList

    ''' <summary>
    ''' The default margins here are replaced by PrintContactSheet only where the template gives a
    ''' positive value.
    ''' </summary>
    Public Sub New(ByVal ps As DevExpress.XtraPrinting.PrintingSystem, ByVal images As SortedList, ByVal cPB As DevExpress.XtraEditors.ProgressBarControl)
        Me.ps = ps
        Me.printImages = images
        Me.pb = cPB
        Me.ps.PageSettings.LeftMargin = 75
        Me.ps.PageSettings.RightMargin = 75
        Me.ps.PageSettings.TopMargin = 100
        Me.ps.PageSettings.BottomMargin = 100
    End Sub

	''' <summary>
	''' Returns Nothing for a null array or for bytes that fail to decode, because the exception is
	''' swallowed. The decoded image is copied into a new Bitmap so the stream and the original
	''' image can be released before returning.
	''' </summary>
	Public Shared Function PrintImage(ByVal b As Byte()) As Image
		If b Is Nothing Then
			Return Nothing
		End If

		Dim tempImage As Image = Nothing
		Dim mStream As System.IO.MemoryStream = New System.IO.MemoryStream

		mStream.Write(b, 0, b.Length)
		mStream.Position = 0

		Try
            Dim bi As Image = Image.FromStream(mStream)
            tempImage = New Bitmap(bi)

			bi.Dispose()

		Catch
		End Try

		mStream.Close()

		Return tempImage

	End Function


	Private Function rowText(ByVal row As DataRow, ByVal i As Integer) As String
		Return row.ItemArray.GetValue(i).ToString
	End Function


	Friend Function PrintContactSheet(ByVal tPrintTemplate As PrintTemplate, ByVal cPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer, ByVal iccRequest As dpImaging.DisplayInfo) As Boolean
		Dim i As Integer
		Dim ii As Integer
		Dim Font As Font
		Dim TitleFont As Font
		Dim iCol As Integer
		Dim iRow As Integer
		Dim e As Integer		' Error passing back from functions.
		Dim tempImage As clImage
		Dim iWidth As Integer ' Calculated Maximum Width, used for diagnostics
		Dim iHeight As Integer ' Calculated Maximum Height, used for diagnostics

		Dim ImagesX As Integer		' Current image location, column
		Dim ImagesY As Integer		' Current image location, row
		Dim CurrentPrintImage As Integer '' Current image for this particular page
		Dim CurrentRow As Integer	' Current vertical position
		Dim CurrentCol As Integer	' Current horiz position
		Dim iPageTotal As Integer	' Total Pages
		Dim sCaption As String


		Dim Cancel As Boolean
        Dim OurPrinter As System.Drawing.Printing.PrinterSettings
		Dim bPHM As Boolean ' Is the Printing Hold point enabled?
		Dim bMultiplePrintJobs As Boolean ' Are we splitting the print job into one job per page.
        Const iResolution As Short = 300
        ' Converts the title point size to document units (1/300 inch), so a 12 pt title becomes
        ' 12 * 300 / 72 = 50 units.
        Dim font100 As Font = New Font(tPrintTemplate.FontName, CSng(tPrintTemplate.TitleFontSize * (iResolution / 72)), FontStyle.Bold, GraphicsUnit.Document)
        Dim iMinusMargin As Integer

        Dim sval As String = GetSetting(dp.SPLicense.RegName, "Settings", "SplitPrintJobs", "0")
		If Val(sval) <> 0 Then
			bMultiplePrintJobs = True
		Else
			bMultiplePrintJobs = False
		End If

		' Create the Font Object:

		Try
			' A missing or non-positive size falls back to 8 pt so the caption font can still be
			' built.
			If tPrintTemplate.FontSize <= 0 Then
				tPrintTemplate.FontSize = 8
			End If

			Font = New Font(tPrintTemplate.FontName, tPrintTemplate.FontSize, FontStyle.Regular)

		Catch ex As Exception
			dp.dpEx(ex, "Failure creating caption font", True)
		End Try


		Dim gr As DevExpress.XtraPrinting.BrickGraphics = ps.Graph
		gr.Modifier = DevExpress.XtraPrinting.BrickModifier.DetailHeader
		gr.PageUnit = GraphicsUnit.Document
		Try
			With Me.ps.PageSettings
				If tPrintTemplate.PortraitMode = True Then
					ps.PageSettings.Landscape = False
				Else
					ps.PageSettings.Landscape = True
				End If
				If tPrintTemplate.SideMargin > 0 Then
					.LeftMargin = CInt(tPrintTemplate.SideMargin * 100)
					.RightMargin = CInt(tPrintTemplate.SideMargin * 100)
				End If
				If tPrintTemplate.BottomMargin > 0 Then
                    .BottomMargin = CInt(tPrintTemplate.BottomMargin * 100)
				End If

				' With a header, the title font's height is added to the top margin so the grid
				' starts below the title.
				If tPrintTemplate.bHeader = True Then
					iMinusMargin = font100.Height
				Else
					iMinusMargin = 0
				End If

				If tPrintTemplate.TopMargin > 0 Then
					.TopMargin = CInt(tPrintTemplate.TopMargin * 100 + iMinusMargin)
				End If

			End With


            ' Usable page size is in hundredths of an inch, and multiplying by 3 gives document
            ' units. For example, 750 wide becomes 2250.
            iWidth = CInt(Me.ps.PageSettings.UsablePageSize.Width * (iResolution / 100))
            iHeight = CInt(Me.ps.PageSettings.UsablePageSize.Height * (iResolution / 100))

			Cursor.Current = Cursors.WaitCursor
			' Holds the number of images per page until the loop reuses it as the running image
			' index. A zero grid dimension makes the lines below throw, and the Catch then exits
			' returning False.
			CurrentPrintImage = CShort(tPrintTemplate.ImagesAcross * tPrintTemplate.ImagesDown)
			' Cell width is what remains after one horizontal gap per column, shared equally among
			' the columns. For example, (2250 - 3 * 0.1 * 300) / 3 = 720.
			CurrentCol = CInt((iWidth - (tPrintTemplate.ImagesAcross * tPrintTemplate.SpaceHorizontal * iResolution)) / tPrintTemplate.ImagesAcross)
			' Cell height is the page height per row minus the vertical gap and the height of one
			' caption line, which leaves room for the caption drawn under each cell.
			CurrentRow = CInt(((iHeight / tPrintTemplate.ImagesDown) - (tPrintTemplate.SpaceVertical * iResolution)) - DevExpress.XtraPrinting.BrickGraphics.MeasureString("CAPTION", Font, CurrentRow, New StringFormat, GraphicsUnit.Document).Height)
			' Ceiling of images over images per page. With 9 per page, 10 images give 9 \ 9 + 1 =
			' 2 pages and 9 images give 8 \ 9 + 1 = 1 page.
			iPageTotal = (printImages.Count - 1) \ CurrentPrintImage + 1

		Catch ex As Exception
			dp.dpError("Initializing Printer")
			Cursor.Current = Cursors.Default
			Exit Function
		End Try

		Try
			ps.Begin()

			gr.Modifier = DevExpress.XtraPrinting.BrickModifier.DetailHeader
			gr.StringFormat = gr.StringFormat.ChangeLineAlignment(StringAlignment.Center)
			gr.BorderColor = Color.Black
			gr.Font = New Font("Arial", 8)
			gr.PageUnit = GraphicsUnit.Document

            Dim pageDepth As Integer = CInt(gr.ClientPageSize.Height)
            Dim pageWidth As Integer = CInt(gr.ClientPageSize.Width)

			gr.BorderColor = Color.White
			gr.Modifier = DevExpress.XtraPrinting.BrickModifier.DetailHeader

			setProgress(5)	' start the progress bar

			' The row count covers every image with one row to spare. For example, 10 images 3
			' across give rows 1 to 4, and positions 11 and 12 are skipped by the bounds check
			' below. Y keeps growing with the row across the whole job, and no explicit page break
			' is issued here.
			For iRow = 1 To printImages.Count \ tPrintTemplate.ImagesAcross + 1
				For iCol = 1 To tPrintTemplate.ImagesAcross
					Dim printRowText As String
					Dim printRow As DataRow
					Dim scaleRect As RectangleF
					Dim tempWKS As dpWorkspace
					Dim imageStyle As dpImaging.imageType

					CurrentPrintImage = (iRow - 1) * tPrintTemplate.ImagesAcross + iCol
                    ' Maps progress from 5 to 100 across the images. Image 5 of 10 gives 5 +
                    ' CInt(47.5) = 53, since CInt rounds half to even. Empty cells past the last
                    ' image would exceed 100 without the Math.Min cap, and Math.Max prevents
                    ' division by zero.
                    setProgress(Math.Min(5 + CInt(CurrentPrintImage / Math.Max(printImages.Count, 1) * 95), 100))

					' Lets the UI repaint the preview and progress bar while this loop runs on the
					' UI thread.
					dp.dpDoEvents()


					'Print Image
					If CurrentPrintImage <= printImages.Count Then
						tempImage = CType(printImages.GetByIndex(CurrentPrintImage - 1), clImage)

						tempWKS = New dpWorkspace
						' Images whose metadata width is under half the cell width load with the
						' half style. All others, including those without metadata, load full.
						If Not tempImage.Meta Is Nothing AndAlso tempImage.Meta.Width < CurrentCol / 2 Then
							imageStyle = dpImaging.imageType.dp_image_half
						Else
							imageStyle = dpImaging.imageType.dp_image_full
						End If
						e = tempImage.LoadFile(tempWKS, -1, imageStyle, iccRequest, True, False, Nothing, False)

						' A load failure or an empty image skips only this cell, and the loop
						' moves on to the next column.
						If e <> 0 OrElse tempWKS.Image.Width <= 0 OrElse tempWKS.Image.Height <= 0 Then
							dp.dpError("Unable to print: " + tempImage.sFullPath + " with width: " + tempWKS.Image.Width.ToString + ", height: " + tempWKS.Image.Height.ToString)
							Continue For
						End If

						tempImage.SizeToFit(tempWKS, CurrentCol, CurrentRow, True, False, dpImaging.imageType.dp_image_full)
						cPreview.Image = tempWKS.ImageClone
						cPreview.Refresh()
						Dim bm As Bitmap = tempWKS.Image.ToBitmap
						' The workspace is disposed only after the bitmap and the preview clone
						' have been taken from it.
						tempWKS.Dispose()


						' An image proportionally wider than the cell is fitted to the cell width
						' and centred vertically. For example, with a 720x600 cell a 1000x500
						' bitmap gets height 360 and is offset 120 down.
						If CDbl(bm.Width) / CDbl(bm.Height) > CDbl(CurrentCol) / CDbl(CurrentRow) Then
							Dim newHeight As Integer = CInt(CurrentCol * (CDbl(bm.Height) / CDbl(bm.Width)))

							' Cell origin is one unit in from the edge plus one cell and one gap
							' per preceding row. The column X on the next line follows the same
							' rule.
							Dim CurrentY As Single = 1 + ((iRow - 1) * (CurrentRow + (tPrintTemplate.SpaceVertical * iResolution)))
							Dim newY As Single = CInt(CurrentY + (CurrentRow - newHeight) / 2)
							' scaleRect is the full cell, not the drawn image, and the caption
							' below is positioned from it.
							scaleRect = New RectangleF(1 + ((iCol - 1) * (CurrentCol + (tPrintTemplate.SpaceHorizontal * iResolution))), CurrentY, CurrentCol, CurrentRow)
                            Dim printRect As New RectangleF(scaleRect.X, newY, CurrentCol, newHeight)
                            Dim tBrick As DevExpress.XtraPrinting.ImageBrick = gr.DrawImage(bm, printRect)
                            If tBrick Is Nothing Then
                                printRowText = "Unable to render image: " + tempImage.sFullPath _
                                             + " for printing with error: " + Format(e, "") + ". If this problem continues, please turn on the 'Split Print Jobs' checkbox in Tools->Options->Settings for improved printer compatibility."
                                If DevExpress.XtraEditors.XtraMessageBox.Show(printRowText, "", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then
                                    ' Cancel leaves at once, and the Finally block still calls
                                    ' ps.End.
                                    Exit Function
                                End If

                            End If
						Else
							' A taller image is fitted to the cell height and centred
							' horizontally. For example, a 500x1000 bitmap in a 720x600 cell gets
							' width 300 and is offset (720 - 300) / 2 = 210.
							Dim newWidth As Integer = CInt(CurrentRow * (CDbl(bm.Width) / CDbl(bm.Height)))

							Dim CurrentY As Single = 1 + ((iRow - 1) * (CurrentRow + (tPrintTemplate.SpaceVertical * iResolution)))
							Dim newY As Single = CurrentY
							Dim CurrentX As Double = 1 + ((iCol - 1) * (CurrentCol + (tPrintTemplate.SpaceHorizontal * iResolution)))
							Dim newX As Double = CurrentX + ((CurrentCol - newWidth) / 2)

							scaleRect = New RectangleF(CSng(CurrentX), CurrentY, CurrentCol, CurrentRow)
							Dim printRect As New RectangleF(CSng(newX), newY, newWidth, CurrentRow)
                            Dim tBrick As DevExpress.XtraPrinting.ImageBrick = gr.DrawImage(bm, printRect)
                            If tBrick Is Nothing Then
                                printRowText = "Unable to render image: " + tempImage.sFullPath _
                                             + " for printing with error: " + Format(e, "") + ". If this problem continues, please turn on the 'Split Print Jobs' checkbox in Tools->Options->Settings for improved printer compatibility."
                                If DevExpress.XtraEditors.XtraMessageBox.Show(printRowText, "", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then
                                    Exit Function
                                End If

                            End If

                        End If

                        If tPrintTemplate.bImageNames = True OrElse tPrintTemplate.bImageDescription = True Then

                            If tPrintTemplate.bImageNames = True Then
                                printRowText = tempImage.sTitle
                            Else
                                printRowText = ""
                            End If
                            ' The IPTC caption is added only when every link in the metadata chain
                            ' is present and the caption is non-empty. It is joined to the title
                            ' with " || " when both exist.
                            If tPrintTemplate.bImageDescription = True AndAlso Not tempImage.Meta Is Nothing AndAlso Not tempImage.Meta.IPTC Is Nothing AndAlso Not tempImage.Meta.IPTC.Caption Is Nothing AndAlso tempImage.Meta.IPTC.Caption <> "" Then
                                If printRowText <> "" Then
                                    printRowText += " || " + tempImage.Meta.IPTC.Caption
                                Else
                                    printRowText = tempImage.Meta.IPTC.Caption
                                End If
                            End If

                            Dim sfWidth As SizeF = gr.MeasureString(printRowText)
                            Dim textWidth As Single = sfWidth.Width

                            If Len(printRowText) > 0 Then
                                ' The caption font stays set on gr for the rest of the job,
                                ' replacing the Arial 8 set after ps.Begin.
                                gr.Font = Font
                                ' Half the unused cell width, clamped at zero, so the text is
                                ' centred in the cell and a caption wider than the cell starts at
                                ' the cell's left edge.
                                Dim cWidth As Single = CSng(Math.Max(0, (CurrentCol - gr.MeasureString(printRowText, CurrentCol).Width) / 2))
                                Dim newX As Single = scaleRect.Left + cWidth
                                ' Placed directly under the cell in the caption strip that was
                                ' subtracted from CurrentRow.
                                Dim caption As RectangleF = New RectangleF(newX, scaleRect.Top + CurrentRow, CurrentCol - cWidth, gr.MeasureString(printRowText).Height)


                                gr.DrawString(printRowText, caption)
                            End If
                        End If

					End If
				Next
			Next

			' Print the Header
			If tPrintTemplate.bHeader = True Then
				' Title and footer are emitted once after the grid; their header/footer modifiers
				' make the printing system place them on the pages.
				If tPrintTemplate.PageTitle <> "" Then
					Dim s As String
					s = TextReplace(tPrintTemplate.PageTitle, iPageTotal, printImages.Count)
					PrintPageTitle(gr, font100, s)
				End If
			End If

			If tPrintTemplate.bHeader = True Then
				If tPrintTemplate.PageFooter <> "" Then
					Dim s As String
					s = TextReplace(tPrintTemplate.PageFooter, iPageTotal, printImages.Count)
					PrintPageFooter(gr, Font, s)
				End If
			End If

		Catch ex As Exception
			dp.dpEx(ex, "Printing Error", True)

		Finally
            ps.End()
			Cursor.Current = Cursors.Default
		End Try


		Return bPHM
	End Function

	Private Sub InitProgressBar(ByVal i As Integer)

	End Sub

	''' <summary>
	''' A null progress bar is allowed. Refresh forces a repaint because the loop keeps the UI
	''' thread busy.
	''' </summary>
	Private Sub setProgress(ByVal i As Integer)
		If Not pb Is Nothing Then
			pb.EditValue = i
			pb.Refresh()
		End If

	End Sub

    Private Sub PrintPageFooter(ByVal gr As DevExpress.XtraPrinting.BrickGraphics, ByVal FooterFont As Font, ByVal sFooter As String)
        ' The page-footer modifier places the brick in the footer area of the pages.
        ' PageInfo.Number puts the page number where TextReplace left {0}.
        gr.Modifier = DevExpress.XtraPrinting.BrickModifier.InnerPageFooter
        gr.Font = New Font("Arial", 8, FontStyle.Underline)
        gr.BackColor = Color.Transparent
        Dim outline As DevExpress.XtraPrinting.BorderSide = DevExpress.XtraPrinting.BorderSide.None

        Dim X As Single = 0
        Dim Y As Single = 0
        Dim w As Single = gr.MeasureString(sFooter).Width
        Dim h As Single = gr.MeasureString(sFooter).Height
        Dim r As New RectangleF(X, Y, w, h)
        Dim brick As DevExpress.XtraPrinting.PageInfoBrick = gr.DrawPageInfo(DevExpress.XtraPrinting.PageInfo.Number, sFooter, Color.Blue, r, outline)
        brick.Alignment = DevExpress.XtraPrinting.BrickAlignment.Center
        brick.LineAlignment = DevExpress.XtraPrinting.BrickAlignment.Center
        brick.AutoWidth = True

        Const iResolution As Integer = 300

        ' The logo path comes from user settings and is drawn only when the file exists. It is
        ' resampled to 300x300 pixels and aligned to the far side of the footer.
        Dim sLogo As String = GetSetting(dp.SPLicense.RegName, "UserInfo", "Logo", "")
        If System.IO.File.Exists(sLogo) = True Then
            Dim tempImage As New dpWorkspace
            With tempImage
                .Open(sLogo)
                .ApplyCommand(New Atalasoft.Imaging.ImageProcessing.ResampleCommand(New Size(iResolution, iResolution), Atalasoft.Imaging.ImageProcessing.ResampleMethod.BiCubic))
                Dim pageImage As DevExpress.XtraPrinting.PageImageBrick = gr.DrawPageImage(tempImage.Image.ToBitmap, New RectangleF(0, 0, tempImage.Image.Width, tempImage.Image.Height), DevExpress.XtraPrinting.BorderSide.None, Color.Transparent)
                pageImage.Alignment = DevExpress.XtraPrinting.BrickAlignment.Far
                pageImage.LineAlignment = DevExpress.XtraPrinting.BrickAlignment.Center
            End With
        End If

    End Sub
	''' <summary>
	''' Expands #DATE# (long date), #USER#, #PAGE#, #PAGETOTAL# and #TOTAL# into a format string for
	''' a page-info brick.
	''' </summary>
	Private Function TextReplace(ByVal tString As String, ByVal iPageTotal As Integer, ByVal iCount As Integer) As String
		Dim s1 As String = Replace(tString, "#DATE#", Format(Date.Now, "D"))
		Dim s2 As String = Replace(s1, "#USER#", dp.SPLicense.UserName)

		'Replace "#PAGE# with the page number's place, which the page info brick fills on each page.
		Dim s3 As String = Replace(Replace(Replace(s2, "{", "{{"), "}", "}}"), "#PAGE#", "{0}")

		' Replace "#PAGETOTAL# with the page total.
		Dim s5 As String = Replace(s3, "#PAGETOTAL#", Format(iPageTotal, ""))
		' Replace the #TOTAL# with the # of images in this print job.
		TextReplace = Replace(s5, "#TOTAL#", iCount.ToString)
	End Function

    Private Sub PrintPageTitle(ByVal gr As DevExpress.XtraPrinting.BrickGraphics, ByVal TitleFont As Font, ByVal sTitle As String)
        Dim outline As DevExpress.XtraPrinting.BorderSide = DevExpress.XtraPrinting.BorderSide.None
        Dim pageTitle As String = sTitle

        ' Set the TitleFont
        gr.Font = TitleFont

        ' The zero width is sized by AutoWidth below, and the height is one line of the title
        ' font.
        Dim r As New RectangleF(0, 0, 0, gr.Font.Height)
        ' Sets the page-header modifier for the title brick.
        gr.Modifier = DevExpress.XtraPrinting.BrickModifier.InnerPageHeader
        Dim brick As DevExpress.XtraPrinting.PageInfoBrick = gr.DrawPageInfo(DevExpress.XtraPrinting.PageInfo.Number, pageTitle, Color.Black, r, outline)
        brick.Alignment = DevExpress.XtraPrinting.BrickAlignment.Center
        brick.AutoWidth = True
    End Sub

    Private Function imageRender(ByVal sFileName As String, ByRef ctlImage As Atalasoft.Imaging.AtalaImage, ByVal printDC As Integer, ByVal iLeft As Integer, ByVal iTop As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer) As Integer
        Dim iRet As Integer	' Return value.

        Try
            imageRender = iRet

        Catch ex As Exception
            dp.dpEx(ex, "Error Rendering image: " + sFileName + " to width: " + iWidth.ToString + ", height: " + iHeight.ToString, True)
            imageRender = -101
        End Try

    End Function

    Private Sub ps_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs) Handles ps.StartPrint
        Dim pd As System.Drawing.Printing.PrintDocument = e.PrintDocument

    End Sub


End Class
End Namespace
