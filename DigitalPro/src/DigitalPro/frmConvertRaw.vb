' Runs a wizard that converts a chosen set of images into JPEG or TIFF copies in a destination
' folder, optionally resized. The caller fills Images before the form loads. Load lists those
' images and takes the source folder from the first one. Leaving the Go page with Next makes
' doConversion copy the options into pConvert and call PSUtil.PS.ConvertImages, which reports back
' through SetProgress. Checkbox states and option values are restored from stored settings when
' the form is built and written back when it closes or when controls are removed.
Option Explicit On 

Imports DevExpress.XtraEditors
Imports DigitalPro.dpUtil

Namespace DigitalPro
Partial Friend Class frmConvertRaw
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Images keyed for sorting; each value is read as a clImage. It must hold at least one entry
    ''' before the form loads, or Load and the Go page stop early.
    ''' </summary>
    Friend Images As System.Collections.SortedList
    ''' <summary>
    ''' Conversion options built by doConversion and read again afterwards to show the destination
    ''' folder.
    ''' </summary>
    Private pConvert As Submissions.DP_Submission_Settings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call                
        For Each c As Control In Me.Controls
            If TypeOf c Is CheckEdit Then
                Dim sCkd As String = GetSetting(DP.SPLicense.RegName, Me.Name, c.Name & "_Checked", "False")
                CType(c, CheckEdit).Checked = CBool(sCkd)
            End If
        Next

        ' Each call pairs a control with the default value to use when nothing has been stored
        ' yet, for example 300 DPI, 2000 x 2000 size and JPEG quality 10.
        DP.GetDefault(Me.chkUseDP, "")
        DP.GetDefault(Me.chkUsePS, "")
        DP.GetDefault(Me.chkJPEG, "True")
        DP.GetDefault(Me.chkOtherFolder, "")
        DP.GetDefault(Me.chkResize, "")
        DP.GetDefault(Me.chkSampleImage, "")
        DP.GetDefault(Me.chkFirstImage, "")
        DP.GetDefault(Me.chkSubFolder, "")
        DP.GetDefault(Me.chkTIFF, "")
        DP.GetDefault(Me.chkTIFFLZW, "")
        DP.GetDefault(Me.txtDPI, "300")
        DP.GetDefault(Me.txtHeight, "2000")
        DP.GetDefault(Me.txtJPEGQuality, "10")
        DP.GetDefault(Me.txtOtherFolder, "")
        DP.GetDefault(Me.txtSubFolder, "Converted")
        DP.GetDefault(Me.txtWidth, "2000")

    End Sub

#Region " Progress dialog "
    ''' <summary>
    ''' Signature that SetProgress matches, so it can be passed to ConvertImages as the progress
    ''' callback.
    ''' </summary>
    Public Delegate Sub ProgressCallback(ByVal ImageName As String, ByVal Percentage As Integer)

