' Provides file-system helpers for the image browser: folder pickers, recycle-bin deletion through
' the shell, saving and loading combo-box lists as text files, expanding file-name patterns from
' EXIF time and file names, collecting image files from folder trees, and batch renaming of
' images. The renaming path ties several pieces together: fileAutoNameImages reads a prefix and
' counter from a per-folder dpinfo.txt, expands the prefix with fileNamePattern, probes for free
' names with FilePrefixInUse, moves each image, and writes the next counter back. fileListWrite
' and fileListRead form a pair that round-trips list items while keeping the '...add to list'
' entry out of the file. The public b* flags are module-level state that GetFlags turns into a bit
' mask.
Imports System.IO
Imports System.Management
Imports Atalasoft.Imaging
Imports DigitalPro.imageDB
Imports DigitalPro.dpUtil
Imports DigitalPro.dpImaging

Namespace DigitalPro
Module fileCode
    ''' <summary>
    ''' Operation codes for SHFILEOPSTRUCT.wFunc; fileRecycle uses FO_DELETE, which sends items to
    ''' the recycle bin when FOF_ALLOWUNDO is also set.
    ''' </summary>
    Public Const FO_MOVE As Integer = &H1
    Public Const FO_COPY As Integer = &H2
    Public Const FO_DELETE As Integer = &H3
    Public Const FO_RENAME As Integer = &H4


    ''' <summary>
    ''' The ANSI entry point is used, so the string fields of SHFILEOPSTRUCT are marshalled as ANSI
    ''' text.
    ''' </summary>
    Private Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
    Private Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByVal lpTempFileName As String) As Integer

    ''' <summary>
    ''' Flag bits for SHFILEOPSTRUCT.fFlags; each one is a distinct bit, so adding them gives the
    ''' same value as combining them with Or.
    ''' </summary>
    Public Const FOF_MULTIDESTFILES = &H1
    Public Const FOF_CONFIRMMOUSE = &H2
    Public Const FOF_SILENT = &H4
    Public Const FOF_RENAMEONCOLLISION = &H8
    Public Const FOF_NOCONFIRMATION = &H10
    Public Const FOF_WANTMAPPINGHANDLE = &H20
    Public Const FOF_CREATEPROGRESSDLG = &H0
    Public Const FOF_ALLOWUNDO = &H40
    Public Const FOF_FILESONLY = &H80
    Public Const FOF_SIMPLEPROGRESS = &H100
    Public Const FOF_NOCONFIRMMKDIR = &H200

    ''' <summary>
    ''' Flag bits for BrowseInfo.Flags; GetFlags builds its mask from these and the matching public
    ''' Boolean fields.
    ''' </summary>
    Private Const BIF_BROWSEFORCOMPUTER As Short = &H1000S
    Private Const BIF_BROWSEFORPRINTER As Short = &H2000S
    Private Const BIF_BROWSEINCLUDEFILES As Short = &H4000S
    Private Const BIF_DONTGOBELOWDOMAIN As Short = &H2S
    Private Const BIF_EDITBOX As Short = &H10S
    Private Const BIF_RETURNFSANCESTORS As Short = &H8S
    Private Const BIF_RETURNONLYFSDIRS As Short = &H1S
    Private Const BIF_STATUSTEXT As Short = &H4S
    Private Const BIF_VALIDATE As Short = &H20S

    Private Declare Function SHBrowseForFolder Lib "shell32" Alias "SHBrowseForFolder" (ByRef bi As BrowseInfo) As Integer
    Private Declare Function SHGetPathFromIDList Lib "shell32" Alias "SHGetPathFromIDList" (ByVal itemID As Integer, ByVal path As String) As Integer
    Private Declare Function lstrcat Lib "kernel32" Alias "lstrcatA" (ByVal dest As String, ByVal src As String) As Integer

    ''' <summary>
    ''' Field order and sizes must match the native structure because it is passed by reference to
    ''' SHFileOperation.
    ''' </summary>
    Private Structure SHFILEOPSTRUCT
        Dim hwnd As Integer
        Dim wFunc As Integer
        ''' <summary>
        ''' pFrom holds a list of paths, each ending in a null character, and the whole list must
        ''' end with an extra null.
        ''' </summary>
        Dim pFrom As String
        Dim pTo As String
        Dim fFlags As Short
        Dim fAnyOperationsAborted As Boolean
        Dim hNameMappings As Integer
        Dim lpszProgressTitle As String
    End Structure

    ''' <summary>
    ''' Pointer and handle fields are kept as Integer values so the structure can be passed straight
    ''' to SHBrowseForFolder.
    ''' </summary>
    Private Structure BrowseInfo
        Dim hWndOwner As Integer
        Dim Root As Integer
        Dim folderNamePtr As Integer
        Dim title As Integer
        Dim Flags As Integer
        Dim callbackPtr As Integer
        Dim callbackParam As Integer
        Dim iImage As Integer
    End Structure

    ''' <summary>
    ''' Tokens recognised by fileNamePattern; the replacement is case-sensitive, so %Y and %y, and
    ''' %S and %s, are separate tokens.
    ''' </summary>
    Private Const DP_FILE_YEAR As String = "%Y"
    Private Const DP_FILE_TWO_YEAR As String = "%y"
    Private Const DP_FILE_MONTH As String = "%M"
    Private Const DP_FILE_DAY As String = "%D"
    Private Const DP_FILE_HOUR As String = "%H"
    Private Const DP_FILE_MINUTE As String = "%N"
    Private Const DP_FILE_SECOND As String = "%S"
    Private Const DP_FILE_SUB_SECOND As String = "%s"
    Private Const DP_FILE_SHORT_NAME As String = "%F"
    Private Const DP_FILE_SEQUENCE_NUMBER As String = "%#"
    Private Const DP_FILE_PREFIX As String = "%P"

    ''' <summary>
    ''' Module-level options read by GetFlags; each True value adds its BIF_ bit to the browse mask.
    ''' </summary>
    Public bComputer As Boolean
    Public bPrinter As Boolean
    Public bFiles As Boolean
    Public bNotBelowDomain As Boolean
    Public bEdit As Boolean
    Public bAncestors As Boolean
    Public bDirectories As Boolean
    Public bValidate As Boolean

    Public folderName As String
    Public successful As Boolean

    Private sTestFile As String

    Public Function IsReadOnly(ByVal sFileName As String) As Boolean
        Dim fi As FileInfo = New FileInfo(sFileName)

        ' Tests only the ReadOnly bit of the attribute mask, so a file that also has Hidden or
        ' Archive set still reports correctly.
        If fi.Attributes And FileAttributes.ReadOnly Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the chosen folder path, or Nothing when the user cancels or the dialog throws, so
    ''' callers must check for Nothing before using the result.
    ''' </summary>
    Public Function BrowseFolder(ByVal WindowTitle As String, Optional ByVal InitialPath As String = Nothing) As String
        Dim FolderBrowser As New System.Windows.Forms.FolderBrowserDialog
        Dim frmResult As System.Windows.Forms.DialogResult

        With FolderBrowser
            .ShowNewFolderButton = True
            .Description = WindowTitle
            ' Starting from the Desktop lets the user reach every drive; InitialPath, when given,
            ' only preselects a folder below that root.
            .RootFolder = Environment.SpecialFolder.Desktop
            If InitialPath IsNot Nothing Then .SelectedPath = InitialPath
        End With

        Try
            frmResult = FolderBrowser.ShowDialog
            If frmResult = DialogResult.OK OrElse frmResult = DialogResult.Yes Then
                Return FolderBrowser.SelectedPath
            Else
                Return Nothing
            End If
        Catch ex As Exception
            dpEx(ex, "Exception processing folder browse", False)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Example: with bEdit and bDirectories set, the mask is &amp;H10 + &amp;H1 = &amp;H11.
    ''' </summary>
    Private Function GetFlags() As Integer
        Dim iFlags As Integer

        If bComputer Then iFlags += BIF_BROWSEFORCOMPUTER
        If bPrinter Then iFlags += BIF_BROWSEFORPRINTER
        If bFiles Then iFlags += BIF_BROWSEINCLUDEFILES
        If bNotBelowDomain Then iFlags += BIF_DONTGOBELOWDOMAIN
        If bEdit Then iFlags += BIF_EDITBOX
        If bAncestors Then iFlags += BIF_RETURNFSANCESTORS
        If bDirectories Then iFlags += BIF_RETURNONLYFSDIRS
        Return iFlags
    End Function

    ''' <summary>
    ''' Only the values "Base" and "Current" do anything; any other sType leaves the tree unchanged
    ''' without raising an error.
    ''' </summary>
    Sub setDirTree(ByRef sPath As String, ByRef sType As String)
        Try
            Select Case sType
                Case "Base" : dpUtil.FC.Root = sPath
                Case "Current" : fMain.ctlFileImages.folderTree.SelectNode(sPath, Nothing, True)
            End Select
        Catch ex As Exception
            dpEx(ex, "Unable to set " + sType + " of folder tree to: " + sPath)
            ' On any failure the tree root is reset to "Drives", so the tree is left showing a
            ' root it can display.
            dpUtil.FC.Root = "Drives"
        End Try
    End Sub

    ''' <summary>
    ''' Returns the path of the selected tree node, or an empty string when reading it fails, for
    ''' example when no node is selected.
    ''' </summary>
    Function getDirTree() As String
        On Error GoTo L0
        getDirTree = fMain.ctlFileImages.folderTree.SelectedNode.Path
