' Copies or processes each selected image into a destination folder and records the submission on
' the image. The copy gets the source's metadata and priority. Each output may also be packed into
' a zip, optionally with a password, which can then be mailed. A web gallery can then be built
' from the outputs. OKButton_Click collects two parallel arrays, the output paths and the matching
' source paths, and hands them to GenerateWebPages. That method makes thumbnails and per-image key
' strings for ctlWeb, then renders the chosen template. Both methods share the form's progress
' label, preview control and cancel/running flags.
Option Strict Off
Option Explicit On

Imports DigitalPro.dpUtil
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Text
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.WinControls
Imports DevExpress.XtraEditors

Namespace DigitalPro
Partial Friend Class frmSubmission
	Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Runs the whole submission. Destination and selection are checked before any busy state is
    ''' set, so those early exits leave the cursor and Stop button untouched.
    ''' </summary>
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Dim iRet As Integer
        Dim sPath() As String
        Dim sInitialPath() As String
        Dim oImage As clImage
        Dim iLastSub As Integer
        Dim zOutStream As ZipOutputStream = Nothing
        Dim zipFileStream As FileStream = Nothing
        Dim sZipFile As String
        Dim sNote As StringBuilder

        Dim pSettings As Submissions.DP_Submission_Settings
        Dim sTempDest As String
        Dim oStr As String

        Try
            ' An empty result from pGetDest means no destination was chosen, so nothing happens.
            sTempDest = pGetDest()
            If sTempDest = "" Then
                Exit Sub
            End If

            If Me.mvarCollection.Count <= 0 Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Please select images to publish/submit first.", "No images selected to publish.", MessageBoxButtons.OK)
                Exit Sub
            End If

        Catch ee As Exception
            dpEx(ee, "Error getting destination for submission.", True)
            Exit Sub
        End Try

        ' Enters the busy state. The Finally block below undoes every one of these settings,
        ' whether the run ends normally, fails or is cancelled.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        bCancel = False
        bRunning = True
        btnStop.Visible = True
        Try
            Dim dest As String
            Dim sNotCopied As String

            pSettings = GetSubmission()

            For Each oImage In mvarCollection.Values

                ' dpDoEvents lets a Stop click set bCancel. The flag is checked once per image,
                ' before that image is worked on. Exit Sub still runs the Finally block, so the
                ' zip is closed and the form hidden, but mailing and web pages are skipped.
                gStats.ImageSubmit(True)
                dpDoEvents()
                If bCancel Then
                    DevExpress.XtraEditors.XtraMessageBox.Show("Submission creation cancelled by user.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' The default output path is the image's sTitle inside the destination folder.
                ' Batch processing may replace it below.
                dest = System.IO.Path.Combine(sTempDest, oImage.sTitle)
                sNotCopied = System.IO.Path.GetFileName(System.IO.Path.GetDirectoryName(oImage.sFullPath))

                Try
                    If Not System.IO.Directory.Exists(sTempDest) Then
                        System.IO.Directory.CreateDirectory(sTempDest)
                    End If
                Catch ee As Exception
                    dpEx(ee, "Unable to create output folder: " & sTempDest, True)
                    Exit Sub
                End Try
                'if batch submission
                If pSettings.bBatch Then
                    ' Batch mode converts rather than copies. A non-empty path returned by
                    ' ProcessImage becomes dest, so later steps use the file actually written. An
                    ' empty return leaves oStr empty, which marks the image as failed further
                    ' down.
                    lblProgress.Text = "Processing " & oImage.sTitle
                    Me.Refresh()
                    dpLog("Before Processimage of:" & oImage.sTitle & dest, "", True)
                    oStr = oImage.ProcessImage(dest, pSettings, ctlImagePreview)
                    If Not oStr Is Nothing AndAlso oStr <> "" Then
                        dest = oStr
                    End If
                Else

                    ' With "RawOnly", a raw image is still copied as-is. A non-raw image skips the
                    ' copy and jumps straight to the raw-companion step with oStr empty.
                    If pSettings.SubmitRaw = "RawOnly" AndAlso oImage.IsRaw() Then
                        'do nothing
                    ElseIf pSettings.SubmitRaw = "RawOnly" Then
                        oStr = ""
                        GoTo CONTINUE_LOOP
                    End If
                    lblProgress.Text = "Copying " & oImage.sTitle
                    Me.Refresh()
                    Try
                        ' Existing files are overwritten. A failed copy is reported, but oStr is
                        ' still set to dest.
                        System.IO.File.Copy(oImage.sFullPath, dest, True)

                    Catch x As Exception
                        dpEx(x, "Failed to copy: " & oImage.sFullPath & " to: " & dest, True)
                    End Try
                    oStr = dest

                End If
CONTINUE_LOOP:
                'copy RAw file
                Try
                    ' The companion raw file is copied beside dest. For "RawOnly" its path
                    ' replaces oStr, so the list and gallery refer to the raw file. The copy does
                    ' not overwrite, so an existing file raises an error, which is reported
                    ' without stopping the loop.
                    If pSettings.SubmitRaw = "RawAlso" OrElse pSettings.SubmitRaw = "RawOnly" Then
                        If Not oImage.HasRaw(False) Is Nothing AndAlso oImage.HasRaw(False) <> "" Then
                            Dim sRawFile As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(dest), System.IO.Path.GetFileName(oImage.HasRaw(False)))
                            System.IO.File.Copy(oImage.HasRaw(False), sRawFile)
                            If pSettings.SubmitRaw = "RawOnly" Then
                                oStr = sRawFile
                            End If
                        End If
                    End If
                Catch e As Exception
                    dpEx(e, "Error copying Raw file for image: " & dest, False)
                End Try

                ' Metadata is reloaded for the source, then read for the output, so the output's
                ' OriginalImage can point at the source's metadata. The event is named after the
                ' output's folder.
                oImage.MetaLoad(DPDB.dbSession, False, True, False, True)


                Dim o2 As New clImage
                o2.Init(dest, True)
                o2.MetaLoad(DPDB.dbSession, True, True, False, True)

                'okay, lets save the image.
                o2.Meta.OriginalImage = oImage.Meta
                oImage.AddEvent(System.IO.Path.GetFileName(System.IO.Path.GetDirectoryName(dest)), "Submission", Now)

                If oStr <> "" Then
                    ' sPath and sInitialPath grow together and stay index-aligned. After three
                    ' successful images both hold indices 0 to 2 and iLastSub is 3.
                    ' GenerateWebPages relies on this pairing to read source metadata for each
                    ' output.
                    ReDim Preserve sPath(iLastSub)
                    ReDim Preserve sInitialPath(iLastSub)
                    sInitialPath(iLastSub) = oImage.sFullPath
                    sPath(iLastSub) = oStr
                    iLastSub = iLastSub + 1

                    Try
                        ' The priority tag is copied only when its numeric value is above zero.
                        ' Failures are reported per image.
                        iRet = oImage.ReadTag(dpImgTags.TAG_PRIORITY, sNote, "", False)
                        If Val(sNote.ToString()) > 0 Then
                            iRet = o2.WriteTag(dpImgTags.TAG_PRIORITY, CInt(Val(sNote.ToString())), "", True, False)
                        End If

                    Catch e As Exception
                        dpEx(e, "Setting Priority tag for destination image: " & dest, True)
                    End Try
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show("Unable to process image: " & oImage.sFullPath, SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                ' Saves the output's metadata even when processing failed for this image.
                o2.MetaSave(True)


                'zipzip
                If pSettings.bZipFile AndAlso IO.File.Exists(dest) Then
                    ' The zip is created lazily on the first output file that exists. It is named
                    ' after the licensed user, placed in the destination folder and compressed at
                    ' level 4. It is password-protected only when a password was typed.
                    If zOutStream Is Nothing Then

                        Dim sUser As String = SPLicense.UserName
                        sZipFile = System.IO.Path.Combine(sTempDest, sUser & ".zip")

                        Try
                            zipFileStream = New FileStream(sZipFile, FileMode.Create)
                            zOutStream = New ZipOutputStream(zipFileStream)
                            zOutStream.SetComment("Image Submission for: " & SPLicense.UserName)
                            zOutStream.SetLevel(4)
                            If txtPassword.Text <> "" Then
                                zOutStream.Password = txtPassword.Text
                            End If
                        Catch eC As Exception
                            dpEx(eC, "Failed to create Zip file: " & sZipFile, True)
                        End Try

                    End If 'ZOUTEND
                    Try
                        Dim oFile As FileInfo = New FileInfo(dest)
                        Dim fStream As System.IO.FileStream = System.IO.File.OpenRead(dest)

                        ' The whole output file is read into one buffer sized to its length, then
                        ' written as a single entry named by the file name alone.
                        Dim btContents(oFile.Length - 1) As Byte
                        fStream.Read(btContents, 0, oFile.Length)
                        fStream.Close()

                        Dim oEntry As ZipEntry = New ZipEntry(IO.Path.GetFileName(dest))
                        oEntry.DateTime = Now
                        zOutStream.PutNextEntry(oEntry)
                        zOutStream.Write(btContents, 0, oFile.Length)
                        'remove the file, now that the copy is made, unless the web pages are still made from it
                        If chkRemoveWhenZipped.CheckState = CheckState.Checked AndAlso chkWebPages.CheckState = CheckState.Unchecked Then
                            System.IO.File.Delete(dest)
                        End If

                    Catch ezz As Exception
                        dpEx(ezz, "Failed to add ZIP file image: " & dest, True)
                    End Try
                End If

            Next 'NEXT COL ITEM 
            ' Closing here finalises the archive before it is mailed below.
            If Not zOutStream Is Nothing Then
                zOutStream.Close()
            End If
            ctlImagePreview.Image = New AtalaImage(300, 200, PixelFormat.Pixel32bppBgra)

ZIPEMAILE:
            'check if zip filename exists
            If pSettings.bZipFile AndAlso chkZIPEmail.CheckState = CheckState.Checked AndAlso System.IO.File.Exists(sZipFile) Then
                Dim slZip As New SortedList(1)
                slZip.Add(sZipFile, sZipFile)
                Dim iM As New ImageMailer(slZip)
                iM.MailImages()
            End If

            ' Any state other than unchecked, including indeterminate, builds the gallery from the
            ' outputs collected above.
            If chkWebPages.CheckState <> CheckState.Unchecked Then
                lblProgress.Text = "Generating web pages in " & sTempDest
                Me.Refresh()

                iRet = GenerateWebPages(sTempDest, sPath, sInitialPath)
            End If

        Catch e As Exception
            dpEx(e, "Error processing submission", True)
        Finally
            ' Runs on normal end, error or cancel: closes the zip if open, resets the preview and
            ' progress, clears the busy flags, saves the form state and hides the form.
            If Not zOutStream Is Nothing Then
                zOutStream.Close()
            End If
            ctlImagePreview.Image = New AtalaImage(ctlImagePreview.Width, ctlImagePreview.Height, PixelFormat.Pixel24bppBgr)
            lblProgress.Text = "Ready."
            System.Windows.Forms.Cursor.Current = Cursors.Default
            bRunning = False
            btnStop.Visible = False
            SaveState()
            Me.Hide()
        End Try
  

    End Sub

    ''' <summary>
    ''' Builds the gallery in sDestination. sFiles holds output paths, and sInitialFiles holds the
    ''' source paths at the same indices.
    ''' </summary>
    Private Function GenerateWebPages(ByVal sDestination As String, ByRef sFiles() As String, ByRef sInitialFiles() As String) As Integer
        Try
            Dim iRet As Integer
            Dim sTemplateFile As String
            Dim disp As dpImaging.DisplayInfo
            Dim iImage As Integer
            Dim sDest As String
            Dim zImage As clImage
            Dim sOrg As String
            Dim sThumbImage As String
            Dim iColumns As Short
            Dim iRows As Short
            Dim imgHeight As Integer
            Dim imgWidth As Integer

            ' Defaults are a 4 by 4 table and 200 pixel images. Typed rows are accepted only from
            ' 1 to 999 and columns only from 1 to 19. For example, a column value of 25 leaves 4
            ' in place.
            iColumns = 4
            iRows = 4

            imgWidth = 200
            imgHeight = 200
            Dim sCopyright As String = GetSetting(SPLicense.RegName, "Options", "copyright", "")

            ctlWeb.Reset()
            If Val(Me.txtRows.Text) > 0 And Val(txtRows.Text) < 1000 Then
                iRows = CShort(Val(Me.txtRows.Text))
            End If
            If Val(Me.txtColumns.Text) > 0 And Val(txtColumns.Text) < 20 Then
                iColumns = CShort(Val(Me.txtColumns.Text))
            End If
            ctlWeb.SetDimensions(iColumns, iRows)
            ctlWeb.SetImageDimensions(imgWidth, imgHeight)

            'WEB CHANGE
            ctlWeb.SetString(0, pWebOptions.sLTName)
            ' Slots 0 to 4 carry the light-table name and navigation labels. Slot 5, the start
            ' page, is wrapped separately because the control may reject it.
            ctlWeb.SetString(1, pWebOptions.sTableNext)
            ctlWeb.SetString(2, pWebOptions.sTablePrev)
            ctlWeb.SetString(3, pWebOptions.sImageNext)
            ctlWeb.SetString(4, pWebOptions.sImagePrev)
            Try
                ctlWeb.SetString(5, pWebOptions.sStartPage)
            Catch e As Exception
                dpEx(e, "Your DPWEB control is probably out of date, as it does not support this call.", True)
            End Try

            ' For each image, metadata comes from the source file, while the thumbnail is cut from
            ' the output file in sDestination.
            For iImage = LBound(sFiles) To UBound(sFiles)
                Me.lblProgress.Text = "Generating Gallery for: " & sFiles(iImage) & ". Image #" & Str(iImage + 1) & " of " & Str((UBound(sFiles) + 1))
                Me.Refresh()

                zImage = New clImage()
                zImage.Init(sInitialFiles(iImage), True)
                iRet = zImage.MetaLoad(DPDB.dbSession, False, True, False, True)
                If iRet <> 0 Then
                    dpLog("Unable to load shooting data during web page generation for: ", zImage.sFullPath, True)
                End If
                'get the destination image
                sDest = Path.GetFileNameWithoutExtension(sFiles(iImage)) & "." & dpExt(sFiles(iImage))
                ' The thumbnail name is the output's base name plus "-thumb.jpg", so "beach.tif"
                ' gives "beach-thumb.jpg".
                sThumbImage = Path.GetFileNameWithoutExtension(sFiles(iImage)) & "-thumb.jpg"
                disp.outputType = "Web"
                Dim iW As New dpWorkspace()
                Dim zImage2 As New clImage()
                zImage2.Init(IO.Path.Combine(sDestination, sDest), True)
                iRet = zImage2.LoadFile(iW, 0, dpImaging.imageType.dp_image_web, disp, True, False, Nothing, False)
                If iRet <> 0 Then
                    DevExpress.XtraEditors.XtraMessageBox.Show("Error loading image: " & sFiles(iImage) & " to generate Web Gallery.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' Fits the image into a square of the typed thumbnail size and shows it in the
                    ' preview.
                    dpImaging.BitmapSizeToFit(iW, CInt(Val(Me.txtThumbnailSize.Text)), CInt(Val(Me.txtThumbnailSize.Text)), True, True, dpImaging.imageType.dp_image_half, "")
                    Me.ctlImagePreview.Image = iW.Image
                    If System.IO.Directory.Exists(sDestination) Then
                        Try
                            ' The Static encoder is built once, with the web JPEG quality, and
                            ' reused on every later call. The image is converted to sRGB and its
                            ' profile removed before saving. Save errors are swallowed, so iRet
                            ' stays 0 and the item is still added.
                            Static jpegEncoderWeb As JpegEncoder = New JpegEncoder(dpSettings_Renamed.JPEGQualityWeb)
                            iW.ConvertToSRGB()
                            iW.Image.ColorProfile = Nothing

                            iW.Save(IO.Path.Combine(sDestination, sThumbImage), jpegEncoderWeb)

                        Catch ez As Exception
                        End Try
                    Else
                        ' A missing destination folder sets a non-zero code, so this image gets an
                        ' error message and no gallery entry.
                        iRet = -10
                    End If
                    If iRet = 0 Then
                        sTemplateFile = System.IO.Path.GetFileNameWithoutExtension(sFiles(iImage))
                        sOrg = Path.GetFileNameWithoutExtension(sFiles(iImage))
                        If iRet = 0 Then
                            ' The dimensions passed on are those of the fitted thumbnail.
                            imgWidth = iW.Image.Width
                            imgHeight = iW.Image.Height
                            Dim sCaption As String
                            If Not zImage.Meta Is Nothing AndAlso Not zImage.Meta.IPTC Is Nothing AndAlso zImage.Meta.IPTC.Caption <> "" Then
                                ' "||" separates keys in the string built below, so a doubled bar
                                ' in a caption is reduced to one bar to keep it from splitting a
                                ' field.
                                sCaption = Replace(zImage.Meta.IPTC.Caption, "||", "|")
                            Else
                                sCaption = ""
                            End If
                            Dim hue As Short = zImage.Meta.EXIF.Hue
                            Dim wbadj As Short = zImage.Meta.EXIF.WBAdj

                            ' Each image is one string of KEY:value pairs joined by "||". CAPTION
                            ' and TCAPTION both carry the base name, FILENAME the output name, and
                            ' the exposure fields come from the source's EXIF data.
                            ctlWeb.AddItemKeys("CAPTION:" & sOrg & "||" & "TFILENAME:" & sThumbImage & "||" & "TCAPTION:" & sTemplateFile & "||" & "FILENAME:" & sDest & "||" & "IMAGEWIDTH:" & Format(imgWidth, "") & "||" & "IMAGEHEIGHT:" & Format(imgHeight, "") & "||" & "COPYRIGHT:" & sCopyright & "||" & "ISO:" & Format(zImage.Meta.EXIF.NikonISO, "") & "||DATE:" & zImage.Meta.EXIF.DateTime & "||IPTC_CAPTION:" & sCaption & "||SPEED:" & exifCode.displayNormalRational(zImage.Meta.EXIF.lShutter) & "||APERTURE:" & exifCode.displayNormalRational(zImage.Meta.EXIF.lFStop) & "||EXPOSURECOMP:" & exifCode.displayRational(zImage.Meta.EXIF.lEComp) & "||WHITEBALANCE:" & zImage.Meta.EXIF.WB & "||CAMERAMODEL:" & zImage.Meta.EXIF.Model & "||REFERENCE:" & If(zImage.Meta.IPTC Is Nothing, "", zImage.Meta.IPTC.Transref) & "||FOCALLENGTH:" & exifCode.displayNormalRational(zImage.Meta.EXIF.lFocal) & "||COLORSPACE:" & zImage.Meta.EXIF.ColorSpace & "||FOCUSMODE:" & CStr(zImage.Meta.EXIF.FocusMode) & "||HUE:" & hue.ToString & "||METERINGMODE:" & CInt(zImage.Meta.EXIF.MeteringMode) & "||TONE:" & zImage.Meta.EXIF.Tone & "||WBADJ:" & wbadj.ToString)
                        End If
                    Else
                        DevExpress.XtraEditors.XtraMessageBox.Show("Error saving image: " & sFiles(iImage) & " to generate Web Gallery.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                End If 'end if load of image good

            Next 'NEXT IMAGE 

            'output GAllery
            If lstWebTemplates.SelectedIndex < 0 Then
                ' With no template selected, the first one in the list is used.
                lstWebTemplates.SelectedIndex = 0
            End If

            Dim sTemplate As String = GetItemString((Me.lstWebTemplates), Me.lstWebTemplates.SelectedIndex)
            Dim sTemplDir As String = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "templates\web")
            ' A template is a pair of files named "<template>-Page.htm" and "<template>-Table.htm"
            ' under templates\web in the working directory.
            Dim sPage As String = IO.Path.Combine(sTemplDir, sTemplate & "-Page.htm")
            Dim sTable As String = IO.Path.Combine(sTemplDir, sTemplate & "-Table.htm")

            ' Gallery-wide keys, applied to every page rather than to one image.
            ctlWeb.AddKey("LIGHTTABLEATTR", pWebOptions.sTableOptions)
            ctlWeb.AddKey("PAGETABLEATTR", pWebOptions.sImageOptions)
            ctlWeb.AddKey("COPYRIGHT", sCopyright)
            ctlWeb.AddKey("USER", SPLicense.UserName)
            Dim sDate As String
            sDate = Today
            ctlWeb.AddKey("CREATEDATE", sDate)
            ctlWeb.AddKey("PHOTOGRAPHER", SPLicense.UserName)

            If ctlWeb.Generate(sDestination, sTable, sPage) Then
                ' The finished gallery opens only when both boxes are fully checked, starting at
                ' the configured start page.
                If chkWebPages.CheckState = CheckState.Checked AndAlso chkPreview.CheckState = CheckState.Checked Then
                    webBrowseURL(IO.Path.Combine(sDestination, pWebOptions.sStartPage))
                End If
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show("Error generating Web Gallery in: " & sDestination, SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch e As Exception
            dpEx(e, "Generating web pages", True)
        End Try


    End Function

End Class
End Namespace
