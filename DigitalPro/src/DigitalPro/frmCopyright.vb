Option Strict Off
Option Explicit On
Imports DevExpress.Xpo
Imports DataFiltering = DevExpress.Data.Filtering
Namespace DigitalPro
Partial Public Class frmCopyright
	Inherits DevExpress.XtraEditors.XtraForm
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()

		Me.myUserName = GetSetting(SPLicense.RegName, "Options", "user_info_name")
		' The default of three months back is passed to GetSetting and parsed like a stored value,
		' so a first run starts with a window covering that period.
		dateSubmitSince.EditValue = System.DateTime.Parse(GetSetting(SPLicense.RegName, "Copyright", "DateFrom", Now.AddMonths(-3)))
		' The size limit is in megabytes; btnOkay_Click multiplies it by 1,000,000 to compare
		' against byte counts.
		Me.spinFileSize.Value = CInt(GetSetting(SPLicense.RegName, "Copyright", "LimitZIPSize", 10))

		' Closing stores CheckState.ToString, so the value is "Checked" or "Unchecked". The
		' default 0 matches neither case, which leaves the designer's check state in place.
		Dim boolLimitImages As String = GetSetting(SPLicense.RegName, "Copyright", "LimitCredit", 0)
		Select Case boolLimitImages
			Case "Checked"
				chkLimitImages.CheckState = CheckState.Checked
			Case "Unchecked"
				chkLimitImages.CheckState = CheckState.Unchecked
		End Select

		chkLimitImages.Text = "Limit to my images (" & Me.myUserName & ")"

		fileCopyrightSubmission.ShowFolders = True
		fileCopyrightSubmission.AllowDragDrop = True
		fileCopyrightSubmission.AllowItemRenaming = True
		fileCopyrightSubmission.AllowMultipleSelection = True
		fileCopyrightSubmission.AllowZipFolders = True
		fileCopyrightSubmission.AutoUpdate = True
		fileCopyrightSubmission.CurrentFolder = Me.CopyrightFolder & "\"
		fileCopyrightSubmission.ViewStyle = SkySoftware.FileViewControl.ViewStyles.vsList

		txtSubmissionName.Text = Me.DP_COPYRIGHT_SUBMISSION_NAME_FILETITLE

	End Sub
