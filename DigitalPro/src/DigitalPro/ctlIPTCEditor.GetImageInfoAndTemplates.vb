' Part of the IPTC editor control that moves image metadata between two ImageMetaData objects and
' the on-screen fields, lists and combo boxes. InitControls creates oldEStruct and newEstruct with
' their IPTC and EXIF parts and fills the pick lists; the event handlers stay inert until bInit is
' set and oldEStruct.IPTC exists. Typing or picking in a field writes into newEstruct.IPTC and
' raises bEdited, while the keyword and category lists are only copied back into newEstruct when
' GetImageInfo runs LoadCollectionsFromUI. GetImageInfo then hands a copy to exifCode.gNewEstruct,
' and the template routines load or save the same fields through XMP or legacy INI-style files.
#Region " Imports "

Imports DigitalPro.imageDB
Imports System.IO

#End Region

Namespace DigitalPro
Partial Public Class ctlIPTCEditor
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region " Locals and Properties "

    ''' <summary>
    ''' Rebuilds both list boxes from newEstruct, so anything typed into the lists but not yet saved
    ''' by LoadCollectionsFromUI is discarded. Categories show their IPTCCategoryPath rather than
    ''' their name, and any category with a Nothing or empty path is left out of the list.
    ''' </summary>
    Private Sub PopulateListsFromMeta()
        Me.lstIPTCCategories.Items.Clear()
        Me.lstIPTCKeywords.Items.Clear()

        Try
            If Me.newEstruct.Categories.Count > 0 Then
                Dim eCategory As imageDB.Category
                For Each eCategory In Me.newEstruct.Categories
                    If Not eCategory.IPTCCategoryPath Is Nothing AndAlso eCategory.IPTCCategoryPath <> "" Then Me.lstIPTCCategories.Items.Add(eCategory.IPTCCategoryPath)
                Next
            End If

            If Me.newEstruct.Keywords.Count > 0 Then
                Dim eKeyword As imageDB.Keyword
                For Each eKeyword In Me.newEstruct.Keywords
                    Me.lstIPTCKeywords.Items.Add(eKeyword.KeywordName)
                Next
            End If

        Catch eX As Exception
            ' A failure part-way leaves the lists partly filled; the error is reported and no
            ' exception reaches the caller.
            dpEx(eX, "Failed displaying keywords", False)
        End Try

    End Sub

    ''' <summary>
    ''' Resets only the keyword, category and shared fileCode edit flags; bEdited itself is left as
    ''' it is.
    ''' </summary>
    Friend Sub ClearEditFlags()
        Me.bEditedKeywords = False
        Me.bEditedCategories = False
        fileCode.bEdit = False
    End Sub

    ''' <summary>
    ''' Makes newEstruct's keywords and IPTC categories match the list boxes exactly, which is the
    ''' step that turns list edits into metadata.
    ''' </summary>
    Private Sub LoadCollectionsFromUI()
        Dim iIndex As Integer
        ' Walks backwards so each Remove does not shift the positions of entries still to be
        ' visited; every keyword is removed, not only IPTC ones.
        For iIndex = Me.newEstruct.Keywords.Count - 1 To 0 Step -1
            Me.newEstruct.Keywords.Remove(Me.newEstruct.Keywords.Object(iIndex))
        Next

        For iIndex = 0 To Me.lstIPTCKeywords.Items.Count - 1

            ' Entries are trimmed before being added, so " Sports " in the list becomes the
            ' keyword "Sports".
            Me.newEstruct.AddKeywordByName(Trim(DP.GetItemString(Me.lstIPTCKeywords, iIndex)))
        Next

        Dim eCategory As Category

        ' Only categories flagged IsIPTC are dropped; categories from other sources survive the
        ' rebuild.
        For iIndex = Me.newEstruct.Categories.Count - 1 To 0 Step -1
            eCategory = Me.newEstruct.Categories.Object(iIndex)
            If eCategory.IsIPTC Then Me.newEstruct.Categories.Remove(Me.newEstruct.Categories.Object(iIndex))
        Next

        For iIndex = 0 To Me.lstIPTCCategories.Items.Count - 1
            ' Each list entry becomes both the category name and, with the "IPTC\" prefix, its
            ' path: "Sports" is added as name "Sports" with path "IPTC\Sports".
            Me.newEstruct.AddCategoryByName(Trim(DP.GetItemString(Me.lstIPTCCategories, iIndex)), "IPTC\" & Trim(DP.GetItemString(Me.lstIPTCCategories, iIndex)))
        Next
    End Sub

    ''' <summary>
    ''' Gathers the editor's current state into newEstruct, publishes a copy and reports whether
    ''' anything changed.
    ''' </summary>
    Public Function GetImageInfo(Optional ByVal Unbind As Boolean = False) As Boolean

        ' An inline edit still open in txtEdit is closed first, so its text is handled before the
        ' collections are read.
        If Me.bEditing Then
            UneditControl(Me.ctlEdited, Me.txtEdit)
            Me.bEditing = False
        End If

        ' Keyword and category edits are tracked separately and are folded into bEdited here; the
        ' flags themselves are not cleared.
        If Me.bEditedKeywords OrElse Me.bEditedCategories Then Me.bEdited = True

        LoadCollectionsFromUI()

        ' The shared exifCode.gNewEstruct gets the CopyData result rather than newEstruct itself.
        exifCode.gNewEstruct = Me.newEstruct.CopyData
        If Unbind Then
            Dim tControl As Control
            ' Me.Controls holds only direct children, so bindings on controls nested inside
            ' containers are not cleared here.
            For Each tControl In Me.Controls
                tControl.DataBindings.Clear()
            Next
        End If

        If bEdited Then Return True Else Return False

    End Function

    Private Sub lblIPTCPriority_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCPriority.Click
        dpUpgrade("EDIT CONTROL")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Typed text (no list item selected, SelectedIndex below zero) is written to IPTC Source only
    ''' when SetIPTCOnType is on; list picks are handled in SelectedIndexChanged instead.
    ''' </summary>
    Private Sub lblIPTCSource_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSource.TextChanged
        With Me
            If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub

            If .lblIPTCSource.SelectedIndex < 0 Then
                If Me.SetIPTCOnType Then .newEstruct.IPTC.Source = Trim(.lblIPTCSource.Text)
                ' bEdited is raised only when InitOkay accepts the sender, so loading data into
                ' the box need not count as a user edit.
                If .InitOkay(eventSender) Then .bEdited = True
            End If
            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Picking an item from the list routes through EditControl with the Source field instead of
    ''' the direct write done for typed text.
    ''' </summary>
    Private Sub lblIPTCSource_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSource.SelectedIndexChanged
        If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub
        With Me
            .EditControl(.lblIPTCSource, .newEstruct.IPTC.Source)
        End With
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same pattern as Source: typed text goes to Special_Instructions when SetIPTCOnType is on.
    ''' </summary>
    Private Sub lblIPTCSpecialInstructions_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSpecialInstructions.TextChanged
        With Me
            If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub

            If .lblIPTCSpecialInstructions.SelectedIndex < 0 Then
                If Me.SetIPTCOnType Then .newEstruct.IPTC.Special_Instructions = Trim(.lblIPTCSpecialInstructions.Text)
                If .InitOkay(eventSender) Then .bEdited = True
            End If
            Exit Sub
        End With
    End Sub

    Private Sub lblIPTCSpecialInstructions_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSpecialInstructions.SelectedIndexChanged
        If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub
        With Me
            .EditControl(.lblIPTCSpecialInstructions, .newEstruct.IPTC.Special_Instructions)
        End With
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same typed-text pattern, writing the IPTC State field.
    ''' </summary>
    Private Sub lblIPTCState_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCState.TextChanged
        With Me
            If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub
            If .lblIPTCState.SelectedIndex < 0 Then
                If Me.SetIPTCOnType Then .newEstruct.IPTC.State = Trim(.lblIPTCState.Text)
                If .InitOkay(eventSender) Then .bEdited = True
            End If
            Exit Sub
        End With
    End Sub

    Private Sub lblIPTCState_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCState.SelectedIndexChanged
        If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub
        With Me
            .EditControl(.lblIPTCState, .newEstruct.IPTC.State)
        End With
        Exit Sub
    End Sub

    ''' <summary>
    ''' Typed supplemental categories mark the editor as edited but are not written to any
    ''' newEstruct field here.
    ''' </summary>
    Private Sub lblIPTCSuppCategories_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSuppCategories.TextChanged
        With Me
            If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub

            If .lblIPTCSuppCategories.SelectedIndex < 0 Then
                If .InitOkay(eventSender) Then .bEdited = True
            End If
            Exit Sub
        End With
    End Sub

    Private Sub lblIPTCSuppCategories_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSuppCategories.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Same typed-text pattern, writing the IPTC Transref field.
    ''' </summary>
    Private Sub lblIPTCTransRef_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCTransRef.TextChanged
        With Me
            If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub

            If .lblIPTCTransRef.SelectedIndex < 0 Then
                If Me.SetIPTCOnType Then .newEstruct.IPTC.Transref = Trim(.lblIPTCTransRef.Text)
                If .InitOkay(eventSender) Then .bEdited = True
            End If
            Exit Sub
        End With
    End Sub

    Private Sub lblIPTCTransRef_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCTransRef.SelectedIndexChanged
        If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub
        With Me
            .EditControl(.lblIPTCTransRef, .newEstruct.IPTC.Transref)
        End With
        Exit Sub

    End Sub

    ''' <summary>
    ''' Selects the whole text on entry so the first keystroke replaces the old value.
    ''' </summary>
    Private Sub txtEdit_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtEdit.Enter
        If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub
        Me.txtEdit.SelectionStart = 0
        Me.txtEdit.SelectionLength = Len(Me.txtEdit.Text)


    End Sub

    ''' <summary>
    ''' Handles the inline edit box: line feed, carriage return, form feed or Tab commit the edit
    ''' and move focus on; Escape closes it; both swallow the key.
    ''' </summary>
    Private Sub txtEdit_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtEdit.KeyPress
        With Me
            Dim KeyAscii As Char = eventArgs.KeyChar
            If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub

            ' Chr(10), Chr(13), Chr(12) and Chr(9) are line feed, carriage return, form feed and
            ' Tab.
            If KeyAscii = Chr(10) OrElse KeyAscii = Chr(13) OrElse KeyAscii = Chr(12) OrElse KeyAscii = Chr(9) Then
                Dim sEditText As String
                If Len(Trim(Me.txtEdit.Text)) <> 0 Then sEditText = Me.txtEdit.Text

                ' Setting KeyAscii to Chr(0) marks the key as consumed, which sets
                ' eventArgs.Handled at the end.
                KeyAscii = Chr(0)
                Me.UneditControl(Me.ctlEdited, Me.txtEdit)
                ' Focus moves to the direct child whose TabIndex is one more than the control that
                ' was being edited.
                Dim iNextTab As Integer = (Me.ctlEdited.TabIndex + 1)
                Dim iKeyIndex As Integer
                Dim iEnd As Integer = Me.Controls.Count - 1
                Dim sThisText As String
                ' A control at TabIndex 19 keeps no successor, and only targets below 20 are
                ' accepted, so the advance stops at index 19.
                If Me.ctlEdited.TabIndex <> 19 Then
                    For iKeyIndex = 0 To iEnd
                        If Me.Controls(iKeyIndex).TabIndex = iNextTab And Me.Controls(iKeyIndex).TabIndex < 20 Then
                            ' Every control, labels and plain text boxes included, only receives
                            ' focus.
                            If TypeOf Me.Controls(iKeyIndex) Is Label Or TypeOf Me.Controls(iKeyIndex) Is TextBox Then
                                Me.Controls(iKeyIndex).Focus()

                            Else
                                Me.Controls(iKeyIndex).Focus()
                            End If
                            Exit For
                        End If
                    Next
                End If
            ElseIf KeyAscii = Chr(27) Then
                KeyAscii = Chr(0)
                UneditControl(Me.ctlEdited, Me.txtEdit)
            End If
            If KeyAscii = Chr(0) Then eventArgs.Handled = True
            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Caption has no list, so every text change is a typed change and follows the SetIPTCOnType
    ''' and InitOkay rules directly.
    ''' </summary>
    Private Sub txtIPTCCaption_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtIPTCCaption.TextChanged
        If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub
        With Me
            If Me.SetIPTCOnType Then .newEstruct.IPTC.Caption = Trim(.txtIPTCCaption.Text)
            If .InitOkay(eventSender) Then .bEdited = True
        End With
    End Sub

    Public Sub SetUserInfo(ByRef bBatch As Boolean)
        Try
            ' bSettingData stays True while these programmatic writes fire the fields' change
            ' events; Finally clears it even if a write throws.
            Me.bSettingData = True
            With Me
                ' Both the control and the given newEstruct field receive the value; see
                ' SetControlText for when the field is written.
                .SetControlText(Me.lblIPTCCredit, SPLicense.UserName, Me.newEstruct.IPTC.Credit)
                .SetControlText(Me.lblIPTCCopyright, GetSetting(SPLicense.RegName, "Options", "copyright"), Me.newEstruct.IPTC.Copyright)
                .SetControlText(Me.txtIPTCCreatorCity, GetSetting(SPLicense.RegName, "Options", "city"), Me.newEstruct.XMP.CreatorCity)
                .SetControlText(Me.txtIPTCCreatorRegion, GetSetting(SPLicense.RegName, "Options", "state"), Me.newEstruct.XMP.CreatorRegion)
                .SetControlText(Me.txtIPTCCreatorPostalCode, GetSetting(SPLicense.RegName, "Options", "zipcode"), Me.newEstruct.XMP.CreatorPostalCode)
                .SetControlText(Me.txtIPTCCreatorAddress, GetSetting(SPLicense.RegName, "Options", "street_address"), Me.newEstruct.XMP.CreatorAddress)
                .SetControlText(Me.txtIPTCCreatorCountry, GetSetting(SPLicense.RegName, "Options", "country"), Me.newEstruct.XMP.CreatorCountry)
                .SetControlText(Me.lblIPTCByline, SPLicense.UserName, Me.newEstruct.IPTC.Byline)
                .SetControlText(Me.lblIPTCByTitle, GetSetting(SPLicense.RegName, "Options", "jobtitle"), Me.newEstruct.IPTC.ByTitle)
                .SetControlText(Me.txtIPTCCreatorTelephone, GetSetting(SPLicense.RegName, "Options", "creator_work_tel"), Me.newEstruct.XMP.CreatorTelWork)
                .SetControlText(Me.txtIPTCCreatorURLWork, GetSetting(SPLicense.RegName, "Options", "creator_work_url"), Me.newEstruct.XMP.CreatorURLWork)
                .SetControlText(Me.txtIPTCCreatorEmailWork, GetSetting(SPLicense.RegName, "Options", "creator_work_email"), Me.newEstruct.XMP.CreatorEmailWork)
                Me.bEdited = True
                ' Batch callers skip the date step, so the capture date is copied into IPTC only
                ' for a single image.
                If Not bBatch Then .InitDate(Me.oldEStruct, Me.newEstruct, Me.ctlIPTCDateTime)
            End With
        Catch eX As Exception
            dpEx(eX, "Setting User Info", False)
        Finally
            Me.bSettingData = False
        End Try
    End Sub

    ''' <summary>
    ''' Converts the original EXIF DateTime through dpMakeDate, stores it as the IPTC date of
    ''' newEstruct and shows it in the date editor.
    ''' </summary>
    Private Sub InitDate(ByRef oldEStruct As ImageMetaData, ByRef newEstruct As ImageMetaData, ByRef ctlDateTimeParam As DevExpress.XtraEditors.DateEdit)
        Dim dDateStart As System.DateTime = dpMakeDate(oldEStruct.EXIF.DateTime)
        exifCode.IPTCSetDateTime(dDateStart, newEstruct)
        ctlDateTimeParam.EditValue = dDateStart
        ctlDateTimeParam.Visible = True
    End Sub

    ''' <summary>
    ''' Sets Text only on TextBox, Label, ComboBox or DevExpress TextEdit; other control types are
    ''' left unchanged.
    ''' </summary>
    Private Sub SetControlText(ByRef cBox As Control, ByRef sText As String, Optional ByRef StoreIn As String = Nothing)
        If TypeOf cBox Is TextBox Then
            cBox.Text = sText
        ElseIf TypeOf cBox Is Label Then
            cBox.Text = sText
        ElseIf TypeOf cBox Is ComboBox Then
            cBox.Text = sText
        ElseIf TypeOf cBox Is DevExpress.XtraEditors.TextEdit Then
            cBox.Text = sText
        End If
        ' StoreIn is overwritten only when the caller's value is not Nothing; for a property
        ' argument, VB copies the ByRef result back into that property.
        If Not StoreIn Is Nothing Then StoreIn = sText
    End Sub

    ''' <summary>
    ''' Cuts a term at its first "--": InStr on "Urgent--note" returns 7, so Left keeps 6
    ''' characters, "Urgent"; "--x" yields an empty string and text without "--" comes back
    ''' unchanged.
    ''' </summary>
    Private Function termTrim(ByRef sTerm As String) As String

        Dim iLen As Integer = InStr(1, sTerm, "--")
        If iLen > 0 Then
            Return Strings.Left(sTerm, iLen - 1)
        Else
            Return sTerm
        End If
    End Function

    ''' <summary>
    ''' Must run before the handlers do real work: it guarantees both metadata objects and their
    ''' IPTC and EXIF parts exist, then fills every pick list.
    ''' </summary>
    Private Sub InitControls()
        Try
            If Me.oldEStruct Is Nothing Then Me.oldEStruct = New ImageMetaData(DP.DPDB.dbSession)
            If Me.newEstruct Is Nothing Then Me.newEstruct = New ImageMetaData(DP.DPDB.dbSession)

            If Me.oldEStruct.IPTC Is Nothing Then Me.oldEStruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
            If Me.newEstruct.IPTC Is Nothing Then Me.newEstruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
            If Me.oldEStruct.EXIF Is Nothing Then Me.oldEStruct.EXIF = New EXIFData(DP.DPDB.dbSession)
            If Me.newEstruct.EXIF Is Nothing Then Me.newEstruct.EXIF = New imageDB.EXIFData(DP.DPDB.dbSession)

            ' A layout that cannot be restored is reported but does not stop the rest of the
            ' initialization.
            Try
                Me.layoutIPTCFields.RestoreLayoutFromRegistry(Me.DP_IPTC_LAYOUT_REGISTRY_PATH)
            Catch eX As Exception
                dpEx(eX, "Unable to restore layout for IPTC editor", False)
            End Try

            With Me
                ' A blank first entry lets the priority be left unset, ahead of "0 - None".
                .cmbPriority.Items.Add("")

                .cmbPriority.Items.Add("0 - None")
                ' AppName gets a value before the registry reads that follow.
                If SPLicense.AppName = "" Then SPLicense.AppName = "DigitalPro"
                ' Priorities 1 to 8 take their labels from the "Labels" registry section, falling
                ' back to the default text shown when no setting exists.
                .cmbPriority.Items.Add("1 - " & GetSetting(SPLicense.RegName, "Labels", "Priority_1", "Urgent"))
                .cmbPriority.Items.Add("2 - " & GetSetting(SPLicense.RegName, "Labels", "Priority_2", "Best-Seller"))
                .cmbPriority.Items.Add("3 - " & GetSetting(SPLicense.RegName, "Labels", "Priority_3", "In Process"))
                .cmbPriority.Items.Add("4 - " & GetSetting(SPLicense.RegName, "Labels", "Priority_4", "Printed"))
                .cmbPriority.Items.Add("5 - " & GetSetting(SPLicense.RegName, "Labels", "Priority_5", "Normal"))
                .cmbPriority.Items.Add("6 - " & GetSetting(SPLicense.RegName, "Labels", "Priority_6", "Ignore"))
                .cmbPriority.Items.Add("7 - " & GetSetting(SPLicense.RegName, "Labels", "Priority_7", "Archived"))
                .cmbPriority.Items.Add("8 - " & GetSetting(SPLicense.RegName, "Labels", "Priority_8", "Low"))

                fileCode.fileListRead("IPTCObjectName.txt", Me.lblIPTCObjectName, True)
                fileCode.fileListRead("IPTCCategory.txt", Me.lblIPTCCategory, True)
                fileCode.fileListRead("IPTCByLine.txt", Me.lblIPTCByline, True)
                fileCode.fileListRead("IPTCByTitle.txt", Me.lblIPTCByTitle, True)
                fileCode.fileListRead("IPTCCopyright.txt", Me.lblIPTCCopyright, True)
                fileCode.fileListRead("IPTCCredit.txt", Me.lblIPTCCredit, True)
                fileCode.fileListRead("IPTCCaptWriter.txt", Me.lblIPTCCaptionWriter, True)
                fileCode.fileListRead("IPTCCity.txt", Me.lblIPTCCity, True)
                fileCode.fileListRead("IPTCState.txt", Me.lblIPTCState, True)
                fileCode.fileListRead("IPTCCountry1.txt", Me.lblIPTCCountry1, True)
                fileCode.fileListRead("IPTCCountry0.txt", Me.lblIPTCCountry0, True)
                fileCode.fileListRead("IPTCSuppCategories.txt", Me.lblIPTCSuppCategories, True)

                ' In Liberty mode four controls take their pick lists from the Liberty files
                ' instead of the standard IPTC files.
                If IsLiberty() Then
                    fileCode.fileListRead("LibertyPlant.txt", Me.lblIPTCHeadline, True)
                    fileCode.fileListRead("LibertyFY.txt", Me.lblIPTCSpecialInstructions, True)
                    fileCode.fileListRead("LibertySecurityLevel.txt", Me.lblIPTCTransRef, True)
                    fileCode.fileListRead("LibertyZone.txt", Me.lblIPTCSource, True)
                Else
                    fileCode.fileListRead("IPTCHeadline.txt", Me.lblIPTCHeadline, True)
                    fileCode.fileListRead("IPTCSpecialInstructions.txt", Me.lblIPTCSpecialInstructions, True)
                    fileCode.fileListRead("IPTCTransref.txt", Me.lblIPTCTransRef, True)
                    fileCode.fileListRead("IPTCSource.txt", Me.lblIPTCSource, True)
                End If

                ' Rating entries are padded to the same width so the star columns line up.
                With .cmbRating
                    .Items.Add("0 - none  ")
                    .Items.Add("1 - *     ")
                    .Items.Add("2 - **    ")
                    .Items.Add("3 - ***   ")
                    .Items.Add("4 - ****  ")
                    .Items.Add("5 - ***** ")
                End With

                Me.ctlIPTCDateTime.BackColor = Drawing.Color.FromArgb(192, 192, 255)
            End With
        Catch eX As Exception
            dpEx(eX, "Failed initializing IPTC structure", False)
        End Try

    End Sub

    Friend Sub InitLiberty()
    End Sub

    Private Sub lblIPTCSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIPTCSource.Click
        If Not Me.bInit OrElse Me.oldEStruct.IPTC Is Nothing Then Exit Sub
    End Sub

