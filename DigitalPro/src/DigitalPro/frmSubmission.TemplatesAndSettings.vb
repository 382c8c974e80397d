' Loads submission templates from .sub settings files in the working directory's
' templates\submissions folder into SubmissionTemplateArray, then moves settings between a chosen
' template, the form's controls and a DP_Submission_Settings value. initSubmissionTemplates fills
' the array, SetSubmission pushes one entry into the controls, and GetSubmission reads the
' controls back into a new settings value, so the array must be loaded before SetSubmission is
' given an index. The watermark font and color live in p_WatermarkFont and p_WatermarkFontColor,
' which SetSubmission, the font dialog handler and GetSubmission all share. pGetDest resolves the
' output folder from the destination options, and the form loads and saves web gallery text
' through the registry and hides instead of closing.
Imports VB = Microsoft.VisualBasic

Namespace DigitalPro
Partial Friend Class frmSubmission
	Inherits DevExpress.XtraEditors.XtraForm

	' The templates\submissions folder, looked up on the first read.
	Private SubmissionTemplatesDir As System.IO.DirectoryInfo
	''' <summary>
	''' Built once, together with SubmissionTemplatesDir, and not rebuilt if the working directory
	''' changes later.
	''' </summary>
	Private sSubmissionTemplatesPath As String
	
	''' <summary>
	''' Reads each file ending in .sub (case-insensitive) as ini-style settings through iniGet, with
	''' every missing key falling back to the default given beside it, and appends one template per
	''' file. The folder object is cached, so later calls rescan the same folder.
	''' </summary>
	Private Function initSubmissionTemplates() As Boolean
		If SubmissionTemplatesDir Is Nothing Then
			sSubmissionTemplatesPath = System.IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "templates\submissions") ' this should point to a dir in DP folder
			' Installed only when the folder object is first created, and it stays in force for
			' the rest of the call. A missing folder therefore surfaces when GetFiles throws, and
			' errors from reading a file or building a font take the same path to the message.
			On Error GoTo pNotFound
			SubmissionTemplatesDir = New System.IO.DirectoryInfo(sSubmissionTemplatesPath)
		End If
		
		Dim iSubTemplates As Integer
		Dim iFile As System.IO.FileInfo
		Dim sFilePath As String
		Dim sString As String
		Dim sFont As String
		Dim sFontSize As Integer
		Dim sFontBold As Boolean, sFontItal As Boolean, sFontUnder As Boolean
		Dim eStyle As System.Drawing.FontStyle
		
		For Each iFile In SubmissionTemplatesDir.GetFiles
			sFilePath = iFile.FullName
			If LCase(VB.Right(sFilePath, 4)) = ".sub" Then
				' iSubTemplates counts the templates found in this call and serves as the new
				' upper bound before it is incremented: the third .sub file gives ReDim Preserve
				' (2), which makes three slots, and UBound then fills slot 2.
				ReDim Preserve SubmissionTemplateArray(iSubTemplates)
				iSubTemplates = iSubTemplates + 1
				With SubmissionTemplateArray(UBound(SubmissionTemplateArray))
					.sName = iniGet(sFilePath, "Name", "(un-named)")
					.sDescription = iniGet(sFilePath, "Description", "(un-described)")
					' Val turns the text into a number, and any nonzero value counts as true; a
					' zero leaves the slot's existing value alone.
					If Val(iniGet(sFilePath, "BatchFlag", "0")) Then
						SubmissionTemplateArray(UBound(SubmissionTemplateArray)).bBatch = True
					End If
					.lResize = Val(iniGet(sFilePath, "ImageSize", "2000"))
					.lDPI = Val(iniGet(sFilePath, "ImageDPI", "300"))
					.lSharpenAmount = Val(iniGet(sFilePath, "SharpeningAmount", "0"))
					' CInt rounds the parsed radius to a whole number, so 1.6 becomes 2.
					.fSharpenRadius = CInt(Val(iniGet(sFilePath, "SharpeningRadius", "1")))
					.lSharpenThreshhold = Val(iniGet(sFilePath, "SharpeningThreshhold", "1"))
					' Only the text Adaptive turns adaptive sharpening on; a missing key yields
					' the empty default and therefore false.
					If iniGet(sFilePath, "SharpeningType", "") = "Adaptive" Then
						SubmissionTemplateArray(UBound(SubmissionTemplateArray)).bSharpenAdaptive = True
					Else
						SubmissionTemplateArray(UBound(SubmissionTemplateArray)).bSharpenAdaptive = False
					End If
					If iniGet(sFilePath, "InterpolationType", "") = "Lanczos" Then
						SubmissionTemplateArray(UBound(SubmissionTemplateArray)).bInterpolateLanczos = True
					Else
						SubmissionTemplateArray(UBound(SubmissionTemplateArray)).bInterpolateLanczos = False
					End If
					.iEXIF = CShort(Val(iniGet(sFilePath, "EXIF_Data", "0")))
					' -1 is the no-conversion marker that SetSubmission and GetSubmission also use
					' for an unchecked format box.
					.eFormat = Val(iniGet(sFilePath, "FileFormat", "-1"))
					If Val(iniGet(sFilePath, "GenerateHTML", "0")) Then
						SubmissionTemplateArray(UBound(SubmissionTemplateArray)).bWeb = True
					End If
					If Val(iniGet(sFilePath, "GenerateZIPFile", "0")) Then
						SubmissionTemplateArray(UBound(SubmissionTemplateArray)).bZipFile = True
					End If
					.iThumbnailSize = CShort(Val(iniGet(sFilePath, "ThumbnailSize", "200")))
					' CBool accepts numeric text or True/False; with the default 0 the option
					' starts off.
					.bPreview = CBool(iniGet(sFilePath, "ShowPreview", "0"))
					.bAutoLevel = CBool(iniGet(sFilePath, "AutoLevel", "0"))
					.bMagicColor = CBool(iniGet(sFilePath, "MagicColor", "0"))
					.bPortraitMagic = CBool(iniGet(sFilePath, "PortraitMagic", "0"))
					.sWebTemplate = iniGet(sFilePath, "WebTemplate", "Plain-")
					.iRows = CShort(Val(iniGet(sFilePath, "Rows", "4")))
					.iCols = CShort(Val(iniGet(sFilePath, "Cols", "4")))
					.sConvertToProfile = iniGet(sFilePath, "ConvertToProfile", "")
					.sWatermark = iniGet(sFilePath, "Watermark", "")
					.AddDropShadow = CBool(iniGet(sFilePath, "DropShadow", "False"))
					' The size text is converted to Integer and the three style texts to Boolean,
					' so values such as 18 and True must be convertible, or a conversion error is
					' raised.
					sFont = iniGet(sFilePath, "Submit-FontName", "")
					sFontSize = iniGet(sFilePath, "Submit-FontSize", "18")
					sFontBold = iniGet(sFilePath, "Submit-FontB", "True")
					sFontItal = iniGet(sFilePath, "Submit-FontI", "False")
					sFontUnder = iniGet(sFilePath, "Submit-FontU", "False")
					' A font is built only when a face name is given; otherwise the slot's font is
					' not set here, and SetSubmission then keeps the current one.
					If sFont <> "" Then
						eStyle = System.Drawing.FontStyle.Regular
						' Regular is the zero flag, so Bold replaces it while Italic and Underline
						' are OR-ed in: Bold True, Italic False and Underline True give Bold Or
						' Underline.
						If sFontBold Then eStyle = System.Drawing.FontStyle.Bold
						If sFontItal Then eStyle = eStyle Or System.Drawing.FontStyle.Italic
						If sFontUnder Then eStyle = eStyle Or System.Drawing.FontStyle.Underline
						' The size is taken in pixels, not points, so 18 means an 18-pixel em
						' size.
						SubmissionTemplateArray(UBound(SubmissionTemplateArray)).fontWatermark = New System.Drawing.Font(sFont, CSng(sFontSize), eStyle, System.Drawing.GraphicsUnit.Pixel)
					End If
					' When no color is stored, the default is Yellow's ARGB value written as
					' decimal text; Val parses it back and FromArgb rebuilds the color, alpha
					' included.
					sString = iniGet(sFilePath, "Submit-FontColor", System.Drawing.Color.Yellow.ToArgb.ToString)
					SubmissionTemplateArray(UBound(SubmissionTemplateArray)).fontColor = System.Drawing.Color.FromArgb(CInt(Val(sString)))
				End With
			End If
		Next iFile
		Exit Function
	pNotFound: 
		DevExpress.XtraEditors.XtraMessageBox.Show("Unable to find Submission template folder.")
		Return False
	End Function

	''' <summary>
	''' Copies one loaded template into the form's controls. A zero or off value usually clears the
	''' matching check box but leaves the text box showing what it held before, so size, DPI,
	''' thumbnail, rows and columns carry over from the previous template when the new one has none.
	''' </summary>
	Public Sub SetSubmission(ByRef Index As Short)
		' Index is only read, through this Integer copy, so the caller's value is not changed.
		Dim i As Integer = Index
		With SubmissionTemplateArray(i)
			If .bBatch Then
				chkConvert.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkConvert.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			' Any non-empty profile name checks the sRGB box, and GetSubmission always writes the
			' name sRGB when that box is checked.
			If .sConvertToProfile <> "" Then
				chkConvertsRGB.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkConvertsRGB.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			'resize chkresize.value
			If .lResize > 0 Then
				chkResize.CheckState = System.Windows.Forms.CheckState.Checked
				txtMaxSize.Text = Format(.lResize)
			Else
				chkResize.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			'dpi set chkdpi.value and txtdpi.value
			If .lDPI > 0 Then
				chkDPI.CheckState = System.Windows.Forms.CheckState.Checked
				txtDPI.Text = Format(.lDPI)
			Else
				chkDPI.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			'sharpen set sharpen correctly
			If .lSharpenAmount > 0 Then
				txtSharpenAmount.Text = Format(.lSharpenAmount)
				txtSharpenRadius.Text = Format(.fSharpenRadius)
				txtSharpenThreshhold.Text = Format(.lSharpenThreshhold)
			Else
				txtSharpenAmount.Text = Format(.lSharpenAmount)
				txtSharpenRadius.Text = Format(.fSharpenRadius)
				txtSharpenThreshhold.Text = Format(.lSharpenThreshhold)
			End If
			If .bSharpenAdaptive Then
				chkSharpenAdaptive.Checked = True
			Else
				chkSharpenAdaptive.Checked = False
			End If
			If .bInterpolateLanczos Then
				chkInterpolateLanczos.Checked = True
			Else
				chkInterpolateLanczos.Checked = False
			End If
			' Photo info is turned on only when the template asks for it and DP.SPLicense.IsPro()
			' returns true; otherwise it is cleared even if the template sets it.
			If .iEXIF > 0 And DP.SPLicense.IsPro() Then
				chkPhotoInfo.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkPhotoInfo.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			'format set chkconvertformat.value and lstfileformat.listfindex
			If .eFormat > -1 Then
				chkConvertFormat.CheckState = System.Windows.Forms.CheckState.Checked 
                ' A format number past the list's last item still checks the box but leaves the
                ' previous selection in place.
                If .eFormat < lstFileFormats.Items.Count Then
                    lstFileFormats.SelectedIndex = .eFormat
                End If
            Else
				chkConvertFormat.CheckState = System.Windows.Forms.CheckState.Unchecked
				lstFileFormats.SelectedIndex = 0
			End If
			If .bWeb Then
				chkWebPages.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkWebPages.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			If .bZipFile Then
				chkZIPFile.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkZIPFile.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			If .iThumbnailSize > 0 Then
				txtThumbnailSize.Text = Format(.iThumbnailSize)
			End If
			If .iRows > 0 Then
				txtRows.Text = Format(.iRows)
			End If
			If .iCols > 0 Then
				txtColumns.Text = Format(.iCols)
			End If
			'view preview image set chkpreview.value 
			If .bPreview Then
				chkPreview.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkPreview.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			If .AddDropShadow Then
				chkDropShadow.Checked = True
			Else
				chkDropShadow.Checked = False
			End If
			If .sWatermark <> "" Then
				txtWatermark.Text = .sWatermark
			Else
				txtWatermark.Text = ""
			End If
			' The font is replaced only when the template defines one, but the color is always
			' taken. A template without a font therefore keeps the earlier font paired with its
			' own color (yellow by default), and the label is not redrawn.
			If Not .fontWatermark Is Nothing Then
				displayFont(lblWatermarkFont, .fontWatermark, .fontColor)
				p_WatermarkFont = .fontWatermark
			End If
			p_WatermarkFontColor = .fontColor
		End With
	End Sub
	
	''' <summary>
	''' Builds a fresh settings value from the current controls plus the shared watermark font and
	''' color. Most check boxes are tested as not Unchecked, so an indeterminate state counts as on;
	''' only the ZIP box requires Checked. Auto level, magic color, portrait magic and the raw
	''' option come only from the controls, because SetSubmission never sets them.
	''' </summary>
	Private Function GetSubmission() As Submissions.DP_Submission_Settings
		Dim pNewTemplate As Submissions.DP_Submission_Settings
		With pNewTemplate
			If chkAutoLevel.Checked Then
				.bAutoLevel = True
			Else
				.bAutoLevel = False
			End If
			If chkMagicColor.Checked Then
				.bMagicColor = True
			Else
				.bMagicColor = False
			End If
			If chkPortraitMagic.Checked Then
				.bPortraitMagic = True
			Else
				.bPortraitMagic = False
			End If
			' A missing selection (-1) or any index past 2 maps to None.
			Select Case cmbRawSubmit.SelectedIndex
				Case -1, 0
					.SubmitRaw = "None"
				Case 1
					.SubmitRaw = "RawAlso"
				Case 2
					.SubmitRaw = "RawOnly"
				Case Else
					.SubmitRaw = "None"
			End Select
			If chkConvert.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				.bBatch = True
			Else
				.bBatch = False
			End If
			If chkDropShadow.Checked Then
				.AddDropShadow = True
			Else
				.AddDropShadow = False
			End If
			If txtWatermark.Text <> "" Then
				.sWatermark = txtWatermark.Text
			Else
				.sWatermark = ""
			End If
			If chkConvertsRGB.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				.sConvertToProfile = "sRGB"
			Else
				.sConvertToProfile = ""
			End If
			If chkResize.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				.lResize = Val(txtMaxSize.Text)
			Else
				.lResize = 0
			End If
			If chkDPI.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				.lDPI = Val(txtDPI.Text)
			Else
				.lDPI = 0
			End If
			' The amount decides the whole group: Val gives 0 for empty or non-numeric text, and
			' then radius and threshold are zeroed too. Otherwise CInt rounds the radius, so 2.5
			' becomes 2.
			If Val(txtSharpenAmount.Text) > 0 Then
				.lSharpenAmount = Val(txtSharpenAmount.Text)
				.fSharpenRadius = CInt(Val(txtSharpenRadius.Text))
				.lSharpenThreshhold = Val(txtSharpenThreshhold.Text)
			Else
				.lSharpenAmount = 0
				.fSharpenRadius = 0
				.lSharpenThreshhold = 0
			End If
			If chkPhotoInfo.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				.iEXIF = 1
			Else
				.iEXIF = 0
			End If
			If chkConvertFormat.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				' If format conversion is on but nothing is selected, the list itself is moved to
				' its first item and the change is logged, so the form and the returned value
				' agree.
				If lstFileFormats.SelectedIndex < 0 Then
					lstFileFormats.SelectedIndex = 0
					DP.dpLog("Fixed Format List Index to 0", "", True)
				End If
				' The list position is cast straight to DP_Image_Format, so the item order in
				' lstFileFormats must follow the enum's numbering.
				.eFormat = CType(lstFileFormats.SelectedIndex, Submissions.DP_Image_Format)
			Else
				.eFormat = -1
			End If
			If chkWebPages.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				.bWeb = True
			Else
				.bWeb = False
			End If
			If chkZIPFile.CheckState = System.Windows.Forms.CheckState.Checked Then
				.bZipFile = True
			Else
				.bZipFile = False
			End If
			' Zero, negative or non-numeric text stores 0, and CShort raises an overflow for
			' values past 32767.
			If Val(txtThumbnailSize.Text) > 0 Then
				.iThumbnailSize = CShort(Val(txtThumbnailSize.Text))
			Else
				.iThumbnailSize = 0
			End If
			If Val(txtRows.Text) > 0 Then
				.iRows = CShort(Val(txtRows.Text))
			Else
				.iRows = 0
			End If
			If Val(txtColumns.Text) > 0 Then
				.iCols = CShort(Val(txtColumns.Text))
			Else
				.iCols = 0
			End If
			If chkPreview.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				.bPreview = True
			Else
				.bPreview = False
			End If
			If chkSharpenAdaptive.Checked Then
				.bSharpenAdaptive = True
			Else
				.bSharpenAdaptive = False
			End If
			If chkInterpolateLanczos.Checked Then
				.bInterpolateLanczos = True
			Else
				.bInterpolateLanczos = False
			End If
			.fontWatermark = p_WatermarkFont
			.fontColor = p_WatermarkFontColor
		End With
		GetSubmission = pNewTemplate
	End Function
	
	''' <summary>
	''' Returns the output folder for the chosen destination option. It returns an empty string when
	''' the user cancels, when no submissions folder is available, or when neither option 1 nor 2 is
	''' checked. Option 2 uses an existing or new submission, and option 1 uses the typed folder,
	''' offering to create it. Any exception returns whatever folder had been resolved before it,
	''' which may be empty.
	''' </summary>
	Private Function pGetDest() As String
		Dim pResults As Integer
		Dim CurrentGroup As DevExpress.XtraNavBar.NavBarGroup
		Dim CurrentItem As DevExpress.XtraNavBar.NavBarItemLink
		Dim sNewFolder As String
		pGetDest = ""
		Dim sNewDir As String = ""
		Try
			If optDest(2).Checked Then
				'get the folder from the selected submission
				sNewFolder = ctlSubmissions.Text
				' An existing submission is matched by position: the combo index picks the same
				' item link in the main window's submissions group, whose Tag is the key into
				' folderCache, so both lists must share one order.
				If ctlSubmissions.SelectedIndex >= 0 Then
					CurrentGroup = resCode.fMain.cProjects.Groups(resCode.fMain.DP_GROUP_SUBMISSIONS)
					CurrentItem = CurrentGroup.ItemLinks(ctlSubmissions.SelectedIndex)
					Dim pDestFolder As dpFolder = CType(resCode.fMain.folderCache(CurrentItem.Item.Tag), dpFolder)
					sNewDir = pDestFolder.sPathName
				Else 'we have a new submission to create
					' Typed text that is not in the list means a new submission; if no submissions
					' folder is returned, the user is prompted and the result stays empty.
					If Submissions.getSubmissionsDir = "" Then
						DevExpress.XtraEditors.XtraMessageBox.Show("Please type in a name for your new submission")
						sNewFolder = ""
						Exit Function
					End If
					' The typed name becomes a subfolder, so folder Subs and name Wedding give
					' Subs\Wedding, and AddSubmission registers it before it is returned.
					sNewDir = System.IO.Path.Combine(Submissions.getSubmissionsDir, sNewFolder)
					Submissions.AddSubmission(sNewDir)
				End If
			ElseIf optDest(1).Checked Then
				Dim sDestPath As String
				' Only one trailing forward slash is removed, so D:/out/ becomes D:/out, while a
				' trailing backslash is kept.
				If VB.Right(_txtDestFolder_1.Text, 1) = "/" Then
					sDestPath = VB.Left(_txtDestFolder_1.Text, Len(_txtDestFolder_1.Text) - 1)
				Else
					sDestPath = _txtDestFolder_1.Text
				End If
				If System.IO.Directory.Exists(sDestPath) Then
					sNewDir = sDestPath
				Else
					' Declining creation returns an empty string, so the caller gets no
					' destination.
					pResults = DevExpress.XtraEditors.XtraMessageBox.Show("Your selected destination folder: " & sDestPath & " does not exist. Would you like to create it?", DP.SPLicense.AppName & " Dialog", System.Windows.Forms.MessageBoxButtons.YesNo)
					If pResults = System.Windows.Forms.DialogResult.Yes Then
						'create the directory for the user
                        DP.dpMkDir(sDestPath)
                        sNewDir = sDestPath
                    Else 'return empty string and quit
                        sNewFolder = ""
                        Exit Function
                    End If
                End If
            End If
            pGetDest = sNewDir

        Catch exc As Exception
            pGetDest = sNewDir
        End Try
    End Function
    ''' <summary>
    ''' Typing a folder selects the folder option, so pGetDest uses the text just entered.
    ''' </summary>
    Private Sub txtDestFolder_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtDestFolder_1.TextChanged
        optDest(1).Checked = True
    End Sub

    ''' <summary>
    ''' Hands the current gallery options to frmWebGallery and, only on OK, copies each field back
    ''' and stores it in the registry under the same Web-Gallery keys that frmSubmission_Load reads,
    ''' so the choices survive restarts.
    ''' </summary>
    Private Sub btnWebAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWebAdvanced.Click
        Dim frm As New frmWebGallery
        Dim pResults As System.Windows.Forms.DialogResult = Nothing

        frm.tWebOptions = Me.pWebOptions
        pResults = frm.ShowDialog(Me)
        If pResults = System.Windows.Forms.DialogResult.OK Then
            With frm.tWebOptions
                Me.pWebOptions.sLTName = .sLTName
                SaveSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-Term", .sLTName)
                Me.pWebOptions.sTableNext = .sTableNext
                SaveSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-Table-Next", .sTableNext)
                Me.pWebOptions.sTablePrev = .sTablePrev
                SaveSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-Table-Previous", .sTablePrev)
                Me.pWebOptions.sImageNext = .sImageNext
                SaveSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-Image-Next", .sImageNext)
                Me.pWebOptions.sImagePrev = .sImagePrev
                SaveSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-Image-Previous", .sImagePrev)
                Me.pWebOptions.sTableOptions = .sTableOptions
                SaveSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-PageTable-Options", .sTableOptions)
                Me.pWebOptions.sImageOptions = .sImageOptions
                SaveSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-ImageTable-Options", .sImageOptions)
                Me.pWebOptions.sStartPage = .sStartPage
                SaveSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-Start-Page", .sStartPage)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Seeds pWebOptions from the registry, with each missing key falling back to the default
    ''' beside it, such as index.htm for the start page.
    ''' </summary>
    Private Sub frmSubmission_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.pWebOptions.sLTName = GetSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-Term", "Gallery")
        Me.pWebOptions.sTableNext = GetSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-Table-Next", "Next")
        Me.pWebOptions.sTablePrev = GetSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-Table-Previous", "Previous")
        Me.pWebOptions.sImageNext = GetSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-Image-Next", "Next")
        Me.pWebOptions.sImagePrev = GetSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-Image-Previous", "Previous")
        Me.pWebOptions.sTableOptions = GetSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-PageTable-Options", "BORDER=5")
        Me.pWebOptions.sImageOptions = GetSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-ImageTable-Options", "WIDTH=100%")
        Me.pWebOptions.sStartPage = GetSetting(DP.SPLicense.RegName, "Web-Gallery", "Gallery-Start-Page", "index.htm")
    End Sub

    ''' <summary>
    ''' Closing is cancelled and the form is hidden after its position is saved, so the same
    ''' instance, with its watermark font and gallery options, is reused the next time it is shown.
    ''' </summary>
    Private Sub frmSubmission_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = True
        FormState.SaveWindowPosition(Me)
        Hide()
    End Sub

    ''' <summary>
    ''' Opens the font dialog preset to the current watermark font and color. Only OK replaces them
    ''' and refreshes the label, and any failure is logged through DP.dpEx instead of escaping.
    ''' </summary>
    Private Sub btnWatermarkFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWatermarkFont.Click
        Dim pfontForm As New System.Windows.Forms.FontDialog
        Try
            With pfontForm
                .ShowColor = True
                .Color = p_WatermarkFontColor
                .FontMustExist = True
                If p_WatermarkFont IsNot Nothing Then
                    .Font = p_WatermarkFont
                End If

                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    p_WatermarkFont = .Font
                    p_WatermarkFontColor = .Color
                    displayFont(Me.lblWatermarkFont, p_WatermarkFont, p_WatermarkFontColor)
                End If
            End With
        Catch exc As Exception
            DP.dpEx(exc, "Failed to choose font", True)
        End Try
    End Sub
    ''' <summary>
    ''' Describes a font in the label, so Arial at 18 with bold gives Arial 18 Bold, and draws that
    ''' text in the same family and style at a fixed 12 pixels. A Nothing font leaves the label
    ''' untouched.
    ''' </summary>
    Private Sub displayFont(ByVal lblControl As System.Windows.Forms.Label, ByVal oFont As System.Drawing.Font, ByVal oColor As Color)
        If oFont Is Nothing Then
            Exit Sub
        Else
            Dim newfont As System.Drawing.Font


            Dim pString As String = oFont.Name
            pString = pString & " " & oFont.Size.ToString
            If oFont.Bold Then
                pString = pString & " Bold"
            End If
            If oFont.Italic Then
                pString = pString & " Italic"
            End If
            If oFont.Underline Then
                pString = pString & " Underline"
            End If
            'create a font that can be displayed and read
            '******we need to create a fake font here
            'in order to make it readable and we only show the
            'text including the face name and size (no essentials)
            newfont = New System.Drawing.Font(oFont.FontFamily, 12, oFont.Style, System.Drawing.GraphicsUnit.Pixel)
            lblControl.Font = newfont
            lblControl.ForeColor = oColor
            lblControl.Text = pString
        End If
    End Sub

    ''' <summary>
    ''' Turning auto level on also turns batch conversion on; turning it off leaves conversion as it
    ''' was.
    ''' </summary>
    Private Sub chkAutoLevel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoLevel.CheckedChanged
        If chkAutoLevel.CheckState = System.Windows.Forms.CheckState.Checked Then
            chkConvert.CheckState = System.Windows.Forms.CheckState.Checked
        End If
    End Sub

    ''' <summary>
    ''' Only index 2, which GetSubmission maps to RawOnly, clears conversion and web pages; indexes
    ''' 0 and 1 change nothing here.
    ''' </summary>
    Private Sub cmbRawSubmit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRawSubmit.SelectedIndexChanged
        Select Case cmbRawSubmit.SelectedIndex
            Case 0
            Case 1
            Case 2
                chkConvert.Checked = False
                chkWebPages.Checked = False
        End Select
    End Sub

    ''' <summary>
    ''' Clicking a format switches on both conversion boxes, so GetSubmission uses the chosen
    ''' format.
    ''' </summary>
    Private Sub lstFileFormats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFileFormats.Click
        chkConvert.Checked = True
        chkConvertFormat.Checked = True
    End Sub
    Private Sub chkZIPFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
End Namespace
