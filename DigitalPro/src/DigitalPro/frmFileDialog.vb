' Files a set of images into a destination folder by moving or copying them, optionally renaming
' each one either as a filing prefix plus a zero-padded sequence number or through a name pattern
' filled from the image's metadata. Init must run before the form is used: it restores the saved
' choices, fills cOurImages from the main window's selection or from a supplied list of paths,
' clones it into cProcessImages and reads the destination's numbering through InitFileNumbering.
' OKButton_Click resolves the folder with pGetDest, asks for confirmation, then walks
' cProcessImages, building each destination name, settling name clashes and calling MoveFile.
' Afterwards it stores the next sequence number for that folder and refreshes the main image list,
' and the Closing handler writes the option state back so the next Init restores it.
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Text

Namespace DigitalPro
Partial Friend Class frmFileDialog
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' First-choice destination folder: Init's sPath when that folder exists, otherwise the folder
    ''' from fileCode.getDirTree; InitFileNumbering reads numbering from it.
    ''' </summary>
    Private sToDir As String
    ''' <summary>
    ''' Filing code read from txtFilingCode when OK is pressed; in Prefix mode it is joined to the
    ''' sequence number, and it is saved back with dpSetFilingInfo.
    ''' </summary>
    Private sPrefix As String
    Private iStartNumber As Integer
    ''' <summary>
    ''' True when Init received an explicit path list. The per-image check against the main window's
    ''' collection is then skipped, and DeleteAllDisplayed is called without a key.
    ''' </summary>
    Private bExternalSource As Boolean
    ''' <summary>
    ''' Numeric value of the sequence number read from the folder by InitFileNumbering.
    ''' </summary>
    Private lSequenceNumber As Integer
    ''' <summary>
    ''' Digit count used as the zero-pad width; "0042" gives 4, so 43 is shown as "0043".
    ''' </summary>
    Private lSequenceNumberLength As Integer
    ''' <summary>
    ''' Zero-padded text of the next number during OKButton_Click, advanced as each file is
    ''' processed.
    ''' </summary>
    Private sSequenceNumber As String
    ''' <summary>
    ''' Holds the value returned by GetSelected when the images come from the main window.
    ''' </summary>
    Private lSaveCell As Integer
    Private fToFolder As Directory
    ''' <summary>
    ''' Images chosen for filing, keyed by DP.dpKey; Init rebuilds this list on every call.
    ''' </summary>
    Dim cOurImages As New SortedList
    ''' <summary>
    ''' Working copy cloned from cOurImages; OKButton_Click iterates this list, not cOurImages.
    ''' </summary>
    Dim cProcessImages As New SortedList
    ''' <summary>
    ''' Prefix and starting number passed to dpGetFilingInfo as defaults, used when the folder has
    ''' no filing info of its own.
    ''' </summary>
    Private Const DP_DEFAULT_IMAGE_PREFIX As String = "Img_"
    Private Const DP_DEFAULT_IMAGE_NUMBER As String = "0001"

    ''' <summary>
    ''' Shared by both Browse buttons; the button's Tag holds the row index, 0 or 1. Browsing starts
    ''' from the row's current folder only if that folder exists.
    ''' </summary>
    Private Sub btnFolderLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _btnFolderLocation_1.Click, _btnFolderLocation_0.Click
        Dim Index As Short = CShort(CType(eventSender, DevExpress.XtraEditors.SimpleButton).Tag)
        Dim sFrom As String = ""
        Try
            Select Case Index
                Case 0
                    If Directory.Exists(_txtDestFolder_0.Text) Then sFrom = _txtDestFolder_0.Text
                Case 1
                    If Directory.Exists(_txtDestFolder_1.Text) Then sFrom = _txtDestFolder_1.Text
            End Select
            Dim sFolder As String = fileCode.BrowseFolder("Set Filing Location...", sFrom)
            ' An empty result means no folder was picked, and nothing changes.
            If sFolder <> vbNullString Then
                If Directory.Exists(sFolder) Then
                    Select Case Index
                        Case 0
                            _txtDestFolder_0.Text = sFolder
                        Case 1
                            _txtDestFolder_1.Text = sFolder
                    End Select
                    'a folder was selected...must now select the appropriate radio button
                    If (Index >= 0 And Index < optDest.Count) Then optDest(Index).Checked = True
                    ' Numbering is read again from the newly chosen folder, so the prefix and
                    ' sequence continue from what that folder already holds.
                    Select Case Index
                        Case 0
                            InitFileNumbering(_txtDestFolder_0.Text, DP_DEFAULT_IMAGE_PREFIX, DP_DEFAULT_IMAGE_NUMBER)
                        Case 1
                            InitFileNumbering(_txtDestFolder_1.Text, DP_DEFAULT_IMAGE_PREFIX, DP_DEFAULT_IMAGE_NUMBER)
                    End Select
                Else
                    XtraMessageBox.Show("You picked a folder: " & sFolder & " which does not exist.")
                End If
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Setting filing location", False)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        DigitalPro.dpUtil.dpHelp.ShowTopic(Me, "Filing with DigitalPro")
    End Sub

    Private Sub btnPatternHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPatternHelp.Click
        fileCode.filePatternHelp()
    End Sub

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Close()
    End Sub
    ''' <summary>
    ''' Returns True only when the outer Try finishes without an exception; any failure is reported
    ''' and the function returns False. With no aStrings, the main window's selected images are
    ''' used.
    ''' </summary>
    Public Function Init(ByVal sPath As String, Optional ByVal aStrings As ArrayList = Nothing) As Boolean
        Try
            Dim sHold As String
            Dim sImage As String
            Dim lLoop As Integer
            Dim img As clImage
            ' A fixed position is set first so that LoadWindowPosition, called afterwards, can
            ' override it with the saved placement.
            Left = 200
            Top = 100
            DP.bBackgroundDisplay = False
            SetProgress("")
            Try
                FormState.stFileDialogLoad()
                FormState.LoadWindowPosition(Me, True)
                'Load default file dialog settings
                Select Case CShort(Val(GetSetting(DP.SPLicense.RegName, "Settings", "file_images_move_copy", "-1")))
                    Case 1
                        _optMoveCopy_1.Checked = True
                    Case 0
                        _optMoveCopy_0.Checked = True
                    Case Else
                        _optMoveCopy_0.Checked = True
                End Select
            Catch ex As Exception
                DP.dpEx(ex, "reading File Dialog Settings", True)
            End Try
            Try
                ' An empty or missing sPath falls back to the folder currently chosen in the
                ' directory tree.
                If sPath <> "" AndAlso System.IO.Directory.Exists(sPath) Then
                    sToDir = sPath
                Else
                    sToDir = fileCode.getDirTree()
                End If
            Catch
                XtraMessageBox.Show("Error while initializing the folder paths in the File Dialog. Error # " & Str(Err.Number) & ", with description " & Err.Description)
            End Try
            ' When neither folder exists, only the text box falls back to the working directory;
            ' sToDir stays as it was.
            If Directory.Exists(sToDir) Then
                _txtDestFolder_0.Text = sToDir
            Else
                _txtDestFolder_0.Text = DP.dpSettings_Renamed.sWorkingDir
            End If
            sHold = GetSetting(DP.SPLicense.RegName, "Folders", "save_file_folder", "")
            _txtDestFolder_1.Text = sHold
            ' A value other than 0 or 1, including the "-1" default, leaves both radio buttons as
            ' designed.
            Select Case CShort(Val(GetSetting(DP.SPLicense.RegName, "Settings", "file_images_destination", "-1")))
                Case 0
                    _optDest_0.Checked = True
                Case 1
                    _optDest_1.Checked = True
            End Select

            ' Val("") is 0, so a missing setting leaves the box unchecked. Closing stores
            ' Str(CheckState), such as " 1", which Val reads back as 1.
            If Val(GetSetting(DP.SPLicense.RegName, "Settings", "file_images_subfolder", "")) <> 0 Then

                chkSubFolder.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkSubFolder.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
            ' Default patterns use % tokens that fileCode.fileNamePattern expands.
            txtSubFolder.Text = GetSetting(DP.SPLicense.RegName, "Settings", "file_images_subfolder_pattern", "%Y-%M-%D")
            txtImageRename.Text = GetSetting(DP.SPLicense.RegName, "Settings", "file_images_image_rename_pattern", "%Y%M%D-%H%N%S%s")

            ' Both lists are recreated so that a repeated Init carries no images over from an
            ' earlier call.
            cProcessImages = New SortedList
            cOurImages = New SortedList
            lstSourceFiles.Items.Clear()
            If aStrings Is Nothing Then
                lSaveCell = frmMain.pubImages.GetSelected(cOurImages)
                bExternalSource = False
            Else
                ' One clImage is built per path and keyed by its position, counting from 1.
                lLoop = 1
                For Each sImage In aStrings
                    img = New clImage
                    img.Init(sImage, True)
                    cOurImages.Add(DP.dpKey(lLoop), img)
                    lLoop = lLoop + 1
                Next
                bExternalSource = True
            End If
            If cOurImages.Count > 0 Then
                ' SortedList.Clone makes a shallow copy, so both lists share the same clImage
                ' objects.
                cProcessImages = cOurImages.Clone
                Dim de As DictionaryEntry
                Dim oImages As IDictionaryEnumerator
                oImages = cOurImages.GetEnumerator
                While oImages.MoveNext
                    de = oImages.Current
                    img = de.Value
                    ' Images without a title are left out of the list box but still stay in
                    ' cProcessImages.
                    If Not (img.sTitle Is Nothing) Then lstSourceFiles.Items.Add(img.sTitle)
                End While
            End If
            ' Closing writes "Pattern" or "None"; any other value, including the "-1" default,
            ' selects no renaming. InitFileNumbering, called next, may still switch to Prefix.
            Dim sNaming As String = GetSetting(DP.SPLicense.RegName, "Settings", "file_images_rename_option", "-1")
            Select Case sNaming
                Case "Pattern" : optRenamePattern.Checked = True
                Case "None" : optRenameNone.Checked = True
                Case Else : optRenameNone.Checked = True
            End Select
            ' Called last so that a folder-specific prefix can override the rename option restored
            ' above.
            InitFileNumbering(sToDir, DP_DEFAULT_IMAGE_PREFIX, DP_DEFAULT_IMAGE_NUMBER)
            SetProgress("Ready to file: " & cProcessImages.Count.ToString() & " images.")
            Init = True
        Catch ex As Exception
            DP.dpEx(ex, "Initializing Filing Dialog", True)
        End Try
    End Function
    'Finds out how many files exist in the destination directory and what their highest number is
    'Resets the number starting at and file increment accordingly

    Private Sub InitFileNumbering(ByVal sDir As String, ByVal sDefPrefix As String, ByVal sDefNumber As String)
        'Find the last file and see what it is
        Dim sSeqNumber As New StringBuilder
        ' dpGetFilingInfo fills these builders with the prefix and the last sequence number
        ' recorded for sDir.
        Dim sFilingCode As New StringBuilder
        DP.dpGetFilingInfo(sDir, sFilingCode, DP_DEFAULT_IMAGE_PREFIX, sSeqNumber, DP_DEFAULT_IMAGE_NUMBER)
        Try
            ' For example "0042" gives 42 with width 4; an empty number gives 0 with the default
            ' width 4, shown as "0000".
            lSequenceNumber = Val(sSeqNumber.ToString)
            lSequenceNumberLength = Len(sSeqNumber.ToString)
            If lSequenceNumberLength = 0 Then lSequenceNumberLength = 4
            ' Saved before txtFilingCode is assigned, because its TextChanged handler checks
            ' optRenamePrefix, and that clears the Pattern radio button in the same group.
            Dim OldOptRenamePrefixCheck As Boolean = optRenamePattern.Checked
            txtFilingCode.Text = sFilingCode.ToString
            ' Only a real folder prefix, meaning neither "Img_" nor empty, keeps Prefix selected.
            ' Otherwise the previous Pattern or None choice is restored, undoing the TextChanged
            ' side effect.
            If (Not sFilingCode Is Nothing) AndAlso sFilingCode.ToString() <> DP_DEFAULT_IMAGE_PREFIX AndAlso sFilingCode.ToString() <> ("") Then
                optRenamePrefix.Checked = True
            Else
                If OldOptRenamePrefixCheck Then
                    optRenamePattern.Checked = True
                Else
                    optRenameNone.Checked = True
                End If
            End If
            ' A format string of lSequenceNumberLength zeros pads the number; 7 with width 4
            ' becomes "0007".
            txtSequenceNumber.Text = Format(lSequenceNumber, New String("0"c, lSequenceNumberLength))

        Catch ex As Exception
            DP.dpEx(ex, "Failed creating sequence prefix & number", False)
            sSeqNumber = New StringBuilder("1")
        End Try

    End Sub

    ''' <summary>
    ''' Runs the filing: it resolves the destination, confirms with the user, names and moves or
    ''' copies each image, then stores numbering and refreshes the main list.
    ''' </summary>
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Dim bReplace As Boolean
        Dim bCancel As Boolean
        Dim iAnswer As Integer
        Dim lCount As Integer
        Dim lOpDone As Integer
        Dim lDeleted As Integer
        Dim bMove As Boolean
        Dim bCopy As Boolean
        Dim bNewName As Boolean
        Dim bSequence As Boolean
        sPrefix = txtFilingCode.Text
        ' bSequence is set for either renaming mode. Option 0 of optMoveCopy means move and option
        ' 1 means copy.
        If optRenamePrefix.Checked OrElse optRenamePattern.Checked Then bSequence = True
        If optMoveCopy(0).Checked Then bMove = True
        If optMoveCopy(1).Checked Then bCopy = True
        Dim sSourceFile As String
        Dim sDestFile As String
        Dim sOld As String
        Dim bDelete As Boolean
        Dim iFirstSelected As Integer
        Dim iSequenceNumber As Integer
        Dim sRename As String
        Dim sFolder As String
        Dim sPattern As String
        Dim bFileNumbering As Boolean
        Dim sExt As String
        Dim de As DictionaryEntry
        Dim img As clImage
        Dim imgPreview As clImage
        Dim oImages As IDictionaryEnumerator
        ' sPattern selects the naming branch used inside the loop; an empty string means original
        ' names are kept.
        If optRenamePrefix.Checked Then
            bFileNumbering = True
            sPattern = "Prefix"
        Else
            If optRenamePattern.Checked = True Then
                bFileNumbering = True
                sPattern = "Pattern"
            Else
                'no file numbering
                sPattern = ""
            End If
        End If
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' The number is re-read from the text box so user edits take effect, and the typed length
        ' sets the width; "007" keeps width 3.
        sOld = Trim(txtSequenceNumber.Text)
        lSequenceNumberLength = Len(sOld)
        sSequenceNumber = Format(Val(sOld), New String("0"c, lSequenceNumberLength))
        ' pGetDest may prompt and create folders; an empty result means the user declined or the
        ' input was incomplete.
        Dim twDestFolder As String = pGetDest()
        If twDestFolder = "" Then
            XtraMessageBox.Show("No destination selected. Please select an appropriate filing destination.", "Destination", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        ' When neither move nor copy is chosen, the folder existence check is skipped.
        If Not bCopy And Not bMove Then
            GoTo DoneCreate
        End If
        ' A missing folder jumps to NoFolder, which offers to create it; answering No ends the
        ' handler.
        If Not Directory.Exists(twDestFolder) Then GoTo NoFolder
        GoTo DoneCreate
NoFolder:
        iAnswer = XtraMessageBox.Show("The folder you specified: " & twDestFolder & " Does not exist.  Do you want to create it?", "Create Folder", MessageBoxButtons.YesNo)
        If iAnswer = DialogResult.Yes Then
            DP.dpMkDir(twDestFolder)
            GoTo DoneCreate
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
DoneCreate:
        ' Remembers the cell before the first selected one, not below 0, so that after a move the
        ' selection can return near the removed images.
        iFirstSelected = Math.Max(frmMain.pubImages.FirstSelectedCell - 1, 0)
        'Verify with the user
        If bCopy Or bMove Then
            Dim sAreYouSure As String
            sAreYouSure = ""
            Dim lCopies As Integer = 0
            For Each de In cProcessImages
                img = de.Value
                ' Titles are listed until the text passes 300 characters, and the rest are only
                ' counted. With fifty 20-character titles, 14 titles are listed (308 characters)
                ' and "+ 36 additional images" is appended.
                If Len(sAreYouSure) < 300 Then
                    sAreYouSure = sAreYouSure + img.sTitle + ", "
                Else
                    lCopies = lCopies + 1
                End If
            Next
            If lCopies > 0 Then
                sAreYouSure = sAreYouSure & " + " & lCopies.ToString & " additional images "
            End If
            If bCopy Then
                iAnswer = XtraMessageBox.Show("About to copy: " & sAreYouSure & " to the folder: " & twDestFolder & " Is that okay? ", "Copy?", MessageBoxButtons.YesNo)
            Else
                iAnswer = XtraMessageBox.Show("About to move: " & sAreYouSure & " to the folder: " & twDestFolder & " Is that okay? ", "Move?", MessageBoxButtons.YesNo)
            End If
            If iAnswer <> DialogResult.Yes Then
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
        End If
        ' Lets the UI repaint after the confirmation box closes.
        DP.dpDoEvents()

        lCount = cProcessImages.Count
        Dim bAsyn As Boolean
        ' Asynchronous cell requests and redraw of the main list are switched off during the loop.
        ' The original async state is kept in bAsyn so the Finally block turns it back on only if
        ' it was on.
        bAsyn = frmMain.pubImages.ImgList.AsynchCellRequests
        Try
            If bAsyn Then frmMain.pubImages.ImgList.AsynchCellRequests = False
            frmMain.pubImages.ImgList.EnableRedraw = False
            oImages = cProcessImages.GetEnumerator
            Do While oImages.MoveNext
                de = oImages.Current
                imgPreview = de.Value
                If imgPreview Is Nothing Then Exit Sub
                resCode.gStats.ImageFile(True)
                If bCancel Then Exit Do
                If bSequence Then
                    Select Case sPattern
                        Case "Prefix"
                            ' Prefix mode files into the destination when moving or copying, and
                            ' otherwise renames in the image's own folder.
                            If bCopy Or bMove Then
                                sFolder = twDestFolder
                            Else
                                sFolder = Path.GetDirectoryName(imgPreview.sFullPath)
                            End If
                            sSourceFile = Path.Combine(sFolder, sPrefix)
                            sOld = imgPreview.sFullPath
                            sExt = DP.dpExt(sOld)
                            ' Skips numbers already taken; if prefix plus "0005" is in use, "0006"
                            ' is tried next, and so on.
                            Do While fileCode.FilePrefixInUse(sFolder, sPrefix & sSequenceNumber)
                                iSequenceNumber = Val(sSequenceNumber)
                                iSequenceNumber = iSequenceNumber + 1
                                sSequenceNumber = Format(iSequenceNumber, New String("0"c, lSequenceNumberLength))
                            Loop
                            ' At this point sSourceFile holds the destination folder plus the
                            ' prefix, not a source path.
                            sDestFile = sSourceFile + sSequenceNumber & "." & sExt
                        Case "Pattern"
                            Dim DateTimeFile As FileInfo
                            '--- make sure image data is indexed
                            imgPreview.MetaLoad(DP.DPDB.dbSession, False, False, False, False)
                            ' Without an EXIF date, the file's creation time is used so that date
                            ' tokens in the pattern still resolve.
                            If imgPreview.Meta.EXIF.DateTime = "" Then
                                DateTimeFile = New FileInfo(imgPreview.sFullPath)
                                imgPreview.Meta.EXIF.DateTime = DateTimeFile.CreationTime
                            End If
                            sRename = fileCode.fileNamePattern(txtImageRename.Text, imgPreview.Meta, imgPreview.sFullPath)
                            ' An empty expansion keeps the original file name in the destination
                            ' folder.
                            If sRename <> "" Then
                                sDestFile = Path.Combine(twDestFolder, sRename & "." & DP.dpExt(imgPreview.sFullPath))
                            Else
                                sDestFile = Path.Combine(twDestFolder, Path.GetFileName(imgPreview.sFullPath))
                            End If
                    End Select
                Else
                    ' With no renaming, the title is kept; without move or copy, the path points
                    ' into the main window's current folder.
                    If bCopy Or bMove Then
                        sDestFile = Path.Combine(twDestFolder, imgPreview.sTitle)
                    Else
                        sDestFile = Path.Combine(frmMain.pubImages.FileFolder.FullName, imgPreview.sTitle)
                    End If
                End If

                'Look for destination file
                If bCopy Or bMove Or bSequence Then
                    If File.Exists(sDestFile) Then
                        Dim sName As String
                        sName = DP.dpMakeName(twDestFolder, sDestFile)
                        If Not bReplace Then
                            ' The default button is Button3, so Enter chooses Cancel.
                            iAnswer = XtraMessageBox.Show("Destination filename " & sDestFile & " already exists. Do you want " & Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName & " to file your image as " & sName & " and rename any other conflicting files?", "Rename?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button3)
                            'Existing File
                            Select Case iAnswer
                                Case DialogResult.Yes
                                    bReplace = True
                                Case DialogResult.No
                                    bReplace = False
                                Case DialogResult.Cancel
                                    Me.Cursor = System.Windows.Forms.Cursors.Default
                                    Exit Sub
                            End Select
                        End If
                        If bReplace Then
                            'Just change the dest file
                            sDestFile = sName
                        Else
                            Me.Cursor = System.Windows.Forms.Cursors.Default
                            Exit Sub
                        End If
                    End If
                End If
                Dim iError As Integer
                If File.Exists(imgPreview.sFullPath) And Not bCancel Then
                    'Before Move
                    Dim imgCheck As clImage = frmMain.pubImages.ImgCollection(DP.dpKey(imgPreview.lIndex))
                    If (bExternalSource OrElse imgCheck.sFullPath = imgPreview.sFullPath) Then 'external source or successful source check
                        iError = 0
                        Try
                            'we don't overwrite pre-existing files... 
                            If File.Exists(sDestFile) Then 'Prevents object variable not set... in move file 
                                XtraMessageBox.Show("File: " & sDestFile & " exists already. Unable to process image filing request.")
                                iError = -100
                            Else
                                ' Counts each file handed to MoveFile, including any whose move
                                ' then fails.
                                lOpDone = lOpDone + 1
                                SetProgress("Filing: " & imgPreview.sTitle & ". Image # " & lOpDone.ToString() & " of " & lCount.ToString())
                                DP.dpLog("Before MOVEFILE number: " & lOpDone.ToString() & " to: ", sDestFile, False)
                                sSourceFile = imgPreview.sFullPath
                                If bMove Then
                                    'move
                                    iError = imgPreview.MoveFile(sDestFile, False, False, "", False)
                                Else
                                    'copy - same as above
                                    iError = imgPreview.MoveFile(sDestFile, True, False, "", False)
                                End If
                                DP.dpLog("After MOVEFILE to: ", sDestFile, False)
                                ' MoveFile returns 0 on success, and its second argument True
                                ' makes it copy instead of move.
                                Select Case iError
                                    Case 0
                                        SetProgress("Filed: " & imgPreview.sTitle)
                                        ' After a move, displayed entries for the old path are
                                        ' removed; external images have no key in the main list,
                                        ' so an empty key is passed.
                                        If bMove Then 'moved, delete the thumbnail, erase the cell
                                            DP.dpLog("Before DELETEALL to: ", sDestFile, False)
                                            If bExternalSource Then
                                                lDeleted = dpImaging.DeleteAllDisplayed(sSourceFile, "")
                                            Else
                                                lDeleted = dpImaging.DeleteAllDisplayed(sSourceFile, DP.dpKey(imgPreview.lIndex))
                                            End If
                                            DP.dpLog("After DELETEALL to: ", sDestFile, False)
                                        Else
                                            sRename = Str(imgPreview.lIndex) & " " & Path.GetFileNameWithoutExtension(sDestFile)
                                        End If
                                    Case Else
                                        ' Cancel sets bCancel, and the loop then stops at its next
                                        ' check before naming another file.
                                        If XtraMessageBox.Show("Windows error moving or renaming file: " & imgPreview.sFullPath & " Press Cancel to stop filing", "Unable to copy/rename file", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Cancel Then
                                            bCancel = True
                                        End If
                                End Select
                            End If
                        Catch ex As Exception
                            DP.dpEx(ex, "Error where there used to be move file error", False)
                        End Try
                    Else
                        If XtraMessageBox.Show("Internal error moving or renaming file: " & imgCheck.sFullPath & " instead of " & imgPreview.sFullPath & " Press Cancel to stop re-naming files", "Unable to rename file", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Cancel Then
                            bCancel = True
                        End If
                    End If
                    ' The number advances after each existing source file, whether or not it was
                    ' filed. "0009" becomes Str(10), which is " 10", then trimmed and padded to
                    ' "0010"; a number longer than the width, such as 10000, simply widens.
                    If sPattern = "Prefix" Then
                        sSequenceNumber = Trim(Str(Val(sSequenceNumber) + 1))
                        sSequenceNumber = Format(Val(sSequenceNumber), New String("0"c, lSequenceNumberLength))
                    End If
                End If
                DP.dpDoEvents()
            Loop
        Catch ex As Exception
            DP.dpEx(ex, "Failed to file images", False)
        Finally
            ' Restores the main list and reports the count even after an exception or an early
            ' Exit Sub.
            frmMain.pubImages.ImgList.EnableCellRequests = True
            If bAsyn Then frmMain.pubImages.ImgList.AsynchCellRequests = True
            frmMain.pubImages.ImgList.EnableRedraw = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            SetProgress("Finished Filing " & lOpDone.ToString() & " images.")
        End Try

        Dim sTemp As String
        ' Only Prefix mode stores the prefix and next number for the folder, so the next
        ' InitFileNumbering there continues from it.
        If bSequence Then
            If bCopy Or bMove Then
                sTemp = twDestFolder
            Else
                sTemp = frmMain.pubImages.FileFolder.FullName
            End If
            If sPattern = "Prefix" Then DP.dpSetFilingInfo(sTemp, sPrefix, sSequenceNumber)
        End If
        ' A rename in place reloads the current folder display. After a move, the saved cell is
        ' selected again if it is still within the list.
        If bSequence And (Not bCopy) And (Not bMove) Then
            'Display the files in our current directory
            frmMain.pubImages.DisplayFolder(frmMain.pubImages.FileFolder.FullName, True, True, True)
        Else
            ' The reselection is done while holding a lock on the ImgList object.
            SyncLock (frmMain.pubImages.ImgList)
                If bMove Then
                    If iFirstSelected < frmMain.pubImages.ImgList.CellTotal Then
                        frmMain.pubImages.ImgList.GoToCell(iFirstSelected)
                        frmMain.pubImages.SelectCells(iFirstSelected, 1, False)
                        resCode.fMain.RefreshSelection()
                    End If
                End If
            End SyncLock
        End If
        ' Close raises Closing, which saves the option state after the window state is stored
        ' here.
        FormState.stFileDialogsave(Me)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the newly checked button is handled. Choosing destination 1 or 2 forces the copy
    ''' option, while destination 0 leaves the move/copy choice alone.
    ''' </summary>
    Private Sub optDest_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDest.CheckedChanged
        If Not CType(eventSender, System.Windows.Forms.RadioButton).Checked Then Exit Sub
        Dim Index As Integer = optDest.GetIndex(CType(eventSender, System.Windows.Forms.RadioButton))
        Select Case Index
            Case 0
            Case 1
                optMoveCopy(1).Checked = True
            Case 2
                optMoveCopy(1).Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Returns the destination folder, or "" when the user declines creating a folder or leaves the
    ''' sub-folder pattern blank. With neither option checked, the result is Nothing, which the
    ''' caller's = "" test treats as empty.
    ''' </summary>
    Private Function pGetDest() As String
        Dim tDestP As String
        Dim tintDestP As Integer
        Dim sPath As String
        Dim dprev As DigitalPro.imageDB.ImageMetaData
        If optDest(0).Checked Then
            If Directory.Exists(_txtDestFolder_0.Text) Then
                pGetDest = _txtDestFolder_0.Text
            Else
                tintDestP = XtraMessageBox.Show("The File Cabinet folder: " & _txtDestFolder_0.Text & " does not exist. Do you want " & DP.SPLicense.AppName & " to create it?", "Create?", MessageBoxButtons.YesNo)
                If tintDestP = DialogResult.Yes Then
                    DP.dpMkDir(_txtDestFolder_0.Text)
                    tDestP = _txtDestFolder_0.Text
                    pGetDest = _txtDestFolder_0.Text
                Else
                    pGetDest = ""
                    tDestP = pGetDest
                    Exit Function
                End If
            End If
        ElseIf optDest(1).Checked Then
            If Not Directory.Exists(_txtDestFolder_1.Text) Then
                tintDestP = XtraMessageBox.Show("The File Cabinet folder: " & _txtDestFolder_1.Text & " does not exist. Do you want " & DP.SPLicense.AppName & " to create it?", "Create?", MessageBoxButtons.YesNo)
                If tintDestP = DialogResult.Yes Then
                    DP.dpMkDir(_txtDestFolder_1.Text)
                Else
                    pGetDest = ""
                    tDestP = pGetDest
                    Exit Function
                End If
            End If

            ' CheckState converts to True for both Checked and Indeterminate.
            If chkSubFolder.CheckState Then
                If txtSubFolder.Text <> "" Then

                    ' The pattern is expanded without image metadata or a file path.
                    sPath = fileCode.fileNamePattern(txtSubFolder.Text, Nothing, "")
                    ' A leading backslash is removed because Path.Combine returns a rooted second
                    ' path unchanged, which would drop the base folder.
                    If Strings.Left(sPath, 1) = "\" Then sPath = Strings.Right(sPath, Len(sPath) - 1)
                    If Not Directory.Exists(Path.Combine(_txtDestFolder_1.Text, sPath)) Then
                        Directory.CreateDirectory(Path.Combine(_txtDestFolder_1.Text, sPath))
                    End If
                    pGetDest = Path.Combine(_txtDestFolder_1.Text, sPath)
                Else
                    XtraMessageBox.Show("Please specify a sub-folder pattern for " & DP.SPLicense.AppName & " to use, or de-select sub-folder creation.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    pGetDest = ""
                    tDestP = pGetDest
                    Exit Function
                End If
            Else
                pGetDest = _txtDestFolder_1.Text
            End If
            ' Stores the base folder, not the sub-folder, so the pattern is applied again next
            ' time.
            SaveSetting(DP.SPLicense.RegName, "Folders", "save_file_folder", _txtDestFolder_1.Text)
        End If
        ' Adds the result to the main form's recent folders through dpUniqueAdd.
        DP.dpUniqueAdd(resCode.fMain.listRecentFolders, pGetDest)
        tDestP = pGetDest
    End Function

    ''' <summary>
    ''' Resets the working list to a fresh clone of cOurImages and reloads the list box from it.
    ''' </summary>
    Private Sub optRename0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim img As clImage
        cProcessImages = cOurImages.Clone
        lstSourceFiles.Items.Clear()
        For Each img In cProcessImages.Values
            lstSourceFiles.Items.Add(img.sTitle)
        Next
    End Sub

    Private Sub optRename3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim img As clImage
        cProcessImages = cOurImages.Clone
        lstSourceFiles.Items.Clear()
        For Each img In cProcessImages.Values
            lstSourceFiles.Items.Add(img.sTitle)
        Next
    End Sub

    ''' <summary>
    ''' Refresh repaints the label at once, since filing runs on the UI thread between DoEvents
    ''' calls.
    ''' </summary>
    Private Sub SetProgress(ByRef sMessage As String)
        lblProgress.Text = sMessage
        lblProgress.Refresh()
    End Sub

    ''' <summary>
    ''' Clicking a folder box selects its destination option.
    ''' </summary>
    Private Sub _txtDestFolder_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _txtDestFolder_0.Click
        _optDest_0.Checked = True
    End Sub

    Private Sub _txtDestFolder_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _txtDestFolder_1.Click
        _optDest_1.Checked = True
    End Sub

    ''' <summary>
    ''' Each radio group saves only its checked option. When Prefix is checked, the rename setting
    ''' keeps its earlier value, because Init does not restore Prefix from settings.
    ''' </summary>
    Private Sub frmFileDialog_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If optRenamePattern.Checked Then SaveSetting(DP.SPLicense.RegName, "Settings", "file_images_rename_option", "Pattern")
        If optRenameNone.Checked Then SaveSetting(DP.SPLicense.RegName, "Settings", "file_images_rename_option", "None")

        If _optDest_0.Checked Then SaveSetting(DP.SPLicense.RegName, "Settings", "file_images_destination", "0")
        If _optDest_1.Checked Then SaveSetting(DP.SPLicense.RegName, "Settings", "file_images_destination", "1")
        If _optMoveCopy_0.Checked Then SaveSetting(DP.SPLicense.RegName, "Settings", "file_images_move_copy", "0")
        If _optMoveCopy_1.Checked Then SaveSetting(DP.SPLicense.RegName, "Settings", "file_images_move_copy", "1")
        ' Str gives a leading space, such as " 1", which Init reads back with Val.
        SaveSetting(DP.SPLicense.RegName, "Settings", "file_images_subfolder", Str(chkSubFolder.CheckState))
        SaveSetting(DP.SPLicense.RegName, "Settings", "file_images_subfolder_pattern", txtSubFolder.Text)
        SaveSetting(DP.SPLicense.RegName, "Settings", "file_images_image_rename_pattern", txtImageRename.Text)

        FormState.SaveWindowPosition(Me)
        ' Resets the gfRenameOnly flag on close.
        iniCode.gfRenameOnly = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Clicking a numbering field selects its rename mode.
    ''' </summary>
    Private Sub txtFilingCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilingCode.Click
        optRenamePrefix.Checked = True
    End Sub

    Private Sub txtSequenceNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSequenceNumber.Click
        optRenamePrefix.Checked = True
    End Sub

    Private Sub txtImageRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageRename.Click
        optRenamePattern.Checked = True
    End Sub

    ''' <summary>
    ''' Handles both folder boxes, keeping each tooltip equal to the box's full text.
    ''' </summary>
    Private Sub _txtDestFolder_1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtDestFolder_0.TextChanged, _txtDestFolder_1.TextChanged
        Try
            Me.ToolTip1.SetToolTip(CType(sender, System.Windows.Forms.TextBox), CType(sender, System.Windows.Forms.TextBox).Text)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to set tooltip for folders in file form", False)
        End Try
    End Sub

    ''' <summary>
    ''' Any text change, including the one set in InitFileNumbering, selects Prefix;
    ''' InitFileNumbering undoes that when the prefix is the default or empty.
    ''' </summary>
    Private Sub txtFilingCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilingCode.TextChanged
        optRenamePrefix.Checked = True
    End Sub

    Private Sub frmFileDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