L9:
        Exit Function
L0:
        getDirTree = ""
        GoTo L9
    End Function

    ''' <summary>
    ''' Returns the SHFileOperation result, where zero means success; bConfirm decides whether the
    ''' shell asks the user before deleting.
    ''' </summary>
    Function fileRecycle(ByRef sFilename As String, ByRef bConfirm As Boolean) As Integer
        Dim sOut As String
        Dim fileOp As SHFILEOPSTRUCT
        Try
            ' A trailing backslash is removed so that a folder path such as "C:\Photos\" is passed
            ' as "C:\Photos".
            If Microsoft.VisualBasic.Right(sFilename, 1) = "\" Then
                sOut = Microsoft.VisualBasic.Left(sFilename, Microsoft.VisualBasic.Len(sFilename) - 1) & vbNullChar
            Else
                ' The explicit null ends this path entry; the marshaller adds one more terminator,
                ' which gives the double null that the list format needs.
                sOut = sFilename & vbNullChar
            End If
            fileOp.wFunc = FO_DELETE
            'Set up the file structure
            fileOp.pFrom = sOut
            ' FOF_ALLOWUNDO is always set so the item goes to the recycle bin instead of being
            ' deleted permanently; without confirmation the flags are &H10 + &H40 = &H50.
            If Not bConfirm Then
                ' no confirmation of the delete
                fileOp.fFlags = (FOF_NOCONFIRMATION + FOF_ALLOWUNDO)
            Else
                fileOp.fFlags = FOF_ALLOWUNDO
            End If
            fileRecycle = SHFileOperation(fileOp)

        Catch ex As Exception
            dpEx(ex, "Failed to Recycle: " + sOut, False)
        End Try
    End Function

    ''' <summary>
    ''' Writes every item except the '...add to list' entry, one per line, to the lists folder under
    ''' the working directory, replacing any earlier file of that name.
    ''' </summary>
    Sub fileListWrite(ByRef sFilename As String, ByRef lstBox As System.Windows.Forms.ComboBox)

        'check for not enough list items
        If lstBox.Items.Count < 2 Then
            ' A list with fewer than two items is not saved, so an existing file on disk is left
            ' untouched.
            Exit Sub
        End If

        Dim i As Integer
        Dim sFileFullPath As String

        Dim sFileDir As String = dpSettings_Renamed.sWorkingDir
        sFileDir = IO.Path.Combine(sFileDir, "lists")
        If System.IO.Directory.Exists(sFileDir) Then
        Else
            System.IO.Directory.CreateDirectory(sFileDir)
        End If

        sFileFullPath = IO.Path.Combine(sFileDir, sFilename)

        On Error GoTo L0
        Dim objFileStream As IO.FileStream
        ' FileMode.Create truncates an existing file, so the saved list always matches the current
        ' items exactly.
        objFileStream = New IO.FileStream(sFileFullPath, IO.FileMode.Create)
        Dim objStreamWriter As IO.StreamWriter
        objStreamWriter = New IO.StreamWriter(objFileStream)

        If lstBox.Items.Count > 0 Then
            For i = 0 To lstBox.Items.Count - 1
                ' The '...add to list' entry is skipped here because fileListRead adds it back
                ' after loading.
                If DP.GetItemString(lstBox, i) = "...add to list" Then
                    Continue For
                End If
                Call objStreamWriter.WriteLine(GetItemString(lstBox, i))

            Next
        End If
        objStreamWriter.Close()

