' Catalog record for one image file, stored through XPO in the Images table with its file facts,
' its EXIF, GPS, IPTC and XMP blocks, user data, and links to keywords, categories, events and
' derived images. Keywords and categories usually arrive by name through AddKeywordByName and
' AddCategoryByName, which find or create the catalog entry. They are then attached by AddKeyword
' or AddCategory, which can save under MetaSaveLock and, when IPTC sync is on, rewrite the file
' through the DPEXIF control. Rating and Priority are kept as inverse scales, and Rating can be
' seeded from the IPTC urgency. MetaSafeSave stores dirty child blocks before the image itself,
' and OnSaving stores new child blocks first and normalizes the path of records whose Version is
' not 2.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Xml
Imports System.Security
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports DevExpress.Xpo
Imports DevExpress.Xpo.Helpers
Imports DevExpress.Xpo.Metadata
Imports DigitalPro.imageDB.dbUtilities

Namespace DigitalPro.imageDB
<Persistent("Images")> _
Friend Class ImageMetaData
    Inherits DPBaseObject

#Region "Class Variables"

    <Key(AutoGenerate:=True)> Public OID As Integer
    ''' <summary>
    ''' Unique index, so two stored records can never share the same path.
    ''' </summary>
    <Size(255), Indexed(Unique:=True)> Public FullPath As String


    <Size(128), Indexed(Unique:=False)> Public FileTitle As String
    <Size(32)> Public FileExtension As String
    <Indexed(Unique:=False)> Public CaptureDate As Date

    <Size(32)> Public MachineName As String
    Public Version As Integer
    <Indexed()> Public WriteState As ImageSyncState = ImageSyncState.Synced
    Public Height As Integer
    Public Width As Integer
    Public RawRotation As Integer

    Public FileLength As Integer
    ''' <summary>
    ''' Not stored, so it is True again on every instance, including loaded ones.
    ''' </summary>
    <NonPersistent()> Friend SideCar As Boolean = True

    ''' <summary>
    ''' Stored value behind Rating; 0 means unrated.
    ''' </summary>
    <Persistent()> Private mvar_Rating As Integer

    <Indexed(Unique:=False), Persistent()> Public CopyrightSubmissionDate As Date
    ''' <summary>
    ''' Stored flag that Rating has been resolved once, so the IPTC urgency is consulted at most
    ''' once per record, even across reloads.
    ''' </summary>
    <Persistent()> Private RatingInit As Boolean

    ''' <summary>
    ''' Loaded only when explicitly requested, and aggregated so it belongs to this image.
    ''' </summary>
    <Persistent(), Aggregated(), ExplicitLoading()> Public EXIF As EXIFData
    ''' <summary>
    ''' Each delayed block has its own holder, loaded on first access; Copy gives the clone new
    ''' holders so the two objects do not share them.
    ''' </summary>
    Private dGPSData As XPDelayedProperty = New XPDelayedProperty()
    Private dIPTCData As XPDelayedProperty = New XPDelayedProperty()
    Private dXMPData As XPDelayedProperty = New XPDelayedProperty()
    ''' <summary>
    ''' 1 is highest and 5 lowest, 0 when unrated; the Rating setter keeps it in step with the
    ''' rating.
    ''' </summary>
    Public Priority As Integer

    Public Rotation As Integer
    Private dUserData As XPDelayedProperty = New XPDelayedProperty()

    <Indexed(Unique:=False)> Public FileModifiedUTC As Date
    <Indexed(Unique:=False)> Public FileModifiedLocal As Date
    <Indexed(Unique:=False)> Public FileCreated As Date

    ''' <summary>
    ''' Back reference for derived images; ProcessedImages is the other side of this link.
    ''' </summary>
    <Association("OriginalImage")> Public OriginalImage As ImageMetaData
    <Association("OriginalImage", GetType(ImageMetaData))> Public ReadOnly Property ProcessedImages() As XPCollection
        Get
            Return GetCollection("ProcessedImages")
        End Get
    End Property

    <NonPersistent()> Public Property Rating() As Integer
        Get
            Dim iUrgency As Integer
            ' Once resolved, the stored value is returned without looking at IPTC again.
            If RatingInit Then Return mvar_Rating
            If Not IPTC Is Nothing AndAlso Not IPTC.Urgency Is Nothing Then
                iUrgency = Val(IPTC.Urgency)
            Else
                iUrgency = 0
            End If
            ' Example: stored rating 0 and urgency "2" give Val 2 and rating 4; urgency "7" falls
            ' to Case Else and stays 0. The field is set directly, not through the setter, so
            ' Priority is left as it was.
            If mvar_Rating = 0 And iUrgency > 0 Then
                Select Case iUrgency
                    Case 1
                        mvar_Rating = 5
                    Case 2
                        mvar_Rating = 4
                    Case 3
                        mvar_Rating = 3
                    Case 4
                        mvar_Rating = 2
                    Case 5
                        mvar_Rating = 1
                    Case Else
                        mvar_Rating = 0
                End Select
                RatingInit = True
                Return mvar_Rating
            Else
                RatingInit = True
                Return mvar_Rating
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Inverse mapping, e.g. rating 4 gives priority 2; any value outside 1 to 5 gives
            ' priority 0.
            mvar_Rating = Value
            Select Case Value
                Case 1
                    Priority = 5
                Case 2
                    Priority = 4
                Case 3
                    Priority = 3
                Case 4
                    Priority = 2
                Case 5
                    Priority = 1
                Case Else
                    Priority = 0
            End Select
        End Set

    End Property
    Friend Sub DoChange()
        OnChanged()
    End Sub
    Friend Sub SetUrgency(ByVal sUrgency As String)
        ' A missing IPTC block is created in the shared session before the urgency is stored.
        If IPTC Is Nothing Then IPTC = New IPTCData(dpdb.dbSession)

        IPTC.Urgency = sUrgency
        ' Going through the Rating setter also sets Priority, so urgency "2" ends as rating 4 and
        ' priority 2, and any other string gives rating 0 and priority 0.
        Select Case sUrgency
            Case "1"
                Rating = 5
            Case "2"
                Rating = 4
            Case "3"
                Rating = 3
            Case "4"
                Rating = 2
            Case "5"
                Rating = 1
            Case Else
                Rating = 0
        End Select
    End Sub


    <Delayed("dGPSData"), Aggregated(), _
     Association("ImageMetaData_dGPSData"), Persistent()> Public Property GPS() As GPSData
        Get
            ' A load failure is reported and turned into Nothing, so callers treat an unreadable
            ' GPS block like a missing one.
            Try

                Return dGPSData.Value
            Catch ex As Exception
                dpEx(ex, "Failed to retrieve GPS data in catalog", False)
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As GPSData)
            dGPSData.Value = Value
        End Set
    End Property

    <Delayed("dIPTCData"), Persistent(), Aggregated(), _
     Association("ImageMetaData_dIPTCData")> Public Property IPTC() As IPTCData
        Get
            Try

                ' Same guard as GPS: an IPTC block that fails to load reads as Nothing.
                Return dIPTCData.Value
            Catch ex As Exception
                dpEx(ex, "Failed to retrieve IPTC data in catalog", False)
                Return Nothing
            End Try

        End Get
        Set(ByVal Value As IPTCData)
            dIPTCData.Value = Value
        End Set
    End Property

    <Persistent(), Aggregated(), Delayed("dXMPData"), Association("ImageMetaData_dXMPData")> Public Property XMP() As XMPData
        Get
            ' No guard here, so an XMP load failure reaches the caller.
            Return dXMPData.Value
        End Get
        Set(ByVal Value As XMPData)
            dXMPData.Value = Value
        End Set
    End Property

    <NonPersistent()> Public ReadOnly Property SortPriority() As Integer
        Get
            ' Unrated images sort as 10, after priorities 1 to 5; OnLoaded and MetaSafeSave turn a
            ' stored 10 back into 0.
            If Priority = 0 Then Return 10 Else Return Priority
        End Get
    End Property

    <Delayed("dUserData"), Persistent(), Aggregated(), Association("ImageMetaData_dUserData")> Public Property UserCustomData() As UserData
        Get
            Return dUserData.Value
        End Get

        Set(ByVal value As UserData)
            dUserData.Value = value
        End Set
    End Property


    Public Sub PopulateKeywords(ByVal fromCollection As XPCollection)
        ' Unlike AddKeyword, there is no duplicate check, no save and no file write.
        For Each nKeyword As Keyword In fromCollection
            Keywords.Add(dpdb.ThreadSafe(nKeyword, False))
        Next
    End Sub

    Public Sub PopulateCategories(ByVal fromCollection As XPCollection)
        For Each nCat As Category In fromCollection
            Categories.Add(dpdb.ThreadSafe(nCat, False))
        Next
    End Sub


    <Association("ImageKeywords", GetType(Keyword))> Public ReadOnly Property Keywords() As XPCollection
        Get
            Return GetCollection("Keywords")
        End Get
    End Property

    <Association("ImageCategories", GetType(Category))> Public ReadOnly Property Categories() As XPCollection
        Get
            Return GetCollection("Categories")
        End Get
    End Property

    <Aggregated(), Association("ImageEvents", GetType(DPEvent))> Public ReadOnly Property EventLog() As XPCollection
        Get
            Return GetCollection("EventLog")
        End Get
    End Property

#End Region

    Friend Function IsCR2() As Boolean
        Try
            ' Any exception while reading the extension is reported and counted as not CR2.
            If dpExt(FullPath) = "cr2" Then Return True
            Return False
        Catch ex As Exception
            dpEx(ex, "Failed to get extension", False)
            Return False
        End Try
    End Function
#Region "Initialization Methods"

    ''' <summary>
    ''' Creates a copy of the data for use in updating information in storage
    ''' </summary>
    Friend Function CopyData() As ImageMetaStruct
        Dim n As New ImageMetaStruct(dpdb.dbSession)
        Dim dict As ReflectionDictionary = New ReflectionDictionary()
        Dim t1 As XPClassInfo = dict.GetClassInfo(Me.GetType())
        Dim t2 As XPClassInfo = dict.GetClassInfo(n.GetType())
        Try
            ' Copies each member by name except ObjectType, so the target type needs a member with
            ' every other name; any failure is reported and the function then returns Nothing.
            For Each member As XPMemberInfo In t1.Members
                Select Case member.Name
                    Case "ObjectType"
                    Case Else
                        Dim m As XPMemberInfo = t2.GetMember(member.Name)
                        m.SetValue(n, member.GetValue(Me))
                End Select
            Next
            ' SetValue leaves the association lists alone: the keywords and categories are added
            ' to the copy itself, without writing the file or saving.
            For Each k As Keyword In Keywords : n.AddKeyword(k, False, False) : Next
            For Each c As Category In Categories : n.AddCategory(c, False, False) : Next
            Return n
        Catch ex As Exception
            dpEx(ex, "Failure Copying Image MetaData to new Structure", True)
        End Try

    End Function

    ''' <summary>
    ''' Clones this image metadata for copy purposes, such as to include a different path or rotation.
    ''' </summary>
    ''' <param name="sDestination">Path to point the new image to.  Default is "" for in-place actions</param>
    Friend Function Copy(Optional ByVal sDestination As String = "") As ImageMetaData
        ' MemberwiseClone copies field references, so without fresh holders, setting the clone's
        ' IPTC, GPS or XMP would write into the original's holders.
        Dim tmd As ImageMetaData = Me.MemberwiseClone()
        tmd.dIPTCData = New XPDelayedProperty()
        tmd.dGPSData = New XPDelayedProperty()
        tmd.dXMPData = New XPDelayedProperty()
        ' Each block is read from this object, loading it if needed, and the clone gets its own
        ' copy.
        If Not IPTC Is Nothing Then tmd.IPTC = IPTC.Copy()
        If Not GPS Is Nothing Then tmd.GPS = GPS.Copy()
        If Not XMP Is Nothing Then tmd.XMP = XMP.Copy()

        tmd.OID = -1
        ' An empty destination keeps path and title for in-place actions.
        If sDestination = "" Then
        Else
            tmd.FullPath = sDestination
            tmd.FileTitle = System.IO.Path.GetFileName(sDestination)
        End If
        ' A forced save stores the clone and its new child blocks at once.
        tmd.MetaSafeSave(True)

        Return tmd
    End Function

    Public Sub New()
        ' Uses the shared catalog session.
        MyBase.New(dpdb.dbSession)
    End Sub
    Public Sub New(ByVal session As DevExpress.Xpo.Session)
        MyBase.New(session)

    End Sub
    ''' <summary>
    ''' Sets up minimum required metadata when generating the image
    ''' </summary>
    ''' <param name="tImage">Image object to generate from</param>
    Public Sub New(ByVal session As DevExpress.Xpo.Session, ByVal tImage As clImage)

        MyBase.New(session)

        ' FullPath keeps the file's own case (the catalog compares it without regard to case),
        ' so it still opens the file where the file system tells case apart.
        FullPath = tImage.sFullPath
        FileTitle = System.IO.Path.GetFileName(tImage.sFullPath)

    End Sub
    Friend Function IsCamera(ByVal MatchMake As String, ByVal MatchModel As String, Optional ByVal MatchVersion As String = "") As Boolean
        ' Empty criteria act as wildcards, and comparisons ignore case and surrounding spaces, so
        ' IsCamera("make", "") matches every model of that make.
        If MatchMake <> "" Then
            If UCase(Trim(EXIF.Make)) <> UCase(Trim(MatchMake)) Then Return False
        End If

        If MatchModel <> "" Then
            If UCase(Trim(EXIF.Model)) <> UCase(Trim(MatchModel)) Then Return False
        End If

        If MatchVersion <> "" Then
            If UCase(Trim(EXIF.CameraVersion)) <> UCase(Trim(MatchVersion)) Then Return False
        End If

        Return True
    End Function

