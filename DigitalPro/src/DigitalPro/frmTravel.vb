' Provides a form for taking the filing tree on a trip and bringing images back, using the ctlSync
' control in two directions. Clone calls Replicate from the Server folder to the Notebook folder,
' while Return calls Synchronize from Notebook to Server. During either run the control raises
' Notify for each folder and file, and ctlSync_Notify does the file transfers itself through
' clImage, then clears the control's destination. The click handlers reset the shared counters,
' pCommand and the conflict flags before each run, and read the counters afterwards to build the
' status text. init must be called to load the folder settings, and closing the form saves them.
Imports System.IO

Namespace DigitalPro
Partial Friend Class frmTravel
	Inherits DevExpress.XtraEditors.XtraForm
	''' <summary>
	''' File Cabinet folder as this form knows it. Comparing it with the two text boxes decides
	''' whether lblFCServer or lblFCNotebook is shown.
	''' </summary>
	Private pFCFolder As String
	Private pServerFolder As String
	Private pNotebookFolder As String
	Private bAutoFileSet As Boolean
	''' <summary>
	''' Set to "Clone" or "Sync" just before a run. Notify checks it to choose between "Uploading"
	''' and "Verifying" status text.
	''' </summary>
	Private pCommand As String 'Dictates whether to Clone or Sync
	''' <summary>
	''' Counts DIR_CREATE events during Clone, while pFolderTotal counts DIR_ENTER events. Both are
	''' zeroed before and after each Clone run.
	''' </summary>
	Private pFolderCounter As Integer
	Private pFolderTotal As Integer
	''' <summary>
	''' Accumulated by Notify for each FILE_MOVE or FILE_COPY during Return. pFileKBytes adds whole
	''' kilobytes per file, so the total is a sum of rounded-down sizes.
	''' </summary>
	Private pFileCount As Integer
	Private pFileKBytes As Long
	''' <summary>
	''' The conflict prompt appears only while bAsked is False. Its answer, stored in
	''' bRenameOnConflict, then applies to every later conflict in the same run; both are reset
	''' before each Synchronize.
	''' </summary>
	Private bAsked As Boolean = False
	Private bRenameOnConflict As Boolean = False

    ''' <summary>
    ''' Filled by CountFolders with a file count and a byte total for a folder tree, including all
    ''' valid subfolders.
    ''' </summary>
    Private Structure folderInfo
        Dim lCount As Integer
        Dim lbytes As Double
    End Structure

	''' <summary>
	''' If the shared default instance is empty, it registers itself as that instance in two cases:
	''' DefInstance is creating it, or this form's type declares the assembly's entry point.
	''' </summary>
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				' EntryPoint is Nothing when the executing assembly has none, and the empty Catch
				' absorbs the resulting exception so construction continues.
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		InitializeComponent()
	End Sub

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmTravel
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Creates the form lazily, and also recreates it after disposal. m_InitializingDefInstance is
	''' True during the New call, so the constructor stores itself as the default instance before
	''' the getter assigns it again.
	''' </summary>
	Public Shared Property DefInstance() As frmTravel
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmTravel()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmTravel)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

	Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

	''' <summary>
	''' Clone copies the Server folder structure to the Notebook folder. Each readFolder call checks
	''' again that the folder exists and shows its own message on failure, so a missing folder
	''' aborts with that message.
	''' </summary>
	Private Sub btnClone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClone.Click
        If readFolder("Server") <> "" Then ctlSync.SetSourcePath(readFolder("Server")) Else Exit Sub
        If readFolder("Notebook") <> "" Then ctlSync.SetTargetPath(readFolder("Notebook")) Else Exit Sub

        If DevExpress.XtraEditors.XtraMessageBox.Show("About to copy folder structure from: " & readFolder("Server") & " to: " & readFolder("Notebook") & ". Do you want to continue?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo) = DialogResult.No Then
            Exit Sub
        End If
        ' Zeroed so the message after Replicate reflects only the events of this run.
        pFolderCounter = 0
        pFolderTotal = 0

        Cursor.Current = Cursors.WaitCursor
        ' Must be set before Replicate, because Notify reads it for every DIR_ENTER event raised
        ' during the run.
        pCommand = "Clone"
        Dim result As Boolean = ctlSync.Replicate()
        Cursor.Current = Cursors.Default
        If result = True Then
            ' For example, two DIR_CREATE and forty DIR_ENTER events give "2 new folders" and "40
            ' folders". Str adds a leading space for positive numbers.
            lblHelp.Text = "Folders successfully created on your notebook computer. " & Str(pFolderCounter) & " new folders were created. You have " & Str(pFolderTotal) & " folders and sub-folders in your filing tree."
            'Set folder location
            If DevExpress.XtraEditors.XtraMessageBox.Show("Do you want to change your File Cabinet folder to: " & readFolder("Notebook") & " while you're traveling?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' Existence is checked again before the notebook folder becomes the File Cabinet.
                ' Three places are then updated together: dpUtil.FC.Location, pFCFolder and the
                ' main form's filing location.
                If System.IO.Directory.Exists(readFolder("Notebook")) Then
                    pNotebookFolder = readFolder("Notebook")
                    DigitalPro.dpUtil.FC.Location = Me.pNotebookFolder
                    pFCFolder = pNotebookFolder
                    resCode.fMain.SetFilingLocation(readFolder("Notebook"))
                    lblFCServer.Visible = False
                    lblFCNotebook.Visible = True
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show("You've tried to set your File Cabinet folder to: " & readFolder("Notebook") & " which doesn't exist. Setting ignored.", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else 'User said no. Save notebook folder
                ' Declining only remembers the notebook path in this form; the File Cabinet
                ' location is left as it was.
                If readFolder("Notebook") <> "" Then pNotebookFolder = readFolder("Notebook")
            End If
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show("Replicate failed")
        End If
        pFolderCounter = 0
        pFolderTotal = 0
    End Sub

	Private Sub btnClone_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnClone.MouseMove
		Dim Button As Integer = eventArgs.Button \ &H100000
		Dim Shift As Integer = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		lblHelp.Text = "The Travel command duplicates your Server folders to your notebook computer, so you can easily file your images accurately while you are traveling. No files are copied or folders are removed. But any Server folders which are not on your notebook  are created for you to use when filing your images."
	End Sub

	''' <summary>
	''' Shared by both browse buttons. The button Tag selects the text box, 0 for the Server folder
	''' and 1 for the Notebook folder.
	''' </summary>
	Private Sub btnFolderLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _btnFolderLocation_1.Click, _btnFolderLocation_0.Click
        Dim Index As Integer = CInt(CType(eventSender, DevExpress.XtraEditors.SimpleButton).Tag)

        Dim textFolder As TextBox
        Select Case Index
            Case 0
                textFolder = txtServerFolder
            Case 1
                textFolder = txtNotebookFolder
        End Select
        Dim folderIsNull As String = Nothing
        Dim sFolder As String = Nothing
        ' The current text is passed as the browse starting point only when it names an existing
        ' folder; otherwise folderIsNull stays Nothing.
        If System.IO.Directory.Exists(textFolder.Text) Then folderIsNull = textFolder.Text
        Try
            sFolder = BrowseFolder("Select Location", folderIsNull)
            ' VB treats Nothing as an empty string in this comparison, so an empty or Nothing
            ' result skips the update.
            If sFolder <> Nothing Then
                If System.IO.Directory.Exists(sFolder) Then
                    textFolder.Text = sFolder
                    'If there is more than one label for each folder, then we'll have to just refresh the folders
                    'In this case, there is only one so it's easy:
                    lblFCServer.Visible = False
                    ' Both markers are cleared, and only the marker for the box just edited can
                    ' come back on, when its new path equals pFCFolder.
                    lblFCNotebook.Visible = False
                    If textFolder.Text = pFCFolder Then
                        Select Case Index
                            Case 0
                                lblFCServer.Visible = True
                            Case 1
                                lblFCNotebook.Visible = True
                        End Select
                    End If
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show("You picked a folder: " & sFolder & " which does not exist.")
                End If
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error Selecting Folder Location", True)
        End Try
    End Sub

	Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
		dpUtil.dpHelp.ShowTopic(Me, "TravelingwithDigitalPro")
	End Sub

	''' <summary>
	''' Return moves images from the trip back to the Server. Here the Notebook folder is the source
	''' and the Server folder is the target, the reverse of Clone.
	''' </summary>
	Private Sub btnSync_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSync.Click
        Try
            If readFolder("Server") <> "" Then ctlSync.SetSourcePath(readFolder("Notebook")) Else Exit Sub
            If readFolder("Notebook") <> "" Then ctlSync.SetTargetPath(readFolder("Server")) Else Exit Sub
            Dim Response As DialogResult
            pFileCount = 0
            pFileKBytes = 0
            'Count the number of image files to be moved
            Dim nFolder As New DirectoryInfo(readFolder("Notebook"))
            Dim lngCount As folderInfo
            CountFolders(nFolder, lngCount)

            Dim Result As Boolean
            ' A CheckState of 1 (checked) copies with Synchronize(0) and leaves the trip files in
            ' place. Any other state moves them with Synchronize(1).
            If chkCopyReturn.CheckState = 1 Then
                If lngCount.lCount > 0 Then
                    ' The "000" tail forces at least three digits, so 5 bytes shows as "005" and
                    ' 1234567 shows as "1,234,567".
                    Response = DevExpress.XtraEditors.XtraMessageBox.Show("About to Copy " & Format(lngCount.lCount, "###,##0") & " files, containing " & Format(lngCount.lbytes, "###,###,###,000") & " bytes from: " & readFolder("Notebook") & " to: " & readFolder("Server") & ". Do you want to continue?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show("No images found in the travel location to copy to your File Cabinet.")
                    Exit Sub
                End If
                If Response = DialogResult.No Then Exit Sub
                ' Clearing these makes the first conflict in this run prompt again, rather than
                ' reusing the previous run's answer.
                bAsked = False
                bRenameOnConflict = False
                Cursor.Current = Cursors.WaitCursor
                pCommand = "Sync"
                Result = ctlSync.Synchronize(0)
                If Result = True Then
                    lblHelp.Text = "Images successfully uploaded. " & Str(pFileCount) & " images transferred, containing a total of " & Format(pFileKBytes, "##,###,###,###") & "K bytes of data."
                    If DevExpress.XtraEditors.XtraMessageBox.Show("Do you want to change your File Cabinet folder to: " & readFolder("Server") & " now that you've returned?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        If System.IO.Directory.Exists(readFolder("Server")) Then
                            pServerFolder = readFolder("Server")
                            DigitalPro.dpUtil.FC.Location = Me.pServerFolder
                            resCode.fMain.SetFilingLocation(readFolder("Server"))
                            pFCFolder = pServerFolder
                            lblFCServer.Visible = True
                            lblFCNotebook.Visible = False
                        Else
                            DevExpress.XtraEditors.XtraMessageBox.Show("You've tried to set your File Cabinet folder to: " & readFolder("Server") & " which doesn't exist. Setting ignored.", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Else 'User said no keep server folder
                        ' Declining only records the server path in this form; the File Cabinet
                        ' location is not changed.
                        If System.IO.Directory.Exists(readFolder("Server")) Then pServerFolder = readFolder("Server")
                    End If
                Else
                    lblHelp.Text = "Image upload terminated with an error. " & Str(pFileCount) & " images transferred, containing a total of " & Format(pFileKBytes, "##,###,###,###") & "K bytes of data."
                End If
                Cursor.Current = Cursors.Default
            Else
                ' Move branch. Unlike the copy branch, it asks about the File Cabinet folder
                ' whatever Result is, and it does not update pFCFolder or pServerFolder.
                If lngCount.lCount > 0 Then
                    Response = DevExpress.XtraEditors.XtraMessageBox.Show("About to Move " & Format(lngCount.lCount, "###,##0") & " files containing " & Format(lngCount.lbytes, "###,###,###,000") & " bytes from: " & readFolder("Notebook") & " to: " & readFolder("Server") & ". Do you want to continue?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show("No images found in the travel location to move to your File Cabinet.")
                    Exit Sub
                End If
                If Response = DialogResult.No Then Exit Sub
                bAsked = False
                bRenameOnConflict = False
                Cursor.Current = Cursors.WaitCursor
                pCommand = "Sync"
                Result = ctlSync.Synchronize(1)
                If Result = True Then
                    lblHelp.Text = "Images successfully uploaded. " & Str(pFileCount) & " images transferred, containing a total of " & Format(pFileKBytes, "###,###,###,##0") & "K bytes of data."
                Else
                    lblHelp.Text = "Image upload terminated with an error. " & Str(pFileCount) & " images transferred, containing a total of " & Format(pFileKBytes, "###,###,###,###") & "K bytes of data."
                End If
                Cursor.Current = Cursors.Default
                'Set folder location
                If DevExpress.XtraEditors.XtraMessageBox.Show("Do you want to change your File Cabinet folder to: " & readFolder("Server") & " now that you've returned?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    If System.IO.Directory.Exists(readFolder("Server")) Then
                        DigitalPro.dpUtil.FC.Location = readFolder("Server")
                        resCode.fMain.SetFilingLocation(readFolder("Server"))
                        lblFCServer.Visible = True
                        lblFCNotebook.Visible = False
                    Else
                        DevExpress.XtraEditors.XtraMessageBox.Show("You've tried to set your File Cabinet folder to: " & readFolder("Server") & " which doesn't exist. Setting ignored.", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error Synchronizing folders", True)
        End Try
    End Sub

	Private Sub btnSync_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnSync.MouseMove
		Dim Button As Integer = eventArgs.Button \ &H100000
		Dim Shift As Integer = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		lblHelp.Text = "The Return command files the images from your trip into their appropriate permanent folders on your Server. Assuming you have used the Travel command before leaving, your traveling folders will mimic your Server folders and the images can easily be renamed and filed. New folders  you have created on your trip will also be created on the server automatically."
	End Sub

    ''' <summary>
    ''' Values run from 0 to 6 in declaration order and are compared directly with eventArgs.type in
    ''' Notify, so reordering them changes which branch handles each event.
    ''' </summary>
    Public Enum SyncEvent
        DIR_ENTER   'fires when we start a new dir
        DIR_EXIT
        DIR_CREATE  'new folder was created
        FILE_MOVE   ' the file was moved
        FILE_COPY   ' the file was copied
        FILE_CONFLICT 'A file already exists, so rename ours first
        FILE_RESOLVED
    End Enum


    ''' <summary>
    ''' Handles every folder and file event raised during Replicate and Synchronize. For files it
    ''' performs the transfer itself, then calls ChangeDestination("") so the control does not
    ''' transfer the file again.
    ''' </summary>
    Private Sub ctlSync_Notify(ByVal eventSender As System.Object, ByVal eventArgs As AxDPSYNCLib._DDPSyncEvents_NotifyEvent) Handles ctlSync.Notify
        Dim pFile As New clImage
        ' Any runtime error jumps to L1, whose Resume Next continues at the statement after the
        ' failing one, so one bad file does not end the event.
        On Error GoTo L1
        ' Events whose source or destination passes DP.dpIsInfoFile are skipped by clearing the
        ' destination before any other handling.
        If DP.dpIsInfoFile(eventArgs.pSrc) Or DP.dpIsInfoFile(eventArgs.pDest) Then
            CType(eventSender, AxDPSYNCLib.AxDPSync).ChangeDestination("")
            Exit Sub
        End If
        Select Case eventArgs.type
            Case SyncEvent.DIR_ENTER
                If pCommand = "Sync" Then
                    lblHelp.Text = "Uploading folder: " & eventArgs.pSrc
                Else
                    lblHelp.Text = "Verifying folder: " & eventArgs.pDest
                End If
                ' Counted on each folder entered, which gives Clone's total folder count.
                pFolderTotal = pFolderTotal + 1
            Case SyncEvent.DIR_EXIT
                Dim test As Boolean = False
            Case SyncEvent.DIR_CREATE
                pFolderCounter = pFolderCounter + 1
                lblHelp.Text = "Creating folder: " & eventArgs.pSrc
            Case SyncEvent.FILE_MOVE, SyncEvent.FILE_COPY
                Dim newFileName As String, newPath As String
                Dim sNum As String, sPrefix As New System.Text.StringBuilder, sCounter As New System.Text.StringBuilder
                Dim intResult As Integer
                ' The source may already be gone, for example after an earlier rename by this
                ' handler, so the event is skipped.
                If File.Exists(eventArgs.pSrc) = False Then
                    CType(eventSender, AxDPSYNCLib.AxDPSync).ChangeDestination("")
                    Exit Sub
                End If
                'Don't move tmp files
                If LCase(Path.GetExtension(eventArgs.pDest)) = ".tmp" Then
                    CType(eventSender, AxDPSYNCLib.AxDPSync).ChangeDestination("")
                    Exit Sub
                End If


                pFile.Init(eventArgs.pSrc, True)
                Select Case eventArgs.type
                    Case SyncEvent.FILE_MOVE
                        lblHelp.Text = "Moving image file: " & eventArgs.pSrc
                    Case SyncEvent.FILE_COPY
                        lblHelp.Text = "Copying image file: " & eventArgs.pSrc
                End Select

                ' Counted before the transfer is attempted, so a failed MoveFile still adds to the
                ' totals. fFile.Length \ 1024 rounds down, so a 1500-byte file adds 1 and a
                ' 900-byte file adds 0.
                pFileCount = pFileCount + 1
                Static fFile As FileInfo
                fFile = New FileInfo(eventArgs.pSrc)
                pFileKBytes = pFileKBytes + (fFile.Length \ 1024)
                ' Auto-numbering applies only to moves with chkAutoFile checked. Copies always
                ' keep their original names.
                If chkAutoFile.CheckState = 1 AndAlso eventArgs.type = SyncEvent.FILE_MOVE Then
                    'Check if we have prefix/counter stored in folder
                    Dim sFolder As String = Path.GetDirectoryName(eventArgs.pDest)

                    ' Reads the destination folder's stored prefix and counter into the
                    ' StringBuilders. Auto-numbering needs both to be non-empty.
                    Call DP.dpGetFilingInfo(sFolder, sPrefix, "", sCounter, "")

                    If sPrefix.ToString <> "" AndAlso sCounter.ToString <> "" Then
                        sNum = sCounter.ToString
                        'Increment number until no conflict
                        Do
                            newFileName = sPrefix.ToString & sNum & "." & DP.dpExt(eventArgs.pDest)
                            newPath = Path.Combine(sFolder, newFileName) 'makes format os independent
                            sNum = Format(Val(sNum) + 1, "0000")
                        Loop While System.IO.File.Exists(newPath)
                        'save new counter
                        Call DP.dpSetFilingInfo(sFolder, "", sNum)
                        If eventArgs.type = SyncEvent.FILE_MOVE Then
                            intResult = pFile.MoveFile(newPath, False, True, "", False)
                        Else
                            intResult = pFile.MoveFile(newPath, True, True, "", False)
                        End If

                        ' note that when the file is renamed, the src
                        ' file no longer exists so we need to clear the
                        ' dest so the component won't try to move it
                        CType(eventSender, AxDPSYNCLib.AxDPSync).ChangeDestination("")
                        Exit Sub
                    End If
                End If

                'don't autofile so just move it as is

                If eventArgs.type = SyncEvent.FILE_MOVE Then
                    intResult = pFile.MoveFile(eventArgs.pDest, False, True, "", True)
                Else
                    intResult = pFile.MoveFile(eventArgs.pDest, True, True, "", True)
                End If
                ' note that when the file is renamed, the src
                ' file no longer exists so we need to clear the
                ' dest so the component won't try to move it
                CType(eventSender, AxDPSYNCLib.AxDPSync).ChangeDestination("")
            ' Raised when the destination name already exists. The file is either filed under a
            ' new name from DP.dpMakeName or skipped.
            Case SyncEvent.FILE_CONFLICT
                Dim newname As String
                Dim intResult As Integer
                If File.Exists(eventArgs.pSrc) = False Then
                    CType(eventSender, AxDPSYNCLib.AxDPSync).ChangeDestination("")
                    Exit Sub
                End If
                pFile.Init(eventArgs.pSrc, True)
                'add a counter to this file name
                If Not bAsked Then
                    ' DialogResult and MsgBoxResult share the values Yes = 6 and No = 7, so the
                    ' cast result matches the MsgBoxResult cases.
                    Dim result As Integer = CInt(DevExpress.XtraEditors.XtraMessageBox.Show("Destination filename " & eventArgs.pDest & " already exists. Do you want " & Application.ProductName & " to file your image as " & eventArgs.pSrc & " and rename any other conflicting files? If you say No, all files which already exist in the destination will be skipped.", "Destination Rename", MessageBoxButtons.YesNo))
                    bAsked = True
                    Select Case result
                        Case MsgBoxResult.Yes
                            bRenameOnConflict = True
                        Case MsgBoxResult.No
                            bRenameOnConflict = False
                    End Select
                End If
                If bRenameOnConflict = True Then
                    newname = DP.dpMakeName(Path.GetDirectoryName(eventArgs.pDest), Path.GetFileName(eventArgs.pDest))
                    ' Copy or move is chosen from chkCopyReturn here, not from the event type as
                    ' in the FILE_MOVE/FILE_COPY branch.
                    If chkCopyReturn.CheckState = 0 Then
                        intResult = pFile.MoveFile(newname, False, True, "", False)
                    Else
                        intResult = pFile.MoveFile(newname, True, True, "", False)
                    End If
                    ' note that when the file is renamed, the src
                    ' file no longer exists so we need to clear the
                    ' dest so the component won't try to move it
                    CType(eventSender, AxDPSYNCLib.AxDPSync).ChangeDestination("")
                    Exit Sub
                Else 'the user doesn't want to rename the conflict, so skip the file.
                    CType(eventSender, AxDPSYNCLib.AxDPSync).ChangeDestination("")
                    Exit Sub
                End If

            Case SyncEvent.FILE_RESOLVED
                If DP.dpIsGALNORIA Then
                    DP.dpLog("Return Conflict ", "Resolved: " & eventArgs.pSrc, True)
                End If
            ' Any type value outside the enum is logged, and the handler then continues to
            ' DP.dpDoEvents.
            Case Else
                DP.dpLog("Unknown file sync message type: " & Str(eventArgs.type) & " for file: " & eventArgs.pSrc, "", True)
        End Select
        ' Reached after folder events, FILE_RESOLVED, unknown types and the non-auto-numbered move
        ' or copy. Branches that exit early never get here.
        DP.dpDoEvents()

