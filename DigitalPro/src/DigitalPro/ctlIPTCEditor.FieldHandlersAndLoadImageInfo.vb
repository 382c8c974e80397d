' Loads one image's metadata record into the IPTC editor and keeps the editor's controls and that
' record in step. LoadImageInfo makes sure the shared gOldEstruct exists with EXIF, IPTC and XMP
' parts on DPDB.dbSession. It points both oldEStruct and newEstruct at that one object, binds the
' controls through SetUserInterfaceIPTC and SetUserInterfaceXMP, and rebuilds the XMP tree. The
' per-field handlers do nothing until oldEStruct.IPTC is set. After that, typed text goes into
' newEstruct.IPTC and list picks go through EditControl, which can add new terms and set
' bWriteLists. WriteLists later saves those lists to text files.
Option Strict Off
Option Explicit On
Imports System.Web
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DigitalPro.imageDB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Namespace DigitalPro
Partial Public Class ctlIPTCEditor
	Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Event Handlers"

	''' <summary>
	''' Maps the combo position to the urgency text: index 0 means no urgency (""), and index n
	''' above 0 stores n-1, so index 3 gives "2". Str puts a leading space before positive numbers,
	''' which is why the result is trimmed. SetUserInterfaceIPTC applies the reverse mapping.
	''' </summary>
	Private Sub cmbPriority_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmbPriority.SelectedIndexChanged

		' This event sets the value of Priority based on the Combo Box selection

		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub

		Try

			If cmbPriority.SelectedIndex > 0 Then
				SetControlText(lblIPTCPriority, Trim(Str(cmbPriority.SelectedIndex - 1)), Nothing)
			Else
				SetControlText(lblIPTCPriority, "", Nothing)
			End If

			' Runs on both branches, so picking index 0 passes an empty urgency string.
			newEstruct.SetUrgency(Trim(lblIPTCPriority.Text))

			If InitOkay(eventSender) Then bEdited = True

		Catch ex As Exception
			dpEx(ex, "Failed to change priority display", False)
		End Try

	End Sub

	''' <summary>
	''' Turns Enter, line feed and Tab into a move to the control whose TabIndex is one higher than
	''' the combo's. The key is then swallowed so the combo itself never acts on it.
	''' </summary>
	Private Sub cmbPriority_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmbPriority.KeyPress
		Dim KeyAscii As Char = eventArgs.KeyChar
		Dim I, tIndex As Integer


		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub

		Try
			If KeyAscii = Convert.ToChar(10) OrElse KeyAscii = Chr(13) OrElse CStr(KeyAscii) = vbCrLf OrElse KeyAscii = Chr(9) Then
				' change tab order
				KeyAscii = Convert.ToChar(0)
				tIndex = cmbPriority.TabIndex + 1
				' Only direct children of this control are searched; the first one with the next
				' TabIndex below 20 gets focus, and if none matches, focus stays put.
				For I = 0 To Me.Controls.Count - 1
					'                   If any other control on the form has this tab index, set the focus to it
					If Me.Controls(I).TabIndex = tIndex And Me.Controls(I).TabIndex < 20 Then
						If TypeOf Me.Controls(I) Is System.Windows.Forms.Label Or TypeOf Me.Controls(I) Is System.Windows.Forms.TextBox Then
							Me.Controls(I).Focus()
						Else
							Me.Controls(I).Focus()
						End If
						Exit For
					End If
				Next I
			End If
			If KeyAscii = Convert.ToChar(0) Then eventArgs.Handled = True
		Catch ex As Exception
			dpEx(ex, "Failed in Priority Keypress", False)
		End Try

	End Sub

	''' <summary>
	''' Same pattern for every free-text field: if an item is selected from the list, the change is
	''' left to the SelectedIndexChanged handler and EditControl. Otherwise the trimmed text is
	''' copied into the record only when SetIPTCOnType is set. Because newEstruct and oldEStruct are
	''' the same object, this writes straight into the loaded record.
	''' </summary>
	Private Sub lblIPTCByline_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCByline.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCByline.SelectedIndex >= 0 Then Exit Sub
		If SetIPTCOnType Then newEstruct.IPTC.Byline = Trim(lblIPTCByline.Text)
		If InitOkay(eventSender) Then bEdited = True
	End Sub

	''' <summary>
	''' Passing the IPTC property ByRef means VB copies it in and assigns whatever EditControl
	''' leaves in sAddTerm back to the property after the call. A chosen or newly added term
	''' therefore becomes the field value.
	''' </summary>
	Private Sub lblIPTCByline_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCByline.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		EditControl(lblIPTCByline, newEstruct.IPTC.Byline)
	End Sub

	Private Sub lblIPTCByTitle_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCByTitle.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCByTitle.SelectedIndex >= 0 Then Exit Sub
		If SetIPTCOnType Then newEstruct.IPTC.ByTitle = Trim(lblIPTCByTitle.Text)
		If InitOkay(eventSender) Then bEdited = True
	End Sub

	Private Sub lblIPTCByTitle_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCByTitle.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		EditControl(lblIPTCByTitle, newEstruct.IPTC.ByTitle)
	End Sub

	Private Sub lblIPTCCaptionWriter_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCaptionWriter.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCaptionWriter.SelectedIndex >= 0 Then Exit Sub
		If SetIPTCOnType Then newEstruct.IPTC.Caption_Writer = Trim(lblIPTCCaptionWriter.Text)
		If InitOkay(eventSender) Then bEdited = True
	End Sub

	Private Sub lblIPTCCaptionWriter_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCaptionWriter.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		EditControl(lblIPTCCaptionWriter, newEstruct.IPTC.Caption_Writer)
	End Sub

	Private Sub lblIPTCCity_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCity.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCity.SelectedIndex >= 0 Then Exit Sub
		If SetIPTCOnType Then newEstruct.IPTC.City = Trim(lblIPTCCity.Text)
		If InitOkay(eventSender) Then bEdited = True
	End Sub

	Private Sub lblIPTCCity_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCity.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		EditControl(lblIPTCCity, newEstruct.IPTC.City)
	End Sub

	Private Sub lblIPTCCopyright_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCopyright.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCopyright.SelectedIndex >= 0 Then Exit Sub
		If SetIPTCOnType Then newEstruct.IPTC.Copyright = Trim(lblIPTCCopyright.Text)
		If InitOkay(eventSender) Then bEdited = True
	End Sub

	Private Sub lblIPTCCopyright_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCopyright.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		EditControl(lblIPTCCopyright, newEstruct.IPTC.Copyright)
	End Sub

	Private Sub lblIPTCCountry0_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCountry0.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCountry0.SelectedIndex >= 0 Then Exit Sub
		If SetIPTCOnType Then newEstruct.IPTC.Country_0 = Trim(lblIPTCCountry0.Text)
		If InitOkay(eventSender) Then bEdited = True
	End Sub

	Private Sub lblIPTCCountry0_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCountry0.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		EditControl(lblIPTCCountry0, newEstruct.IPTC.Country_0)
	End Sub

	Private Sub lblIPTCCountry1_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCountry1.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCountry1.SelectedIndex >= 0 Then Exit Sub
		If SetIPTCOnType Then newEstruct.IPTC.Country_1 = Trim(lblIPTCCountry1.Text)
		If InitOkay(eventSender) Then bEdited = True
	End Sub

	Private Sub lblIPTCCountry1_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCountry1.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		EditControl(lblIPTCCountry1, newEstruct.IPTC.Country_1)
	End Sub

	Private Sub lblIPTCCredit_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCredit.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCredit.SelectedIndex >= 0 Then Exit Sub
		If SetIPTCOnType Then newEstruct.IPTC.Credit = Trim(lblIPTCCredit.Text)
		If InitOkay(eventSender) Then bEdited = True
	End Sub

	Private Sub lblIPTCCredit_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCredit.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		EditControl(lblIPTCCredit, newEstruct.IPTC.Credit)
	End Sub

	Private Sub lblIPTCCategory_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCategory.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCategory.SelectedIndex >= 0 Then Exit Sub
		If SetIPTCOnType Then newEstruct.IPTC.Category = Trim(lblIPTCCategory.Text)
		If InitOkay(eventSender) Then bEdited = True
	End Sub

	Private Sub lblIPTCCategory_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCCategory.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		EditControl(lblIPTCCategory, newEstruct.IPTC.Category)
	End Sub

	Private Sub lblIPTCDateTime_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If bReadOnly Then Exit Sub
	End Sub

	Private Sub lblIPTCHeadline_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCHeadline.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCHeadline.SelectedIndex >= 0 Then Exit Sub
		If SetIPTCOnType Then newEstruct.IPTC.Headline = Trim(lblIPTCHeadline.Text)
		If InitOkay(eventSender) Then bEdited = True
	End Sub

	Private Sub lblIPTCHeadline_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCHeadline.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		EditControl(lblIPTCHeadline, newEstruct.IPTC.Headline)
	End Sub

	Private Sub lblIPTCKeywords_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCKeywords.Click
	End Sub

	Private Sub lblIPTCObjectName_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCObjectName.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCObjectName.SelectedIndex >= 0 Then Exit Sub
		If SetIPTCOnType Then newEstruct.IPTC.Object_Name = Trim(lblIPTCObjectName.Text)
		If InitOkay(eventSender) Then bEdited = True
	End Sub

	Private Sub lblIPTCObjectName_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lblIPTCObjectName.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		EditControl(lblIPTCObjectName, newEstruct.IPTC.Object_Name)
	End Sub

	''' <summary>
	''' Handles a pick from one of the term lists. The last item, "...add to list", works as a
	''' placeholder: picking it turns the current term into a real list entry. Any other item
	''' becomes the control's text and is handed back through sAddTerm.
	''' </summary>
	Public Sub EditControl(ByRef dControl As System.Windows.Forms.ComboBox, ByRef sAddTerm As String)
		'The user selected an item on the list for this control, if they want to add a new one
		'This code will allow them to enter their own.
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub

		Dim I As Integer
		' Static guard shared by every combo that calls in: changing Text, Items or SelectedIndex
		' below raises the combos' own events, which would re-enter this method, so nested calls
		' return at once.
		Static dy As Boolean

		If dy Then Exit Sub
		dy = True
		Try
			If dControl.SelectedIndex >= 0 Then
				If TypeOf dControl Is System.Windows.Forms.ComboBox Then
					If CStr(dControl.Items(dControl.SelectedIndex)) = "...add to list" Then
						' A non-empty incoming field value wins over what is typed in the box.
						' Text is used only when the field is still empty, and when both are empty
						' the user is asked for a term.
						If sAddTerm Is Nothing OrElse sAddTerm = "" Then
							If dControl.Text <> "" Then
								'UPGRADE_WARNING: ComboBox property dControl.Text has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
								sAddTerm = dControl.Text
							Else
								DevExpress.XtraEditors.XtraMessageBox.Show("Please enter a term or phrase you want to add to the list.")
								' Exiting inside Try still runs Finally, so the guard is cleared
								' and bEdited is set even though nothing was added.
								Exit Sub
							End If
						End If
						' The placeholder's slot is overwritten with the new term and a fresh
						' placeholder is appended. With items {"A", "...add to list"} and the term
						' "B" picked at index 1, the list becomes {"A", "B", "...add to list"}
						' with index 1 still selected.
						I = dControl.SelectedIndex
						VB6.SetItemString(dControl, I, sAddTerm)
						'UPGRADE_WARNING: Add has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA052FA5-F1F8-404D-84AA-F78BBC013EBD"'
						dControl.Items.Add("...add to list")
						dControl.SelectedIndex = I
						' Tells WriteLists that at least one list changed and must be saved.
						bWriteLists = True
					Else

						' An ordinary entry is run through termTrim before it is shown and passed
						' back as the field value.
						sAddTerm = termTrim(CStr(dControl.Items(dControl.SelectedIndex)))
						dControl.Text = sAddTerm
						bEdited = True
					End If
				End If
			End If

		Catch ex As Exception
			dpEx(ex, "Failed to set item for IPTC Caption", False)
		Finally
			' Set on every path, including the empty-term prompt and a caught exception.
			bEdited = True
			dy = False
		End Try
	End Sub

	Private Sub UneditControl(ByRef tEditControl As Control, ByRef dControl As System.Windows.Forms.TextBox)

	End Sub

	''' <summary>
	''' Saves each editable combo's items to its own list file, but only after EditControl has
	''' flagged a change. The category combo is written to two files, and IsLiberty picks a
	''' different set of file names for four of the controls. Clearing the flag at the end makes
	''' repeat calls do nothing until the next addition.
	''' </summary>
	Friend Sub WriteLists()
		If bWriteLists Then
			fileListWrite("IPTCObjectName.txt", lblIPTCObjectName)
			fileListWrite("IPTCCategory.txt", lblIPTCCategory)
			fileListWrite("IPTCSuppCategories.txt", lblIPTCCategory)
			fileListWrite("IPTCByLine.txt", lblIPTCByline)
			fileListWrite("IPTCByTitle.txt", lblIPTCByTitle)
			fileListWrite("IPTCCopyright.txt", lblIPTCCopyright)
			fileListWrite("IPTCCredit.txt", lblIPTCCredit)
			fileListWrite("IPTCCaptWriter.txt", lblIPTCCaptionWriter)
			fileListWrite("IPTCCity.txt", lblIPTCCity)
			fileListWrite("IPTCState.txt", lblIPTCState)
			fileListWrite("IPTCCountry1.txt", lblIPTCCountry1)
			fileListWrite("IPTCCountry0.txt", lblIPTCCountry0)

			If IsLiberty() Then
				fileListWrite("LibertyPlant.txt", lblIPTCHeadline)
				fileListWrite("LibertyFY.txt", lblIPTCSpecialInstructions)
				fileListWrite("LibertySecurityLevel.txt", lblIPTCTransRef)
				fileListWrite("LibertyZone.txt", lblIPTCSource)
			Else
				fileListWrite("IPTCHeadline.txt", lblIPTCHeadline)
				fileListWrite("IPTCSpecialInstructions.txt", lblIPTCSpecialInstructions)
				fileListWrite("IPTCTransref.txt", lblIPTCTransRef)
				fileListWrite("IPTCSource.txt", lblIPTCSource)
			End If

			bWriteLists = False
		End If

	End Sub

	''' <summary>
	''' Loads the metadata for pImage, or for the current mImage when pImage is Nothing, and shows
	''' it in the editor. Inside this function bInit means the optional parameter, not the class
	''' field of the same name. It returns False only on a session mismatch; it returns True even
	''' when a load step failed and was reported through dpEx.
	''' </summary>
	Friend Function LoadImageInfo(ByVal pImage As clImage, ByRef ReadOnly_Renamed As Boolean, ByRef bBatch As Boolean, Optional ByVal bInit As Boolean = False, Optional ByVal Reload As Boolean = False) As Boolean
		Dim nodeX As DevExpress.XtraTreeList.Nodes.TreeListNode

		Try

			If ReadOnly_Renamed Then
				bReadOnly = True
			Else
				bReadOnly = False
			End If

			'allow this form to load a new image that is not the 'current' one via parameter
			If pImage IsNot Nothing Then
				mImage = pImage
			End If

			' Clears the ImageMetaData memory cache before the record is created or reused below.
			DigitalPro.imageDB.ImageMetaData.ClearMemoryCache()

			' A fresh record is created the first time, and in batch mode whenever the bInit
			' argument is False. Otherwise the existing shared record is kept and reused.
			If gOldEstruct Is Nothing OrElse (bBatch And bInit = False) Then
				'SAFE for batches - must reload with changed image
				gOldEstruct = New DigitalPro.imageDB.ImageMetaData(DPDB.dbSession)
			End If

			' Missing parts are created so the bindings and handlers can reach EXIF, IPTC and XMP
			' without further checks.
			If gOldEstruct.EXIF Is Nothing Then
				gOldEstruct.EXIF = New DigitalPro.imageDB.EXIFData(DPDB.dbSession)
			End If
			If gOldEstruct.IPTC Is Nothing Then
				gOldEstruct.IPTC = New DigitalPro.imageDB.IPTCData(DPDB.dbSession)
			End If
			If gOldEstruct.XMP Is Nothing Then
				gOldEstruct.XMP = New DigitalPro.imageDB.XMPData(DPDB.dbSession)
			End If

			' The record has to belong to the application's current session; otherwise the user is
			' told and nothing is bound.
			If Not DPDB.dbSession Is gOldEstruct.Session Then
				DevExpress.XtraEditors.XtraMessageBox.Show("Session mis-match when loading image properties!", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
				Return False
			End If

			' Both names refer to one object, so edits made through newEstruct change gOldEstruct
			' directly and there is no separate unchanged copy.
			oldEStruct = gOldEstruct
			newEstruct = oldEStruct

			SetUserInterfaceIPTC(newEstruct, bBatch)

		Catch ex As Exception
			dpEx(ex, "Failed to load IPTC data", False)
		End Try

		' Load keyword lists used in Combos, Exif Cameras and Lenses
		PopulateListsFromMeta()

		' The XMP tree is rebuilt from scratch for each load, so nodes from a previously shown
		' image never remain.
		Try
			treeXMP.Nodes.Clear()
			If pImage Is Nothing Then pImage = mImage

			If Not pImage Is Nothing AndAlso Not pImage.Meta Is Nothing Then
				' LoadXMP is called only when no raw XMP is held yet; if it reports failure, the
				' tree stays empty.
				If Not pImage.Meta.XMP.RawData Is Nothing OrElse pImage.LoadXMP() Then
					nodeX = Nothing
					' The document root becomes the top node, shown by element name and value, and
					' AddNode then adds its content beneath it.
					nodeX = treeXMP.AppendNode(New Object() {pImage.Meta.XMP.RawData.DocumentElement.Name, pImage.Meta.XMP.RawData.DocumentElement.Value}, nodeX)
					AddNode(pImage.Meta.XMP.RawData.DocumentElement, nodeX)
					treeXMP.ExpandAll()
				End If
			End If

			' XMP fields are bound even when no XMP tree could be built.
			SetUserInterfaceXMP(newEstruct, bBatch)

		Catch ex As Exception
			dpEx(ex, "Unable to load XMP data for image: " & If(pImage Is Nothing, "", pImage.sFullPath), False)
		End Try

		' Cleared last, so edit events raised while binding and selecting values during the load
		' do not count as user edits.
		bEdited = False
		bEditedKeywords = False
		LoadImageInfo = True

		LoadImageInfo = True


	End Function
	''' <summary>
	''' Binds the XMP text boxes to properties of newEStruct.XMP by name and points the subject and
	''' scene lookups at the record's collections. The rating combo is set only when Rating is a
	''' valid index: with six items, a Rating of 3 selects index 3, while -1 or 6 leaves the current
	''' selection unchanged.
	''' </summary>
	Private Sub SetUserInterfaceXMP(ByVal newEStruct As DigitalPro.imageDB.ImageMetaData, bBatch As Boolean)
		If newEStruct.XMP Is Nothing Then
			newEStruct.XMP = New DigitalPro.imageDB.XMPData(DPDB.dbSession)
		End If
		With newEStruct.XMP
			dbUtilities.BindControl(lblIPTCGenre, "Text", newEStruct.XMP, "IntellectualGenre")
			dbUtilities.BindControl(txtIPTCCreatorCity, "Text", newEStruct.XMP, "CreatorCity")
			dbUtilities.BindControl(txtIPTCCreatorAddress, "Text", newEStruct.XMP, "CreatorAddress")
			dbUtilities.BindControl(txtIPTCCreatorPostalCode, "Text", newEStruct.XMP, "CreatorPostalCode")
			dbUtilities.BindControl(txtIPTCCreatorCountry, "Text", newEStruct.XMP, "CreatorCountry")
			dbUtilities.BindControl(txtIPTCCreatorRegion, "Text", newEStruct.XMP, "CreatorRegion")
			dbUtilities.BindControl(txtIPTCCreatorEmailWork, "Text", newEStruct.XMP, "CreatorEmailWork")
			dbUtilities.BindControl(txtIPTCCreatorTelephone, "Text", newEStruct.XMP, "CreatorTelWork")
			dbUtilities.BindControl(txtIPTCCreatorURLWork, "Text", newEStruct.XMP, "CreatorURLWork")
			dbUtilities.BindControl(txtIPTCUsageTerms, "Text", newEStruct.XMP, "RightsUsageTerms")
			dbUtilities.BindControl(txtIPTCLocation, "Text", newEStruct.XMP, "Location")
			lookupEditSubject.Properties.DataSource = .SubjectCodes
			lookupEditSubject.Properties.DisplayMember = "SubjectCodeName"
			lookupEditScene.Properties.DataSource = .Scenes
			lookupEditScene.Properties.DisplayMember = "SceneName"
		End With
		If newEStruct.Rating >= 0 AndAlso newEStruct.Rating < cmbRating.Items.Count Then
			cmbRating.SelectedIndex = newEStruct.Rating
		End If
	End Sub
	''' <summary>
	''' Binds each IPTC combo and text box to the property of newEstruct.IPTC with the matching name
	''' and derives the priority and date controls from the stored values. Any failure is reported
	''' once through dpEx, and bindings after the failing step are skipped.
	''' </summary>
	Private Sub SetUserInterfaceIPTC(ByVal newEstruct As DigitalPro.imageDB.ImageMetaData, ByVal bBatch As Boolean)

		Dim DateTime As Date


		Try
			dbUtilities.BindControl(txtIPTCCaption, "Text", newEstruct.IPTC, "Caption")
			dbUtilities.BindControl(lblIPTCObjectName, "Text", newEstruct.IPTC, "Object_Name")
			dbUtilities.BindControl(lblIPTCPriority, "Text", newEstruct.IPTC, "Urgency")
			' Reverse of the priority mapping: an urgency of "2" selects index 3. Val reads
			' non-numeric text as 0, giving index 1, and an index past the last item throws, so
			' index 0 is used instead.
			If newEstruct.IPTC.Urgency <> "" Then
				Try
					cmbPriority.SelectedIndex = CInt(Val(newEstruct.IPTC.Urgency) + 1)
				Catch ex As Exception
					'Default to zero when error occurs
					cmbPriority.SelectedIndex = 0
				End Try
			Else
				cmbPriority.SelectedIndex = 0
			End If

			dbUtilities.BindControl(txtIPTCCaption, "Text", newEstruct.IPTC, "Caption")
			dbUtilities.BindControl(lblIPTCSpecialInstructions, "Text", newEstruct.IPTC, "Special_Instructions")

			' In batch mode the date control is left as it was. Otherwise the IPTC creation date
			' is used first, then the EXIF date, and the control is hidden when neither is
			' present.
			If Not bBatch Then
				If newEstruct.IPTC.Creation_Date <> "" Then
					DateTime = dpMakeDateFromIPTC(newEstruct)
					ctlIPTCDateTime.DateTime = DateTime

					ctlIPTCDateTime.Visible = True
				ElseIf newEstruct.EXIF IsNot Nothing AndAlso newEstruct.EXIF.DateTime <> "" Then
					ctlIPTCDateTime.DateTime = dpMakeDate(newEstruct.EXIF.DateTime)
					ctlIPTCDateTime.Visible = True
				Else
					ctlIPTCDateTime.Visible = False
				End If
			End If
			dbUtilities.BindControl(lblIPTCCategory, "Text", newEstruct.IPTC, "Category")
			dbUtilities.BindControl(lblIPTCByline, "Text", newEstruct.IPTC, "Byline")
			dbUtilities.BindControl(lblIPTCByTitle, "Text", newEstruct.IPTC, "ByTitle")
			dbUtilities.BindControl(lblIPTCCity, "Text", newEstruct.IPTC, "City")
			dbUtilities.BindControl(lblIPTCState, "Text", newEstruct.IPTC, "State")
			dbUtilities.BindControl(lblIPTCCountry0, "Text", newEstruct.IPTC, "Country_0")
			dbUtilities.BindControl(lblIPTCCountry1, "Text", newEstruct.IPTC, "Country_1")
			dbUtilities.BindControl(lblIPTCTransRef, "Text", newEstruct.IPTC, "Transref")
			dbUtilities.BindControl(lblIPTCHeadline, "Text", newEstruct.IPTC, "Headline")
			dbUtilities.BindControl(lblIPTCSource, "Text", newEstruct.IPTC, "Source")
			dbUtilities.BindControl(lblIPTCCredit, "Text", newEstruct.IPTC, "Credit")
			dbUtilities.BindControl(lblIPTCCaptionWriter, "Text", newEstruct.IPTC, "Caption_Writer")
			dbUtilities.BindControl(lblIPTCCopyright, "Text", newEstruct.IPTC, "Copyright")

		Catch ex As Exception
			dpEx(ex, "Failed to set IPTC data", False)
		End Try

	End Sub

#End Region

End Class
End Namespace
