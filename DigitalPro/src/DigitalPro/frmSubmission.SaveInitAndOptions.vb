' Lets the user build an image submission: pick images, a destination, a saved settings template,
' conversion options and an optional web gallery, and save those settings as templates. Init fills
' every list on the form from the open image collection, the main window's submission group, the
' template array, the web template folder and the registry, in that order. Picking a template
' routes through cmbSubmissions_SelectedIndexChanged into SetSubmission. SaveSubmission writes the
' settings as keys in an INI-style .sub file. SaveState writes the form's choices to the registry
' so that the next Init can restore them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports DPEXIFLib
Imports SkySoftware.ShellObjects
Imports DevExpress.XtraEditors

Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.ComponentModel
Imports System.Collections
Imports System.Runtime.InteropServices

Imports Microsoft.Win32
Imports System.Windows.Forms

Namespace DigitalPro
Partial Friend Class frmSubmission
    Inherits DevExpress.XtraEditors.XtraForm
#Region "Declarations"

    ''' <summary>
    ''' The images to submit, keyed as a SortedList. Init needs this set and, when the form is
    ''' visible, non-empty before it will fill the form.
    ''' </summary>
    Friend Property ImageCollection() As SortedList
        Get
            Return mvarCollection
        End Get
        Set(ByVal value As SortedList)
            mvarCollection = value
        End Set
    End Property

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "CreatingSubmissionswithDigitalPro")

    End Sub
    ''' <summary>
    ''' Saves the form's current settings as a new user template and adds it to the end of the
    ''' in-memory template array and the combo. The form keeps the array and the combo
    ''' index-aligned.
    ''' </summary>
    Private Sub btnSaveSubmission_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSaveSubmission.Click
        Dim dlgSavesub As New SaveFileDialog

        dlgSavesub.DefaultExt = ".sub"
        dlgSavesub.Title = "Save Submission Template as..."
        dlgSavesub.Filter = "As Submission (*.sub)|*.sub"

        dlgSavesub.InitialDirectory = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "templates\submissions")
        ' The dialog result is not checked. A cancelled dialog leaves FileName empty, so the If
        ' below skips the save.
        dlgSavesub.ShowDialog()
        If dlgSavesub.FileName <> "" Then
            Dim UserSub As DP_Submission_Settings

            ' Here's the submission settings we'll save to the user's file
            UserSub = GetSubmission()
            ' The template takes its name from the chosen file name without the extension, so
            ' "Portfolio.sub" becomes "Portfolio".
            UserSub.sName = System.IO.Path.GetFileNameWithoutExtension(dlgSavesub.FileName)

            UserSub.sDescription = "User-created Submission Template"

            SaveSubmission(UserSub, dlgSavesub.FileName)

            ' Update our Submission Template array to include new user submission type.
            ReDim Preserve SubmissionTemplateArray(UBound(SubmissionTemplateArray, 1) + 1)
            SubmissionTemplateArray(UBound(SubmissionTemplateArray, 1)) = UserSub
            cmbSubmissions.Items.Insert(UBound(SubmissionTemplateArray, 1), UserSub.sName)

            ' Changing the selection raises cmbSubmissions_SelectedIndexChanged, which applies the
            ' new template via SetSubmission.
            cmbSubmissions.SelectedIndex = UBound(SubmissionTemplateArray, 1)
        End If
    End Sub

    ''' <summary>
    '''  Saves the prepared submissions settings up to oUserSave into sFileName
    ''' </summary>
    ''' <param name="oUserSave">Submission type to save</param>
    ''' <param name="sFileName">Filename to save the submission type at</param>
    ''' <remarks>Overrules the previously-saved file, and re-saves submission settings there.</remarks>
    Private Sub SaveSubmission(ByRef oUserSave As DP_Submission_Settings, ByRef sFileName As String)
        ' Every value goes under the "DigitalPro" section as text. The iniKeySet return codes are
        ' stored in nRet and never checked.
        Dim nRet As Integer

        ' The Name key comes from the file name, not from oUserSave.sName.
        nRet = iniKeySet(sFileName, "DigitalPro", "Name", System.IO.Path.GetFileNameWithoutExtension(sFileName))
        nRet = iniKeySet(sFileName, "DigitalPro", "Description", oUserSave.sDescription)
        ' CShort on a Boolean gives -1 for True and 0 for False, so flags like BatchFlag are
        ' written as "-1" or "0".
        nRet = iniKeySet(sFileName, "DigitalPro", "BatchFlag", VB.Format(CShort(oUserSave.bBatch), ""))
        nRet = iniKeySet(sFileName, "DigitalPro", "ImageSize", VB.Format(oUserSave.lResize, ""))
        nRet = iniKeySet(sFileName, "DigitalPro", "ImageDPI", VB.Format(oUserSave.lDPI, ""))
        nRet = iniKeySet(sFileName, "DigitalPro", "SharpeningAmount", VB.Format(oUserSave.lSharpenAmount, ""))
        nRet = iniKeySet(sFileName, "DigitalPro", "SharpeningRadius", VB.Format(oUserSave.fSharpenRadius, ""))
        nRet = iniKeySet(sFileName, "DigitalPro", "SharpeningThreshhold", VB.Format(oUserSave.lSharpenThreshhold, ""))
        nRet = iniKeySet(sFileName, "DigitalPro", "EXIF_Data", VB.Format(oUserSave.iEXIF, ""))

        ' The sharpening and interpolation modes are saved as text: the mode name when enabled and
        ' an empty value otherwise.
        If oUserSave.bSharpenAdaptive = True Then
            nRet = iniKeySet(sFileName, "DigitalPro", "SharpeningType", "Adaptive")
        Else
            nRet = iniKeySet(sFileName, "DigitalPro", "SharpeningType", "")
        End If
        If oUserSave.bInterpolateLanczos = True Then
            nRet = iniKeySet(sFileName, "DigitalPro", "InterpolationType", "Lanczos")
        Else
            nRet = iniKeySet(sFileName, "DigitalPro", "InterpolationType", "")
        End If
        nRet = iniKeySet(sFileName, "DigitalPro", "AutoLevel", VB.Format(CShort(oUserSave.bAutoLevel), ""))
        nRet = iniKeySet(sFileName, "DigitalPro", "MagicColor", VB.Format(CShort(oUserSave.bMagicColor), ""))
        nRet = iniKeySet(sFileName, "DigitalPro", "PortraitMagic", VB.Format(CShort(oUserSave.bPortraitMagic), ""))

        ' The JPEG-with-EXIF format number gets a leading "0" character. Every other format is
        ' written as its plain number.
        If oUserSave.eFormat = DP_Image_Format.DP_EXIF_JPEG Then
            nRet = iniKeySet(sFileName, "DigitalPro", "FileFormat", "0" & VB.Format(oUserSave.eFormat, ""))
        Else
            nRet = iniKeySet(sFileName, "DigitalPro", "FileFormat", VB.Format(oUserSave.eFormat, ""))
        End If

        nRet = iniKeySet(sFileName, "DigitalPro", "GenerateHTML", VB.Format(CShort(oUserSave.bWeb), ""))
        nRet = iniKeySet(sFileName, "DigitalPro", "GenerateZIPFile", VB.Format(CShort(oUserSave.bZipFile), ""))

        nRet = iniKeySet(sFileName, "DigitalPro", "ThumbnailSize", VB.Format(oUserSave.iThumbnailSize, ""))

        nRet = iniKeySet(sFileName, "DigitalPro", "WebTemplate", oUserSave.sWebTemplate)
        nRet = iniKeySet(sFileName, "DigitalPro", "Rows", VB.Format(oUserSave.iRows, ""))
        nRet = iniKeySet(sFileName, "DigitalPro", "Cols", VB.Format(oUserSave.iCols, ""))
        nRet = iniKeySet(sFileName, "DigitalPro", "ShowPreview", VB.Format(CShort(oUserSave.bPreview), ""))

        nRet = iniKeySet(sFileName, "DigitalPro", "ConvertToProfile", oUserSave.sConvertToProfile)
        nRet = iniKeySet(sFileName, "DigitalPro", "Watermark", oUserSave.sWatermark)
        ' AddDropShadow is written with ToString, so it reads "True" or "False", unlike the -1/0
        ' flags above.
        nRet = iniKeySet(sFileName, "DigitalPro", "DropShadow", oUserSave.AddDropShadow.ToString)

        Dim f As Font
        Dim nColor As Integer

        ' Font keys are written only when a watermark font exists and has a non-empty name.
        ' Otherwise no Submit-Font keys are written, and any already in the file are left as they
        ' are.
        If Not oUserSave.fontWatermark Is Nothing Then
            If Not oUserSave.fontWatermark.Name = "" Then
                f = oUserSave.fontWatermark
                nRet = iniKeySet(sFileName, "DigitalPro", "Submit-FontName", f.Name)
                nRet = iniKeySet(sFileName, "DigitalPro", "Submit-FontSize", f.Size.ToString)
                nRet = iniKeySet(sFileName, "DigitalPro", "Submit-FontB", f.Bold.ToString)
                nRet = iniKeySet(sFileName, "DigitalPro", "Submit-FontI", f.Italic.ToString)
                nRet = iniKeySet(sFileName, "DigitalPro", "Submit-FontU", f.Underline.ToString)
                f = Nothing

                ' The color is stored as a signed 32-bit ARGB integer, so opaque white (all bits
                ' set) is saved as "-1".
                nColor = oUserSave.fontColor.ToArgb
                nRet = iniKeySet(sFileName, "DigitalPro", "Submit-FontColor", CStr(nColor))
            End If
        End If

    End Sub
#Region "Submit Form: Image List, Cancel, Save State, Init Form"

    ''' <summary>
    ''' Writes one line per entry in the image list to a new temp .txt file, then opens that file
    ''' with RunFile so the user can view the list.
    ''' </summary>
    Private Sub btnImageList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnImageList.Click
        Dim nCount As Integer
        Dim sContent As String = ""
        Dim sFileName As String

        ' This is basically a 'Debug' function.  Writes out the Submission lstImages Items to a 
        ' temporary file and shows it to the user.

        sFileName = dpTempFile("txt")

        Dim nStream As System.IO.FileStream = New System.IO.FileStream _
            (sFileName, IO.FileMode.OpenOrCreate)
        Dim cWriter As New IO.StreamWriter(nStream)

        For nCount = 0 To lstImages.Items.Count - 1
            cWriter.WriteLine(GetItemString(lstImages, nCount))
            sContent &= GetItemString(lstImages, nCount) & Chr(13)

        Next

        ' The writer is closed before RunFile so the text is flushed to disk before another
        ' program opens the file.
        cWriter.Close()
        nStream.Close()

        ' The error handler covers only RunFile. If opening the file fails, the sub exits quietly.
        On Error GoTo ErrorHandler
        RunFile(sFileName)
        Exit Sub

ErrorHandler:

    End Sub
    ''' <summary>
    ''' Only sets the shared bCancel flag. Code that runs the submission must check it to stop.
    ''' </summary>
    Private Sub btnStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStop.Click
        bCancel = True
    End Sub
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        bCancel = True
    End Sub
    ''' <summary>
    ''' Each value is stored under the "Settings" section of the app's registry key. Init reads the
    ''' same key names back.
    ''' </summary>
    Private Sub SaveState()
        ' Store the submission settings between sessions.
        SaveSetting(SPLicense.RegName, "Settings", "Sub_DestFolder", _txtDestFolder_1.Text)

        If ctlSubmissions.SelectedIndex >= 0 Then
            ' Store the selected submission into the registry, so the system remembers it.
            SaveSetting(SPLicense.RegName, "Settings", _
                        "Sub_Submission", GetItemString(ctlSubmissions, ctlSubmissions.SelectedIndex))
        End If
        If cmbSubmissions.SelectedIndex >= 0 Then
            SaveSetting(SPLicense.RegName, "Settings", _
                        "Sub_SavedSub", GetItemString(cmbSubmissions, cmbSubmissions.SelectedIndex))
        End If
        SaveSetting(SPLicense.RegName, "Settings", _
            "Sub_WebGallery", GetItemString(lstWebTemplates, lstWebTemplates.SelectedIndex))

        ' Sub_SubOption is written only when one of the two destination options is checked. If
        ' neither is, the old value stays.
        If _optDest_1.Checked = True Then
            SaveSetting(SPLicense.RegName, "Settings", "Sub_SubOption", 1)
        End If
        If _optDest_2.Checked = True Then
            SaveSetting(SPLicense.RegName, "Settings", "Sub_SubOption", 2)
        End If

        SaveWindowPosition(Me)
    End Sub
    ''' <summary>
    ''' Returns True only when every step finishes. The early exits set False, and an exception
    ''' caught by the outer handler leaves the default False.
    ''' </summary>
    Friend Function Init() As Boolean

        ' Initializes the submission form in the current state.
        ' Populates the destination combo/lists according to 
        ' Submission formats; loads things from the registry.

        Dim i As Integer
        Dim mFile As System.IO.FileInfo
        Dim mDir As System.IO.DirectoryInfo
        Dim r As Integer

        Dim sFile As String, sPath As String
        ' Make sure they've selected images.

        Try

            ' A missing collection always stops Init. An empty collection stops it only while the
            ' form is visible, so a hidden form can be set up with no images.
            If Not mvarCollection Is Nothing Then
                If Me.Visible And mvarCollection.Count = 0 Then
                    XtraMessageBox.Show _
                          ("Please open a folder or shoot or select images before using the Submit Images command.", _
                           SPLicense.AppName + " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Init = False
                    Exit Function
                End If
            Else
                XtraMessageBox.Show _
                        ("Please open a folder or shoot or select images before using the Submit Images command.", _
                         SPLicense.AppName + " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Init = False
                Exit Function
            End If

            FormState.LoadWindowPosition(Me, True)

            '  GENERATE THE FILE FORMAT LIST
            lstFileFormats.Items.Clear()
            ' The file formats are inserted at fixed positions. Two are always present, Pro
            ' licenses add six more at positions 2 to 7, and position 8 is added only for one
            ' specific licensed user name.
            lstFileFormats.Items.Insert(0, "JPEG")
            lstFileFormats.Items.Insert(1, "TIFF")
            If DP.SPLicense.IsPro Then
                lstFileFormats.Items.Insert(2, "Photoshop")
                lstFileFormats.Items.Insert(3, "PNG")
                lstFileFormats.Items.Insert(4, "JPEG 2000")
                lstFileFormats.Items.Insert(5, "TIFF-CMYK")
                lstFileFormats.Items.Insert(6, "TIFF, CMYK Compressed")
                lstFileFormats.Items.Insert(7, "TIFF, RGB Compressed")
            End If
            If SPLicense.UserName = "Jane Q. Sample" And DP.SPLicense.IsPro Then
                lstFileFormats.Items.Insert(8, "Targa TGA")
            End If

            ' Both branches leave chkConvert unchecked and enabled. Only non-Pro licenses disable
            ' the photo info box.
            If SPLicense.IsPro Then
                chkConvert.Enabled = True
                chkPhotoInfo.Enabled = True
                chkConvert.CheckState = CheckState.Unchecked
            Else
                chkConvert.CheckState = CheckState.Unchecked
                chkConvert.Enabled = True
                chkPhotoInfo.CheckState = CheckState.Unchecked
                chkPhotoInfo.Enabled = False
            End If
            chkPhotoInfo.CheckState = CheckState.Unchecked

            ' Loading the destinations and images has its own handler. A failure here is reported,
            ' but Init still goes on to the templates and web gallery.
            Try
                Dim aGroup As New DevExpress.XtraNavBar.NavBarGroup
                Dim aItem As New DevExpress.XtraNavBar.NavBarItem
                Dim mItem As DevExpress.XtraNavBar.NavBarItemLink
                Dim links As DevExpress.XtraNavBar.NavLinkCollection
                '  LOAD DATA INTO THE DESTINATION LIST
                If (ctlSubmissions.Items.Count > 0) Then
                    ctlSubmissions.Items.Clear()
                End If

                ' The destinations are the captions of the items in the main window's submission
                ' group. Items with no caption are skipped.
                links = fMain.cProjects.Groups(fMain.DP_GROUP_SUBMISSIONS).ItemLinks
                For Each mItem In links
                    If Not mItem.Item.Caption Is Nothing Then
                        ctlSubmissions.Items.Add(mItem.Item.Caption)
                    End If
                Next

                '  LOAD ITEMS INTO THE IMAGE LIST
                lstImages.Items.Clear()
                ' Add those images to the left List. 
                Dim e As clImage
                ' Images are listed by title, hidden ones included. Entries with no title are left
                ' out of the list.
                For Each e In mvarCollection.Values
                    ' LET THE USER SUBMIT HIDDEN IMAGES TOO
                    If Not e.sTitle Is Nothing Then
                        lstImages.Items.Add(e.sTitle)
                    End If
                Next
            Catch ex As Exception
                dpEx(ex, "Loading Submissions into Submission form", True)
            End Try

            ' Refills SubmissionTemplateArray, which the combo below mirrors by index.
            initSubmissionTemplates()

            cmbSubmissions.Items.Clear()
            Dim nMin As Integer
            Dim nMax As Integer

            nMin = LBound(SubmissionTemplateArray)
            nMax = UBound(SubmissionTemplateArray)

            For i = nMin To nMax
                ' Display the list loaded
                If Not SubmissionTemplateArray(i).sName Is Nothing Then
                    ' Each name is inserted at its array index so the combo index matches the
                    ' array slot.
                    cmbSubmissions.Items.Insert(i, SubmissionTemplateArray(i).sName)
                End If
            Next
            ' Selecting index 0 applies the first template through the SelectedIndexChanged
            ' handler. The registry restore below may then pick a different one.
            cmbSubmissions.SelectedIndex = 0

            ' Get the templates, stick 'em in the templateList
            sPath = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "templates\web")
            ' A missing web template folder makes Init return False, even though the images and
            ' templates are already loaded.
            If Not System.IO.Directory.Exists(sPath) Then
                ' You haven't installed that.
                XtraMessageBox.Show("Unable to find your submission template folder: " & sPath & ". " & _
               "Please copy your submission templates there.", SPLicense.AppName + " Dialog", _
               MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Init = False
                Exit Function
            End If

            Const HTML_TABLE_LINK As String = "-table.htm"

            mDir = New System.IO.DirectoryInfo(sPath)

            lstWebTemplates.Items.Clear()
            Dim aFiles() As System.IO.FileInfo = mDir.GetFiles()
            For Each mFile In aFiles
                ' A gallery template is a pair of files: "<name>-table.htm" and "<name>-Page.htm"
                ' in the same folder. For "Classic-table.htm", dropping the last 10 characters
                ' (the length of "-table.htm") gives "Classic", which is listed only if
                ' "Classic-Page.htm" also exists.
                If InStr(1, LCase(mFile.Name), HTML_TABLE_LINK) > 0 Then
                    ' This is a templated web page
                    sFile = VB.Left(mFile.Name, Len(mFile.Name) - 10)
                    If System.IO.File.Exists(System.IO.Path.Combine(sPath, sFile & "-Page.htm")) Then
                        If Not sFile Is Nothing Then
                            lstWebTemplates.Items.Add(sFile)
                            r = r + 1
                        End If
                    End If
                End If
            Next

            ' r counts the galleries found. The first one is selected only when at least one
            ' exists, because selecting index 0 of an empty list would throw.
            If r > 0 Then
                lstWebTemplates.SelectedIndex = 0
            End If

            ' Restore from the registry
            dpRestoreList(ctlSubmissions, "Settings", "Sub_Submission")

            dpRestoreList(cmbSubmissions, "Settings", "Sub_SavedSub")

            dpRestoreList(lstWebTemplates, "Settings", "Sub_WebGallery")

            _txtDestFolder_1.Text = GetSetting(SPLicense.RegName, "Settings", "Sub_DestFolder", "")

            ' A missing value reads as -1, which matches neither case, so no destination option is
            ' changed. This runs after the destination list is restored, so the saved option is
            ' the last one set.
            Select Case CShort(Val(GetSetting(SPLicense.RegName, "Settings", "Sub_SubOption", "-1")))
                Case 1
                    _optDest_1.Checked = True
                Case 2
                    _optDest_2.Checked = True
            End Select

            cmbRawSubmit.SelectedIndex = 0

            Init = True
        Catch ex As Exception
            dpEx(ex, "Loading Submissions", True)
        End Try
    End Function
    ''' <summary>
    ''' Applies the template at the chosen combo index. This relies on the combo and
    ''' SubmissionTemplateArray sharing indices.
    ''' </summary>
    Private Sub cmbSubmissions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbSubmissions.SelectedIndexChanged
        SetSubmission(CShort(cmbSubmissions.SelectedIndex))
    End Sub
#End Region
#Region "Cancel, OK, Sharpen, Submit Formats"


    ''' <summary>
    ''' Handles both folder buttons, and both write the chosen path into the same destination text
    ''' box.
    ''' </summary>
    Private Sub btnFolderLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _btnFolderLocation_2.Click, _btnFolderLocation_1.Click
        Dim Index As Short = CShort(CType(eventSender, Control).Tag)
        Dim sTitle As String
        Dim nReturn As System.Windows.Forms.DialogResult
        Dim sTemp As String = Nothing

        sTitle = ("Select folder to create Submission:")

        Try
            sTemp = BrowseFolder(sTitle, Nothing)
            If Not sTemp Is Nothing Then
                ' An existing folder is used directly. A missing folder is created with dpMkDir
                ' only if the user agrees, and otherwise the text box stays as it was.
                If System.IO.Directory.Exists(sTemp) Then
                    _txtDestFolder_1.Text = sTemp
                Else
                    nReturn = XtraMessageBox.Show("The folder you've selected: " & sTemp _
                                    & " does not exist. Would you like " & SPLicense.AppName & " to create it?", _
                                    SPLicense.AppName + " Dialog", MessageBoxButtons.YesNo)
                    If nReturn = System.Windows.Forms.DialogResult.Yes Then
                        dpMkDir(sTemp)
                        _txtDestFolder_1.Text = sTemp
                    Else
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Error selecting folder location", True)
        End Try
    End Sub

    Private Sub chkConvert_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkConvert.CheckStateChanged

        ' Skipped while the form is being set up, so setting check states in code does not toggle
        ' the other controls.
        If IsInitializing Then
            Exit Sub
        End If
        Dim bState As Boolean

        ' Checked and indeterminate both count as on. Only Unchecked disables the conversion
        ' controls.
        If chkConvert.CheckState = CheckState.Unchecked Then
            bState = False
        Else
            bState = True
        End If

        ' Disable things based on value

        chkResize.Enabled = bState
        chkConvertFormat.Enabled = bState
        chkDPI.Enabled = bState
        chkPhotoInfo.Enabled = bState
        chkAutoLevel.Enabled = bState
        chkConvertsRGB.Enabled = bState
        chkDropShadow.Enabled = bState
        chkInterpolateLanczos.Enabled = bState
        chkSharpenAdaptive.Enabled = bState

        chkMagicColor.Enabled = bState

        chkPortraitMagic.Enabled = bState
        btnWatermarkFont.Enabled = bState

        lstFileFormats.Enabled = bState

        txtMaxSize.Enabled = bState
        txtDPI.Enabled = bState
        txtSharpenAmount.Enabled = bState
        txtSharpenRadius.Enabled = bState
        txtSharpenThreshhold.Enabled = bState

        lblPixels.Enabled = bState
        lblAmount.Enabled = bState
        lblRadius.Enabled = bState
        lblThreshhold.Enabled = bState
        lblSharpening.Enabled = bState
        lblWatermark.Enabled = bState

    End Sub

    ''' <summary>
    ''' Enables the thumbnail, grid, preview and gallery controls only while web page generation is
    ''' not Unchecked.
    ''' </summary>
    Private Sub chkWebPages_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWebPages.CheckStateChanged
        ' Enable or disable the web page settings:
        If chkWebPages.CheckState = CheckState.Unchecked Then

            txtThumbnailSize.Enabled = False
            txtRows.Enabled = False
            txtColumns.Enabled = False
            chkPreview.Enabled = False
            lstWebTemplates.Enabled = False
            lblRows.Enabled = False
            lblColumns.Enabled = False
            lblThumbnailSize.Enabled = False
        Else

            txtThumbnailSize.Enabled = True
            txtRows.Enabled = True
            txtColumns.Enabled = True
            chkPreview.Enabled = True
            lstWebTemplates.Enabled = True

            lblRows.Enabled = True
            lblColumns.Enabled = True
            lblThumbnailSize.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Choosing a destination from the list, including when Init restores one, selects the second
    ''' destination option.
    ''' </summary>
    Private Sub ctlSubmissions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlSubmissions.SelectedIndexChanged
        ' If they select a preset, please link our destination.
        _optDest_2.Checked = True
    End Sub
    ''' <summary>
    ''' Typing a destination also selects the second option, the same as picking one from the list.
    ''' </summary>
    Private Sub ctlSubmissions_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlSubmissions.TextChanged
        ' If the user has typed in a destination, please link our destination.
        _optDest_2.Checked = True
    End Sub

#End Region
#End Region
End Class
End Namespace
