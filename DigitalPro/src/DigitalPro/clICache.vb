' Keeps a disk cache of JPEG previews for source images, plus an in-memory Hashtable that maps
' each lower-cased cache file name to a CacheElement recording quality, source file dates and
' store time. The constructor chooses or creates the cache folder, loads existing cache files into
' the table and only then sets bInit; until that happens every other method returns early.
' BackCacheImage clones the caller's image, evicts the oldest entry when the table is full, and
' hands the clone to StoreImage, which converts it to the working profile, saves it and records
' the entry. BackRetrieveImage uses the same cachePath name to find an entry and opens the saved
' JPEG only when it is good enough and no older than the source file.
Imports System.IO
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports DevExpress.XtraEditors

Namespace DigitalPro
Friend Class clICache

    ' The number of elements in our collection
    Private Const DP_MAX_IMAGE_CACHE As Short = 1000
    ''' <summary>
    ''' Read only when CacheEncoder first builds the encoder, so changing it after the first save
    ''' has no effect on later files.
    ''' </summary>
    Friend DP_CACHE_QUALITY As Integer = 90 'was 100 for proof. Changed to preview 90 after reports of artifacts
    Public Const DP_IMAGE_CACHE_FOLDER_NAME As String = "image_cache"
    Dim mvar_Encoder As Atalasoft.Imaging.Codec.ImageEncoder
    ''' <summary>
    ''' Set only at the end of a successful constructor. Every public entry point checks it, so a
    ''' cache without a usable folder returns False or an empty path.
    ''' </summary>
    Dim bInit As Boolean = False

    ''' <summary>
    ''' Lazily creates one JPEG encoder and reuses it for every save in StoreImage.
    ''' </summary>
    Private ReadOnly Property CacheEncoder() As Atalasoft.Imaging.Codec.ImageEncoder
        Get
            If mvar_Encoder Is Nothing Then
                mvar_Encoder = New Atalasoft.Imaging.Codec.JpegEncoder(DP_CACHE_QUALITY)
            End If
            Return mvar_Encoder
        End Get
    End Property

    ' Our collection of cache elements
    Dim PreviewCache As New Hashtable
    ''' <summary>
    ''' BackCacheImage locks on this while it changes the table, on top of its Synchronized
    ''' attribute.
    ''' </summary>
    Dim CACHEWRITELOCK As String = "CACHELOCK"

    ''' <summary>
    ''' A table entry is a Structure, so a value read from PreviewCache is a copy. Any change must
    ''' be written back with Remove and Add, as UpdateImagePath and StoreImage do.
    ''' </summary>
    Private Structure CacheElement
        Private _sPath As String
        Private _sName As String
        ''' <summary>
        ''' The setter lower-cases the path and derives sName from it, and sName is the key used
        ''' throughout. The lookups in BackRetrieveImage and elsewhere therefore lower-case
        ''' cachePath results the same way.
        ''' </summary>
        Public Property CachedPath() As String
            Get
                Return _sPath
            End Get
            Set(ByVal value As String)
                _sPath = LCase(value)
                _sName = System.IO.Path.GetFileName(_sPath)
            End Set
        End Property
        Public ReadOnly Property sName() As String
            Get
                Return _sName
            End Get
        End Property
        Public hBitmap As Integer
        Public lSize As Integer
        ''' <summary>
        ''' Store time used only for eviction: Now in StoreImage, or the cache file's LastWriteTime
        ''' when loaded from disk. Retrieval does not refresh it, so eviction drops the earliest
        ''' stored entry.
        ''' </summary>
        Public dDate As DateTime
        Public iImageType As dpImaging.imageFileType
        ''' <summary>
        ''' The code treats a smaller imageType value as better quality: storing replaces an entry
        ''' only when the new value is smaller, and retrieval accepts an entry whose value is less
        ''' than or equal to the request.
        ''' </summary>
        Public iQuality As dpImaging.imageType
        Public sProfile As String
        Public dFileCreateDate As DateTime
        Public dFileModifiedDate As DateTime
        Public Bytes As Byte()
    End Structure

    ''' <summary>
    ''' Returns True when a fresh enough cached preview exists. Unless bCheckOnly is set, it also
    ''' loads that preview into ctlImage and reports its file type through iImageType.
    ''' </summary>
    Friend Function BackRetrieveImage(ByVal sPath As String, ByRef ctlImage As dpWorkspace, ByRef iImageType As dpImaging.imageFileType, ByVal iQuality As dpImaging.imageType, ByVal bCheckOnly As Boolean) As Boolean
        If Not bInit Then Return False
        ' The "Proof" colour-correct mode always bypasses the cache.
        Select Case DP.dpSettings_Renamed.sColorCorrect
            Case "Proof"
                Return False
        End Select
        Dim objFile As New FileInfo(sPath)

        Dim iError As Short
        Try
            Dim cacheElem As CacheElement
            Dim o As Object
            Dim cacheName As String
            ' The key must be built exactly as StoreImage builds it: the file name of cachePath,
            ' lower-cased.
            cacheName = LCase(System.IO.Path.GetFileName(cachePath(sPath, "")))
            o = PreviewCache.Item(cacheName)
            If o Is Nothing Then
                Return False
            End If

            cacheElem = CType(o, CacheElement)

            ' First check that the date on the file is not later than the cached file date
            If cacheElem.iQuality <= iQuality AndAlso _
                cacheElem.dFileCreateDate >= objFile.CreationTime AndAlso _
                cacheElem.dFileModifiedDate >= objFile.LastWriteTime _
            Then
                ' An entry passes only if its quality is at least the requested one and its
                ' recorded source creation and modification dates are no earlier than the source
                ' file's current dates. A source edited after caching fails the check.
                If Not bCheckOnly Then
                    Try
                        ' The table can still hold an entry after its file is gone, for example
                        ' after DeleteImage or a failed open, so the file itself is checked here.
                        If Not File.Exists(cachePath(sPath, "")) Then Return False
                        Select Case iQuality
                            Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_large
                                If ctlImage.OpenJPEG(cachePath(sPath, ""), Atalasoft.Imaging.Codec.JpegScaleFactor.Full) Then
                                    iImageType = cacheElem.iImageType
                                    Return True
                                Else
                                    ' A preview that cannot be opened has its file deleted, but
                                    ' the table entry stays; the File.Exists check above then
                                    ' rejects it on later calls.
                                    dpSafeDelete(cachePath(sPath, ""))
                                    Return False
                                End If
                            ' Thumbnail and half-size requests decode the JPEG at half scale,
                            ' which is cheaper than a full decode.
                            Case dpImaging.imageType.dp_image_thumb_any, dpImaging.imageType.dp_image_thumb_large, dpImaging.imageType.dp_image_half
                                If ctlImage.OpenJPEG(cachePath(sPath, ""), Atalasoft.Imaging.Codec.JpegScaleFactor.Half) Then
                                    iImageType = cacheElem.iImageType
                                    Return True
                                Else
                                    dpSafeDelete(cachePath(sPath, ""))
                                    Return False
                                End If
                        End Select
                        Return False
                    Catch Ex As Exception
                        iError = -20
                        Return False
                    End Try
                Else
                    ' Check-only callers learn the entry is usable without any file access.
                    Return True
                End If
            End If
            Return False

        Catch ex As Exception
            DP.dpLog("Error reading image: " & sPath & " from cache with message: ", ex.Message, True)
            DP.dpLog("Stack trace: " & ex.StackTrace, "", True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores a copy of tImage in the cache if it is new, forced, or better quality than the
    ''' existing entry. Returns True also when an existing entry is kept, and False only when
    ''' cloning fails, the save fails (-102) or an exception occurs.
    ''' </summary>
    <MethodImpl(MethodImplOptions.Synchronized)> _
     Friend Function BackCacheImage(ByVal sImagePath As String, ByVal tImage As dpWorkspace, ByVal iImageType As dpImaging.imageFileType, ByVal bForce As Boolean, ByVal iQuality As dpImaging.imageType) As Boolean
        Dim bStored As Boolean = False
        If Not bInit Then Return False

        SyncLock CACHEWRITELOCK

            ' The work is done on a clone because StoreImage may convert the colour profile in
            ' place. The clone is disposed on every path, including the Finally below.
            Dim wsTemp As New dpWorkspace
            wsTemp.Asynchronous = False
            Try
                If dpImaging.IsValid(tImage.Image) Then
                    wsTemp.Image = tImage.ImageClone()
                    If Not dpImaging.IsValid(wsTemp.Image) Then
                        DP.dpLog("Failed to clone image tImage in BackCacheImage", "", True)
                        wsTemp.Dispose()
                        Return False
                    End If
                Else
                    wsTemp.Dispose()
                    Return False
                End If
            Catch ex As Exception
                dpEx(ex, "Failed to clone image for caching", False)
                wsTemp.Dispose()
                Return False
            End Try

            Try

                If Not dpImaging.IsValid(wsTemp.Image) Then
                    DP.dpLog("---- Invalid Image in Cache before Store: " & sImagePath, "", False)
                Else
                    DP.dpLog("-+-+ Valid Image in Cache before Store: " & sImagePath, "", False)
                End If

                ' Update to LRU cache: should delete oldest image when full
                If PreviewCache.Count >= DP_MAX_IMAGE_CACHE Then
                    DeleteOldestImage(PreviewCache)
                End If

                ' Check if the element is in the cache: but do not check it on file date
                Dim o As Object
                Dim cacheElem As CacheElement
                Dim cacheName As String

                cacheName = System.IO.Path.GetFileName(cachePath(sImagePath, ""))
                cacheName = LCase(cacheName)
                o = PreviewCache.Item(cacheName)
                If o Is Nothing Then
                    ' Add: first time so store it
                    If StoreImage(wsTemp, sImagePath, iImageType, iQuality) = -102 Then Return False
                    If Not dpImaging.IsValid(wsTemp.Image) Then
                        DP.dpLog("---- Invalid Image in Cache AFTER FIRST Store: " & sImagePath, "", False)
                    Else
                        DP.dpLog("-+-+ Valid Image in Cache AFTER FIRST Store: " & sImagePath, "", False)
                    End If
                    Return True
                End If

                ' it was found so check if we need to reload the image
                cacheElem = CType(o, CacheElement)
                ' Only store page if new image is higher quality OR it has been force stored
                If bForce Or iQuality < cacheElem.iQuality Then
                    ' the element was found so make sure we keep the new one
                    If StoreImage(wsTemp, sImagePath, iImageType, iQuality) = -102 Then Return False
                    If Not dpImaging.IsValid(wsTemp.Image) Then
                        DP.dpLog("---- Invalid Image in Cache AFTER SECOND Store: " & sImagePath, "", False)
                    Else
                        DP.dpLog("-+-+ Valid Image in Cache AFTER SECOND Store: " & sImagePath, "", False)
                    End If
                End If
                ' Reached both when the existing entry was kept and after a forced or
                ' better-quality replacement.
                DP.dpLog("Found useful cache entry so not bothering to do any work", "", False)
                Return True

            Catch ex As Exception
                dpEx(ex, "Cache exception", False)
                Return False
            Finally
                If Not dpImaging.IsValid(wsTemp.Image) Then
                    DP.dpLog("---- Invalid Image in Cache After Store: " & sImagePath, "", False)
                Else
                    DP.dpLog("-+-+ Valid Image in Cache After Store: " & sImagePath, "", False)
                End If
                wsTemp.Dispose()
            End Try
        End SyncLock

    End Function

    ''' <summary>
    ''' Scans every entry in PreviewCache for the smallest dDate, deletes that cache file and
    ''' removes its key. On an empty table nothing is found and nothing happens.
    ''' </summary>
    Private Sub DeleteOldestImage(ByVal pCache As Hashtable)
        Dim cacheElemToDelete As New CacheElement

        Dim lDeleteElemFound As Boolean = False
        Dim dDeleteElemDate As Date = Date.MaxValue
        Dim dCurrent As CacheElement

        ' Iterate through the collection cache elements 
        Dim objEnum As IDictionaryEnumerator = PreviewCache.GetEnumerator()
        While (objEnum.MoveNext())
            Dim deItem As DictionaryEntry = CType(objEnum.Current, DictionaryEntry)
            dCurrent = CType(deItem.Value, CacheElement)

            ' Strict less-than keeps the first of several entries with equal dates, in Hashtable
            ' enumeration order.
            If dCurrent.dDate < dDeleteElemDate Then
                ' This element is older
                cacheElemToDelete = dCurrent
                dDeleteElemDate = dCurrent.dDate
                lDeleteElemFound = True
            End If
        End While

        If lDeleteElemFound Then
            dpSafeDelete(cacheElemToDelete.CachedPath)
            PreviewCache.Remove(cacheElemToDelete.sName)
        End If

    End Sub

    ''' <summary>
    ''' Converts the image to the working profile if it has a colour profile, saves it as a JPEG at
    ''' the cachePath location and records an entry for it. Returns -100 if conversion leaves an
    ''' invalid image, -102 if saving fails, -101 if the image is invalid afterwards, and 0
    ''' otherwise. Callers act only on -102.
    ''' </summary>
    <MethodImpl(MethodImplOptions.Synchronized)> _
    Private Function StoreImage(ByVal ctlImage As dpWorkspace, ByVal sPath As String, ByVal iImageType As dpImaging.imageFileType, ByRef iQuality As dpImaging.imageType) As Integer
        If Not bInit Then Return Nothing
        Dim ele As New CacheElement
        ' The entry's key comes from CachedPath, so it matches the file name written below.
        ele.CachedPath = cachePath(sPath)

        Try
            Dim sCachePath As String = cachePath(sPath)
            If ctlImage.Image.ColorProfile IsNot Nothing Then

                ctlImage.ConvertToWorking()
                If Not (dpImaging.IsValid(ctlImage.Image)) OrElse Not dpImaging.IsValid(ctlImage.Image) Then
                    DP.dpLog("---- Invalid Image in StoreImage after ConvertToWorking: " & sPath, "", False)
                    Return -100
                End If
            ElseIf ctlImage.Image.ColorProfile Is Nothing Then

            End If

            ' If the cache sub folder does not exist, create it here
            If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(sCachePath)) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(sCachePath))
            End If
            ctlImage.Asynchronous = False
            ctlImage.Save(sCachePath, CacheEncoder)

        Catch ex As Exception
            DP.dpEx(ex, "Error in Cache Background Store routine", False)
            Return -102
        End Try

        Try

            ele.iImageType = iImageType
            ele.dDate = Now

            ' Full, large and half requests are recorded as given. Other requests are classified
            ' by pixel height: 150 gives thumb_any, 300 gives thumb_large, 1000 gives half, and
            ' 2400 gives full.
            Select Case iQuality
                Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_large, dpImaging.imageType.dp_image_half
                    ele.iQuality = iQuality
                Case Else
                    Select Case ctlImage.Image.Height
                        Case Is <= 199
                            ' eight image
                            ele.iQuality = dpImaging.imageType.dp_image_thumb_any
                        Case Is <= 399
                            ' quarter image
                            ele.iQuality = dpImaging.imageType.dp_image_thumb_large
                        Case Is <= 2399
                            ' half image
                            ele.iQuality = dpImaging.imageType.dp_image_half
                        Case Else
                            ' Large - full image
                            ele.iQuality = dpImaging.imageType.dp_image_full
                    End Select
            End Select
            ' The source file's dates are recorded, not the cache file's; BackRetrieveImage
            ' compares them with the source's current dates.
            ele.dFileCreateDate = File.GetCreationTime(sPath)
            ele.dFileModifiedDate = File.GetLastWriteTime(sPath)
            Try
                ' Hashtable.Add throws on a duplicate key, so any old entry is removed first. The
                ' catch below retries the same pair once.
                If PreviewCache(ele.sName) IsNot Nothing Then
                    PreviewCache.Remove(ele.sName)
                End If
                PreviewCache.Add(ele.sName, ele)

            Catch ex As Exception
                Try
                    DP.dpLog("Removed existing cache entry for: " & ele.sName, "", True)
                    PreviewCache.Remove(ele.sName)
                    PreviewCache.Add(ele.sName, ele)
                Catch ex2 As Exception
                    dpEx(ex, "Failed on 2nd try to store image: " & sPath, False)
                End Try
            End Try
            ' The image is validated again because the caller (BackCacheImage) logs its state
            ' after the store.
            If Not dpImaging.IsValid(ctlImage.Image) Then
                DP.dpLog("---- Invalid Image at end of StoreImage: " & sPath, "", False)
                Return -101
            Else
                DP.dpLog("-+-+ Returned valid image in StoreImage: " & sPath, "", False)
            End If
            Return 0

        Catch ex As Exception
            DP.dpEx(ex, "Failed to store image: " & sPath, False)
        End Try

    End Function

    ''' <summary>
    ''' Empties only the in-memory table and leaves the files on disk. Lookups miss until images are
    ''' cached again or a new instance reloads the folder.
    ''' </summary>
    <MethodImpl(MethodImplOptions.Synchronized)> _
     Friend Sub FlushImages()

        PreviewCache.Clear()

    End Sub

    ''' <summary>
    ''' Resolves the cache folder and loads the files in it into the table. It sets bInit only if it
    ''' reaches the end without an exception.
    ''' </summary>
    Public Sub New()

        Dim File As FileInfo
        Dim lResult As Integer = 0
        Dim Dir As DirectoryInfo
        Dim elCurrent As CacheElement

        Try
            ' Uses the configured cache folder, creating it if needed. Otherwise it falls back to
            ' an image_cache folder under the preview folder and writes that path back to the
            ' settings.
            If DP.dpSettings_Renamed.sCacheDir <> "" AndAlso IO.Directory.Exists(DP.dpSettings_Renamed.sCacheDir) Then
                ' Nothing is needed: just use this folder
            ElseIf DP.dpSettings_Renamed.sCacheDir <> "" AndAlso Not IO.Directory.Exists(DP.dpSettings_Renamed.sCacheDir) Then
                IO.Directory.CreateDirectory(DP.dpSettings_Renamed.sCacheDir)

            ElseIf DP.dpSettings_Renamed.sPreviewDir <> "" Then
                DP.dpSettings_Renamed.sCacheDir = IO.Path.Combine(DP.dpSettings_Renamed.sPreviewDir, DP_IMAGE_CACHE_FOLDER_NAME)
                If Not IO.Directory.Exists(DP.dpSettings_Renamed.sCacheDir) Then IO.Directory.CreateDirectory(DP.dpSettings_Renamed.sCacheDir)
            Else
                ' Failed: no cache path possible now so abort
                dpError("No preview folder to use for cache files.")
                ' Leaves bInit False, which disables the whole cache for this instance.
                Exit Sub
            End If

            If DP.dpSettings_Renamed.sCacheDir <> "" And IO.Directory.Exists(DP.dpSettings_Renamed.sCacheDir) Then
                Dir = New DirectoryInfo(DP.dpSettings_Renamed.sCacheDir)
            Else
                ' Failed: no cache path possible now so abort
                dpError("No preview folder to use for cache files.")
                Exit Sub
            End If

            Dim dFiles() As FileInfo
            dFiles = Dir.GetFiles
            For Each File In dFiles
                elCurrent = New CacheElement

                ' Place file into hash table if it is a cache file
                If cachelegalpath(File) Then
                    ' The table is keyed by the lower-cased on-disk name. For files this class
                    ' wrote, that matches the key cachePath produces for the source image.
                    elCurrent.CachedPath = File.FullName
                    elCurrent.dFileCreateDate = File.CreationTime
                    elCurrent.dFileModifiedDate = File.LastWriteTime
                    ' Using the cache file's own times as the source dates means a freshly loaded
                    ' entry passes the freshness check unless the source was changed after the
                    ' cache file was written.
                    elCurrent.dDate = File.LastWriteTime

                    Dim iSize As Long = File.Length
                    ' The file size stands in for quality: 50,000 bytes is treated as half,
                    ' 150,000 as large, and 10,000 or anything above 200,000,000 as thumb_large.
                    If iSize >= 80001 And iSize <= 200000000 Then
                        elCurrent.iQuality = dpImaging.imageType.dp_image_large
                    ElseIf iSize >= 20000 And iSize <= 80000 Then
                        elCurrent.iQuality = dpImaging.imageType.dp_image_half
                    Else
                        elCurrent.iQuality = dpImaging.imageType.dp_image_thumb_large
                    End If

                    ' Loading stops once 1000 entries are in the table. Further files stay on disk
                    ' unindexed until CleanCache removes them.
                    If PreviewCache.Count >= DP_MAX_IMAGE_CACHE Then
                        Exit For
                    End If
                    PreviewCache.Add(elCurrent.sName, elCurrent)
                End If
            Next
            DP.dpLog("After reading cache entries from disk", "", False)

            Dim sError As String
            sError = "Finished creating cache"
            tracePrint(sError)
            bInit = True
        Catch ex As Exception
            dpEx(ex, "Initialing File Cache", True)
        End Try

    End Sub

    ''' <summary>
    ''' Maps a source path to its cache file by encoding the full path into a single file name. For
    ''' example, C:\Photos\a.jpg becomes C-++--+-Photos-+-a-+++-jpg.cmp in the cache folder. Returns
    ''' an empty string before initialisation or on failure.
    ''' </summary>
    Private Function cachePath(ByVal sImagePath As String, Optional ByVal sColorCorrect As String = "") As String
        If Not bInit Then Return ""
        Dim sEncoded As String
        Dim sName As String
        Try

            ' Repeats the constructor's fallback in case the settings' cache folder was cleared
            ' later.
            If DP.dpSettings_Renamed.sCacheDir = "" And DP.dpSettings_Renamed.sPreviewDir <> "" Then
                DP.dpSettings_Renamed.sCacheDir = IO.Path.Combine(DP.dpSettings_Renamed.sPreviewDir, DP_IMAGE_CACHE_FOLDER_NAME)
                If Not IO.Directory.Exists(DP.dpSettings_Renamed.sCacheDir) Then IO.Directory.CreateDirectory(DP.dpSettings_Renamed.sCacheDir)
            ElseIf DP.dpSettings_Renamed.sCacheDir = "" Then
                XtraMessageBox.Show("Cache path not set because Preview folder is not set.")
                Return ""
            End If
            ' The order is backslash, then colon, then dot. cacheTargetExists reverses it in the
            ' opposite order to recover the source path.
            sEncoded = Replace(sImagePath, "\", "-+-", 1, Len(sImagePath), CompareMethod.Text)
            sEncoded = Replace(sEncoded, ":", "-++-", 1, Len(sEncoded), CompareMethod.Text)
            sEncoded = Replace(sEncoded, ".", "-+++-", 1, Len(sEncoded), CompareMethod.Text)
            ' The second parameter is overwritten, so every call produces the same name whatever
            ' is passed.
            sColorCorrect = ""

            sName = sEncoded & "." & "cmp"

            Return System.IO.Path.Combine(DP.dpSettings_Renamed.sCacheDir, sName)

        Catch ex As Exception
            dpEx(ex, "Getting Cache file Name", True)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Accepts files whose extension ends in jpg or cmp, checking the last three characters in
    ''' lower case. The .cmp files are written by cachePath; .jpeg does not match.
    ''' </summary>
    Function cachelegalpath(ByVal fFile As System.IO.FileInfo) As Boolean
        Dim sExt As String = Right(LCase(fFile.Extension), 3)
        Select Case sExt
            Case "jpg"
                Return True
            Case "cmp"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Re-keys a cached entry after its source file is renamed, so the preview is found under the
    ''' new name. Only the table changes; the cache file on disk keeps its old name.
    ''' </summary>
    Friend Function UpdateImagePath(ByVal sFrom As String, ByVal sTo As String) As Boolean
        Dim sFromPath As String = cachePath(sFrom)

        ' Update cache
        Dim res As Object = PreviewCache(LCase(System.IO.Path.GetFileName(sFromPath)))
        If res IsNot Nothing Then
            'if we find it in the cache, update the file name
            Dim ele As CacheElement = CType(res, CacheElement)
            ' The entry is removed under its old key before CachedPath is changed, because
            ' changing CachedPath also changes sName.
            PreviewCache.Remove(LCase(System.IO.Path.GetFileName(sFromPath)))
            ele.CachedPath = cachePath(sTo)

            Try
                ' Any entry already under the target key is dropped so the following Add cannot
                ' hit a duplicate key.
                If PreviewCache(LCase(System.IO.Path.GetFileName(cachePath(sTo)))) IsNot Nothing Then
                    Try
                        PreviewCache.Remove(LCase(System.IO.Path.GetFileName(cachePath(sTo))))
                    Catch ex As Exception
                        dpEx(ex, "Failed to remove old cache entry for: " & sTo, False)
                    End Try
                End If

                PreviewCache.Add(ele.sName, ele)
            Catch ex As Exception
                dpEx(ex, "Failed to add new element: " & ele.sName & " to cache.", False)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Deletes a source image's cache file. Both calls resolve to the same path because cachePath
    ''' ignores its second argument. The table entry is left in place; BackRetrieveImage rejects it
    ''' once the file is missing.
    ''' </summary>
    Friend Function DeleteImage(ByVal sPath As String) As Integer
        Dim sCachePath As String = ""
        Try
            ' Cache
            ' remove the off and icm files (if they exist - if not, silently ignore any error)
            sCachePath = cachePath(sPath, "Off")
            If IO.File.Exists(sCachePath) Then IO.File.Delete(sCachePath)
            sCachePath = cachePath(sPath, "ICM")
            If IO.File.Exists(sCachePath) Then IO.File.Delete(sCachePath)

        Catch ex As Exception
            dpEx(ex, "Failure in DeleteImage: " & sCachePath, False)
        End Try
    End Function

    ''' <summary>
    ''' Deletes cache files whose source image no longer exists, plus every file after the first
    ''' 1001 kept ones, and drops the matching table keys. Returns -1 if the folder is missing or
    ''' the scan fails, otherwise 0.
    ''' </summary>
    Friend Function CleanCache() As Integer
        Try
            If Not Directory.Exists(DP.dpSettings_Renamed.sCacheDir) Then Return -1
            Dim cacheFolder As DirectoryInfo = New DirectoryInfo(DP.dpSettings_Renamed.sCacheDir)
            Dim cacheFile As FileInfo
            Dim count As Integer = 0
            For Each cacheFile In cacheFolder.GetFiles()
                ' count counts kept files only. Once it exceeds 1000, every later file in GetFiles
                ' order is deleted, even if its source exists.
                If count > DP_MAX_IMAGE_CACHE OrElse Not cacheTargetExists(cacheFile.FullName) Then
                    Background.backSetStatus("", "Deleting preview for: " & cacheFile.FullName, "", False, False)
                    Try
                        cacheFile.Delete()
                        ' Keys are lower-cased file names, matching how the constructor and
                        ' StoreImage add them.
                        If PreviewCache(LCase(cacheFile.Name)) IsNot Nothing Then
                            PreviewCache.Remove(LCase(cacheFile.Name))
                        End If
                    Catch ex2 As Exception
                        dpEx(ex2, "Failed to delete preview for: " & cacheFile.FullName, False)
                    End Try
                Else
                    count += 1
                End If
            Next cacheFile
        Catch ex As Exception
            dpEx(ex, "Removing unused cache entries", False)
            Return -1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Recovers the source path from a cache file name by undoing cachePath's encoding. Any
    ''' exception ends in the default False, which makes CleanCache delete the file.
    ''' </summary>
    Private Function cacheTargetExists(ByVal sPath As String) As Boolean
        Try
            Dim baseName As String = System.IO.Path.GetFileNameWithoutExtension(sPath)
            ' Strips an -icm suffix before decoding so such files map to the same source.
            If Right(baseName, 4) = "-icm" Then baseName = Left(baseName, Len(baseName) - 4)
            ' Decodes the longest token first: "-+++-" must become a dot before "-++-" and "-+-"
            ' are replaced, or its inner characters would be misread.
            baseName = Replace(baseName, "-+++-", ".", 1, Len(baseName), CompareMethod.Text)
            baseName = Replace(baseName, "-++-", ":", 1, Len(baseName), CompareMethod.Text)
            baseName = Replace(baseName, "-+-", "\", 1, Len(baseName), CompareMethod.Text)
            If File.Exists(baseName) Then Return True
            Return False
        Catch ex2 As Exception
        End Try
    End Function

    ''' <summary>
    ''' Deletes every file in the cache folder, whatever its extension, then empties the table. A
    ''' file that fails to delete is logged and skipped.
    ''' </summary>
    Friend Sub ClearCache()
        Dim File As FileInfo
        Dim Dir As DirectoryInfo

        Try
            Dir = New DirectoryInfo(DP.dpSettings_Renamed.sCacheDir)
            For Each File In Dir.GetFiles
                Try
                    File.Delete()
                Catch ex As Exception
                    dpEx(ex, "Error deleting cache file: " & File.FullName, False)
                End Try

            Next

            ' Cleared only after the file loop finishes. If reading the folder throws, the table
            ' is left as it was.
            PreviewCache.Clear()

        Catch ex As Exception
            dpEx(ex, "Failed to clear cache", False)
        End Try
    End Sub

End Class
End Namespace