Leave:
        Exit Sub
L0:
        ' On any write error the stream is closed before the message is shown, so the file is not
        ' left locked.
        closeListStream(objFileStream)
        DevExpress.XtraEditors.XtraMessageBox.Show("Can't create the file: " + sFileFullPath + ". Please make sure it is writable and you don't have it open in an editor.")
        GoTo Leave
    End Sub

    ''' <summary>
    ''' Close errors are ignored because this runs only while another error is already being
    ''' reported.
    ''' </summary>
    Private Sub closeListStream(ByVal oStream As IO.Stream)
        Try
            If oStream IsNot Nothing Then oStream.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads items from the lists folder into the combo box; the box is cleared only when the file
    ''' exists, so a missing file keeps the current items.
    ''' </summary>
    Sub fileListRead(ByRef sFilename As String, ByRef lstBox As System.Windows.Forms.ComboBox, ByRef bAddItem As Boolean)
        Dim bEOF As Boolean
        Dim objStreamReader As System.IO.StreamReader = Nothing
        Dim sTempReadString As String

        Dim sFileDir As String = dpSettings_Renamed.sWorkingDir
        sFileDir = IO.Path.Combine(sFileDir, "lists")
        Dim sFileFullPath As String = IO.Path.Combine(sFileDir, sFilename)

        Try
            If IO.File.Exists(sFileFullPath) Then
                Dim objFileStream As New IO.FileStream(sFileFullPath, IO.FileMode.Open)
                objStreamReader = New IO.StreamReader(objFileStream)
                lstBox.Items.Clear()
                Do While Not bEOF
                    Try
                        ' ReadLine returns Nothing at the end of the file, which ends the loop; a
                        ' read error also ends it but keeps the lines already added.
                        sTempReadString = objStreamReader.ReadLine()
                        If sTempReadString IsNot Nothing Then
                            lstBox.Items.Add(cleanLine(sTempReadString))
                        Else
                            bEOF = True
                        End If
                    Catch ex As Exception
                        bEOF = True
                    End Try
                Loop
            End If
        Catch ex As Exception
            dpEx(ex, "Failure reading file", False)
        Finally
            If objStreamReader IsNot Nothing Then
                objStreamReader.Close()
            End If
        End Try

        Try
            ' The '...add to list' entry always goes last and is added even when no file was
            ' found.
            If bAddItem Then lstBox.Items.Add("...add to list")
        Catch ex As Exception
            dpEx(ex, "Failed adding Add to list item", False)
        End Try
    End Sub

    ''' <summary>
    ''' Removes one pair of surrounding double quotes, so a line such as "Smith" becomes Smith;
    ''' lines without both quotes are returned unchanged.
    ''' </summary>
    Private Function cleanLine(ByVal inLine As String) As String
        If Microsoft.VisualBasic.Left(inLine, 1) = """" Then
            If Microsoft.VisualBasic.Right(inLine, 1) = """" Then
                cleanLine = inLine.Substring(1, Microsoft.VisualBasic.Len(inLine) - 2)
                Exit Function
            End If
        End If
        cleanLine = inLine
    End Function

    ''' <summary>
    ''' Expands the tokens in sPattern using the image's EXIF time (or the current time when there
    ''' is none) and the file's base name; returns an empty string for an empty pattern or on any
    ''' error.
    ''' </summary>
    Function fileNamePattern(ByVal sPattern As String, ByRef eStruct As ImageMetaData, ByVal sFullPath As String) As String
        Dim sYear As String, sTwoYear As String, sMonth As String, sDay As String, sHour As String
        Dim sMinute As String, sSecond As String, sSubSecond As String, sShortName As String, sOut As String
        Dim sTemp As String, sPrefixSource As String
        Dim dTime As Date

        Try
            If sPattern = "" OrElse Len(sPattern) = 0 Then
                Return ""
            End If

            ' With no metadata, no EXIF block or an empty EXIF date, the current clock is used and
            ' the sub-second value is empty.
            If eStruct Is Nothing OrElse eStruct.EXIF Is Nothing OrElse eStruct.EXIF.DateTime = "" Then
                sYear = Format(Now, "yyyy")
                sTwoYear = Format(Now, "yy")
                sMonth = Format(Now, "MM")
                sDay = Format(Now, "dd")
                sHour = Format(Now, "HH")
                sMinute = Format(Now, "mm")
                sSecond = Format(Now, "ss")
                sSubSecond = ""
            Else
                If Not eStruct Is Nothing AndAlso Not eStruct.EXIF Is Nothing Then dTime = dpMakeDate(eStruct.EXIF.DateTime) Else dTime = Now
                sYear = Format(dTime, "yyyy")
                sTwoYear = Format(dTime, "yy")
                sMonth = Format(dTime, "MM")
                sDay = Format(dTime, "dd")
                sHour = Format(dTime, "HH")
                sMinute = Format(dTime, "mm")
                sSecond = Format(dTime, "ss")
                ' The sub-second value is copied as text from EXIF, not taken from the parsed
                ' date.
                sSubSecond = eStruct.EXIF.SubSecond
            End If

            If sFullPath <> "" Then sShortName = System.IO.Path.GetFileNameWithoutExtension(sFullPath) Else sShortName = ""

            sOut = Trim(sPattern)
            Dim sSequenceSource As String
            ' Names are split by fixed position: the first four characters become the prefix and
            ' the next four the sequence number. For "IMG_1234" that gives "IMG_" and "1234",
            ' while for "DSC1" %P is "DSC1" and %# is empty.
            If Len(sShortName) >= 4 Then sPrefixSource = sShortName.Substring(0, 4) Else sPrefixSource = ""
            If Len(sShortName) >= 8 Then sSequenceSource = sShortName.Substring(4, 4) Else sSequenceSource = ""

            ' Colons are replaced before token substitution so that a pattern such as "%H:%N" at
            ' 14:05 gives "14-05", which is allowed in a file name.
            sTemp = Replace(sOut, ":", "-")
            sTemp = Replace(sTemp, DP_FILE_PREFIX, sPrefixSource)
            sTemp = Replace(sTemp, DP_FILE_SEQUENCE_NUMBER, sSequenceSource)
            If sYear <> "" Then sTemp = Replace(sTemp, DP_FILE_YEAR, sYear)
            If sTwoYear <> "" Then sTemp = Replace(sTemp, DP_FILE_TWO_YEAR, sTwoYear)
            If sMonth <> "" Then sTemp = Replace(sTemp, DP_FILE_MONTH, sMonth)
            If sDay <> "" Then sTemp = Replace(sTemp, DP_FILE_DAY, sDay)
            If sHour <> "" Then sTemp = Replace(sTemp, DP_FILE_HOUR, sHour)
            If sMinute <> "" Then sTemp = Replace(sTemp, DP_FILE_MINUTE, sMinute)
            ' A missing second or sub-second value becomes "00", so %S and %s are never left in
            ' the output as literal text.
            If sSecond <> "" Then sTemp = Replace(sTemp, DP_FILE_SECOND, sSecond) Else sTemp = Replace(sTemp, DP_FILE_SECOND, "00")
            If sSubSecond <> "" Then sTemp = Replace(sTemp, DP_FILE_SUB_SECOND, sSubSecond) Else sTemp = Replace(sTemp, DP_FILE_SUB_SECOND, "00")
            ' When there is no full path, %F is left in the output unchanged.
            If sShortName <> "" Then sTemp = Replace(sTemp, DP_FILE_SHORT_NAME, sShortName)
            If sFullPath <> "" Then sTemp = Replace(sTemp, DP_FILE_SHORT_NAME, System.IO.Path.GetFileNameWithoutExtension(sFullPath))

            Return sTemp
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Shows the token list in a message box; the function returns its default value of zero.
    ''' </summary>
    Function filePatternHelp() As Integer
        Dim sOut As String

        sOut = "Use these keys for your file name pattern: " + vbCrLf _
         + DP_FILE_TWO_YEAR + " : 2-digit Year" + vbCrLf _
         + DP_FILE_YEAR + " : 4-digit Year" + vbCrLf _
         + DP_FILE_MONTH + " : 2-digit Month" + vbCrLf _
         + DP_FILE_DAY + " : 2-digit Day" + vbCrLf _
         + DP_FILE_HOUR + " : 2-digit Hour" + vbCrLf _
         + DP_FILE_MINUTE + " : 2-digit Minute" + vbCrLf _
         + DP_FILE_SECOND + " : 2-digit Second" + vbCrLf _
         + DP_FILE_SUB_SECOND + " : 2-digit sub-Second" + vbCrLf _
         + DP_FILE_SHORT_NAME + " : File Title" + vbCrLf _
         + DP_FILE_SEQUENCE_NUMBER + " : Image Sequence No." + vbCrLf _
         + DP_FILE_PREFIX + " : Image Prefix" + vbCrLf

        DevExpress.XtraEditors.XtraMessageBox.Show(sOut, "File Pattern Help", MessageBoxButtons.OK)

    End Function

    'TRUE if strExtension is the extension of strFilename
    Function fileExtensionIs(ByRef sFilename As String, ByRef sExtension As String) As Boolean
        ' The comparison is case-insensitive and ignores surrounding spaces, so "JPG " matches
        ' "jpg".
        If LCase(Trim(dpExt(sFilename))) = LCase(Trim(sExtension)) Then
            fileExtensionIs = True
        Else
            fileExtensionIs = False
        End If
    End Function

    ''' <summary>
    ''' Adds every image file under tmpSFolder to tmpFileList, keyed by full path; files classified
    ''' as dp_ignore are left out.
    ''' </summary>
    Sub AddFiles(ByRef tmpFileList As SortedList, ByRef tmpSFolder As DirectoryInfo, ByRef bRecurse As Boolean)
        Dim fFile As FileInfo
        Dim oFile As DirectoryInfo
        Dim sDofile As String

        Try
            ' Called once for each folder visited, so the UI keeps working during a deep recursive
            ' scan.
            dpDoEvents()

            For Each fFile In tmpSFolder.GetFiles()
                sDofile = fFile.FullName
                If IsImageFile(sDofile) <> eImageType.dp_ignore Then
                    ' SortedList.Add throws on a duplicate key, so adding the same folder twice
                    ' ends that folder's scan through the catch block below.
                    tmpFileList.Add(fFile.FullName, fFile)
                End If
            Next fFile

            If bRecurse Then
                For Each oFile In tmpSFolder.GetDirectories()
                    ' Each subfolder is scanned in its own call with its own handler, so one
                    ' unreadable subfolder is skipped and its sibling folders are still scanned.
                    AddFiles(tmpFileList, oFile, bRecurse)
                Next oFile
            End If
        Catch ex As Exception
            If tmpSFolder Is Nothing Then
                dpEx(ex, "Unable to find folder to add files. Digital Film card may have been removed.")
            Else
                dpEx(ex, "Problem reading folder: " + tmpSFolder.FullName + ". Folder skipped.")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns -10 when an unexpected error stops the batch and zero otherwise, including when the
    ''' user cancels.
    ''' </summary>
    Function fileAutoNameImages(ByRef pImages As clImgView) As Integer
        Dim sFolder As String, sIniFile As String, sPrefix As String, sNumber As String
        Dim iCount As Integer, iLen As Integer, iNewNameNo As Integer
        Dim FileList As SortedList = New SortedList, FileItem As DictionaryEntry
        Dim sMovefile As String
        Dim bDefaultPrefix As Boolean
        Dim sInputPrefix As String
        Dim sInputNumber As String
        Dim sCurrentPath As String
        Dim bRecursive As Boolean
        Dim sNewPrefix As String
        Dim dlgAnswer As System.Windows.Forms.DialogResult

        Try
            ' Works on the selected images; when none are selected, every image in the view is
            ' selected and used.
            iCount = pImages.GetSelected(FileList)

            If (FileList Is Nothing) Or FileList.Count <= 0 Then
                pImages.SelectAll()
                iCount = pImages.GetSelected(FileList)
                If FileList.Count <= 0 Then
                    DevExpress.XtraEditors.XtraMessageBox.Show("No images to rename.")
                    GoTo L1
                End If
            End If
            sFolder = pImages.FileFolder.FullName
            If (sFolder = "") Or (Not Directory.Exists(sFolder)) Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Unable to find a folder to rename images.")
                GoTo L1
            End If

            ' dpinfo.txt in the image folder stores the last prefix and the next sequence number,
            ' so renaming can carry on from where an earlier run stopped.
            sIniFile = Path.Combine(sFolder, "dpinfo.txt")
            sPrefix = "Img_"
            sNumber = "0001"
            If File.Exists(sIniFile) Then
                sPrefix = Trim(iniKeyGet(sIniFile, "Filing", "Prefix", "Img_"))
                sNumber = iniKeyGet(sIniFile, "Filing", "SequenceNumber", "0001")
            End If

            dlgAnswer = DevExpress.XtraEditors.XtraMessageBox.Show("Do you wish to rename the " + Format(FileList.Count) + " images in the folder: " + sFolder, "Auto Rename", MessageBoxButtons.YesNo)
            If dlgAnswer = Windows.Forms.DialogResult.Yes Then
                Try
                    bDefaultPrefix = False
                    sInputPrefix = dpUtil.Utility.InputBox("Enter the prefix you wish to use for images in this folder or 'none' to use only the sequence number: ", "Input Image Prefix", sPrefix, bDefaultPrefix)
                    ' Typing 'none' gives an empty prefix, so files are named by number only; an
                    ' empty reply cancels the whole rename.
                    If sInputPrefix = "none" Then
                        sPrefix = ""
                    Else
                        If sInputPrefix <> "" Then
                            sPrefix = sInputPrefix
                        Else
                            GoTo L1
                        End If
                    End If
                Catch ex As Exception
                    dpEx(ex, "Failure getting image prefix")
                End Try
                Try
                    sInputNumber = dpUtil.Utility.InputBox("Enter the sequence number you wish to number from: ", "Input Sequence Number", sNumber, True)
                    ' Val must be positive, so "0" or non-numeric text cancels the rename.
                    If (sInputNumber <> "") And (Val(sInputNumber) > 0) Then
                        sNumber = sInputNumber
                    Else
                        GoTo L1
                    End If
                Catch ex As Exception
                    dpEx(ex, "Error getting sequence number")
                End Try
            Else
                GoTo L1
            End If
            iNewNameNo = Val(sNumber)
            ' The width of the number comes from the typed text: "0042" gives start 42 and width
            ' 4, so names are padded like Img_0042, and numbers longer than the width simply grow.
            iLen = Len(sNumber)
            If iLen = 0 Then iLen = 4

            Cursor.Current = Cursors.WaitCursor
            For Each FileItem In FileList
                Dim oImg As clImage = CType(FileItem.Value, clImage)
                sCurrentPath = oImg.sFullPath

                If sPrefix <> "" Then
                    'If we need to add a prefix then only add it if it's not already there
                    If (LCase(Strings.Left(Path.GetFileName(sCurrentPath), Len(sPrefix))) = LCase(sPrefix)) OrElse IsImageFile(sCurrentPath) = dpImaging.eImageType.dp_ignore Then
                        'skip the file
                        GoTo SkipFile
                    End If
                End If
                bRecursive = False

                Try
                    ' The prefix may contain pattern tokens, so each file can get a different
                    ' expanded prefix, such as one built from its own EXIF date.
                    sNewPrefix = fileNamePattern(sPrefix, oImg.Meta, oImg.sFullPath)
                Catch ex As Exception
                    dpEx(ex, "Failed to do autorename of: " + oImg.sFullPath, False)
                    sNewPrefix = sPrefix
                End Try
                ' The number is raised until no file in the folder has that base name with any
                ' extension. The counter is not raised after a move, so the next file bumps it
                ' here because the new name now exists.
                Do While FilePrefixInUse(sFolder, sNewPrefix + Format(iNewNameNo, New String("0"c, iLen)))
                    iNewNameNo += 1
                Loop
                Try
                    sMovefile = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(sCurrentPath), sNewPrefix + Format(iNewNameNo, New String("0"c, iLen)) + System.IO.Path.GetExtension(sCurrentPath))
                    oImg.MoveFile(sMovefile, False, False, "", False)

                    'update number in dpinfo.txt file
                    Call iniKeySet(sIniFile, "Filing", "SequenceNumber", Format(iNewNameNo + 1, New String("0"c, iLen)))
                Catch ex As Exception
                    dpEx(ex, "Error moving file to new name")
                End Try