#End Region

#Region " IPTC templates "
    ''' <summary>
    ''' Asks for a template under the working directory's templates\IPTC folder, creating it if
    ''' needed, and loads it by extension.
    ''' </summary>
    Friend Sub IPTCLoad()

        Dim dlgOpen As OpenFileDialog = New OpenFileDialog

        Dim iSelect As DialogResult
        Try

            Dim sTemp As String = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "templates\IPTC")
            If Not Directory.Exists(sTemp) Then Directory.CreateDirectory(sTemp)
            dlgOpen.InitialDirectory = sTemp
            dlgOpen.Filter = "Metadata (IPTC+XMP) Templates (*.xmp)|*.xmp| Legacy IPTC Templates (*.iptc)|*.iptc"


            iSelect = dlgOpen.ShowDialog
            ' Cancelling the dialog returns without changes and without setting bEdited.
            If iSelect <> DialogResult.OK Then Exit Sub
            If dlgOpen.FileName <> "" And File.Exists(dlgOpen.FileName) Then

                Dim sExtension As String = Path.GetExtension(dlgOpen.FileName)
                ' The extension match is exact, so only ".iptc" or ".xmp" load anything; other
                ' files are ignored without a message.
                If sExtension = ".iptc" Then
                    LoadFromFile(dlgOpen.FileName)
                ElseIf sExtension = ".xmp" Then
                    LoadFromXMPFile(dlgOpen.FileName)
                End If
            End If
        Catch eX As Exception
            dpEx(eX, "Failed loading IPTC template", True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current fields as a template, with the format chosen by the extension of the name
    ''' picked in the dialog.
    ''' </summary>
    Friend Sub IPTCSave()

        Dim dlgSave As SaveFileDialog = New SaveFileDialog
        Dim iSelect As DialogResult

        Try
            Dim sTemp As String = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "templates\IPTC")

            If Not Directory.Exists(sTemp) Then Directory.CreateDirectory(sTemp)
            dlgSave.Filter = "Metadata (XMP+IPTC) Templates; (*.xmp)|*.xmp|Legacy IPTC Templates;(*.iptc)|*.iptc"

            dlgSave.InitialDirectory = sTemp
            iSelect = dlgSave.ShowDialog
            If iSelect <> DialogResult.OK Then Exit Sub
            ' No existence check is made here because the target file is normally new; extensions
            ' other than ".iptc" and ".xmp" save nothing.
            Dim sExtension As String = Path.GetExtension((dlgSave.FileName))
            If sExtension = ".iptc" Then
                SaveToFile(dlgSave.FileName)
            ElseIf sExtension = ".xmp" Then
                SaveToXMPFile(dlgSave.FileName)
            End If
        Catch eX As Exception
            dpEx(eX, "Failed saving IPTC template", True)
        End Try
    End Sub

    ''' <summary>
    ''' Reads key sField from the "IPTC_Info" section of the template file, using "" when the key is
    ''' missing, and puts it in the control only; no metadata field is written.
    ''' </summary>
    Private Sub getFieldFromFile(ByVal cBox As Control, ByVal sFileName As String, ByVal sField As String)
        Me.SetControlText(cBox, iniCode.iniKeyGet(sFileName, "IPTC_Info", sField, ""))
    End Sub

    ''' <summary>
    ''' Loads an XMP template into newEstruct, then refreshes the lists and the IPTC and XMP fields
    ''' from it.
    ''' </summary>
    Private Function LoadFromXMPFile(ByVal sFileName As String) As Boolean

        Try
            Dim DOMX As New Xml.XmlDocument
            ' With no resolver, the XML loader does not fetch external resources referenced by the
            ' file.
            DOMX.XmlResolver = Nothing
            DOMX.Load(sFileName)
            If Not DOMX Is Nothing Then
                Dim eXMP As New clXMP(sFileName)
                eXMP.LoadIntoMeta(Me.newEstruct, DOMX)


                ' The list and field refreshes sit in separate Try blocks, so a failure in one
                ' still lets the other run.
                Try
                    Me.PopulateListsFromMeta()

                Catch eX As Exception
                    dpEx(eX, "Failed to populate user interface from data collections", False)
                End Try

                Try
                    Me.SetUserInterfaceIPTC(Me.newEstruct, True)
                    Me.SetUserInterfaceXMP(Me.newEstruct, True)

                Catch eX As Exception
                    dpEx(eX, "Failed to set IPTC fields from Template file", False)
                End Try
            End If

        Catch eX As Exception
            dpEx(eX, "Error loading from XMP file: " & sFileName, True)

        Finally
            ' bEdited is set in Finally, so even a failed load marks the image as edited.
            Me.bEdited = True
        End Try
    End Function

#End Region

End Class
End Namespace