Bye:
        Exit Sub
' Resume Next sends execution back to the statement after the one that raised the error.
L1:
        Resume Next
    End Sub

    ''' <summary>
    ''' Must run before the form is used. It loads the folders from settings, and on first use the
    ''' Server folder falls back to the File Cabinet location when none is saved.
    ''' </summary>
    Public Sub init()
        Call LoadWindowPosition(Me, True) 'Load default size

        chkAutoFile.Enabled = True ' auto num
        'Set Save & Load (Folders: FC, server, notebook)
        'Ensure that FC is always set on Travel, otherwise return might break!
        pFCFolder = dpUtil.FC.Location
        pServerFolder = GetSetting(DP.SPLicense.RegName, "Options", "server_folder", "")
        If pServerFolder = "" Then pServerFolder = pFCFolder
        txtServerFolder.Text = pServerFolder
        pNotebookFolder = GetSetting(DP.SPLicense.RegName, "Options", "notebook_folder", "")
        txtNotebookFolder.Text = pNotebookFolder
        ' The markers are only switched on here, never off, so if both paths equal the File
        ' Cabinet folder, both markers show.
        If pFCFolder = pServerFolder Then lblFCServer.Visible = True
        If pFCFolder = pNotebookFolder Then lblFCNotebook.Visible = True
    End Sub

    Private Sub frmTravel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


    End Sub

    ''' <summary>
    ''' Returns the chosen box's text only when that directory exists. Otherwise it shows a message
    ''' and returns "". An empty box or an unknown sType, which leaves sPath Nothing, also fails the
    ''' existence check.
    ''' </summary>
    Private Function readFolder(ByRef sType As String) As String
        Dim sPath As String
        Select Case sType
            Case "Server"
                sPath = txtServerFolder.Text
            Case "Notebook"
                sPath = txtNotebookFolder.Text
        End Select
        If System.IO.Directory.Exists(sPath) Then
            Return sPath
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show("The " & sType & " folder you selected: " & sPath & " does not exist. Please select a different one.")
            Return ""
        End If
    End Function

    Private Sub frmTravel_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
    End Sub

    ''' <summary>
    ''' Recursive function which counts folders and any files inside them
    ''' </summary>
    Private Sub CountFolders(ByRef fFolder As DirectoryInfo, ByRef fInfo As folderInfo)
        Dim fFile2 As FileInfo
        Dim fFolder2 As DirectoryInfo
        Dim lbytesL As folderInfo
        On Error GoTo L0
        fInfo.lbytes = 0
        fInfo.lCount = 0
        'First get each image file
        For Each fFile2 In fFolder.GetFiles
            If LCase(fFile2.Name) = "dpinfo.txt" Then
                Continue For
            End If
            fInfo.lCount = fInfo.lCount + 1
            fInfo.lbytes = fInfo.lbytes + fFile2.Length
        Next
        'Then find each folder in this folder
        For Each fFolder2 In fFolder.GetDirectories
            ' Only subfolders for which dpUtil.Files.DirectoryValid returns True are descended
            ' into and added to the totals.
            If dpUtil.Files.DirectoryValid(fFolder2.FullName) = True Then
                CountFolders(fFolder2, lbytesL)
                fInfo.lbytes = fInfo.lbytes + lbytesL.lbytes
                fInfo.lCount = fInfo.lCount + lbytesL.lCount
                If lbytesL.lCount > 1000 Then
                    Debug.WriteLine("Folder: " & fFolder2.FullName & "Count: " & Format(fInfo.lCount) & ", bytes: " & Format(fInfo.lbytes))
                End If
            End If
        Next fFolder2
        Exit Sub
L0:
    End Sub


    ''' <summary>
    ''' Saves each folder only if it still exists, so a missing path keeps its old setting and shows
    ''' readFolder's message while the form closes.
    ''' </summary>
    Private Sub frmTravel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim sPath As String
        sPath = readFolder("Notebook")
        If sPath <> "" Then SaveSetting(DP.SPLicense.RegName, "Options", "notebook_folder", sPath)
        sPath = readFolder("Server")
        If sPath <> "" Then SaveSetting(DP.SPLicense.RegName, "Options", "server_folder", sPath)
        Call SaveWindowPosition(Me)
    End Sub

End Class
End Namespace
