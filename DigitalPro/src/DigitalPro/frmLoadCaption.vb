' Batch IPTC captioning dialog: on load it gathers the selected images, or every Light Table image
' when none are selected, and loads the caption editor control. Before editing, it snapshots the
' photos form's custom caption as gOldEstruct. Apply reads the editor and writes the old and new
' caption structures (gOldEstruct, gNewEstruct) to every image in the batch. On close, the
' editor's current values are stored back as the photos form's custom caption, which becomes the
' next load's old snapshot. Separate buttons copy editor fields into AM and write them to the card
' at CardPath, so the caller must set both first.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors

Namespace DigitalPro
Partial Friend Class frmLoadCaption
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Backing list for imgBatchCollection; ApplyEdits treats each entry's Value as a clImage.
    ''' </summary>
    Private mvar_BatchCollection As New SortedList
    ''' <summary>
    ''' Drive path used by both card buttons; it is passed as is to the editor load and to AM.init.
    ''' </summary>
    Friend CardPath As String
    ''' <summary>
    ''' Must be assigned before saving to the card, otherwise the resulting exception is only logged
    ''' by the outer handler there.
    ''' </summary>
    Friend AM As ActiveMemory

    Friend InitCaptionStruct As DigitalPro.imageDB.ImageMetaData

    ''' <summary>
    ''' Passes True so no confirmation prompt is shown, and an empty editor produces a message
    ''' instead of doing nothing silently.
    ''' </summary>
    Private Sub btnApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnApply.Click
        ApplyEdits(True)
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        '-- fix the caption mistake of overwrite cancel issue
        ctlIPTCEdit.WriteLists()
        ' Closing runs frmLoadCaption_Closing, which may store the edited caption back to the
        ' photos form.
        Me.Close()
    End Sub

    Private Sub btnCopyData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCopyData.Click
        ctlIPTCEdit.SetUserInfo(True)
    End Sub

    Private Sub btnOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOkay.Click
        '-- fix the caption mistake of overwrite cancel issue
        ctlIPTCEdit.WriteLists()
        Me.Close()
    End Sub

    Private Sub frmBatchCaption_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        init()
    End Sub

    Friend Sub init()
        Call FormState.LoadWindowPosition(Me, True)
        ' Clear empties whatever list the property currently holds before GetSelected refills it.
        imgBatchCollection.Clear()

        frmMain.pubImages.GetSelected(imgBatchCollection)
        If imgBatchCollection Is Nothing Then
            XtraMessageBox.Show("Error setting images")
            Exit Sub
        End If

        ' Nothing selected means the whole Light Table, so a three-image table gives a batch of
        ' three.
        If imgBatchCollection.Count = 0 Then
            ' SortedList.Clone is shallow, so the batch shares the same clImage objects but
            ' removing entries leaves the Light Table list untouched.
            imgBatchCollection = frmMain.pubImages.ImgCollection.Clone()
            lblStatus.Text = "Captioning will be applied to the " & Str(imgBatchCollection.Count) & " images on the Light Table. Enter text in IPTC fields to have it added to all images. Press ENTER to move from field to field."
        Else
            lblStatus.Text = "Captioning will be applied to the " & Str(imgBatchCollection.Count) & " images you have selected to caption. Enter text in IPTC fields to have it added to all images. Press ENTER to move from field to field."
        End If


        ' Snapshot of the caption before editing; ApplyEdits hands it to WriteIPTC alongside the
        ' new values.
        gOldEstruct = fMain.fGetPhotos.customCaptionStruct
        ctlIPTCEdit.LoadImageInfo(Nothing, False, True, True, False)
    End Sub

    Friend Property imgBatchCollection() As SortedList
        Get
            ' Returns the same list instance, not a copy, so callers that modify it change the
            ' form's batch.
            imgBatchCollection = mvar_BatchCollection
        End Get
        Set(ByVal Value As SortedList)
            mvar_BatchCollection = Value
        End Set
    End Property

    Friend Sub ApplyEdits(ByRef bForce As Boolean)

        Dim iResponse As Integer

        ' A False result means no text was entered, and nothing is written.
        If ctlIPTCEdit.GetImageInfo(False) = True Then   'load the info from the control into
            'local structure
            If bForce = False Then 'check if edit came from user action
                ' A nonzero "auto_apply_iptc" setting skips the prompt and goes ahead as if Yes were clicked.
                If Val(GetSetting(DP.SPLicense.RegName, "Settings", "auto_apply_iptc", "0")) Then
                    iResponse = MsgBoxResult.Yes
                Else
                    ' DialogResult.Yes and MsgBoxResult.Yes share the value 6, so the comparison
                    ' below works for both the prompt and the forced paths.
                    iResponse = DevExpress.XtraEditors.XtraMessageBox.Show("About to update the IPTC captioning information for " & Str(imgBatchCollection.Count) & " files. Do you wish to proceed?", "", MessageBoxButtons.YesNo)
                End If
            Else
                iResponse = MsgBoxResult.Yes
            End If
            If iResponse = MsgBoxResult.Yes Then

                Dim defaultCursor As Cursor
                defaultCursor = Me.Cursor
                Me.Cursor = Cursors.WaitCursor
                Dim thisEntry As Collections.DictionaryEntry
                Dim curImage As clImage
                For Each thisEntry In imgBatchCollection
                    curImage = thisEntry.Value
                    lblStatus.Text = "Writing IPTC data for image: " & curImage.sFullPath
                    ' The loop runs on the UI thread, so an explicit repaint is needed for each
                    ' status update to appear.
                    Me.Refresh()
                    curImage.WriteIPTC(gOldEstruct, gNewEstruct, True, True, False, True)
                    lblStatus.Text = "IPTC data successfully updated for image: " & curImage.sFullPath
                Next
                Me.Cursor = defaultCursor
                ' Reloads the editor with different flags once all images are written.
                ctlIPTCEdit.LoadImageInfo(Nothing, False, True, False, True)

                lblStatus.Text = "IPTC information written."

                XtraMessageBox.Show("IPTC information written.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            ' Silent for non-forced calls; only the Apply button reports an empty editor.
            If bForce = True Then
                XtraMessageBox.Show("You need to enter some text to be written as IPTC captions to your selected files.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If

    End Sub
   
    Private Sub btnLoadIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadIPTC.Click
        ctlIPTCEdit.IPTCLoad()
    End Sub

    Private Sub btnSaveIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveIPTC.Click
        ctlIPTCEdit.IPTCSave()
    End Sub

    Private Sub frmLoadCaption_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Reads the editor again so that whatever is shown at close time, even if never
            ' applied, is carried back to the photos form.
            If ctlIPTCEdit.GetImageInfo(False) = True Then
                If Not fMain.fGetPhotos Is Nothing Then
                    '-- save ot the user the data when closing
                    If Not gNewEstruct Is Nothing Then
                        fMain.fGetPhotos.customCaptionStruct = gNewEstruct
                    End If
                End If
            End If
            FormState.SaveWindowPosition(Me)
        Catch ex As Exception
            ' The exception is only logged; e.Cancel is never set, so the form still closes.
            dpEx(ex, "Failed during close of Load Caption form", False)
        End Try
    End Sub

    Private Sub btnLoadIPTCfromCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadIPTCfromCard.Click
        Me.ctlIPTCEdit.IPTCLoadFromCard(CardPath)
    End Sub

 
    Private Sub btnSaveIPTCtoCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveIPTCtoCard.Click
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' Editor values are copied into AM before the card is opened; WriteCard sends these
            ' fields.
            AM.Caption = Me.ctlIPTCEdit.txtIPTCCaption.Text
            AM.Credit = Me.ctlIPTCEdit.lblIPTCCredit.Text
            AM.Copyright = Me.ctlIPTCEdit.lblIPTCCopyright.Text
            AM.City = Me.ctlIPTCEdit.lblIPTCCity.Text
            AM.State = Me.ctlIPTCEdit.lblIPTCState.Text
            AM.Country0 = Me.ctlIPTCEdit.lblIPTCCountry0.Text
            AM.Country1 = Me.ctlIPTCEdit.lblIPTCCountry1.Text
            Try

                If AM.init(CardPath) = True Then
                    dpLog("opened Active Memory (for writing) on drive: ", CardPath, True)
                    Try
                    ' False means the card lacks Active Memory support rather than an I/O error,
                    ' which would throw instead.
                    If AM.WriteCard() Then
                        Windows.Forms.Cursor.Current = Cursors.Default
                        XtraMessageBox.Show("You've successfully written your copyright, credit & caption information to your Lexar Active Memory card. You can use that information any time by selecting 'Use Active Memory'.")
                    Else
                        MsgBox("The card you have selected does not support Active Memory.")
                    End If
                    Finally
                    ' In Finally so the card is released whether WriteCard succeeds, fails or
                    ' throws.
                    AM.Close()
                    End Try
                Else
                    ' A failed open is only logged; the user sees no message.
                    dpLog("unable to open Active Memory on drive: ", CardPath, True)
                End If
            Catch ex As Exception
                dpEx(ex, "Failed to open drive for active memory", False)
            End Try
        Catch ex As Exception
            dpEx(ex, "Error writing active memory", False)
        Finally
            ' Restores the cursor on every path, including the early exits after logging.
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub
End Class
End Namespace