#End Region

#Region "Keyword, Category, and Event management"

    Friend Sub ClearCatalog()
        ' Clears blocks and rotations but does not save; the caller decides when to store the
        ' reset.
        EXIF = Nothing
        IPTC = Nothing
        GPS = Nothing
        Rotation = 0
        RawRotation = 0
        UserCustomData = Nothing
    End Sub

    Friend Sub UpdateKeywords(ByVal KeywordList As XPCollection)
        ' Keywords are re-added by name without rewriting the file, and each keyword actually
        ' added saves the image.
        For i As Integer = 0 To KeywordList.Count - 1
            Dim tKeyword As Keyword = KeywordList(i)
            AddKeywordByName(tKeyword.KeywordName, False)
        Next
    End Sub
    Friend Sub UpdateCategories(ByVal CategoryList As XPCollection)
        ' Categories are re-added without writing to the file and without saving.
        For i As Integer = 0 To CategoryList.Count - 1
            Dim tCategory As Category = CategoryList(i)
            AddCategoryByName(tCategory.CategoryName, tCategory.FullPath, False, False)
        Next
    End Sub
    Friend Sub AddKeywordByName(ByVal sKeyword As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
        ' Names are normalized first, and an empty result is ignored.
        sKeyword = DPDB.FixPath(sKeyword)
        If sKeyword = "" Then Exit Sub
        Dim bFound As Boolean
        ' Exact, case-sensitive name match against what is already attached.
        For Each akey As Keyword In Keywords
            If akey.KeywordName = sKeyword Then bFound = True
        Next

        Try

            If Not bFound Then
                Dim nKeyword As Keyword
                ' The keyword name is the key. An existing keyword is attached without saving the
                ' image, while a missing one is created first.
                Dim newKeyword = CType(dpdb.dbSession.GetObjectByKey(GetType(Keyword), sKeyword), Keyword)
                If Not newKeyword Is Nothing Then
                    nKeyword = CType(dpdb.dbSession.GetObjectByKey(GetType(Keyword), sKeyword), Keyword)
                    bSave = False
                Else
                    nKeyword = dpdb.CreateKeyword(sKeyword, "", True)
                End If
                ' AddKeyword repeats the duplicate check on thread-safe copies.
                If Not nKeyword Is Nothing Then AddKeyword(nKeyword, bWrite, bSave)
            End If
        Catch ex As Exception
            dpEx(ex, "Error saving new keyword!", True)
        End Try

    End Sub

    Friend Sub AddEvent(ByVal tEvent As DPEvent)
        ' The lock keeps this add and save from running alongside the other saves that use
        ' MetaSaveLock.
        SyncLock MetaSaveLock
            EventLog.Add(dpdb.ThreadSafe(tEvent, False))
            Save()
        End SyncLock
    End Sub
    Friend Sub AddCategory(ByVal cCat As Category, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
        SyncLock MetaSaveLock
            ' No duplicate check here; AddCategoryByName does that before calling.
            Categories.Add(dpdb.ThreadSafe(cCat, False))
            If bSave Then Save()
        End SyncLock
        ' The file write happens outside the lock and is skipped for records without a path, when
        ' bWrite is False, or when IPTC sync is off.
        If Not FullPath Is Nothing AndAlso FullPath <> "" Then
            If bWrite Then
                If dpSettings_Renamed.bIPTCSync Then AddCategoryToImage(cCat)
            End If
        End If


    End Sub

    Friend Sub AddKeyword(ByRef cKeyword As Keyword, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
        Try
            If Not cKeyword Is Nothing Then
                ' Without a keyword collection nothing is added.
                If Keywords Is Nothing Then Exit Sub

                Dim nKeyword As Keyword = dpdb.ThreadSafe(cKeyword, False)

                For Each ckey As Keyword In Keywords
                    ' A Nothing entry in the collection stops the whole add, with no save or
                    ' write.
                    If ckey Is Nothing Then Exit Sub
                    ' Names are compared on thread-safe copies, so a keyword from another session
                    ' still counts as a match.
                    If CType(dpdb.ThreadSafe(ckey, False), Keyword).KeywordName = nKeyword.KeywordName Then Return
                Next
                Try
                    ' A failed add is only reported; the save and file write below still run.
                    Keywords.Add(CType(dpdb.ThreadSafe(nKeyword, False), Keyword))
                Catch ex As Exception
                    dpEx(ex, "Can't add keyword: " & nKeyword.KeywordName & " to image: " & FullPath, False)
                End Try
                If bSave Then
                    SyncLock MetaSaveLock
                        Save()
                    End SyncLock
                End If
                If Not FullPath Is Nothing AndAlso FullPath <> "" Then
                    If bWrite Then
                        If dpSettings_Renamed.bIPTCSync Then
                            Try
                                UpdateKeywordsInImage(nKeyword)
                            Catch ex As Exception
                                dpEx(ex, "unable to update keyword in image", False)
                            End Try

                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            dpEx(ex, "Error adding keyword", True)
        End Try

    End Sub
    Friend Sub RemoveKeyword(ByRef cKeyword As Keyword, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
        ' Iterates over an ArrayList snapshot so that removing from the live collection does not
        ' disturb the loop; each name match is removed, then saved and written separately.
        For Each ckey As Keyword In New System.Collections.ArrayList(Keywords)
            If ckey.KeywordName = cKeyword.KeywordName Then
                Keywords.Remove(dpdb.ThreadSafe(ckey, False))
                If bSave Then
                    SyncLock MetaSaveLock
                        Save()
                    End SyncLock
                End If
                If bWrite Then If dpSettings_Renamed.bIPTCSync Then UpdateKeywordsInImage(cKeyword)
            End If
        Next
    End Sub

    Private Function AddCategoryToImage(ByVal tCat As Category) As Boolean

        ' A category without an IPTC path is never written to the file.
        If tCat.IPTCCategoryPath Is Nothing OrElse tCat.IPTCCategoryPath = "" Then Return False

        Dim dpexif As DPEXIFLib.DPEXIFCtrl = New DPEXIFLib.DPEXIFCtrlClass
        Try
            ' A return of 0 from Open is handled as a failure to open.
            Dim lRet As Integer = dpexif.Open(FullPath)
            If lRet = 0 Then
                dpLog("Unable to open image: " & FullPath & " for adding category")
                Return False
            End If
            ' The categories written come from this image's whole category set, not only tCat.
            exifCode.IPTCUpdateCategories(dpexif, Me)
            exifCode.IPTCSaveFile(dpexif, FullPath)
        Catch ex As Exception
            dpEx(ex, "Error ardding category to image: " & FullPath)
        Finally
            ' Finally closes and frees the control on every path, including the early return after
            ' a failed open.
            dpexif.Close()
            FreeCOM(dpexif)
        End Try
        ' Errors caught above still return True; only a missing IPTC path or a failed open returns
        ' False.
        Return True
    End Function

    Private Sub UpdateKeywordsInImage(ByVal tKeyword As Keyword)
        Dim dpexif As DPEXIFLib.DPEXIFCtrl = Nothing
        Try

            Dim lRet As Integer
            dpexif = New DPEXIFLib.DPEXIFCtrlClass
            lRet = dpexif.Open(FullPath)
            If lRet = 0 Then
                dpLog("Unable to open image: " & FullPath & " for changing keywords.")
                Return
            End If

            ' The whole keyword set of this image is written, so additions and removals both end
            ' up in the file.
            exifCode.IPTCUpdateKeywords(dpexif, Me)
            exifCode.IPTCSaveFile(dpexif, FullPath)
        Catch ex As Exception
            dpEx(ex, "Failed to update Keywords in image: " & FullPath)
        Finally
            If Not dpexif Is Nothing Then
                dpexif.Close()
                FreeCOM(dpexif)
            End If
        End Try
    End Sub

    Friend Sub AddEventByName(ByVal sEvent As String, ByVal sType As String, ByVal dDate As Date)
        ' Empty event names are ignored, and an event already logged under the same name is not
        ' added again.
        If sEvent = "" Then Exit Sub
        Dim bFound As Boolean
        Try

            For Each akey As DPEvent In EventLog
                If akey.EventName = sEvent Then bFound = True
            Next
            Try
                If Not bFound Then
                    Dim nEvent As New DPEvent(dpdb.dbSession, sEvent)

                    nEvent.EventType = sType
                    nEvent.EventDate = dDate
                    ' Monitor locks are reentrant for the same thread, so AddEvent taking
                    ' MetaSaveLock again inside this block does not deadlock.
                    SyncLock MetaSaveLock
                        nEvent.Save()
                        AddEvent(nEvent)
                    End SyncLock
                End If

            Catch ex As Exception
                dpEx(ex, "Error saving new event. There might already be one of the same name", False)
            End Try

        Catch ex As Exception
            dpEx(ex, "Failed to add event: " & sEvent, False)
        End Try
    End Sub
    Friend Sub AddCategoryByName(ByVal sCategory As String, ByVal sFullPath As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
        If sCategory = "" And sFullPath = "" Then Exit Sub
        Dim lindex As Integer
        ' With no name given, the last path segment is used: "C:\Photos\Travel\Paris" gives
        ' "Paris". A path with no backslash after its first character exits.
        If sCategory = "" Then
            lindex = sFullPath.LastIndexOf("\")
            If lindex > 0 Then
                sCategory = sFullPath.Substring(lindex + 1)
            Else
                Exit Sub
            End If
        End If
        Dim bFound As Boolean
        ' Duplicates are detected by full path, not by name.
        For Each akey As Category In Categories
            If akey.FullPath = sFullPath Then bFound = True
        Next

        Try

            If Not bFound Then
                ' Ancestor categories are created before the category itself.
                If AddCategoryPath(sCategory, sFullPath) Then
                    Dim nCategory As Category
                    ' The full path is the key. An existing category is attached without saving
                    ' the image, while a missing one is created with its parent directory as
                    ' parent.
                    Dim newCat = CType(dpdb.dbSession.GetObjectByKey(GetType(Category), sFullPath), Category)
                    If Not newCat Is Nothing Then
                        nCategory = CType(dpdb.dbSession.GetObjectByKey(GetType(Category), sFullPath), Category)
                        bSave = False
                    Else
                        nCategory = dpdb.CreateCategory(sCategory, sFullPath, System.IO.Path.GetDirectoryName(sFullPath), False)
                    End If
                    If Not nCategory Is Nothing Then AddCategory(nCategory, bWrite, bSave)
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Error saving new category!", True)
        End Try

    End Sub

    Private Function AddCategoryPath(ByVal sCategory As String, ByVal sFullPath As String) As Boolean
        Dim sPath As String
        Try


            ' Trace for "C:\Photos\Travel\Paris": the loop creates "Travel" at "C:\Photos\Travel",
            ' then "Photos" at "C:\Photos", then passes the root "C:\" itself to CreateCategory.
            sPath = Path.GetDirectoryName(sFullPath)

            ' GetDirectoryName of a root returns Nothing, which VB compares equal to "", so the
            ' walk ends there.
            While sPath <> "" AndAlso sPath.Length > 0
                If Not sPath Is Nothing AndAlso sPath <> "" Then
                    dpdb.CreateCategory(Path.GetFileName(sPath), sPath, System.IO.Path.GetDirectoryName(sPath), False)
                End If

                sPath = Path.GetDirectoryName(sPath)
            End While
            Return True
        Catch ex As Exception
            dpEx(ex, "Failed to get path component from: " & sPath, False)
            ' A failure anywhere in the walk returns False, and AddCategoryByName then attaches
            ' nothing.
            Return False
        End Try
    End Function

#End Region

#Region "File management"
    Friend Function MoveTo(ByVal sDestination As String, ByVal bSave As Boolean) As Integer
        Try


            ' Only the catalog record is changed here; the file on disk is not touched by this
            ' method.
            FullPath = sDestination
            FileTitle = Path.GetFileName(sDestination)

            If bSave Then
                SyncLock MetaSaveLock
                    Save()
                End SyncLock
            End If
        Catch ex As Exception
            dpEx(ex, "Failure moving image: " & FullPath & " to: " & sDestination, False)
        End Try
    End Function

#End Region

    Friend Sub AddFolderCategories()
        dpLog("Before Adding categories to image: " & FullPath, "", False)
        Dim sPath As String
        ' Only runs for images under the file cabinet folder, comparing the prefix without regard
        ' to case.
        If LCase(Left(FullPath, Len(dpSettings_Renamed.sFileCabinetDir))) = LCase(dpSettings_Renamed.sFileCabinetDir) Then
            Try

                sPath = Path.GetDirectoryName(FullPath)
                ' With ilevel 1, only the image's own folder is attached; higher folders are
                ' created as categories but not attached.
                Dim ilevel As Integer = 1
                Dim iPathLevel As Integer = 0
                ' Example: cabinet "D:\Cabinet" and image "D:\Cabinet\Travel\Paris\a.jpg" visit
                ' "D:\Cabinet\Travel\Paris" (attached) and then "D:\Cabinet\Travel" (parent
                ' "Folder"); the loop stops once the path is no longer longer than the cabinet
                ' folder.
                While Len(sPath) > Len(dpSettings_Renamed.sFileCabinetDir) AndAlso FullPath <> ""

                    iPathLevel += 1
                    If Not sPath Is Nothing AndAlso sPath <> "" Then
                        Dim nCategory As Category = CType(Session.GetObjectByKey(GetType(Category), sPath), Category)
                        If Not nCategory Is Nothing Then
                        ElseIf LCase(sPath) = LCase(dpSettings_Renamed.sFileCabinetDir) Then
                        Else
                            nCategory = New Category(dpdb.dbSession, Path.GetFileName(sPath), sPath)
                            nCategory.FullPath = sPath
                            ' Folders directly under the cabinet get "Folder" as their parent, and
                            ' deeper folders get their own parent directory.
                            If Len(Path.GetDirectoryName(sPath)) <= Len(dpSettings_Renamed.sFileCabinetDir) Then
                                nCategory.ParentCategory = "Folder"
                            Else
                                nCategory.ParentCategory = Path.GetDirectoryName(sPath)
                            End If
                            SyncLock MetaSaveLock
                                nCategory.Save()
                            End SyncLock
                        End If

                        If iPathLevel <= ilevel Then
                            Try
                                Dim bNewCat As Boolean = False
                                ' The duplicate check is by name, so a folder named like an
                                ' already attached category is not added.
                                For Each fCat As Category In Categories
                                    If fCat.CategoryName = nCategory.CategoryName Then
                                        bNewCat = True
                                        Exit For
                                    End If
                                Next
                                If Not bNewCat Then
                                    dpLog("Adding category: " & nCategory.CategoryName & " to image: " & FullPath, "", False)
                                    Categories.Add(dpdb.ThreadSafe(nCategory, False))
                                    dpLog("Added category: " & nCategory.CategoryName & " to image: " & FullPath, "", False)
                                End If
                            Catch ex As Exception
                                dpEx(ex, "Failed to add new category. Possible duplicate.", False)
                            End Try
                        End If
                    End If

                    sPath = Path.GetDirectoryName(sPath)

                End While

            Catch ex As Exception
                dpEx(ex, "Failed to get path component from: " & sPath, False)
            End Try
        End If

    End Sub

#Region "Housekeeping methods"


    Sub CleanDelete(Optional ByVal bDelete As Boolean = True)
        Try
            dpLog("Before xpclear in delete", "", False)

            ' Every link is cleared and the child blocks are dropped before the save and delete in
            ' the locked step below.
            DPDB.xpClear(Categories)
            dpLog("Before Keyword xpclear in delete", "", False)

            DPDB.xpClear(Keywords)
            DPDB.xpClear(EventLog)
            DPDB.xpClear(ProcessedImages)

            ' XMP subject codes and scenes are cleared before the XMP block itself is dropped.
            If Not XMP Is Nothing Then
                DPDB.xpClear(XMP.SubjectCodes)
                DPDB.xpClear(XMP.Scenes)
            End If
            dpLog("After xpclear in delete", "", False)
            If Not GPS Is Nothing Then GPS = Nothing
            If Not EXIF Is Nothing Then EXIF = Nothing
            If Not IPTC Is Nothing Then IPTC = Nothing
            If Not XMP Is Nothing Then XMP = Nothing
            If Not OriginalImage Is Nothing Then OriginalImage = Nothing
            SyncLock MetaSaveLock
                ' With bDelete False, the record stays but is saved in its detached state.
                If bDelete Then
                    Save()
                    MyBase.Delete()
                    Dispose(False)
                Else
                    Save()
                End If
            End SyncLock

        Catch ex As Exception
            dpEx(ex, "Error deleting Image from database", False)
        End Try


    End Sub

#End Region

#Region "Intervention events"

    Public Overrides Sub AfterConstruction()
        ' XPO calls AfterConstruction only for new objects, so this records the machine where the
        ' record was created.
        MachineName = DigitalPro.dpUtil.WNet.MachineName
    End Sub

    Friend Function ReloadVolatileData() As Boolean
        exifCode.ReloadNikonOffsets(Me)
    End Function

    Protected Overrides Sub OnLoaded()
        ' Turns the stored sort value 10 back into the unrated 0.
        If Priority = 10 Then Priority = 0

        ' Fills a missing extension from the path; Path.GetExtension includes the leading dot.
        If FileExtension Is Nothing OrElse FileExtension = "" Then
            If Not FullPath Is Nothing Then FileExtension = Path.GetExtension(FullPath)
        End If
        ' Records already at version 2 stop here. Others get a lower-case path and are marked
        ' version 2, which is stored only if the record is later saved.
        Select Case Version

            Case 2
                Exit Sub
        End Select
        Try
            If Not FullPath Is Nothing AndAlso FullPath <> "" Then
                FullPath = LCase(FullPath)
            End If
        Catch ex As Exception
            dpEx(ex, "Unable to set path for item", False)
        End Try

        Version = 2
    End Sub
    ''' <summary>
    ''' Determines if there are changes to save and saves them at the metaupdate level
    ''' </summary>
    Friend Function MetaSafeSave(Optional ByVal Force As Boolean = True) As Boolean
        ' Dirty child blocks are saved first through thread-safe copies. The image is then saved
        ' and reloaded if forced or if anything changed.
        Dim IsChanged As Boolean = False
        SyncLock MetaSaveLock
            Try
                If Not EXIF Is Nothing AndAlso EXIF.IsDirty Then
                    DirectCast(DPDB.ThreadSafe(EXIF, False), EXIFData).Save()
                    IsChanged = True
                End If
                If Not GPS Is Nothing AndAlso GPS.IsDirty Then
                    DirectCast(DPDB.ThreadSafe(GPS, False), GPSData).Save()
                    IsChanged = True
                End If
                If Not IPTC Is Nothing AndAlso IPTC.IsDirty Then
                    DirectCast(DPDB.ThreadSafe(IPTC, False), IPTCData).Save()
                    IsChanged = True
                End If
                If Not XMP Is Nothing AndAlso XMP.IsDirty Then
                    DirectCast(DPDB.ThreadSafe(XMP, False), XMPData).Save()
                    IsChanged = True
                End If
                If IsDirty Then IsChanged = True
                If Force OrElse IsChanged Then
                    Save()
                    Reload()
                End If
            Catch ex As Exception
                dpEx(ex, "Unable to save metadata to catalog for image: " & FullPath, False)
            End Try
        End SyncLock
        ' Clears the sort value 10 again after the reload, outside the lock.
        If Priority = 10 Then Priority = 0

    End Function

    Protected Overrides Sub OnSaving()
        TrimData(Me)
        ' New child blocks are saved before the image so its references point at stored rows.
        If Not EXIF Is Nothing Then If Session.IsNewObject(EXIF) Then EXIF.Save()
        If Not IPTC Is Nothing Then If Session.IsNewObject(IPTC) Then IPTC.Save()
        If Not GPS Is Nothing Then If Session.IsNewObject(GPS) Then GPS.Save()
        If Not XMP Is Nothing Then If Session.IsNewObject(XMP) Then XMP.Save()

        ' Loaded records already have Version 2 from OnLoaded, so this branch mostly runs for new
        ' records, whose Version starts at 0.
        Select Case Version

            Case 2
            Case Else
                ' Paths of records older than version 2 are normalized once when saving, keeping
                ' the file's own case as the constructor does.
                If Not FullPath Is Nothing AndAlso FullPath <> "" Then FullPath = Trim(Path.GetFullPath(FullPath))
                Version = 2
        End Select
        ' The extension is refreshed from the path on every save, e.g. ".cr2".
        If FullPath <> "" Then FileExtension = Path.GetExtension(FullPath)

        dpLog("Finished beforesave of: " & FullPath, ", with OID: " & OID, False)
    End Sub

#End Region

End Class
End Namespace