#End Region


    Private Sub wizConvertRaw_CancelButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wizConvertRaw.CancelButtonClick
        Me.Close()
    End Sub

    Private Sub pgGo_FinishButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pgGo.FinishButtonClick


    End Sub

    Private Function doConversion() As Integer
        pConvert = Nothing
        Dim DPCallback As ProgressCallback

        DPCallback = AddressOf SetProgress

        If chkJPEG.Checked Then
            pConvert.eFormat = Submissions.DP_Image_Format.DP_EXIF_JPEG
            ' Only 3 to 12 is accepted; "7" gives 7, while "15", "2" or non-numeric text (Val
            ' gives 0) falls back to 10.
            If Val(txtJPEGQuality.Text) > 2 And Val(txtJPEGQuality.Text) < 13 Then
                pConvert.lQuality = CInt(Val(txtJPEGQuality.Text))
            Else
                pConvert.lQuality = 10
            End If

        ElseIf chkTIFF.Checked Then
            If chkTIFFLZW.Checked Then
                pConvert.eFormat = Submissions.DP_Image_Format.DP_TIFF_RGB_COMPRESSED
            Else
                pConvert.eFormat = Submissions.DP_Image_Format.DP_TIFF_RGB
            End If
        Else
            XtraMessageBox.Show("No conversion format set")
            Return 0
        End If

        ' The subfolder option wins over the other-folder option; with source C:\Photos and
        ' subfolder "Converted" the output goes to C:\Photos\Converted, created if missing.
        If chkSubFolder.Checked Then
            If Not System.IO.Directory.Exists(System.IO.Path.Combine(lblImageSource.Text, txtSubFolder.Text)) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.Combine(lblImageSource.Text, txtSubFolder.Text))
            End If
            pConvert.sDestinationFolder = System.IO.Path.Combine(lblImageSource.Text, txtSubFolder.Text)
        ElseIf chkOtherFolder.Checked Then
            If Not System.IO.Directory.Exists(txtOtherFolder.Text) Then
                ' Answering No cancels the whole conversion with a count of 0.
                Dim resp As DialogResult = XtraMessageBox.Show("Destination folder: " & txtOtherFolder.Text & " does not exist. Would you like to create it?", "Create Folder", MessageBoxButtons.YesNo)
                If resp = Windows.Forms.DialogResult.Yes Then
                    System.IO.Directory.CreateDirectory(txtOtherFolder.Text)
                Else
                    Return 0
                End If
            End If
            pConvert.sDestinationFolder = txtOtherFolder.Text
        Else
            XtraMessageBox.Show("No destination set")
            Return 0
        End If

        If chkSampleImage.Checked Then
            pConvert.bUseSampleImage = True
        Else
            pConvert.bUseSampleImage = False
        End If

        If chkFirstImage.Checked Then
            pConvert.bUseFirstImage = True
        Else
            pConvert.bUseFirstImage = False
        End If

        ' When Resize is off, MaxWidth, MaxHeight, Units and lDPI are not set here.
        If chkResize.Checked Then
            pConvert.MaxWidth = CInt(Val(txtWidth.Text))
            pConvert.MaxHeight = CInt(Val(txtHeight.Text))
            ' An empty unit selection falls back to "Pixels", and a blank DPI box falls back to
            ' 300.
            If CStr(cmbUnits.EditValue) <> "" Then
                pConvert.Units = CStr(cmbUnits.EditValue)
            Else
                pConvert.Units = "Pixels"
            End If
            If txtDPI.Text <> "" Then
                pConvert.lDPI = CInt(Val(txtDPI.Text))
            Else
                pConvert.lDPI = 300
            End If
        End If

        Dim lImagesConverted As Integer
        ' The converted count is Images.Count minus the value ConvertImages returns; 12 images and
        ' a return of 2 give 10.
        lImagesConverted = Images.Count - PSUtil.PS.ConvertImages(Images, pConvert, DPCallback)
        ' Brings the wizard back to the front once the conversion call returns.
        Me.Activate()

        Return lImagesConverted

    End Function

    Public Sub SetProgress(ByVal labelText As String, ByVal Percentage As Integer)
        ' An empty label keeps the previous image name shown, so a call can update only the
        ' percentage.
        If labelText <> "" Then
            lblProgress.Text = labelText
        End If


        ' Call Refresh to get paint done
        ' that way user doesn't see pages
        ' mysteriously advancing.

        If Percentage >= 0 AndAlso Percentage <= 100 Then ctlProgress.EditValue = Percentage
        ' The value 100 represents 100 percent
        ' completion.
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Enables the quality field only while JPEG output is selected.
    ''' </summary>
    Private Sub chkJPEG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ck As CheckEdit
        ck = CType(sender, CheckEdit)
        If ck.Checked Then
            lblJPEGQuality.Enabled = True
            txtJPEGQuality.Enabled = True
        Else
            lblJPEGQuality.Enabled = False
            txtJPEGQuality.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Conversion runs synchronously inside this handler, and the result labels are filled before
    ''' the wizard shows the next page.
    ''' </summary>
    Private Sub pgGo_NextButtonClick(ByVal sender As System.Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgGo.NextButtonClick
        If Images.Count <= 0 Then
            XtraMessageBox.Show("Please select images before proceeding.")
            Me.Close()
            Exit Sub
        End If

        Dim lImagesConverted As Integer = 0
        lImagesConverted = doConversion()
        lblCount.Text = lImagesConverted.ToString & " images converted."
        lblDest.Text = "Images are available in: " & pConvert.sDestinationFolder
    End Sub

    ''' <summary>
    ''' Width and height boxes are editable only while Resize is checked.
    ''' </summary>
    Private Sub chkResize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkResize.CheckedChanged
        If CType(sender, CheckEdit).Checked Then
            txtHeight.Enabled = True
            txtWidth.Enabled = True
        Else
            txtHeight.Enabled = False
            txtWidth.Enabled = False
        End If
    End Sub

    Private Sub pgEnd_FinishButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pgEnd.FinishButtonClick
        Me.Close()
    End Sub

    Private Sub frmConvertRaw_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With no images the list stays empty and lblImageSource stays unset, so the source
        ' subfolder option has no base folder.
        If Images.Count <= 0 Then
            XtraMessageBox.Show("Please select images before starting conversion wizard")
            Exit Sub
        End If

        lstImages.Items.Clear()
        Dim img As clImage

        For Each img In Images.GetValueList
            ' Shows the raw file's name when HasRaw(False) returns a path, otherwise the image
            ' title.
            If img.HasRaw(False) <> "" Then
                lstImages.Items.Add(System.IO.Path.GetFileName(img.HasRaw(False)))
            Else
                lstImages.Items.Add(img.sTitle)
            End If

        Next

        ' The source folder comes from the first entry in key order only, even if other images
        ' live elsewhere.
        img = CType(Images.GetValueList()(0), clImage)

        Dim fullpath As String = img.sFullPath
        lblImageSource.Text = System.IO.Path.GetDirectoryName(fullpath)

        ' Selects the first unit, so the "Pixels" fallback in doConversion applies only if the
        ' list is empty.
        cmbUnits.SelectedIndex = 0

    End Sub

    Private Sub frmConvertRaw_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Saves each direct child checkbox under the same key the constructor reads, so its state
        ' returns on the next open.
        For Each c As Control In Me.Controls
            If TypeOf c Is CheckEdit Then
                Dim sValue As String
                Dim bValue As Boolean
                bValue = CType(c, CheckEdit).Checked
                sValue = bValue.ToString
                SaveSetting(DP.SPLicense.RegName, Me.Name, c.Name & "_Checked", sValue)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Restores a checkbox's saved state as soon as it is added to the form, including during
    ''' InitializeComponent.
    ''' </summary>
    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        If TypeOf (e.Control) Is CheckEdit Then
            Dim sCkd As String = GetSetting(DP.SPLicense.RegName, Me.Name, e.Control.Name & "_Checked", "False")
            CType(e.Control, CheckEdit).Checked = CBool(sCkd)
        End If
    End Sub

    ''' <summary>
    ''' Saves a checkbox's state when it leaves the form, using the same key as Closing.
    ''' </summary>
    Protected Overrides Sub OnControlRemoved(ByVal e As System.Windows.Forms.ControlEventArgs)
        If TypeOf (e.Control) Is CheckEdit Then
            Dim sValue As String = CType(e.Control, CheckEdit).Checked.ToString
            SaveSetting(DP.SPLicense.RegName, Me.Name, e.Control.Name & "_Checked", sValue)
        End If
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Stores each option before MyBase.OnClosing raises the Closing event, so these run ahead
        ' of frmConvertRaw_Closing.
        DP.SetDefault(chkUseDP)
        DP.SetDefault(chkUsePS)
        DP.SetDefault(chkJPEG)
        DP.SetDefault(chkOtherFolder)
        DP.SetDefault(chkResize)
        DP.SetDefault(chkSampleImage)
        DP.SetDefault(chkFirstImage)
        DP.SetDefault(chkSubFolder)
        DP.SetDefault(chkTIFF)
        DP.SetDefault(chkTIFFLZW)
        DP.SetDefault(txtDPI)
        DP.SetDefault(txtHeight)
        DP.SetDefault(txtJPEGQuality)
        DP.SetDefault(txtOtherFolder)
        DP.SetDefault(txtSubFolder)
        DP.SetDefault(txtWidth)
        MyBase.OnClosing(e)
    End Sub

    ''' <summary>
    ''' Every page's Help button opens the same "Converting Raw" topic.
    ''' </summary>
    Private Sub pgWelcome_HelpButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pgWelcome.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub
    Private Sub pgOptions_HelpButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pgOptions.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub
    Private Sub pgImages_HelpButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pgImages.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub


    Private Sub pgGo_HelpButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pgGo.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub

    Private Sub pgEnd_HelpButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pgEnd.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub

    Private Sub pgGo_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pgGo.Enter
        ' The engine line depends only on chkUseDP; when neither JPEG nor TIFF is checked, the
        ' options label keeps its earlier text.
        If chkUseDP.Checked = True Then
            lblSummaryEngine.Text = "Do Raw file conversion using RalroMex built-in engine."
        Else
            lblSummaryEngine.Text = "Do Raw file conversion using Adobe Photoshop CS/2/3 engine."
        End If

        If chkJPEG.Checked Then
            lblSummaryOptions.Text = "Convert images to JPEG format."
        ElseIf chkTIFF.Checked Then
            lblSummaryOptions.Text = "Convert images to TIFF format."
        End If
    End Sub

End Class
End Namespace