SkipFile:

            Next

            Cursor.Current = Cursors.Default
            'save the settings in the folder ini file
            Call iniKeySet(sIniFile, "Filing", "Prefix", sPrefix)

            'Now refresh the file display
            pImages.DisplayFolder("", True, True, True)
        Catch ex As Exception
            dpEx(ex, "File auto-rename")
            fileAutoNameImages = -10
        Finally
            fMain.Cursor = Cursors.Default
        End Try

L1:
        Exit Function

    End Function

    ''' <summary>
    ''' Returns True when some file in pDir is named exactly pPrefix with any extension, such as
    ''' Img_0042.jpg for Img_0042; a missing folder returns False.
    ''' </summary>
    Public Function FilePrefixInUse(ByVal pDir As String, ByVal pPrefix As String) As Boolean
        Dim fileFilesInDir() As FileInfo
        If Not Directory.Exists(pDir) Then
            Return False
        End If
        Dim diCollection As DirectoryInfo = New DirectoryInfo(pDir)
        fileFilesInDir = diCollection.GetFiles(pPrefix + ".*")
        If fileFilesInDir IsNot Nothing AndAlso fileFilesInDir.Length > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' FileName is resolved against the working directory; the function returns False when
    ''' Process.Start gives no process object or when starting it throws.
    ''' </summary>
    Function Launch(ByVal FileName As String) As Boolean
        'launches a given file, e.g. DigitalPro.chm help file and returns true if successful
        Dim sFilePath As String = Path.Combine(dpSettings_Renamed.sWorkingDir, FileName)
        Try
            Dim p As Process = System.Diagnostics.Process.Start(sFilePath)
            If p IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            dpEx(ex, "Error launching file: " + FileName, False)
        End Try
    End Function

End Module
End Namespace
