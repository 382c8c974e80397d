' Batch-captioning dialog that applies the text typed into the IPTC editor control to a set of
' images. On load, init fills the list with the images selected in the main form, or with every
' image on the Light Table if none are selected, then resets the editor. ApplyEdits reads the
' editor, asks for confirmation where needed, and writes IPTC data to each image in turn. Apply
' writes and keeps the dialog open. OK writes, saves the editor lists and closes. Cancel saves the
' lists without writing.
Option Strict Off
Option Explicit On
Imports System.ComponentModel

Namespace DigitalPro
Partial Friend Class frmBatchCaption
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Each value is a clImage; ApplyEdits reads it through de.Value.
    ''' </summary>
    Private mvar_BatchCollection As New SortedList

    Private Sub btnApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnApply.Click
        ApplyEdits(True)
    End Sub
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        ' Cancel still persists the editor lists, as OK does, but never calls ApplyEdits.
        CtlIPTCEdit.WriteLists()
        Me.Close()

    End Sub
    Private Sub btnCopyData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCopyData.Click
        CtlIPTCEdit.SetUserInfo(True)
    End Sub
    Private Sub btnOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOkay.Click
        ' Passing False means the user is asked to confirm, unless the auto-apply setting is on.
        ApplyEdits(False)
        CtlIPTCEdit.WriteLists()
        Me.Close()

    End Sub
    Private Sub frmBatchCaption_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        init()
    End Sub
    Friend Sub init()

        FormState.LoadWindowPosition(Me, True)

        ' Clearing first means a second call to init does not keep images from an earlier run.
        imgBatchCollection.Clear()
        frmMain.pubImages.GetSelected(imgBatchCollection)
        If imgBatchCollection Is Nothing Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Error setting images")
            Exit Sub
        End If
        If imgBatchCollection.Count = 0 Then
            ' An empty selection falls back to the whole Light Table; Clone gives a separate list
            ' that holds the same image objects.
            imgBatchCollection = frmMain.pubImages.ImgCollection.Clone
            lblStatus.Text = "Captioning will be applied to the " & _
             imgBatchCollection.Count.ToString() & " images on the Light Table." & _
             " Enter text in IPTC fields to have it added to all images. " & _
              "Press ENTER to move from field to field."
        Else
            lblStatus.Text = "Captioning will be applied to the " & _
             imgBatchCollection.Count.ToString() & " images you have selected to caption." & _
             " Enter text in IPTC fields to have it added to all images. " & _
             "Press ENTER to move from field to field."
        End If
        CtlIPTCEdit.LoadImageInfo(Nothing, False, True, False, False)

    End Sub

    Friend Property imgBatchCollection() As SortedList
        Get
            imgBatchCollection = mvar_BatchCollection
        End Get
        Set(ByVal value As SortedList)
            mvar_BatchCollection = value
        End Set
    End Property


    ''' <summary>
    ''' bForce is True only from Apply: it skips the prompt and shows a hint when no text was
    ''' entered.
    ''' </summary>
    Friend Sub ApplyEdits(ByRef bForce As Boolean)
        Dim Q As Integer
        Dim doit As Boolean
        Dim oldCursor As Cursor

        ' A False result is treated as "no text entered", which is why the hint below is shown.
        If CtlIPTCEdit.GetImageInfo(True) Then

            If (Not bForce) Then
                ' Val turns the stored string into a number, so "1" auto-applies and the default
                ' "0" falls through to the prompt.
                If Val(GetSetting(DP.SPLicense.RegName, "Settings", "auto_apply_iptc", "0")) Then
                    doit = True
                Else
                    Q = DevExpress.XtraEditors.XtraMessageBox.Show("About to update the IPTC captioning information for " & _
                    imgBatchCollection.Count.ToString() & " files. Do you wish to proceed?", "", MessageBoxButtons.YesNo)
                    ' 6 is the numeric value of DialogResult.Yes.
                    If Q = 6 Then
                        doit = True
                    Else
                        doit = False
                    End If
                End If
            Else
                doit = True
            End If

            If doit Then
                oldCursor = Me.Cursor
                Me.Cursor = Cursors.WaitCursor

                Dim oImg As clImage
                Dim de As DictionaryEntry
                For Each de In imgBatchCollection
                    oImg = de.Value
                    lblStatus.Text = "Writing IPTC data for image: " & oImg.sFullPath
                    ' Refresh repaints the label during this loop, which runs on the UI thread.
                    Me.Refresh()
                    ' Each image's metadata is loaded from the catalog session before WriteIPTC is
                    ' given oImg.Meta.
                    oImg.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                    oImg.WriteIPTC(oImg.Meta, exifCode.gNewEstruct, True, True, False, True)
                    lblStatus.Text = "IPTC data updated for image: " & oImg.sFullPath
                    Me.Refresh()
                Next de

                Me.Cursor = oldCursor

                CtlIPTCEdit.LoadImageInfo(Nothing, False, True, False, True)
                lblStatus.Text = "Catalog updated. Files will be tagged in the background."
            End If
        Else
            If bForce Then
                DevExpress.XtraEditors.XtraMessageBox.Show("You need to enter some text to be written as IPTC captions to your selected files.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If

    End Sub

    Private Sub btnLoadIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadIPTC.Click
        CtlIPTCEdit.IPTCLoad()
    End Sub

    Private Sub btnSaveIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveIPTC.Click
        CtlIPTCEdit.IPTCSave()
    End Sub
    Private Sub frmBatchCaption_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ' The position saved here is restored by LoadWindowPosition in init.
        FormState.SaveWindowPosition(Me)
    End Sub
End Class
End Namespace