#End Region 
	
	Private myUserName As String
	''' <summary>
	''' The path is computed once and cached in mvar_CopyrightFolder. Later reads return the cached
	''' path without checking the disk again.
	''' </summary>
	Private ReadOnly Property CopyrightFolder() As String
		Get
			If Not mvar_CopyrightFolder Is Nothing Then
				Return mvar_CopyrightFolder
			Else
                mvar_CopyrightFolder = System.IO.Path.Combine(Submissions.getSubmissionsDir, DP_COPYRIGHT_SUBMISSION_NAME)
                If Not System.IO.Directory.Exists(Me.mvar_CopyrightFolder) Then
                    Submissions.AddSubmission(Me.mvar_CopyrightFolder)
                End If
                Return Me.mvar_CopyrightFolder
			End If
		End Get
        
	End Property

	Private Const DP_COPYRIGHT_SUBMISSION_NAME As String = "Copyright Files"
	''' <summary>
	''' Built once per form instance from the current month, day and year joined by underscores. The
	''' trailing underscore separates the two-digit part number that btnOkay_Click appends.
	''' </summary>
	Private DP_COPYRIGHT_SUBMISSION_NAME_FILETITLE As String = "Images_" & Now.Month.ToString & "_" & Now.Day.ToString & "_" & Now.Year.ToString & "_"
	Private mvar_CopyrightFolder As String
	''' <summary>
	''' Returns the cached collection only while mvar_needSubmissionOkay is True. Otherwise it
	''' rebuilds the criteria and queries again. If the query throws, the error is reported and the
	''' property returns Nothing, which both callers check for.
	''' </summary>
	Private ReadOnly Property needSubmission() As XPCollection
		Get
			If Not mvar_needSubmission Is Nothing AndAlso mvar_needSubmissionOkay Then
				Return mvar_needSubmission
			Else
				Dim criteriaNewSubmission As DataFiltering.CriteriaOperator
				Dim criteriaDateAndCredit As DataFiltering.CriteriaOperator
				Try
					System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
					With Me
						' to make sure we have NOT done this image before
						If dateSubmitSince.EditValue Is Nothing Then
							criteriaNewSubmission = New DataFiltering.NullOperator("CopyrightSubmissionDate")
						Else
							' With a date set, an image qualifies only if it was captured strictly
							' after that date and has never been submitted.
							criteriaNewSubmission = New DataFiltering.GroupOperator( _
							 DataFiltering.GroupOperatorType.And, _
							 New DataFiltering.BinaryOperator("CaptureDate", dateSubmitSince.EditValue, DataFiltering.BinaryOperatorType.Greater), _
							 New DataFiltering.NullOperator("CopyrightSubmissionDate"))
						End If
						If chkLimitImages.CheckState = CheckState.Checked Then
							' The credit filter is a substring LIKE match on the user name read in
							' the constructor. Any credit containing that name qualifies.
							criteriaDateAndCredit = New DataFiltering.GroupOperator( _
							 DataFiltering.GroupOperatorType.And, _
							 New DataFiltering.BinaryOperator("IPTC.Credit", "%" & Me.myUserName & "%", DataFiltering.BinaryOperatorType.Like), _
							 criteriaNewSubmission)
						Else
							criteriaDateAndCredit = criteriaNewSubmission
						End If

						mvar_needSubmission = New XPCollection(DPDB.dbSession, GetType(imageDB.ImageMetaData), criteriaDateAndCredit)
						mvar_needSubmissionOkay = True
						Return mvar_needSubmission
					End With
				Catch ex As Exception
					dpEx(ex, "Failed to calculate number of submitted files", True)
				Finally
					System.Windows.Forms.Cursor.Current = Cursors.Default
				End Try
			End If
		End Get
	End Property

	''' <summary>
	''' Count on the collection loads the matching records. The result stays cached, so a following
	''' export reuses it unless a filter changed in between.
	''' </summary>
	Private Sub btnEstimate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEstimate.Click
		Try
			With Me
				If Me.needSubmission Is Nothing Then
					lblEstimate.Text = "Estimate 0 images."
				Else
					lblEstimate.Text = "Approximately " & Format(Me.needSubmission.Count, "###,###,##0") & " images."
				End If
			End With
		Catch ex As Exception
			dpEx(ex, "Failed to estimate copyright images:", True)
		End Try
	End Sub

	Private Sub btnOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkay.Click
		If Me.needSubmission Is Nothing Then
			MsgBox("No images meet the criteria for submission")
		Else
			Dim submissionName As String
			' An empty name box falls back to the date-based title.
			If txtSubmissionName.Text <> "" Then
				submissionName = Me.txtSubmissionName.Text
			Else
				submissionName = Me.DP_COPYRIGHT_SUBMISSION_NAME_FILETITLE
			End If

			Dim submitFile As String
			Dim submitPart As Integer = 0
			Dim sumZIPsize As Long = 0
			Dim sumTotalZIPsize As Long = 0
			Dim iimg As DigitalPro.imageDB.ImageMetaData
			Dim ctImages As Integer = 0

			Dim ZipNO_CopyImages As ICSharpCode.SharpZipLib.Zip.ZipOutputStream
			Dim fs As System.IO.FileStream
			Dim fsLog As System.IO.FileStream
			Dim swLog As System.IO.StreamWriter
			Dim logFile As String

			For Each iimg In Me.needSubmission
				ctImages += 1
				' A new part starts before the first image, and again once the preview bytes
				' written to the current part go past the limit. With a limit of 10, that is after
				' the running total exceeds 10,000,000. The check uses uncompressed preview sizes,
				' and the image that crosses the limit stays in the old part.
				If ZipNO_CopyImages Is Nothing OrElse sumZIPsize > spinFileSize.Value * 1000000 Then
					If Not ZipNO_CopyImages Is Nothing Then
						ZipNO_CopyImages.Finish()
						ZipNO_CopyImages.Close()
						swLog.Close()
						fsLog.Close()
					End If
					Try
						Dim submissionFileBase As String
						' Finds the first part name with no existing ZIP. For a name "Batch" with
						' Batch00.zip already on disk, this yields Batch01.zip, and later parts
						' continue from there. Existing archives are never overwritten.
						Do
							submissionFileBase = submissionName & Format(submitPart, "00")
							submitFile = System.IO.Path.Combine(Me.CopyrightFolder, submissionFileBase & ".zip")
							submitPart += 1
						Loop While System.IO.File.Exists(submitFile)

						sumTotalZIPsize += sumZIPsize
						sumZIPsize = 0
						logFile = System.IO.Path.Combine(Me.CopyrightFolder, submissionFileBase & ".log")

						fs = Nothing
						' CreateNew throws if either file already exists. The catch then closes
						' and deletes the new ZIP and stops the whole export.
						fs = New System.IO.FileStream(submitFile, System.IO.FileMode.CreateNew)
						fsLog = New System.IO.FileStream(logFile, System.IO.FileMode.CreateNew)
						swLog = New System.IO.StreamWriter(fsLog)
						swLog.Write("Copyright Submission files for: " & SPLicense.UserName & " on: " & Now().ToShortDateString & vbCrLf)
						ZipNO_CopyImages = New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(fs)
					Catch ex As Exception
						If Not fs Is Nothing Then
							fs.Close()
							System.IO.File.Delete(submitFile)
						End If
						dpEx(ex, "Failed to create Zip file: " & submitFile, True)
						Return
					End Try

				End If
				' Images missing on disk, or with an OriginalImage set, are skipped without any
				' message. They are still counted in ctImages.
				If System.IO.File.Exists(iimg.FullPath) Then
					If iimg.OriginalImage Is Nothing Then
						Try
							Dim fiPreview As New System.IO.FileInfo(iimg.FullPath)
							' A preview is generated first if the existing one is not usable. The
							' archive holds the preview bytes, not the original file, under an
							' entry named by the image's full path.
							If Not dpImaging.PreviewOkay(iimg.FullPath, fiPreview) Then
								dpImaging.BackGeneratePreview(iimg.FullPath, 0, True, Nothing, Nothing)
							End If
							Dim previewPath As String = dpImaging.PreviewPath(iimg.FullPath)
							Dim fi As New System.IO.FileInfo(previewPath)
							sumZIPsize += fi.Length
							Dim imgReadBuf As System.IO.FileStream = System.IO.File.OpenRead(previewPath)
							Dim data(fi.Length - 1) As Byte
							imgReadBuf.Read(data, 0, CInt(fi.Length))
							imgReadBuf.Close()
							Dim imgEntry As New ICSharpCode.SharpZipLib.Zip.ZipEntry(iimg.FullPath)
							imgEntry.DateTime = Now()
							ZipNO_CopyImages.PutNextEntry(imgEntry)
							ZipNO_CopyImages.Write(data, 0, CInt(fi.Length))
							' Stamping and saving the submission date is what removes the image
							' from the next query's results.
							iimg.CopyrightSubmissionDate = Now()
							iimg.MetaSafeSave(True)

							swLog.Write(iimg.FullPath & vbCrLf)
							Me.lblProgress.Text = "File#: " & ctImages.ToString & ", " & System.IO.Path.GetFileName(iimg.FullPath) & " done."
							dpDoEvents()
						Catch ex As Exception
							' A failure on one image is reported, and the loop moves on to the
							' next image in the same part.
							dpEx(ex, "Failed to create ZIP entry for: " & iimg.FullPath, True)
						End Try
					End If
				End If
			Next
			If Not ZipNO_CopyImages Is Nothing Then
				ZipNO_CopyImages.Finish()
				ZipNO_CopyImages.Close()
				swLog.Close()
				fsLog.Close()
			End If
			' Forces the next estimate or export to re-query, because the images just stamped no
			' longer match.
			Me.mvar_needSubmissionOkay = False

			Me.fileCopyrightSubmission.RefreshView()
			MsgBox("Finished Creating Copyright Upload Files", MsgBoxStyle.Information)
		End If
	End Sub

	' these values represent the collection of images that meet the submission criteria
	Private mvar_needSubmission As XPCollection = Nothing
	Private mvar_needSubmissionOkay As Boolean = False
	''' <summary>
	''' Each filter control handler only marks the cached query as stale; the rebuild happens on the
	''' next read of needSubmission.
	''' </summary>
	Private Sub dateSubmitSince_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dateSubmitSince.EditValueChanged
		mvar_needSubmissionOkay = False
	End Sub

	Private Sub chkLimitImages_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLimitImages.CheckedChanged
		mvar_needSubmissionOkay = False
	End Sub

	Private Sub spinFileSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spinFileSize.ValueChanged
		Me.mvar_needSubmissionOkay = False
	End Sub

	Private Sub btnCopyrightForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyrightForm.Click
		webCode.webBrowseURL("http://www.copyright.gov/forms/formva.pdf")
	End Sub

	Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
		webCode.webBrowseURL("https://eco.copyright.gov/eService_enu/")
	End Sub

	Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		dpUtil.dpHelp.ShowTopic(Me, "CopyrightSubmissionUsingDigitalPro")
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

	Private Sub frmCopyright_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' Settings are saved whenever the form closes, whether through Cancel or otherwise. The
		' date is stored as a short date string, which the constructor parses back.
		SaveSetting(SPLicense.RegName, "Copyright", "DateFrom", CDate(dateSubmitSince.EditValue).ToShortDateString)
		SaveSetting(SPLicense.RegName, "Copyright", "LimitZIPSize", Me.spinFileSize.Value.ToString)

		SaveSetting(SPLicense.RegName, "Copyright", "LimitCredit", chkLimitImages.CheckState.ToString)
	End Sub
	
	Private Sub btnCopyrightShortForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyrightShortForm.Click
		webCode.webBrowseURL("http://www.copyright.gov/forms/formvas.pdf")
	End Sub
End Class
End Namespace
