' Keeps the image catalog in a DevExpress XPO database and maintains the catalog file. It opens
' sessions, finds or creates image, category, keyword and priority records, and runs orphan
' removal, compacting, backup and restore. Each thread gets its own session the first time it
' reads dbSession, which calls dbOpen; the first open also configures the default session and data
' layer. Every connected session is recorded in allSessions so dbClose can disconnect them before
' the .mdb file is copied, replaced or deleted. Objects created under another thread's session are
' mapped into DPDB.dbSession through ThreadSafe before SafeSave writes them.
Option Strict Off
Imports VB = Microsoft.VisualBasic
Imports System.Data
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpo
Imports DevExpress.Xpo.DB
Imports DevExpress.Xpo.Metadata
Imports DevExpress.XtraEditors
Imports System.Threading
Imports System.IO
Imports System.Messaging
Imports System.Configuration
Imports DigitalPro.imageDB

Namespace DigitalPro
''' <summary>
''' Holds the catalog's database operations; most methods reach the session through DPDB.dbSession
''' rather than through this instance's own property.
''' </summary>
Friend Class clDB
    ' Database Version Info
    Const APP_VERSION_TEST As Double = 3.11

    ' Base Database File Name
    Const db_file_name As String = "DigitalPro_Catalog"
    Const db_file_suffix As String = ".mdb"
    Const db_folder_name As String = "Catalogs"

    ' Database Text field storage lengths
    Const db_id_len As Int32 = 64 ' not used
    Const db_short_text As Int32 = 32
    Const db_mid_text As Int32 = 128
    Const db_long_text As Int32 = 255
    Public Const db_text_short As Int32 = 32
    Public Const db_text_mid As Int32 = 128
    Public Const db_text_long As Int32 = 255
    Public Const db_text_ext As Int32 = 1024

    ' Arbitrary ID's for Dynamically generated root keys for categories
    Public Const dp_Folder_ID As String = "Folder"
    Const dp_Locations_ID As String = "Locations"
    Const dp_Events_ID As String = "Events"
    Const dp_Behaviors_ID As String = "Behaviors"
    Const dp_Galleries_ID As String = "Galleries"
    Public Const dp_IPTC_ID As String = "IPTC"
    ' The Default Key ID: Root Level "no parent" key, required for Categories and Keywords
    Public Const dp_Keyword_Root As String = "0"

    Const dp_TimeOfDay_ID As String = "TimeOfDay"
    ''' <summary>
    ''' The child IDs put the parent ID and a backslash before the child part, so each one starts
    ''' with dp_TimeOfDay_ID.
    ''' </summary>
    Const dp_TimeOfDay_AM_ID As String = "TimeOfDay\AM"
    Const dp_TimeOfDay_PM_ID As String = "TimeOfDay\PM"
    Const dp_TimeOfDay_Night_ID As String = "TimeOfDay\Night"

    Friend catMorning As Category
    Friend catAfternoon As Category
    Friend catNight As Category

    Const dp_DateCaptured_ID As String = "DateCaptured"

    ' the dp_Root_Id is always == 0
    Public Const dp_Root_ID As Integer = 0

    Friend priorities As XPCollection

    Friend allImages As XPCollection
    ''' <summary>
    ''' Shared and ThreadStatic, so all instances share one slot per thread. A new thread starts
    ''' with Nothing here, which makes its first dbSession read open a separate session for it.
    ''' </summary>
    <ThreadStatic()> Shared mvar_Session As Session
    ''' <summary>
    ''' Brings the object into DPDB.dbSession through ThreadSafe, then saves that copy only when the
    ''' caller's original reports IsDirty. The caller's variable is replaced with the session copy
    ''' in both branches, so later edits land on the object that belongs to the session. Returns
    ''' False for Nothing or a clean object and True only when Save was called.
    ''' </summary>
    Friend Function SafeSave(ByRef anyObject As imageDB.DPBaseObject) As Boolean
        If anyObject Is Nothing Then
            Return False
        Else
            Dim tmpObject As imageDB.DPBaseObject
            Dim SaveMe As Boolean
            tmpObject = ThreadSafe(anyObject)
            If anyObject.IsDirty Then
                tmpObject.Save()
                ' Must point anyObject at tmpObject as it's about to get destroyed
                anyObject = tmpObject
                SaveMe = True
            Else
                anyObject = tmpObject
                SaveMe = False
            End If
            Return SaveMe
        End If
    End Function
    ''' <summary>
    ''' Returns the object unchanged when it already belongs to DPDB.dbSession. Otherwise it reads
    ''' the key value through XPO class metadata, looks up the same record in DPDB.dbSession, and
    ''' returns that. If no record is found it falls back to a ShallowCopy, and then to the original
    ''' object. Any exception is logged and gives Nothing, which callers such as SafeSave then
    ''' receive.
    ''' </summary>
    Friend Function ThreadSafe(ByVal anyObject As XPBaseObject, Optional ByVal SaveMe As Boolean = False) As XPBaseObject
        If anyObject.Session Is DPDB.dbSession Then
            Return anyObject
        End If
        Dim meta As ReflectionDictionary
        Dim theClass As XPClassInfo

        meta = New ReflectionDictionary
        ' The class info is built from the runtime type, so the key property of a subclass is read
        ' rather than that of the declared type.
        theClass = meta.GetClassInfo(anyObject.GetType)
        Try
            ' need to make sure only one thread tries to initialize the dictionary at a time
            SyncLock DP.MetaSaveLock
                Dim matchObject As XPBaseObject
                If SaveMe Then
                    matchObject = DPDB.dbSession.GetObjectByKey(anyObject.GetType(), theClass.KeyProperty.GetValue(anyObject), True)
                Else
                    matchObject = DPDB.dbSession.GetObjectByKey(anyObject.GetType(), theClass.KeyProperty.GetValue(anyObject), True)
                End If
                If matchObject IsNot Nothing Then Return matchObject
                ' The Value was garbage collected, create a new object
                matchObject = CType(anyObject, DigitalPro.imageDB.DPBaseObject).ShallowCopy
                dpLog("New Object Trying to access meta data from another thread")
                If matchObject IsNot Nothing Then
                    Return matchObject
                Else
                    dpLog("PANIC SECOND TRY Trying to access meta data from another thread")
                    Return anyObject
                End If
            End SyncLock
        Catch ex As Exception
            dpEx(ex, "Failure Initializing fields in on Loaded")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Opens the calling thread's session on first use and caches it in mvar_Session. When dbOpen
    ''' fails it returns Nothing, and the slot stays Nothing, so the next read tries to open again
    ''' instead of keeping the failure.
    ''' </summary>
    Friend ReadOnly Property dbSession() As Session
        Get
            ' Get the session for the database
            If Not mvar_Session Is Nothing Then
                Return mvar_Session
            End If
            Try
                dpLog("Creating new database session")
                mvar_Session = dbOpen()
                Return mvar_Session
            Catch ex As Exception
                dpEx(ex, "Failed to create new session!")
                Return Nothing
            End Try
        End Get
    End Property

    ' Return a collection of ImageMetaData objects for a particular folder
    Friend Function ListFolder(ByVal sFolder As String) As XPCollection
        Try
            ' LIKE with a trailing % after the separator matches every path inside sFolder. For
            ' example, "C:\Pics" matches "C:\Pics\Trips\a.jpg" but not "C:\Pics2\b.jpg". Returns
            ' Nothing on failure.
            Dim bo As New BinaryOperator("FullPath", Path.Combine(sFolder, "%"), BinaryOperatorType.Like)
            Return New XPCollection(DPDB.dbSession, GetType(ImageMetaData), bo)
        Catch ex As Exception
            dpEx(ex, "Unable to find all images in folder: " + sFolder, False)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Deletes what ListFolder finds, so entries in subfolders are deleted too. Each
    ''' deletion is saved at once.
    ''' </summary>
    Friend Sub DeleteFolder(ByVal sFolder As String)
        Try
            Dim xc As XPCollection = ListFolder(sFolder)
            Dim img As ImageMetaData
            ' When ListFolder returns Nothing, reading Count raises, and the catch below logs it
            ' without showing it.
            If xc.Count > 0 Then
                ' A copy is walked, as each delete takes the image out of xc.
                For Each img In New ArrayList(xc)
                    img.Delete()
                    img.Save()
                Next
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to delete image catalog for folder: " + sFolder, False)
        End Try
    End Sub
    ''' <summary>
    ''' Asks for confirmation unless bSilent is set, then passes the folder, bForce and bRecursive
    ''' to backgroundCreateCatalogThread. The wait cursor covers only that hand-off, and Finally
    ''' restores it even when the user answers No.
    ''' </summary>
    Friend Function CatalogFolder(ByVal sFolder As String, ByVal bRecursive As Boolean, Optional ByVal bSilent As Boolean = False, Optional ByVal bForce As Boolean = False) As Integer
        Dim InProgress As Boolean = False
        If InProgress Then Exit Function
        InProgress = True
        Try
            If Not bSilent Then
                If XtraMessageBox.Show("About to catalog all images in: " + sFolder + ". This will happen in the background so you can continue to use DigitalPro. Do you wish to proceed?", "Continue Cataloging?", MessageBoxButtons.YesNo) = DialogResult.No Then
                    Exit Function
                End If
            End If
            Cursor.Current = Cursors.WaitCursor
            backgroundCreateCatalogThread(sFolder, bForce, bRecursive)
            Application.DoEvents()
        Catch ex As Exception
            dpEx(ex, "Error cataloging folder: " + sFolder)
        Finally
            Cursor.Current = Cursors.Default
            InProgress = False
        End Try
    End Function
    ''' <summary>
    ''' Fills FileTitle from the file name when it is empty, then persists the image through
    ''' MetaSave(True). When bSilent is set, errors go only to the log; otherwise dpEx reports them.
    ''' </summary>
    Friend Function AddImage(ByVal tmpImage As clImage, ByVal bSilent As Boolean) As Integer
        Dim fInfo As New IO.FileInfo(tmpImage.sFullPath)
        If tmpImage Is Nothing Then Exit Function

        ' The comparison uses LCase, so ".CMP" and ".Cmp" also show the path in a message box
        ' before the add continues.
        If LCase(IO.Path.GetExtension(tmpImage.sFullPath)) = ".cmp" Then
            XtraMessageBox.Show("Got Path: " + tmpImage.sFullPath)
        End If

        Dim AlarmPath As String = tmpImage.sFullPath
        Try
            If tmpImage.Meta.FileTitle = "" Then tmpImage.Meta.FileTitle = IO.Path.GetFileName(tmpImage.sFullPath)
            Dim hourOfDay As Integer
            ' An unreadable EXIF date is logged and skipped, so one bad timestamp doesn't stop the
            ' image from being saved.
            Try
                hourOfDay = dpMakeDate(tmpImage.Meta.EXIF.DateTime).Hour()
            Catch ec As Exception
                dpEx(ec, "Categorizing by time of day", False)
            End Try

            dpLog("AddImage::Before Image Save: ", tmpImage.sFullPath, False)

            tmpImage.MetaSave(True)

            dpLog("AddImage::After Image Save: ", tmpImage.sFullPath, False)

        Catch ex As Exception
            If Not bSilent Then
                dpEx(ex, "Error adding image: " + tmpImage.sFullPath + " to database.", bSilent)
            Else
                dpLog("Exception in AddImage", ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Result codes: 0 when tmpImage is Nothing or already has Meta (Exit Function returns the
    ''' Integer default), 1 when a record with exactly this FullPath was found and attached, -1002
    ''' when none was found, and -1001 when the lookup raised. The lookup runs in the session the
    ''' caller passes, not necessarily this thread's own.
    ''' </summary>
    Friend Function LoadImageMetaData(ByVal useSession As Session, ByRef tmpImage As clImage) As Integer
        If tmpImage Is Nothing Then
            Exit Function
        End If
        If Not tmpImage.Meta Is Nothing Then
            Exit Function
        End If

        Dim tmpEntry As ImageMetaData
        Dim objFind As Object

        dpLog("BEFORE FIND_AND_LOAD OF: ", tmpImage.sFullPath, False)
        SyncLock DP.MetaSaveLock
            Try
                ' The last argument of FindObject is selectDeleted; False leaves out records
                ' already marked deleted.
                objFind = useSession.FindObject(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", tmpImage.sFullPath, BinaryOperatorType.Equal), False)
                If Not objFind Is Nothing Then
                    tmpEntry = CType(objFind, ImageMetaData)
                Else
                    Return -1002
                End If
            Catch ex As Exception
                dpEx(ex, "Failed to locate image to get metadata", False)
                Return -1001
            End Try

            If tmpEntry Is Nothing Then
                dpLog("AFTER FAILED FIND_AND_LOAD OF: ", tmpImage.sFullPath, False)
                Return -1002
            Else
                dpLog("AFTER SUCCEEDED FIND_AND_LOAD OF: ", tmpImage.sFullPath, False)
            End If
            Try
                If Not tmpEntry Is Nothing Then
                    tmpImage.Meta = tmpEntry
                    Return 1
                Else
                    Return 0
                End If
            Catch ex As Exception
                dpEx(ex, "Failure in Loading Image from Database: " + tmpImage.sFullPath)
            Finally
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Doubles each single quote for use inside a quoted SQL literal, for example it's becomes
    ''' it''s.
    ''' </summary>
    Friend Function sqlString(ByVal sInput As String) As String
        sqlString = Replace(sInput, "'", "''")
    End Function
    ''' <summary>
    ''' Turns both slash kinds into underscores and trims the ends, so " a\b/c " becomes "a_b_c";
    ''' Nothing stays Nothing.
    ''' </summary>
    Friend Function FixPath(ByVal input As String) As String
        If input Is Nothing Then Return Nothing
        Dim path As String = input.Replace("\", "_")
        path = path.Replace("/", "_")
        Return Trim(path)
    End Function
    ''' <summary>
    ''' Returns its input as is; category and keyword names pass through it before they are stored
    ''' or searched.
    ''' </summary>
    Friend Function DBString(ByVal sInput As String) As String
        Return sInput
    End Function
    ''' <summary>
    ''' Pairs with dbESC: both name "/" as the escape character for LIKE patterns.
    ''' </summary>
    Friend Function sqlESC() As String
        Return "ESCAPE '/'"
    End Function
    Friend Const dbESC As String = "/"
    ''' <summary>
    ''' Built from the first eight characters of the file name and the current time's ticks, not
    ''' from the file itself. For example, "holiday_photo.jpg" gives "DP-SAMPLE-holiday_-" followed
    ''' by the tick count, and names shorter than eight characters are used whole. Returns "" on
    ''' error.
    ''' </summary>
    Private Function dpGenFingerprint(ByVal sFileName As String) As String
        Dim sRtn As String
        Dim dtOfFile As Date = Date.Now

        Try
            sRtn = "DP-SAMPLE-" + VB.Left(sFileName, 8) + "-" + dtOfFile.Ticks.ToString
            dpGenFingerprint = sRtn
        Catch ex As Exception
            dpEx(ex, "Error generating Fingerprint")
            dpGenFingerprint = ""
        End Try
    End Function

    ''' <summary>
    ''' Seeds the fixed data: the Galleries root category, the permanent IPTC root category (both
    ''' with parent "0"), and priorities 0 to 9.
    ''' </summary>
    Friend Sub init()
        Dim Index As Integer

        ' Verify that the default categories exist
        Try
            CreateCategory(dp_Galleries_ID, dp_Galleries_ID, 0.ToString)
            CreateCategory("Categories (IPTC)", dp_IPTC_ID, 0.ToString, True)
        Catch ex As Exception
            dpEx(ex, "Creating base Categories")
        End Try
        dpLog("Finished creating base categories")
        Try
            ' An XPCollection created without a session uses the XPO default session, which dbOpen
            ' sets up on the first open.
            Dim priorities As New XPCollection(GetType(Priority))
            ' Seeding runs when fewer than ten priorities exist. A Save that raises is swallowed,
            ' and the same object is reused for the next index, because a fresh Priority is only
            ' made after a successful save.
            If priorities.Count < 10 Then
                Dim tmpPriority As New Priority(DPDB.dbSession)
                For Index = 0 To 9
                    tmpPriority.Value = Index
                    Select Case Index
                        Case 0
                            tmpPriority.Color = System.Drawing.Color.LightGray.ToArgb
                            tmpPriority.Label = ""
                        Case 1
                            tmpPriority.Color = System.Drawing.Color.Red.ToArgb
                            tmpPriority.Label = "Urgent!"
                        Case 2
                            tmpPriority.Color = System.Drawing.Color.Orange.ToArgb
                            tmpPriority.Label = "Important"
                        Case 3
                            tmpPriority.Color = System.Drawing.Color.Yellow.ToArgb
                            tmpPriority.Label = "In Process"
                        Case 4
                            tmpPriority.Color = System.Drawing.Color.Blue.ToArgb
                            tmpPriority.Label = "Flagged"
                        Case 5
                            tmpPriority.Color = System.Drawing.Color.Green.ToArgb
                            tmpPriority.Label = "Normal"
                        Case 6
                            tmpPriority.Color = System.Drawing.Color.Transparent.ToArgb
                            tmpPriority.Label = "Background"
                        Case 7
                            tmpPriority.Color = System.Drawing.Color.Gray.ToArgb
                            tmpPriority.Label = ""
                        Case 8
                            tmpPriority.Color = System.Drawing.Color.Gray.ToArgb
                            tmpPriority.Label = ""
                        Case 9
                            tmpPriority.Color = System.Drawing.Color.Gray.ToArgb
                            tmpPriority.Label = ""
                    End Select
                    Try
                        tmpPriority.Save()
                        tmpPriority = New Priority(DPDB.dbSession)
                    Catch ex As Exception
                        ' Duplicate
                    End Try
                Next
            End If
        Catch ex As Exception
            dpEx(ex, "Error creating priorities")
        End Try
    End Sub

    ''' <summary>
    ''' Searches only when nothing exists at the image's current path; a present file returns
    ''' Nothing at once. It matches records with the same FileTitle and CaptureDate and returns the
    ''' first whose own FullPath is also missing on disk. That can be the image's own record, since
    ''' its path fails the same test.
    ''' </summary>
    Friend Function findOriginalImage(ByVal tmpimage As clImage) As ImageMetaData
        Try
            If tmpimage Is Nothing Then Return Nothing
            If IO.File.Exists(tmpimage.sFullPath) Then Return Nothing
            If tmpimage.Meta Is Nothing Then tmpimage.MetaLoad(DPDB.dbSession, False, True)

            ' A GroupOperator with no type given combines its operands with AND, so both fields
            ' must match.
            Dim opBoth As New GroupOperator()
            opBoth.Operands.Add(New BinaryOperator("FileTitle", tmpimage.Meta.FileTitle))
            opBoth.Operands.Add(New BinaryOperator("CaptureDate", tmpimage.Meta.CaptureDate))

            Dim keyCollect As XPCollection = New XPCollection(GetType(ImageMetaData), opBoth)
            If keyCollect.Count > 0 Then
                Dim mdata As ImageMetaData
                Dim Index As Integer
                For Index = 0 To keyCollect.Count - 1
                    mdata = keyCollect.Item(Index)
                    If Not System.IO.File.Exists(mdata.FullPath) Then
                        Return mdata
                    End If
                Next
            End If
            Return Nothing
        Catch ex As Exception
            dpEx(ex, "Error in find Original Image")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Walks every ImageMetaData record, sorted by FullPath, and removes those whose file or folder
    ''' is gone. Each missing folder is decided once: removed without asking under the shoot or
    ''' submission folder or when dpIsGALNORIA is True, otherwise by the user. In a folder that
    ''' exists, each file is checked by itself. Deleted objects are purged every ten removals.
    ''' DP.Exiting or a Cancel answer ends the walk early.
    ''' </summary>
    Friend Sub RemoveOrphans()
        Dim mySort(0) As SortProperty
        mySort(0) = New SortProperty("FullPath", DevExpress.Xpo.DB.SortingDirection.Ascending)
        Dim InProgress As Boolean = False
        Dim toRemove As Collection
        If InProgress Then Exit Sub
        InProgress = True
        toRemove = New Collection
        Dim index As Integer

        Try
            backSetStatus("Loading Image Catalog", "Preparing to verify images...")

            Cursor.Current = Cursors.WaitCursor
            Dim imageCollect As New XPCollection(DPDB.dbSession, GetType(ImageMetaData), Nothing, mySort)

            Dim tmpMeta As ImageMetaData
            Dim currentPath As String
            Dim existFlag As Boolean
            currentPath = ""
            Dim bQuietRemove As Boolean = False
            Dim bEndFolder As Boolean = True
            Dim orphansDeleted As Integer = 0
            Try
                Dim lastPath As String = ""
                backSetStatus("Checking for orphan images", "Verifying Images...", "", False, False)
                Dim previousOrphansDeleted As Integer = 0

                ' Iterating backwards visits paths in descending order and keeps unvisited indexes
                ' stable while records are deleted.
                For index = (imageCollect.Count - 1) To 0 Step -1
                    ' True only for multiples of 100: at 300, 3 = 3.0 matches; at 301, 3 and 3.01
                    ' differ.
                    If (index \ 100) = (index / 100) Then
                        dpLog("Finished Processing: " + orphansDeleted.ToString + " Orphans for: " + index.ToString + " items.")
                    End If
                    ' Fires at 10, 20, 30 deletions and so on. The previousOrphansDeleted check
                    ' keeps a count that stays at 20 over many records from purging again on each
                    ' of them.
                    If (orphansDeleted > previousOrphansDeleted) AndAlso ((orphansDeleted \ 10) = (orphansDeleted / 10)) Then
                        DPDB.dbSession.PurgeDeletedObjects()
                        System.GC.Collect()
                        dpLog("Finished Removing: " + orphansDeleted.ToString + " Orphans for: " + index.ToString + " items.")
                        previousOrphansDeleted = orphansDeleted
                    End If
                    tmpMeta = imageCollect.BaseIndexer(index)
                    If DP.Exiting = True Then
                        Exit For
                    End If
                    backSetStatus("Checking: " + tmpMeta.FileTitle, "")
                    ' A record with no path can't be checked against the disk, so it is removed at
                    ' once.
                    If tmpMeta.FullPath Is Nothing OrElse tmpMeta.FullPath = "" Then
                        tmpMeta.CleanDelete(True)
                    ElseIf lastPath = DP.LPath.GetFullPath(tmpMeta.FullPath) Then
                        ' Same file as the previous entry
                    ElseIf DP.LPath.GetDirectoryName(tmpMeta.FullPath) <> currentPath OrElse bEndFolder Then
                        ' Reached for each new folder and, while bEndFolder is True, for every
                        ' record in a folder that exists. That resets quiet removal so a new
                        ' folder's decision starts afresh.
                        bQuietRemove = False
                        bEndFolder = True
                        currentPath = DP.LPath.GetDirectoryName(tmpMeta.FullPath)
                        ' currentPath is lower-cased for the comparisons; the folder is looked up as stored.
                        existFlag = Directory.Exists(IO.Path.GetDirectoryName(tmpMeta.FullPath))
                        If existFlag = False Then
                            ' False sends later records from this same missing folder to the final
                            ' Else branch, so the user is asked only once per folder.
                            bEndFolder = False
                            Dim userResponse As System.Windows.Forms.DialogResult
                            ' Folders under the shoot or submission directory, or any folder when
                            ' dpIsGALNORIA returns True, are removed without asking. The first two
                            ' apply only while that setting's directory still exists.
                            If Directory.Exists(dpSettings_Renamed.sShootDir) AndAlso currentPath.StartsWith(VB.LCase(dpSettings_Renamed.sShootDir)) Then
                                userResponse = DialogResult.Yes
                            ElseIf Directory.Exists(dpSettings_Renamed.sSubmissionDir) AndAlso currentPath.StartsWith(VB.LCase(dpSettings_Renamed.sSubmissionDir)) Then
                                userResponse = DialogResult.Yes
                            Else
                                If dpIsGALNORIA() Then
                                    userResponse = DialogResult.Yes
                                Else
                                    userResponse = XtraMessageBox.Show("The folder: " + currentPath + " is not accessible. If it has been deleted, DigitalPro can remove all catalog entries for images within it. Would you like to do that? (Note that if the folder is just offline or temporarily unavailable you should say no.", "Orphan file?", MessageBoxButtons.YesNoCancel)
                                End If
                            End If

                            ' Yes deletes this record and sets bQuietRemove, so the rest of the
                            ' folder is deleted without asking. No keeps this record and, with
                            ' bQuietRemove still False, the rest of the folder too. Cancel ends
                            ' the walk and goes to Finally.
                            Select Case userResponse
                                Case DialogResult.Yes             ' Yes
                                    bQuietRemove = True
                                    backSetStatus("Removing orphan: " + tmpMeta.FileTitle, "")
                                    Cursor.Current = Cursors.WaitCursor
                                    tmpMeta.CleanDelete(True)
                                    orphansDeleted += 1
                                Case DialogResult.No              ' No
                                    ' Do nothing
                                Case DialogResult.Cancel         ' Cancel
                                    Exit For
                            End Select
                        Else
                            ' Keeping bEndFolder True makes the next record in this existing
                            ' folder take the folder branch again, so each file gets its own
                            ' existence check.
                            bEndFolder = True
                            If Not System.IO.File.Exists(tmpMeta.FullPath) Then
                                backSetStatus("Removing orphan: " + tmpMeta.FileTitle, "")
                                Cursor.Current = Cursors.WaitCursor
                                dpLog("Before removing: " + tmpMeta.FullPath, "", False)
                                dpLog("After remove from collection", "", False)
                                tmpMeta.CleanDelete(True)
                                dpLog("After delete: " + tmpMeta.FullPath, "", False)
                                orphansDeleted += 1
                            End If
                        End If
                    Else
                        ' Records from a missing folder that the user already decided on: deleted
                        ' only after a Yes answer.
                        If bQuietRemove Then
                            backSetStatus("Removing orphan: " + tmpMeta.FileTitle, "")
                            Cursor.Current = Cursors.WaitCursor

                            dpLog("Before removing: " + tmpMeta.FullPath, "", False)
                            dpLog("After remove from collection", "", False)
                            Try
                                tmpMeta.CleanDelete(True)
                                dpLog("After delete: " + tmpMeta.FullPath, "", False)
                                dpLog("After Delete Save", "", False)
                                orphansDeleted += 1
                            Catch ex As Exception
                                dpEx(ex, "Failed to delete: " + tmpMeta.FullPath, False)
                            End Try

                        End If
                    End If
                    ' No "Save Now in this loop: 
                    lastPath = DP.LPath.GetFullPath(tmpMeta.FullPath)
                Next

            Catch ex As Exception
                dpEx(ex, "Error listing folders in Remove Orphan Images")
            Finally
                If Not toRemove Is Nothing Then
                    If toRemove.Count > 0 Then
                        dpLog("Before Deleting Orphan Collection", " with: " + toRemove.Count.ToString + " items.")
                        DPDB.dbSession.Delete(toRemove)
                        toRemove = Nothing
                        dpLog("After Deleting Orphan Collection")
                    End If
                End If

                ' Runs on both normal completion and error, so the status line always reports that
                ' verification finished.
                backSetStatus("Finished removing Orphans", "Finished Verifying Images")
            End Try
        Catch ex As Exception
            dpEx(ex, "General error in removing orphans.")
        Finally
            If Not toRemove Is Nothing Then
                If toRemove.Count > 0 Then
                    dpLog("Before Deleting Orphan Collection", " with: " + toRemove.Count.ToString + " items.")
                    DPDB.dbSession.Delete(toRemove)
                    toRemove = Nothing
                    dpLog("After Deleting Orphan Collection")
                End If
            End If

            InProgress = False
            backSetStatus("Finished verifying images", " ")
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Purges deleted objects and removes any keyword named "0" or "", then disconnects every
    ''' session. It next copies the catalog to a timestamped backup and compacts into output.mdb in
    ''' the current directory. Only then does it delete the original and move the compacted file
    ''' into its place. The backup is made before the original is deleted, so a failure after
    ''' compacting still leaves both the backup and output.mdb. Exit Sub inside the Try still runs
    ''' Finally and restores the cursor.
    ''' </summary>
    Friend Sub CompactAndRepair()
        Dim fileName As String = "output.mdb"
        Dim jrEngine As New JRO.JetEngine
        Cursor.Current = Cursors.WaitCursor
        Try
            dpLog("About to Cleanup database: " + dbFilePath)
            DPDB.dbSession.PurgeDeletedObjects()
        Catch ex As Exception
            dpEx(ex, "Unable to Purge Deleted Objects due to legacy issues.", False)
        End Try

        Try
            ' FindObject is called with selectDeleted True, so records already marked deleted are
            ' found too.
            Dim mykw As imageDB.Keyword = CType(dbSession.FindObject(GetType(imageDB.Keyword), New BinaryOperator("KeywordName", "0", BinaryOperatorType.Equal), True), imageDB.Keyword)
            If Not mykw Is Nothing Then mykw.Delete()
            mykw = CType(dbSession.FindObject(GetType(imageDB.Keyword), New BinaryOperator("KeywordName", "", BinaryOperatorType.Equal), True), imageDB.Keyword)
            If Not mykw Is Nothing Then mykw.Delete()
        Catch ex As Exception
            dpEx(ex, "Unable to remove old keyword objects. Proceeding to compact & repair database." + dbFilePath)

        End Try

        ' Every session must be disconnected before the file is copied, deleted and replaced
        ' below.
        dbClose()

        Try
            ' Copy the database file to separate compacted 
            Try
                ' Copy does not overwrite, and dbBackupPath changes only once a minute. A second
                ' run within the same minute therefore raises here and is reported before any file
                ' is deleted.
                IO.File.Copy(dbFilePath, dbBackupPath)
                Try
                    IO.File.Delete(fileName)
                Catch ex As Exception
                    dpEx(ex, "Unable to delete Output file: " + fileName + " to allow compacting database. Please delete manually.")
                    Exit Sub
                End Try
                dpLog("About to Compact database: " + dbFilePath + " to: " + fileName + " with backup: " + dbBackupPath)
                jrEngine.CompactDatabase("User ID=Admin;Data Source=" + dbFilePath, "Data Source=" + fileName)
                dpLog("Finished Compacting database: " + dbFilePath + " to: " + fileName + " with backup: " + dbBackupPath)
                Try
                    IO.File.Delete(dbFilePath)
                Catch ex As Exception
                    dpEx(ex, "Unable to delete old database: " + dbFilePath + " after compacting. Compacted version is in: " + fileName)
                    Exit Sub
                End Try
                IO.File.Move(fileName, dbFilePath)

                XtraMessageBox.Show("You have successfully compacted and repaired your Catalog database. A backup has been placed in: " + dbBackupPath + ". You can delete it when you are confident the compacted version is working correctly.")
                XtraMessageBox.Show("You may need to restart DigitalPro to have it correctly open the new catalog")
            Catch ex As Exception
                dpEx(ex, "Failed to compact database.")
            End Try
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Disconnects each session dbOpen recorded. The sessions stay in allSessions and in each
    ''' thread's mvar_Session.
    ''' </summary>
    Private Sub dbClose()
        Dim singleSession As Session

        For Each singleSession In allSessions
            singleSession.Disconnect()
        Next

    End Sub

    ''' <summary>
    ''' The first call configures Session.DefaultSession, creates its object type records, and
    ''' installs a ThreadSafeDataLayer that can create the database and schema. Later calls build
    ''' plain sessions with the same connection string. Each connected session is added to
    ''' allSessions. firstTime is set False only after a successful connect, so a failed first open
    ''' is set up again in full on the next try.
    ''' </summary>
    Private Function dbOpen() As Session
        Static firstTime As Boolean = True
        Try
            dpLog("Opening Catalog Database: ", dbFilePath)
            Dim newSession As Session
            If firstTime Then
                newSession = Session.DefaultSession
                newSession.ConnectionString = myConnectionString()
                newSession.CreateObjectTypeRecords()
                Static dataLayer As ThreadSafeDataLayer = New ThreadSafeDataLayer(newSession.Dictionary, XpoDefault.GetConnectionProvider(AutoCreateOption.DatabaseAndSchema))
                XpoDefault.DataLayer = dataLayer
            Else
                newSession = New Session
                newSession.ConnectionString = myConnectionString()
            End If
            newSession.Connect()
            allSessions.Add(newSession)
            ' Runs the AssemblyName rewrite once, on the first open, until the registry records it
            ' as done.
            If firstTime AndAlso GetSetting(SPLicense.RegName, "Catalog", "UpdatedToDP4", "No") = "No" Then
                UpdateCatalog()
            End If
            firstTime = False
            Return newSession
        Catch ex As Exception
            dpEx(ex, "Failed to connect to DB, need to create.", False)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' USE_SQL is False unless changed, so the Jet provider is used against dbFilePath. Share Deny
    ''' None lets several sessions open the same file.
    ''' </summary>
    Private Function myConnectionString() As String
        If USE_SQL Then
            Return "packet size=4096;data source=localhost\SQLExpress;Integrated Security=SSPI;persist security info=True;initial catalog=DP4_Test"
        Else
            Return "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" + dbFilePath() + ";Mode=Share Deny None;"
        End If
    End Function

    ''' <summary>
    ''' Rewrites AssemblyName on every XPObjectType row through the default session's connection, so
    ''' that session must already be connected, as dbOpen ensures. The registry flag is set to "Yes"
    ''' only after the command succeeds, so a failure is retried on the next first open.
    ''' </summary>
    Friend Sub UpdateCatalog()
        Try
            Dim command As IDbCommand
            dpLog("Before checking for Database update")
            command = DevExpress.Xpo.Session.DefaultSession.Connection.CreateCommand()
            command.CommandText = "update XPObjectType set AssemblyName = 'DigitalPro4' "
            command.ExecuteNonQuery()
            SaveSetting(SPLicense.RegName, "Catalog", "UpdatedToDP4", "Yes")
            dpLog("After updating database version")
        Catch ex As Exception
            dpEx(ex, "Failed to updated DP Catalog to DP4 references", False)
        End Try

    End Sub
    '
    Private Sub ImportToTree(ByVal OfType As String)
        ' Reads a tab-indented text file and creates keywords under their parent groups. The
        ' Categories choice reads the file but creates no records.
        Dim tmpstr As String
        Select Case OfType
            Case "Keywords"
                tmpstr = dpUtil.Utility.InputBox("Specify Text file of Keywords & Keyword Groups to Import: ", "DigitalPro Keyword Import", "", True)
            Case "Categories"
                tmpstr = dpUtil.Utility.InputBox("Specify Text file of Categories to Import: ", "DigitalPro Category Import", "", True)
            Case Else
                Exit Sub
        End Select

        ' A line's depth is the number of leading empty tab fields, up to 3. levelGroup keeps the
        ' last group seen at each depth.
        Dim delimiter() As Char = {Chr(9)}
        Dim fields() As String
        Dim reader As StreamReader
        Dim Group As String
        Dim Item As String
        Dim previous As String
        Dim previousType As Integer
        Dim levelGroup(3) As String

        If tmpstr Is Nothing Then

        ElseIf File.Exists(tmpstr) Then
            reader = New StreamReader(tmpstr)
            resCode.fMain.Cursor = Cursors.WaitCursor
            Try
                Dim linelen As Integer = -1
                previousType = 0
                Dim tmpline As String
                tmpline = reader.ReadLine()

                ' Trace: "Animals" is depth 0 and becomes a root keyword. "\tBirds" is depth 1
                ' under "Animals". "\t\tOwl" is depth 2 under "Birds". "\tMammals" goes back to
                ' depth 1, takes levelGroup(1), and so also lands under "Animals".
                While Not tmpline Is Nothing
                    fields = tmpline.Split(delimiter)
                    If UBound(fields) = 0 OrElse fields(1) Is Nothing Then
                        If fields(0) Is Nothing Then
                            Item = Nothing
                        Else
                            Item = fields(0)
                            linelen = 0
                            Group = Nothing
                        End If
                    Else
                        If fields(0) Is Nothing OrElse fields(0) = "" Then
                            If fields.Length > 2 AndAlso (fields(1) Is Nothing OrElse fields(1) = "") Then
                                If fields.Length > 3 AndAlso (fields(2) Is Nothing OrElse fields(2) = "") Then
                                    Item = fields(3)
                                    linelen = 3
                                Else
                                    Item = fields(2)
                                    linelen = 2
                                End If
                            Else
                                Item = fields(1)
                                linelen = 1
                            End If

                        Else
                            ' A non-empty first field names the group for the item in the second
                            ' field.
                            Group = fields(0)
                            Item = fields(1)
                            linelen = 1
                        End If
                    End If
                    If Group Is Nothing Then
                        Group = Item
                    Else
                        ' A deeper line takes the previous item as its group, a line at the
                        ' same depth keeps the current group, and a line back up takes the group
                        ' that depth had.
                        If linelen > previousType Then
                            Group = previous
                        ElseIf linelen < previousType Then
                            Group = levelGroup(linelen)
                        End If
                    End If
                    If linelen >= 0 Then levelGroup(linelen) = Group
                    previousType = linelen
                    previous = Item

                    If Not Item Is Nothing Then
                        If Not Item Is Nothing AndAlso linelen > 0 Then
                            Select Case OfType
                                Case "Keywords"
                                    ' RefreshTree is False so each keyword doesn't redraw the
                                    ' tree; the Finally block reloads it once.
                                    DPDB.CreateKeyword(Item, Group, False)
                                Case "Categories"
                                    ' Categories Not Ready to be Imported Directly to Tree: Select Location, 
                            End Select
                        Else
                            Select Case OfType
                                Case "Keywords"
                                    ' Group is Nothing here, and in VB Nothing equals "", so
                                    ' CreateKeyword files the keyword under the root "0".
                                    DPDB.CreateKeyword(Item, Nothing, False)
                                Case "Categories"
                            End Select
                        End If
                    End If
                    tmpline = reader.ReadLine()
                End While
            Catch ex As Exception
                dpEx(ex, "Error importing keywords from: " + tmpstr)
            Finally
                ' The reader is closed and the tree reloaded even when parsing fails partway
                ' through.
                reader.Close()
                If Not resCode.fMain.treeKeywords Is Nothing Then
                    resCode.fMain.treeKeywords.reload()
                End If
            End Try
        Else
            XtraMessageBox.Show("Keyword file: " + tmpstr + " does not exist.", "Import",
               MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    '
    Friend Sub ImportKeywords()
        ImportToTree("Keywords")
    End Sub
    '
    Friend Sub ImportCategories()
    End Sub

    ''' <summary>
    ''' Refuses an existing destination and disconnects all sessions before copying, so the catalog
    ''' file is not in use during the copy.
    ''' </summary>
    Friend Sub dbBackup()
        ' Create and display the SaveFileDialog
        Dim saveFile As New SaveFileDialog
        With saveFile
            .CheckFileExists = False
            .AddExtension = True
            .ValidateNames = True
            .Filter = "Database files (*.mdb)|*.mdb"
            .FileName = "DigitalPro-Backup"
            .Title = "Select a location to back up your DigitalPro Catalog"
            .InitialDirectory = IO.Path.GetDirectoryName(dbBackupPath)
        End With

        Dim diagResult As DialogResult = saveFile.ShowDialog()
        If diagResult = DialogResult.OK Then
            If File.Exists(saveFile.FileName) Then
                XtraMessageBox.Show("Destination file: " + saveFile.FileName + " already exists. Please choose another.")
                Exit Sub
            End If
            Try
                Cursor.Current = Cursors.WaitCursor
                dbClose()
                File.Copy(dbFilePath, saveFile.FileName)
            Catch ex As Exception
                dpEx(ex, "Failure making backup copy of catalog in: " + dbFilePath)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Disconnects all sessions, copies the current catalog to a timestamped backup, then
    ''' overwrites the catalog with the chosen file. If the backup copy raises, the catalog is left
    ''' unchanged.
    ''' </summary>
    Friend Sub dbRestore()
        ' Create and display the OpenFileDialog
        Dim openFile As New OpenFileDialog
        With openFile
            .CheckFileExists = True
            .AddExtension = True
            .ValidateNames = True
            .FileName = "imagedb.mdb"
            .InitialDirectory = IO.Path.GetDirectoryName(dbBackupPath)
            .Filter = "Database Files (*.mdb)|*.mdb"
            .Title = "Select a database backup to restore your Catalog"
        End With

        Dim diagResult As DialogResult = openFile.ShowDialog()

        If diagResult = DialogResult.OK Then
            Try
                Cursor.Current = Cursors.WaitCursor
                dbClose()
                ' First Save a copy of the old catalog
                System.IO.File.Copy(dbFilePath, dbBackupPath)
                ' Now, copy the selected file over the old catalog
                System.IO.File.Copy(openFile.FileName, dbFilePath, True)
                Cursor.Current = Cursors.WaitCursor
            Catch ex As Exception
                dpEx(ex, "Failure restoring catalog in: " + dbFilePath)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Uses the first catalog_location value from app settings when it names an existing folder.
    ''' Otherwise it uses "Catalogs" under the working directory, creating it if needed. With a
    ''' working directory of C:\DP the result is C:\DP\Catalogs\.
    ''' </summary>
    Private Function dbFolder() As String
        Dim results() As String = ConfigurationSettings.AppSettings.GetValues("catalog_location")
        Dim fldr As String

        If results Is Nothing OrElse results(0) Is Nothing OrElse results(0) = "" OrElse Directory.Exists(results(0)) = False Then
            fldr = dpSettings_Renamed.sWorkingDir + "\" + db_folder_name + "\"
            Try
                If Directory.Exists(fldr) = False Then
                    Directory.CreateDirectory(fldr)
                End If
            Catch ex As Exception
                dpEx(ex, "Failure creating Database Directory: " + fldr)
            End Try
        Else
            Return results(0)
        End If
        Return fldr
    End Function
    ''' <summary>
    ''' For example, C:\DP\Catalogs\ gives C:\DP\Catalogs\DigitalPro_Catalog.mdb.
    ''' </summary>
    Private Function dbFilePath() As String
        Return IO.Path.Combine(dbFolder(), db_file_name + db_file_suffix)
    End Function
    ''' <summary>
    ''' Parts are not zero-padded. Month 3, day 7, hour 14 and minute 5 give
    ''' "DigitalPro_Catalog-3714-5.mdb" in the catalog folder.
    ''' </summary>
    Private Function dbBackupPath() As String
        Dim fldr As String = dbFolder()
        Dim tmpName(6) As String
        tmpName(0) = "DigitalPro_Catalog-"
        tmpName(1) = Now.Month.ToString
        tmpName(2) = Now.Day.ToString
        tmpName(3) = Now.Hour.ToString
        tmpName(4) = "-"
        tmpName(5) = Now.Minute.ToString
        tmpName(6) = db_file_suffix
        Return IO.Path.Combine(fldr, String.Concat(tmpName))
    End Function
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Every session dbOpen has connected, kept so dbClose can disconnect all of them.
    ''' </summary>
    Dim allSessions As New Collection
    Dim USE_SQL As Boolean = False

    ''' <summary>
    ''' Looks up a category by FullPath, including records marked deleted, and returns it when
    ''' found. Otherwise it creates one with the given name, path, parent and Permanent flag and
    ''' saves it under CategorySaveLock. A failed save is only logged, and the unsaved object is
    ''' still returned. Returns Nothing if the lookup itself raises.
    ''' </summary>
    Friend Function CreateCategory(ByVal sName As String, ByVal sFull As String, ByVal sParent As String, Optional ByVal Permanent As Boolean = False) As Category
        Try
            Dim newCat As Category
            dpLog("Looking for category: " + sName + " with path: " + DBString(sFull))
            Dim cat As Category = CType(dbSession.FindObject(GetType(Category), New BinaryOperator("FullPath", DBString(sFull), BinaryOperatorType.Equal), True), Category)
            If cat Is Nothing Then
                newCat = New Category(DPDB.dbSession, DBString(sName), DBString(sFull))
                newCat.Permanent = Permanent
                newCat.ParentCategory = sParent
                dpLog("Creating Category: " + sName + " with parent: " + sParent)
                Try
                    SyncLock DP.CategorySaveLock
                        dpLog("About to Save new Category: " + sName)
                        newCat.Save()
                    End SyncLock
                Catch ex As Exception
                    dpEx(ex, "Didn't save category, probably duplicate", False)
                End Try
                If Not resCode.fMain Is Nothing AndAlso Not resCode.fMain.treeCategories Is Nothing Then
                    resCode.fMain.treeCategories.RefreshTree(True)
                End If
                Return newCat
            End If
            dpLog("Found Category: " + sName + " without creating.")
            Return cat
        Catch ex As Exception
            dpEx(ex, "Creating category: " + sName)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Matches on KeywordName alone, so an existing name is returned whatever group was asked for.
    ''' An empty group becomes the root "0". Any other group is first created as a root-level
    ''' keyword through CreateKeywordGroup. A failed save is logged and the new object is still
    ''' returned.
    ''' </summary>
    Friend Function CreateKeyword(ByVal sName As String, Optional ByVal sGroup As String = "", Optional ByVal RefreshTree As Boolean = True) As Keyword
        Try
            Dim kw As Keyword = CType(dbSession.FindObject(GetType(Keyword), New BinaryOperator("KeywordName", DBString(sName), BinaryOperatorType.Equal), True), Keyword)
            If kw Is Nothing Then
                If sGroup = "" Then
                    sGroup = "0"
                ElseIf sGroup <> "0" Then
                    CreateKeywordGroup(DBString(sGroup))
                End If

                Dim newKey As New Keyword(DPDB.dbSession, DBString(sName), DBString(sGroup))
                Try
                    SyncLock DP.KEYWORDSAVELOCK
                        newKey.Save()
                    End SyncLock
                Catch ex As Exception
                    dpEx(ex, "Didn't save keyword, probably duplicate", False)
                End Try
                If Not resCode.fMain Is Nothing AndAlso Not resCode.fMain.treeKeywords Is Nothing Then
                    If RefreshTree Then
                        resCode.fMain.treeKeywords.RefreshTree(True)
                    End If
                End If
                Return newKey
            End If
            Return kw
        Catch ex As Exception
            dpEx(ex, "Creating keyword: " + sName)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Creates the group as a keyword with parent "0" only when no keyword of that name exists. A
    ''' save error goes to the outer catch and skips the tree refresh.
    ''' </summary>
    Friend Sub CreateKeywordGroup(ByVal sGroup As String)
        Try
            Dim kw As Keyword = CType(dbSession.FindObject(GetType(Keyword), New BinaryOperator("KeywordName", sGroup, BinaryOperatorType.Equal), True), Keyword)
            If kw Is Nothing Then
                Dim newKey As New Keyword(DPDB.dbSession, DBString(sGroup), "0")
                SyncLock DP.KEYWORDSAVELOCK
                    newKey.Save()
                End SyncLock
                If Not resCode.fMain Is Nothing AndAlso Not resCode.fMain.treeKeywords Is Nothing Then
                    resCode.fMain.treeKeywords.RefreshTree(True)
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Creating keyword: " + sGroup)
        End Try

    End Sub
    ''' <summary>
    ''' Removes items from the last to the first so the remaining indexes stay valid while the
    ''' collection shrinks.
    ''' </summary>
    Friend Sub xpClear(ByVal xpCollect As XPCollection)
        If xpCollect Is Nothing Then Exit Sub
        Try
            Dim Index As Integer
            For Index = xpCollect.Count - 1 To 0 Step -1
                xpCollect.Remove(xpCollect.Item(Index))
            Next
        Catch ex As Exception
            dpEx(ex, "Failed clearing collection")
        End Try

    End Sub

End Class
End Namespace
