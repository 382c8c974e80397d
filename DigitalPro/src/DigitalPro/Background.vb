' Runs the application's background workers: preview generation, folder cataloging, queued cell
' painting, progressive light table display, single-image loading, memory card import and deferred
' metadata writing. Most workers are started on first use by a backgroundCreate... entry point,
' which places work in a shared ArrayList or field under that list's SyncRoot and then sets a wait
' handle or interrupts the sleeping thread. Light table work is stamped with
' m_LightTableGeneration, and backgroundLightTableAbort bumps it so in-flight cell updates see the
' mismatch and drop their results. Every call into the image list control holds a lock on
' frmMain.pubImages.ImgList. backSetStatus carries status text from any thread to the main form.
Option Strict On
Option Explicit On 

Imports System.Threading
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpo

Namespace DigitalPro
''' <summary>
''' Module fields are shared by the UI thread and every worker. The queues are guarded by SyncLock
''' on their SyncRoot and the generation counters are bumped with Interlocked, while string and size
''' fields are plain reads and writes.
''' </summary>
Friend Module Background
    'this module performs all the background functions
    Private backThread As Thread 'thread for preview generation
    Private backThreadStart As ThreadStart
    Private backPaintThread As Thread 'thread for cell painting
    Private backPaintThreadStart As ThreadStart
    Private backCacheThread As Thread 'thread for cache load
    Private backCacheThreadStart As ThreadStart
    Private backLightTableThread As Thread 'thread for background light table display
    Private backLightTableThreadStart As ThreadStart
    Private backLoadImageThread As Thread 'thread for background load image
    Private backLoadImageThreadStart As ThreadStart
    Private backCatalogThread As Thread 'thread for catalog component
    Private backCatalogThreadStart As ThreadStart
    Private backLoadCardThread As Thread 'thread to load card
    Private backLoadCardThreadStart As ThreadStart
    ''' <summary>
    ''' Read by the nested BackgroundWriteMetaData.Shutdown as well as by
    ''' backgroundCreateWriteMetaDataThread and backgroundThreadEnd. No ThreadStart field is kept
    ''' for it because the Thread constructor takes the method address directly.
    ''' </summary>
    Private backWriteMetaDataThread As Thread 'thread to write meta data when image info has changed. This is low priority
    ''' <summary>
    ''' Manual-reset events. Each worker resets its own event after waking.
    ''' </summary>
    Public zBackNeedPreviews As New ManualResetEvent(False)
    ''' <summary>
    ''' Paired with backgroundCatalog: backgroundCreateCatalogThread sets it after queuing a folder,
    ''' and the catalog loop waits on it whenever cCatalogFolders is empty.
    ''' </summary>
    Public zBackNeedCatalog As New ManualResetEvent(False)
    ''' <summary>
    ''' Nothing in the module waits on or sets this handle; the light table thread is woken by
    ''' Thread.Interrupt instead.
    ''' </summary>
    Public zBackNeedDisplay As New ManualResetEvent(False)
    ''' <summary>
    ''' An auto-reset event, so the single WaitOne in backgroundLoadImage consumes the signal.
    ''' backgroundCreateLoadImageThread sets it only when the load thread already exists.
    ''' </summary>
    Public zBackNeedLoad As New AutoResetEvent(False)
    ''' <summary>
    ''' Set by backgroundLoadImage once the requested image has finished loading or been found
    ''' invalid. No member here resets it.
    ''' </summary>
    Public zBackLoaded As New ManualResetEvent(False)
    ''' <summary>
    ''' Paired with backgroundPaintCells: backgroundCreatePaintCellThread sets it after appending to
    ''' cPaintCells.
    ''' </summary>
    Public zBackNeedPaintCells As New ManualResetEvent(False)
    ''' <summary>
    ''' The image list control that the light table thread paints. It is adopted by
    ''' backgroundCreateLightTableThread and set back to Nothing by backgroundDisplayLightTable when
    ''' a reflected call on it fails, which lets the next create call adopt a control again.
    ''' </summary>
    Private m_LightTable As AxIMGLISTLib.AxImgList
    ''' <summary>
    ''' Number of cells the display loop tries to fill. The loop also stops early at the control's
    ''' own CellTotal and at DP_BACKGROUND_PAINT_MAX_CELLS.
    ''' </summary>
    Private m_CellTotal As Integer
    ''' <summary>
    ''' Cell width and height used to scale thumbnails. Non-positive inputs become 100, and the
    ''' display loop switches its decode strategy at the 200 and 300 thresholds.
    ''' </summary>
    Private m_CellWidth As Integer
    Private m_CellHeight As Integer
    ''' <summary>
    ''' Light table generation counter. Each work item records the value current when it was queued,
    ''' and the painting code discards any item whose stamp differs. Example: items queued at 7 are
    ''' dropped once backgroundLightTableAbort raises the counter to 8.
    ''' </summary>
    Private m_LightTableGeneration As Integer
    Private m_CreatePreviewFolderGeneration As Integer
    ''' <summary>
    ''' m_LoadImageDesired is the path the UI wants, and m_LoadImageCurrent is the path whose pixels
    ''' sit in m_LoadImage. The load thread has work only while the desired path is non-empty and
    ''' differs from the current one.
    ''' </summary>
    Private m_LoadImageDesired As String
    Private m_LoadImageCurrent As String
    Public bJustChecking As Boolean
    Dim fForm As System.Windows.Forms.Form
    Friend fBackDirInfo As IO.DirectoryInfo
    Public sBackgroundImageFolder As String 'we will use this variable to store the folders we know are added from background preview thread
    ''' <summary>
    ''' Each entry is a dpImageInfo. Entries are appended by backgroundCreatePreviewThread with at
    ''' most one per sFileName, and backgroundGeneratePreviews consumes them from index 0.
    ''' </summary>
    Friend cFolders As ArrayList            'we will use this array to store the folders we need to cache into a web (or other cache) image
    ''' <summary>
    ''' Catalog queue, consumed from the head by backgroundCatalog. Additions from
    ''' backgroundCreateCatalogThread skip names already queued, but subfolders added during
    ''' recursion are appended without that check.
    ''' </summary>
    Friend cCatalogFolders As ArrayList     'we will use this array to catalog files to cache before accessing them
    Private Const BACK_SLEEP_TIME As Short = 100  '1000 milliseconds = 1 seconds
    Private cLoadFiles As New SortedList
    Private cCacheImages As New SortedList
    ''' <summary>
    ''' Cells already painted from an on-disk preview, keyed by the Short cell index, so the display
    ''' loop can skip them on later passes. Keys must stay Short: the default comparer of a
    ''' SortedList throws when a boxed Short is compared with a boxed Integer.
    ''' backgroundLightTableAbort clears it.
    ''' </summary>
    Private CellsOkay As SortedList = SortedList.Synchronized(New SortedList)
    ''' <summary>
    ''' Paint requests as cellinfo. New requests are appended and only backgroundPaintCells removes
    ''' them, always from index 0.
    ''' </summary>
    Private cPaintCells As ArrayList
    ''' <summary>
    ''' Cell index and generation the display loop is currently working on; both start at -1 before
    ''' any cell is reached.
    ''' </summary>
    Private DLTCell As Integer = -1
    Private DLTGeneration As Integer = -1
    ''' <summary>
    ''' The display loop exits once i exceeds this value, so at most 1501 cells (indices 0 through
    ''' 1500) are painted per pass.
    ''' </summary>
    Private Const DP_BACKGROUND_PAINT_MAX_CELLS As Integer = 1500
    Private mvar_ltSession As DevExpress.Xpo.Session
    Private ReadOnly Property ltSession() As Session
        Get

        End Get
    End Property

    ''' <summary>
    ''' Workspace holding the last image loaded by backgroundLoadImage. backGetImageBitmap hands out
    ''' this same reference, and the load thread disposes it when the next load starts, so callers
    ''' must not hold it across a new request.
    ''' </summary>
    Private m_LoadImage As dpWorkspace
    ''' <summary>
    ''' Returns True only when the calling thread's Name is exactly "UI". Unnamed threads and every
    ''' worker here return False.
    ''' </summary>
    Friend Function IsUIThread() As Boolean
        If System.Threading.Thread.CurrentThread.Name = "UI" Then
            IsUIThread = True
        Else
            IsUIThread = False
        End If
    End Function
    ''' <summary>
    ''' Starts a new thread on each call to run cLoadCard.LoadCard, overwriting the previous thread
    ''' reference. The static bBusy covers only the few statements that start the thread, so it
    ''' blocks overlapping calls but not a second import once the first has started.
    ''' backgroundThreadEnd does not stop this thread. Because it is a background thread, it does
    ''' not keep the process alive.
    ''' </summary>
    Public Sub backgroundCreateLoadCardThread(ByVal cLoadCard As BackgroundLoadCard)
        Static bBusy As Boolean
        If bBusy Then Exit Sub
        bBusy = True

        backLoadCardThreadStart = New ThreadStart(AddressOf cLoadCard.LoadCard)
        backLoadCardThread = New Thread(backLoadCardThreadStart)
        backLoadCardThread.Name = "LoadCardThread"
        backLoadCardThread.IsBackground = True
        backLoadCardThread.Priority = ThreadPriority.AboveNormal
        backLoadCardThread.ApartmentState = ApartmentState.MTA
        backLoadCardThread.Start()
        bBusy = False
    End Sub

    ''' <summary>
    ''' The first call starts WriteMetaDataTask. Later calls interrupt it, which wakes it from its
    ''' infinite Sleep, or from its next wait if it is busy, so it picks up files added through
    ''' BackgroundWriteMetaData.AddFile. AddFile itself does not wake the thread.
    ''' </summary>
    Public Sub backgroundCreateWriteMetaDataThread()
        Static bBusy As Boolean
        If bBusy Then Exit Sub
        bBusy = True

        If backWriteMetaDataThread Is Nothing Then

            backWriteMetaDataThread = New Thread(AddressOf BackgroundWriteMetaData.WriteMetaDataTask)
            backWriteMetaDataThread.Name = "WriteMetaDataThread"
            backWriteMetaDataThread.IsBackground = True
            backWriteMetaDataThread.Priority = ThreadPriority.BelowNormal
            backWriteMetaDataThread.ApartmentState = ApartmentState.STA
            backWriteMetaDataThread.Start()
        Else
            backWriteMetaDataThread.Interrupt()
        End If
        bBusy = False
    End Sub
    ''' <summary>
    ''' Records the control and cell geometry, then starts the light table thread or wakes it so it
    ''' repaints from cell 0 with the current generation. The static bBackLightTableThreadBusy is
    ''' set when a control is first adopted and nothing here clears it. After that, later calls keep
    ''' the stored control unless backgroundDisplayLightTable has set m_LightTable to Nothing after
    ''' a failure.
    ''' </summary>
    Public Sub backgroundCreateLightTableThread(ByRef pLightTable As AxIMGLISTLib.AxImgList, ByVal celltotal As Integer, ByVal cellwidth As Integer, ByVal cellheight As Integer)
        'this procedure creates a thread to asynchronously and progressively add thumbnail images to a light table
        Static bBusy As Boolean
        If bBusy Then Return
        bBusy = True
        Static bBackLightTableThreadBusy As Boolean  'This is for getting and setting cells
        Try
            ' Branch trace. A non-null control with none stored falls through to adopt it. A null
            ' control, or one arriving after the first adoption, jumps to LCreateLT2, which keeps
            ' the stored control or returns if none is stored. A non-null control while one is
            ' stored and the flag is clear is also adopted.
            If Not pLightTable Is Nothing AndAlso m_LightTable Is Nothing Then
            ElseIf pLightTable Is Nothing OrElse bBackLightTableThreadBusy Then  'we do not want to do this on a new light table
                GoTo LCreateLT2
            End If
            m_LightTable = pLightTable
            bBackLightTableThreadBusy = True
            GoTo LCreateLT1

LCreateLT2:
            If m_LightTable Is Nothing Then
                bBusy = False
                Exit Sub
            End If
LCreateLT1:
        Catch ex As Exception
            DP.dpEx(ex, "Failure to set the Light Table control for background loading.", True)
        End Try
        ' The cell total is updated even when the previously stored control is kept.
        m_CellTotal = celltotal

        If cellwidth > 0 Then m_CellWidth = cellwidth Else m_CellWidth = 100
        If cellheight > 0 Then m_CellHeight = cellheight Else m_CellHeight = 100

        Try
            ' After a failure backgroundDisplayLightTable sets backLightTableThread to Nothing and
            ' exits, so the next call here builds a fresh thread rather than interrupting a dead
            ' one.
            If backLightTableThread Is Nothing Then
                backLightTableThreadStart = New ThreadStart(AddressOf backgroundDisplayLightTable)
                backLightTableThread = New Thread(backLightTableThreadStart)
                backLightTableThread.Name = "LightTableThread"
                backLightTableThread.IsBackground = True
                backLightTableThread.Priority = ThreadPriority.Normal
                backLightTableThread.ApartmentState = ApartmentState.STA
                backLightTableThread.Start()
            Else
                bJustChecking = False
                ' Interrupt raises ThreadInterruptedException inside the Sleep(Infinite) at the
                ' end of a display pass. The display loop catches it and starts another pass.
                backLightTableThread.Interrupt()  'This should wake the thread up to start processing
            End If
        Catch ex As Exception
            DP.dpLog("Fatal error creating Light Table Thread", ex.Message, True)
        End Try
        bBusy = False
    End Sub
    ''' <summary>
    ''' Queues a file or folder for preview generation. With bDisplay, the entry also carries the
    ''' cell and generation so the preview thread can paint the new preview into that cell;
    ''' otherwise both are -1. An empty name returns before any thread is started. A name already
    ''' queued is not added again, so the first request's display information wins.
    ''' </summary>
    Public Sub backgroundCreatePreviewThread(ByRef sFolderName As String, ByVal bDisplay As Boolean, ByVal iCell As Integer, ByVal iGeneration As Integer)
        Dim finfo As dpImageInfo
        ' Overwritten on every call, including calls with an empty name.
        sBackgroundImageFolder = sFolderName
        If cFolders Is Nothing Then cFolders = New ArrayList
        ' Only a non-empty name is queued. The thread is started or woken afterwards, so the
        ' consumer finds the entry as soon as it checks the queue.
        If sFolderName <> "" Then
            Dim info As dpImageInfo
            info = New dpImageInfo
            info.sFileName = sFolderName
            If bDisplay Then
                info.bDisplay = True
                info.iCell = iCell
                info.iGeneration = iGeneration
            Else
                info.iCell = -1
                info.iGeneration = -1
            End If
            SyncLock cFolders.SyncRoot  'Protect preview queue from race conditions
                Dim bUnique As Boolean
                bUnique = True
                For Each finfo In cFolders
                    If finfo.sFileName = sFolderName Then
                        bUnique = False
                        Exit For
                    End If
                Next
                ' Example: two requests for the same file, from cells 3 and 9, leave one entry
                ' carrying cell 3.
                If bUnique Then cFolders.Add(info)
            End SyncLock
        Else
            Exit Sub
        End If
        Try
            If backThread Is Nothing Then
                backThreadStart = New ThreadStart(AddressOf backgroundGeneratePreviews)
                backThread = New Thread(backThreadStart)
                backThread.Name = "PreviewGenerationThread"
                backThread.IsBackground = True
                backThread.Priority = ThreadPriority.Normal
                backThread.ApartmentState = ApartmentState.STA
                backThread.Start()
            End If
            ' A manual-reset event. The worker resets it right after waking and then re-checks the
            ' queue count, so a Set that arrives while it is busy only causes one extra empty
            ' check.
            zBackNeedPreviews.Set()  'signal we have thread to process
        Catch ex As Exception
            DP.dpLog("Fatal error creating preview thread", ex.Message, True)
        End Try
    End Sub
    ''' <summary>
    ''' Appends a paint request stamped with the current light table generation. A request is
    ''' skipped when one for the same cell and generation is already queued. A request for the same
    ''' cell under a newer generation is added, and the older one is discarded when it reaches the
    ''' head.
    ''' </summary>
    Public Sub backgroundCreatePaintCellThread(ByVal iCell As Integer, ByVal tmpimage As clImage)
        Dim finfo As cellinfo
        If cPaintCells Is Nothing Then
            cPaintCells = New ArrayList
        End If
        Dim sc As New cellinfo
        sc.cell = iCell
        sc.tImage = tmpimage
        sc.generation = m_LightTableGeneration
        SyncLock cPaintCells.SyncRoot
            Dim bUnique As Boolean
            bUnique = True
            For Each finfo In cPaintCells
                If finfo.cell = iCell And finfo.generation = sc.generation Then
                    bUnique = False
                    Exit For
                End If
            Next
            If bUnique Then cPaintCells.Add(sc)
        End SyncLock
        Try
            If backPaintThread Is Nothing Then
                backPaintThreadStart = New ThreadStart(AddressOf backgroundPaintCells)
                backPaintThread = New Thread(backPaintThreadStart)
                backPaintThread.Name = "PaintThread"
                backPaintThread.IsBackground = True
                backPaintThread.Priority = ThreadPriority.AboveNormal
                backPaintThread.ApartmentState = ApartmentState.STA
                backPaintThread.Start()
            End If
            zBackNeedPaintCells.Set()  'signal we have thread to process
        Catch ex As Exception
            DP.dpLog("Fatal error creating cell painting thread", ex.Message, True)
        End Try
    End Sub
    Public Sub backgroundCreateCacheThread(ByRef sImageName As String)
    End Sub
    ''' <summary>
    ''' Invalidates everything tied to the current light table. Clearing CellsOkay makes the next
    ''' display pass reconsider every cell. The atomic increment makes queued paint requests,
    ''' pending preview display requests and the running display loop see a stale stamp. Example:
    ''' with the counter at 4, a cellinfo stamped 4 becomes 5-versus-4 and is removed without
    ''' painting.
    ''' </summary>
    Public Sub backgroundLightTableAbort()
        Dim i As Integer
        CellsOkay.Clear()
        i = Threading.Interlocked.Increment(m_LightTableGeneration)
    End Sub
    Public Sub backgroundWriteMetaDataAbort()
    End Sub
    Public Sub backgroundCreatePreviewFolderAbort()
        Dim i As Integer
        i = Threading.Interlocked.Increment(m_CreatePreviewFolderGeneration)
    End Sub

    ''' <summary>
    ''' One queued paint request: the target cell, the image to show in it and the generation
    ''' current when it was queued.
    ''' </summary>
    Public Structure cellinfo
        Public cell As Integer
        Public tImage As clImage
        Public generation As Integer
    End Structure
    ''' <summary>
    ''' Queue entry shared by the preview and catalog queues. The preview path uses bDisplay, iCell
    ''' and iGeneration. The catalog path uses bForce and bRecurse and reuses iGeneration to count
    ''' recursion depth.
    ''' </summary>
    Public Structure dpImageInfo
        Public sFileName As String
        Public bDisplay As Boolean
        Public iGeneration As Integer
        Public iCell As Integer
        Public bForce As Boolean
        Public bRecurse As Boolean
    End Structure
    ''' <summary>
    ''' Aborts every long-running worker except the card loader. The metadata writer first gets up
    ''' to twenty rounds of winCode.Sleep(1000) followed by Shutdown, and each interrupt lets it
    ''' re-check DP.Exiting and leave its loop. If it is still alive after those rounds it is
    ''' aborted as well. Any exception is logged once and the remaining threads are not touched.
    ''' </summary>
    Public Sub backgroundThreadEnd()
        Try
            If backThread Is Nothing Then
            Else
                backThread.Abort()
            End If
            If backPaintThread Is Nothing Then
            Else
                backPaintThread.Abort()
            End If
            If backCacheThread Is Nothing Then
            Else
                backCacheThread.Abort()
            End If
            If backLightTableThread Is Nothing Then
            Else
                backLightTableThread.Abort()
            End If
            If backLoadImageThread Is Nothing Then
            Else
                backLoadImageThread.Abort()
            End If
            If backCatalogThread Is Nothing Then
            Else
                backCatalogThread.Abort()
            End If
            Dim i As Integer
            ' The counter i starts at 0, so the loop ends after 20 rounds or as soon as the writer
            ' thread is no longer alive.
            Do While (Not backWriteMetaDataThread Is Nothing) AndAlso backWriteMetaDataThread.IsAlive AndAlso i < 20
                winCode.Sleep(1000)
                i += 1
                BackgroundWriteMetaData.Shutdown()
            Loop
            If Not backWriteMetaDataThread Is Nothing Then backWriteMetaDataThread.Abort()
        Catch ex As Exception
            DP.dpLog("Error ending background threads.", "", True)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the same value as GetLTGeneration. Callers compare it with a stored value to tell
    ''' whether a new set of images has replaced the light table contents.
    ''' </summary>
    Public Function backgroundGetLTGeneration() As Integer
        Return m_LightTableGeneration  'This will return some clue as to whether we have a fresh load of a totally new group of images
    End Function

    ''' <summary>
    ''' Thread body that loads one full-size image at a time for display. It sleeps while there is
    ''' nothing new to load. Otherwise it disposes the previous workspace, loads m_LoadImageDesired
    ''' into a new one and then checks that the request did not change during the load. Only a
    ''' matching result updates m_LoadImageCurrent and sets zBackLoaded. A newer request found on
    ''' return makes the loop run again and load the newer name.
    ''' </summary>
    Private Sub backgroundLoadImage()
        Dim iItems As Integer
        Dim DispInfo As New dpImaging.DisplayInfo
        Do While 1 = 1
            Dim myImage As clImage
            Dim sMyName As String
            Try
                ' threadDead returns True only when the thread state equals AbortRequested or
                ' Aborted exactly. These checks sit before and after each blocking step so an
                ' abort request ends the loop without touching shared fields.
                If threadDead() Then Exit Sub
                ' Idle when nothing is requested or the requested image is already loaded.
                If m_LoadImageDesired Is Nothing OrElse m_LoadImageDesired = "" OrElse m_LoadImageDesired = m_LoadImageCurrent Then
                    If Not threadDead() Then zBackNeedLoad.WaitOne() Else Exit Sub  'If we are scheduled to die, do it now!
                    ' For an auto-reset event the signal is already consumed by WaitOne; after
                    ' waking, the loop goes back to re-read m_LoadImageDesired.
                    If Not threadDead() Then zBackNeedLoad.Reset() Else Exit Sub  'If we are scheduled to die, do it now!
                Else
                    'If we get here we have some work to do...
                    Try
                        If Not m_LoadImage Is Nothing Then
                            m_LoadImage.Dispose()
                            DP.dpLog("Disposing background image to load: ", m_LoadImageDesired, True)
                        End If
                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to dispose background load image", False)
                    End Try
                    m_LoadImage = New dpWorkspace
                    m_LoadImage.AutoDispose = False
                    DispInfo.outputType = "Monitor"
                    myImage = New clImage
                    ' The name is captured once, because the UI thread may replace
                    ' m_LoadImageDesired while the load runs; every later decision compares
                    ' against this copy.
                    sMyName = m_LoadImageDesired
                    myImage.Init(sMyName, True)
                    If threadDead() Then Exit Sub  'If we are scheduled to die, do it now!
                    ' A return of zero is treated as a successful load. Any other value takes the
                    ' failure branch below.
                    iItems = myImage.LoadFile(m_LoadImage, -1, dpImaging.imageType.dp_image_full, DispInfo, False, False, Nothing, False)
                    If threadDead() Then Exit Sub  'If we are scheduled to die, do it now!
                    ' If the desired name changed during the load, neither branch runs. The stale
                    ' pixels stay in m_LoadImage until the next iteration disposes them, and
                    ' zBackLoaded is not set for them.
                    If iItems = 0 AndAlso sMyName = m_LoadImageDesired Then
                        If dpImaging.IsValid(m_LoadImage.Image) = False Then
                            DP.dpLog("Invalid Image Loaded: ", myImage.sFullPath, True)
                            ' An invalid image clears both names, so the loop goes idle instead of
                            ' retrying the same file forever.
                            m_LoadImage.Image = Nothing
                            m_LoadImageCurrent = ""
                            m_LoadImageDesired = ""
                        Else
                            m_LoadImageCurrent = sMyName
                        End If
                        zBackLoaded.Set()
                    ElseIf iItems <> 0 AndAlso sMyName = m_LoadImageDesired Then
                        DP.dpLog("Failed to load image: ", sMyName, True)
                        m_LoadImageCurrent = ""
                        ' Clears the request only if it still names the file that failed. Example:
                        ' "a.jpg" fails while the UI has already asked for "b.jpg"; the exchange
                        ' sees "b.jpg", leaves it in place, and the next iteration loads it.
                        Interlocked.CompareExchange(Of String)(m_LoadImageDesired, "", sMyName)
                    End If
                End If
            Catch ex As System.Threading.ThreadAbortException
                DP.dpLog("Got a thread abort in load image", "", True)
                Exit Sub
            Catch ex As Exception
                DP.dpEx(ex, "Background image load.", False)
            End Try
        Loop
    End Sub
    Public Function backGetImageCurrent() As String
        Return m_LoadImageCurrent
    End Function
    Public Function backGetImageDesired() As String
        Return m_LoadImageDesired
    End Function
    ''' <summary>
    ''' Clearing the current name makes the load thread treat the desired image as not yet loaded,
    ''' so the next signal reloads it.
    ''' </summary>
    Public Sub backClearImageCurrent()
        m_LoadImageCurrent = ""
    End Sub
    Public Sub backClearImageDesired()
        m_LoadImageDesired = ""
    End Sub
    ''' <summary>
    ''' Returns the live workspace reference, not a copy. It is replaced, and the old one disposed,
    ''' on the next load.
    ''' </summary>
    Public Function backGetImageBitmap() As dpWorkspace
        Return m_LoadImage
    End Function
    ''' <summary>
    ''' Thread body for cPaintCells. It reads the head item under the lock, paints it outside the
    ''' lock so slow painting does not block producers, then removes index 0 under the lock again.
    ''' Producers only append and only this thread removes, so index 0 is still the item just
    ''' painted. Items whose generation no longer matches are removed without painting.
    ''' </summary>
    Public Sub backgroundPaintCells()
        Dim info As cellinfo
        Dim iCount As Integer
        Do While 1 = 1
            Try
                info = New cellinfo
                If cPaintCells Is Nothing OrElse cPaintCells.Count <= 0 Then
                    zBackNeedPaintCells.WaitOne()
                    ' Resetting after waking means a later Set is needed to wake the loop again;
                    ' the producer sets the event after every append.
                    zBackNeedPaintCells.Reset()  'Nothing to do so we go back to you
                Else
                    SyncLock cPaintCells.SyncRoot  'thi protects us from race conditions on the ArrayList
                        iCount = cPaintCells.Count
                        If iCount > 0 Then info = CType(cPaintCells.Item(0), cellinfo)
                    End SyncLock
                    If iCount > 0 Then 'we have cells to paint
                        If info.generation = m_LightTableGeneration Then
                            DP.dpLog("Doing setcell for: " + info.tImage.sFullPath, "", False)
                            DoSetCell(info)
                        Else
                            DP.dpLog("Skipping setcell for: " + info.tImage.sFullPath, "", False)
                        End If
                        SyncLock cPaintCells.SyncRoot
                            cPaintCells.RemoveAt(0)
                        End SyncLock
                    End If
                End If
            Catch ex As Exception
                ' Exceptions are logged and the loop continues; an item that throws before
                ' RemoveAt stays at the head and is tried again on the next pass.
                DP.dpEx(ex, "Failed during background cell painting", False)
            End Try
        Loop
    End Sub
    ''' <summary>
    ''' Calls backgroundSetCell with NeedPaint True and no workspace, so the existing-image,
    ''' visibility and thumbnail-fallback rules of the paint path apply.
    ''' </summary>
    Friend Sub DoSetCell(ByVal tmpinfo As cellinfo)
        backgroundSetCell(tmpinfo.cell, tmpinfo.generation, tmpinfo.tImage, Nothing, True, False)
    End Sub
    ''' <summary>
    ''' Paints one light table cell from the best available source: a supplied workspace, then an
    ''' on-disk preview, then a thumbnail or a placeholder. It returns early when the image is
    ''' missing, the generation is stale, the cell already has an image (paint path only), the cell
    ''' now holds a different path, or the cell is not visible. All control access is by reflection
    ''' under the ImgList lock, and the GDI bitmap handle is released in Finally.
    ''' </summary>
    Private Sub backgroundSetCell(ByVal iCell As Integer, ByVal myGeneration As Integer, ByVal tmpImage As clImage, Optional ByVal PreviewWorkspace As dpWorkspace = Nothing, Optional ByVal NeedPaint As Boolean = False, Optional ByVal OverrideExisting As Boolean = False)
        Dim tmpi As Integer
        Dim tmpStatusImage As dpWorkspace
        Dim hmybmp As Long = Nothing
        Dim hmyOldbmp As Long = Nothing
        Dim LTCode As AxIMGLISTLib.AxImgList
        If tmpImage Is Nothing Then Exit Sub
        ' Cheap first generation test. It is repeated after the slow reflection and disk work, and
        ' once more just before SetCell.
        If myGeneration < m_LightTableGeneration Then Exit Sub   'If we have a new generation on the light table, discard the info
        If Not m_LightTable Is Nothing Then
            LTCode = m_LightTable
        Else
            DP.dpLog("Error in background set cell #: ", iCell.ToString, True)
            ' Without an adopted control, the main window's image list is used instead.
            LTCode = frmMain.pubImages.ImgList
        End If
        Try
            ' Methods are looked up by name on the control's runtime type. A missing name leaves
            ' Nothing, and the following GetParameters call then throws into the outer handler, so
            ' the cell is skipped.
            Dim [Type] As System.Type = LTCode.GetType
            Dim mySetCell As System.Reflection.MethodInfo = [Type].GetMethod("SetCell")
            Dim mySetCellTextBackgroundColor As System.Reflection.MethodInfo = [Type].GetMethod("SetCellTextBackgroundColor")
            Dim mySetCellUserString As System.Reflection.MethodInfo = [Type].GetMethod("SetCellUserString")
            Dim myGetCellUserString As System.Reflection.MethodInfo = [Type].GetMethod("GetCellUserString")
            Dim myGetCellUserData As System.Reflection.MethodInfo = [Type].GetMethod("GetCellUserData")
            Dim myHasImage As System.Reflection.MethodInfo = [Type].GetMethod("HasImage")

            ' Each argument array is sized from the method signature and filled by position later,
            ' for example SetCell as (cell, bitmap handle, caption, index).
            Dim mySetCellParameters(mySetCell.GetParameters.Length - 1) As Object
            Dim mySetCellTextBackgroundColorParameters(mySetCellTextBackgroundColor.GetParameters.Length - 1) As Object
            Dim mySetCellUserStringParameters(mySetCellUserString.GetParameters.Length - 1) As Object
            Dim myGetCellUserStringParameters(myGetCellUserString.GetParameters.Length - 1) As Object
            Dim myGetCellUserDataParameters(myGetCellUserData.GetParameters.Length - 1) As Object
            Dim myHasImageParameters(myHasImage.GetParameters.Length - 1) As Object
            Dim iIndex As Short
            iIndex = CShort(iCell)
            Dim lIndex As Integer
            ' Example: cell 0 with no stored index gets index 1; a stored positive lIndex is kept.
            If tmpImage.lIndex > 0 Then lIndex = tmpImage.lIndex Else lIndex = iCell + 1
            Dim bPrevOkay As Boolean
            bPrevOkay = dpImaging.PreviewOkay(tmpImage.sFullPath, Nothing)
            If tmpImage Is Nothing Then Exit Sub
            ' On the preview thread's call (NeedPaint False) the cell is updated only when a
            ' preview file is already on disk.
            If Not NeedPaint AndAlso Not bPrevOkay Then
                Exit Sub
            End If
            If LTCode Is Nothing Then
                If Not m_LightTable Is Nothing Then
                    LTCode = m_LightTable
                Else
                    DP.dpLog("Error in background set dynamic cell #: ", iCell.ToString, True)
                End If
            End If
            If NeedPaint Then
                Try
                    Dim iIndex2 As Short
                    iIndex2 = CShort(iCell)
                    myHasImageParameters(0) = iIndex2
                    ' Every reflected call on the control takes this same lock object, so the
                    ' worker threads never call into the control at the same time. Exit Sub inside
                    ' a SyncLock releases the lock.
                    SyncLock frmMain.pubImages.ImgList
                        Dim hasImage As Object = myHasImage.Invoke(LTCode, myHasImageParameters)
                        If Convert.ToBoolean(hasImage) Then Exit Sub  'If we already have an image, no more to do
                    End SyncLock
                Catch ex As Exception
                    DP.dpEx(ex, "Can't check for image in cell: " & iCell.ToString, False)
                End Try
            End If
            SyncLock frmMain.pubImages.ImgList
                Try
                    myGetCellUserStringParameters(0) = iIndex
                    Dim sUserPath As String = CStr(myGetCellUserString.Invoke(LTCode, myGetCellUserStringParameters))
                    ' The user string holds the path the cell was filled for. A different path
                    ' means the cell was reassigned after the request was queued, so painting
                    ' would put the wrong picture in it.
                    If sUserPath <> tmpImage.sFullPath Then
                        Exit Sub  'the light table has changed out on us. Just bail!
                    End If
                    'if we have an image, it's index might be in a resource field in the lighttable
                    myGetCellUserDataParameters(0) = iIndex
                    Dim iIndex2 As Integer = CInt(myGetCellUserData.Invoke(LTCode, myGetCellUserDataParameters))
                    ' A positive user-data value is the image's existing index and overrides both
                    ' the image's lIndex and the default cell+1.
                    If iIndex2 > 0 Then
                        'Image already has an index in a resource field
                        tmpImage.lIndex = iIndex2
                        lIndex = iIndex2
                    End If

                    Dim bNew As Boolean
                    Dim bSaveCell As Boolean
                    bNew = False
                    bSaveCell = False
                    If NeedPaint Then
                        ' Invisible cells are left for later; the display loop or a new paint
                        ' request will reach them again.
                        If Not LTCode.IsCellVisible(iIndex) Then
                            Exit Sub  'If the cell is no longer visible, don't bother
                        End If
                    End If
                    If m_LightTableGeneration > myGeneration Then
                        Exit Sub
                    End If
                    tmpStatusImage = New dpWorkspace
                    ' A valid workspace passed in by the preview thread is used as is and is not
                    ' saved to CellsOkay.
                    If Not PreviewWorkspace Is Nothing AndAlso dpImaging.IsValid(PreviewWorkspace.Image) Then
                        tmpStatusImage.Image = PreviewWorkspace.Image
                        bNew = True
                    ElseIf bPrevOkay Then
                        ' A zero return is treated as success. Only this source marks the cell in
                        ' CellsOkay, because only a disk preview is final; thumbnails are replaced
                        ' once the preview is built.
                        tmpi = tmpStatusImage.Load(dpImaging.PreviewPath(tmpImage.sFullPath), Atalasoft.Imaging.Codec.JpegScaleFactor.Full)

                        If tmpi = 0 Then
                            bNew = True
                            bSaveCell = True
                        End If
                    Else
                        ' Without a preview, only the paint path reaches here, because the preview
                        ' path already returned. Ordinary images get an embedded thumbnail, and a
                        ' preview build is queued for this cell so it can be repainted later. Show
                        ' files get the first image in fMain.imagesMisc. Other types paint
                        ' nothing.
                        Dim myImageType As dpImaging.eImageType = dpImaging.IsImageFile(tmpImage.sFullPath)
                        If myImageType = dpImaging.eImageType.dp_image Then
                            bNew = tmpStatusImage.LoadThumbnail(tmpImage)
                            backgroundCreatePreviewThread(tmpImage.sFullPath, True, iIndex, backgroundGetLTGeneration)
                        ElseIf myImageType = dpImaging.eImageType.dp_show Then
                            tmpStatusImage.Image = Atalasoft.Imaging.AtalaImage.FromBitmap(CType(fMain.imagesMisc.Images(0), Bitmap))
                            bNew = True
                        Else
                            bNew = False
                        End If
                        DP.dpLog("Got: " & bNew.ToString & " for: " & tmpImage.sFullPath, "", False)
                    End If
                    If bNew Then
                        If dpImaging.IsValid(tmpStatusImage.Image) Then
                            'We have a new preview
                            dpImaging.BitmapSizeToFit(tmpStatusImage, m_CellWidth, m_CellHeight, True, False, dpImaging.imageType.dp_image_thumb_any, "Thumbnail")
                            If DP.dpSettings_Renamed.sColorCorrect = "ICC" Then
                                tmpStatusImage.ConvertToMonitor()
                            End If
                            ' The GDI handle is copied into both variables. Finally deletes it
                            ' once, whichever path leaves the block.
                            hmyOldbmp = dpImaging.HBitmap(tmpStatusImage)
                            hmybmp = hmyOldbmp
                            tmpStatusImage.Image.Dispose()
                            tmpStatusImage.Dispose()
                            Dim sCaption As String
                            sCaption = frmMain.pubImages.MakeCaptionLong(iCell, tmpImage)
                            mySetCellParameters(0) = iIndex
                            mySetCellParameters(1) = hmybmp
                            mySetCellParameters(2) = sCaption
                            mySetCellParameters(3) = lIndex
                            mySetCellTextBackgroundColorParameters(0) = iIndex
                            mySetCellUserStringParameters(0) = iIndex
                            mySetCellUserStringParameters(1) = tmpImage.sFullPath
                            ' Last generation check before the control is touched; a light table
                            ' reset during the load discards the work here.
                            If myGeneration = m_LightTableGeneration Then  'If we have a new generation on the light table, discard the info
                                Try
                                    SyncLock frmMain.pubImages.ImgList
                                        Dim sWhere As String
                                        sWhere = "SetCell"
                                        mySetCell.Invoke(LTCode, mySetCellParameters)
                                        sWhere = "PaintGlyphs"
                                        frmMain.pubImages.PaintGlyphs(myGeneration, iIndex, tmpImage)
                                        sWhere = "UserString"
                                        mySetCellUserString.Invoke(LTCode, mySetCellUserStringParameters)
                                    End SyncLock
                                    If bSaveCell Then
                                        SyncLock CellsOkay.SyncRoot
                                            ' The key is the Short iIndex, matching the CShort
                                            ' lookups in the display loop.
                                            If Not CellsOkay.ContainsKey(iIndex) Then CellsOkay.Add(iIndex, tmpImage)
                                        End SyncLock
                                    End If

                                    Dim sWhere2 As String = "SetStatus"
                                    tmpImage.lDisplayIndex = iCell
                                    ' Priority selects a colour from a collection of Priority
                                    ' records that is created on first use and then reused by
                                    ' every call. Values from 1 to Count-1 use that record's
                                    ' colour. Zero, out-of-range values and pure black all send 0.
                                    ' Example: with 6 records, priority 5 uses record 5 and
                                    ' priority 6 sends 0.
                                    If Not tmpImage.Meta Is Nothing AndAlso tmpImage.Meta.Priority >= 0 Then
                                        Static prColl As New DevExpress.Xpo.XPCollection(GetType(imageDB.Priority))

                                        Dim pr As imageDB.Priority
                                        If tmpImage.Meta.Priority > 0 AndAlso tmpImage.Meta.Priority <= prColl.Count - 1 Then
                                            pr = CType(prColl(tmpImage.Meta.Priority), imageDB.Priority)
                                            Dim myColor As System.Drawing.Color
                                            myColor = Drawing.Color.FromArgb(pr.Color)
                                            If myColor.R = 0 AndAlso myColor.G = 0 AndAlso myColor.B = 0 Then
                                                mySetCellTextBackgroundColorParameters(1) = 0
                                                DP.dpLog("Setting background Light Table to Black in Display Light Table", "", False)
                                            Else
                                                ' RGB packs the channels as red + green*256 +
                                                ' blue*65536, the layout the control's colour
                                                ' argument is given here.
                                                mySetCellTextBackgroundColorParameters(1) = RGB(myColor.R, myColor.G, myColor.B)
                                            End If
                                        Else
                                            mySetCellTextBackgroundColorParameters(1) = 0
                                        End If
                                        mySetCellTextBackgroundColorParameters(0) = CShort(iCell)
                                        If myGeneration = m_LightTableGeneration Then  'If we have a new generation on the light table, discard the info
                                            sWhere2 = "SetHighlight"
                                            SyncLock frmMain.pubImages.ImgList
                                                mySetCellTextBackgroundColor.Invoke(LTCode, mySetCellTextBackgroundColorParameters)
                                            End SyncLock
                                        Else
                                            Exit Sub
                                        End If
                                    End If
                                Catch ex As Exception
                                    DP.dpEx(ex, "Failed to set cell: " & iCell.ToString & " image: " & tmpImage.sTitle, False)
                                End Try
                            Else
                                Exit Sub
                            End If
                        Else
                            'There is no preview.
                        End If
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Failed to load cell: " & iCell.ToString & " image: " & tmpImage.sTitle, False)
                Finally
                    ' Deletes the bitmap handle made for SetCell whether or not painting
                    ' succeeded. A handle of 0 means none was made.
                    If hmybmp <> 0 Then
                        WinCode.DeleteObject(hmybmp)
                    ElseIf hmyOldbmp <> 0 Then
                        WinCode.DeleteObject(hmyOldbmp)
                    End If
                End Try
            End SyncLock
        Catch ex As Exception
            DP.dpEx(ex, "Failure in backgroundsetcell", False)
        End Try
    End Sub

    ''' <summary>
    ''' Thread body that fills the light table progressively. Each pass snapshots the generation and
    ''' walks cells 0 to m_CellTotal-1. It skips cells in CellsOkay and stops at the first stale
    ''' generation, unallocated cell or failed check. For empty cells it loads metadata, decodes a
    ''' preview or thumbnail, paints it and sets the priority colour, and it queues preview builds
    ''' for images painted from anything else. It then sleeps until interrupted. The static bBusy
    ''' keeps a second concurrent entry out.
    ''' </summary>
    Public Sub backgroundDisplayLightTable()
        'this procedure progressively paints thumbnails into the cells of the current light table
        Static bBusy As Boolean
        Dim tmpImage As clImage = Nothing
        If bBusy Then Exit Sub
        bBusy = True
        Dim wkThumb As New dpWorkspace
        wkThumb.Asynchronous = False
        Dim iResult As Integer, hmybmp As Long, hmyOldbmp As Long, i As Integer
        Dim iCell As Short = 0
        Dim lIndex, myGeneration As Integer
        Dim oCellTotal As Object
        Dim sCaption As String = "BACKGROUND"
        lIndex = 1
        oCellTotal = New Object
        If m_LightTable Is Nothing Then Exit Sub
        Static iFailures As Integer = 0
        Static bImagingReady As Boolean = False
        If Not bImagingReady Then
            Dim tmpImaged As New Atalasoft.Imaging.AtalaImage
            tmpImaged.Dispose()
            bImagingReady = True
        End If
        ' Example: after eleven failed passes, each new thread logs the failure count and exits
        ' without painting.
        If iFailures > 10 Then
            DP.dpLog("Exceeded FAILURE count in Light Table display thread", "", True)
        Else
            Try
                Dim bHasImage As Boolean
                Dim iTotal As Integer
                Dim myCellTotal As System.Reflection.PropertyInfo
                Dim myHasImage, mySetCell, mySetCellUserString, mySetCellTextBackgroundColor As System.Reflection.MethodInfo
                Dim ltType As System.Type
                Dim myHasImageParameters(), mySetCellParameters(), mySetCellUserStringParameters(), mySetCellTextBackgroundColorParameters() As Object
                Dim bNew, bPreview As Boolean
                Dim DispInfo As dpImaging.DisplayInfo
                Dim myColor As System.Drawing.Color
                Dim iColor As Integer
                Dim pr As imageDB.Priority
                Try
                    Do While 1 = 1
                        ' Snapshot for this pass. Every later CheckLTGeneration compares against
                        ' it, so an abort mid-pass stops the pass at the next check.
                        myGeneration = m_LightTableGeneration
                        Try
                            DP.dpLog("DLT begin display", "", False)
                            If Not m_LightTable Is Nothing AndAlso myGeneration = m_LightTableGeneration Then
                                DP.dpLog("DLT display with correct generation number", "", False)
                                iTotal = m_CellTotal
                                ltType = m_LightTable.GetType
                                mySetCell = ltType.GetMethod("SetCell")
                                myHasImage = ltType.GetMethod("HasImage")
                                mySetCellTextBackgroundColor = ltType.GetMethod("SetCellTextBackgroundColor")
                                mySetCellUserString = ltType.GetMethod("SetCellUserString")
                                myCellTotal = ltType.GetProperty("CellTotal")
                                Try
                                    ReDim mySetCellParameters(mySetCell.GetParameters.Length - 1)
                                    ReDim myHasImageParameters(myHasImage.GetParameters.Length - 1)
                                    ReDim mySetCellTextBackgroundColorParameters(mySetCellTextBackgroundColor.GetParameters.Length - 1)
                                    ReDim mySetCellUserStringParameters(mySetCellUserString.GetParameters.Length - 1)
                                    ' Caps work per pass at DP_BACKGROUND_PAINT_MAX_CELLS + 1
                                    ' cells regardless of iTotal.
                                    For i = 0 To iTotal - 1
                                        If i > DP_BACKGROUND_PAINT_MAX_CELLS Then
                                            Exit For
                                        End If
                                        ' Cells painted from a disk preview on an earlier pass are
                                        ' final and are skipped.
                                        If CellsOkay.ContainsKey(CShort(i)) Then
                                            If DP.dpIsGALNORIA() Then DP.dpLog("Skipping Cell: " & i.ToString, " of: " & iTotal.ToString, True)
                                        Else
                                            If DP.dpIsGALNORIA() Then DP.dpLog("Painting Cell: " & i.ToString, " of: " & iTotal.ToString, True)
                                            If CheckLTGeneration(myGeneration) Then
                                                Try
                                                    iCell = CShort(i)
                                                    DLTCell = iCell
                                                    DLTGeneration = myGeneration
                                                    DP.dpLog("DLT display for cell: " & iCell.ToString & " with correct generation number", "", False)
                                                    Try
                                                        ' CellTotal is read again for every cell because the
                                                        ' control may be reallocated during the pass. If it
                                                        ' cannot be read, the control and thread references
                                                        ' are dropped, so the next create call starts a new
                                                        ' thread on a freshly adopted control.
                                                        oCellTotal = myCellTotal.GetValue(m_LightTable, Nothing)
                                                    Catch ex As Exception
                                                        If DP.dpIsGALNORIA() Then
                                                            DP.dpEx(ex, "Error Getting Cell Total for Light Table at cell: " & i.ToString, True)
                                                        Else
                                                            DP.dpEx(ex, "Error Getting Cell Total for Light Table at cell: " & i.ToString, False)
                                                        End If
                                                        m_LightTable = Nothing
                                                        backLightTableThread = Nothing
                                                        iFailures = iFailures + 1
                                                        Exit Sub
                                                    End Try
                                                    ' Example: m_CellTotal is 100 but the control has
                                                    ' allocated only 40 cells, so the pass stops at cell
                                                    ' 40.
                                                    If CShort(oCellTotal) <= iCell Then
                                                        DP.dpLog("Trying to display cell which has not been allocated yet", "", False)
                                                        Exit For
                                                    End If
                                                    myHasImageParameters(0) = iCell
                                                    SyncLock frmMain.pubImages.ImgList
                                                        bHasImage = Convert.ToBoolean(myHasImage.Invoke(m_LightTable, myHasImageParameters))
                                                    End SyncLock
                                                Catch ex As Exception
                                                    DP.dpEx(ex, "Error checking for image on cell #: " & iCell.ToString, False)
                                                    ltType = m_LightTable.GetType
                                                    mySetCell = ltType.GetMethod("SetCell")
                                                    myHasImage = ltType.GetMethod("HasImage")
                                                    mySetCellTextBackgroundColor = ltType.GetMethod("SetCellTextBackgroundColor")
                                                    myCellTotal = ltType.GetProperty("CellTotal")
                                                    mySetCellUserString = ltType.GetMethod("SetCellUserString")
                                                    Exit For
                                                End Try
                                            Else
                                                Exit For
                                            End If
                                            If Not bHasImage Then
                                                Try
                                                    ' Metadata is loaded before choosing a source, so
                                                    ' MakeCaptionLong and the priority colour see it.
                                                    tmpImage = frmMain.pubImages.GetImageObject(i)
                                                    If Not tmpImage Is Nothing AndAlso tmpImage.sFullPath <> "" Then
                                                        DP.dpLog("Starting MetaLoad of: " & tmpImage.sFullPath, "", False)
                                                        tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                                                        DP.dpLog("Ending MetaLoad of: " & tmpImage.sFullPath, "", False)
                                                    End If
                                                Catch ex As Exception
                                                    DP.dpEx(ex, "Error Getting Image Object for item#: " & i.ToString, False)
                                                End Try
                                                bNew = False
                                                bPreview = False
                                                ' Only ordinary image files with a preview on disk
                                                ' take this route. Bad previews are deleted so a
                                                ' later build can recreate them.
                                                If Not tmpImage Is Nothing AndAlso dpImaging.IsImageFile(tmpImage.sFullPath) = dpImaging.eImageType.dp_image AndAlso dpImaging.PreviewOkay(tmpImage.sFullPath, Nothing) Then
                                                    'We have a valid preview on disk, so use it
                                                    If m_CellWidth < 300 AndAlso m_CellHeight < 300 Then
                                                        iResult = wkThumb.Load(dpImaging.PreviewPath(tmpImage.sFullPath), Atalasoft.Imaging.Codec.JpegScaleFactor.Half)
                                                    Else
                                                        iResult = wkThumb.Load(dpImaging.PreviewPath(tmpImage.sFullPath), Atalasoft.Imaging.Codec.JpegScaleFactor.Full)
                                                    End If
                                                    If iResult = 0 Then
                                                        bNew = True
                                                        bPreview = True
                                                    Else
                                                        DP.dpLog("Deleting bad preview: ", dpImaging.PreviewPath(tmpImage.sFullPath), True)
                                                        ' bPreview stays False after a delete, so the
                                                        ' preview build queued below recreates the file.
                                                        IO.File.Delete(dpImaging.PreviewPath(tmpImage.sFullPath))
                                                    End If
                                                ElseIf Not tmpImage Is Nothing AndAlso Not tmpImage.sFullPath Is Nothing Then
                                                    DispInfo = New dpImaging.DisplayInfo
                                                    DispInfo.outputType = "Monitor"
                                                    ' Cells up to 200 on both sides use the best stored
                                                    ' thumbnail. Larger cells first try a half-size
                                                    ' decode of the file and fall back to the large
                                                    ' thumbnail.
                                                    If m_CellWidth <= 200 AndAlso m_CellHeight <= 200 Then
                                                        bNew = tmpImage.LoadBestThumbnail(wkThumb, False, DispInfo, False, False, dpImaging.imageType.dp_image_thumb_any, False)
                                                    Else
                                                        iResult = tmpImage.LoadFile(wkThumb, -1, dpImaging.imageType.dp_image_half, DispInfo, True, False, Nothing, False)
                                                        If iResult = 0 Then
                                                            bNew = True
                                                        Else
                                                            bNew = tmpImage.LoadBestThumbnail(wkThumb, False, DispInfo, False, False, dpImaging.imageType.dp_image_thumb_large, False)
                                                        End If
                                                    End If
                                                Else
                                                    bNew = False
                                                End If
                                                If bNew Then
                                                    Try
                                                        If DP.dpSettings_Renamed.sColorCorrect = "ICC" Then wkThumb.ConvertToMonitor()
                                                        If dpImaging.IsValid(wkThumb.Image) Then
                                                            dpImaging.BitmapSizeToFit(wkThumb, m_CellWidth, m_CellHeight, True, True, dpImaging.imageType.dp_image_half, "Thumbnail")
                                                            hmybmp = dpImaging.HBitmap(wkThumb)
                                                            wkThumb.Image.Dispose()
                                                            wkThumb.Dispose()
                                                        Else
                                                            DP.dpLog("Invalid bitmap in DLT for cell: " & iCell.ToString, "", False)
                                                            ' A handle of 0 is still passed to SetCell, so the
                                                            ' caption and index are set even without a picture.
                                                            hmybmp = 0
                                                        End If
                                                        hmyOldbmp = hmybmp
                                                        sCaption = frmMain.pubImages.MakeCaptionLong(i, tmpImage)
                                                        ' Example: cell 12 of an image with no stored index
                                                        ' gets index 13.
                                                        If tmpImage.lIndex <= 0 Then lIndex = iCell + 1 Else lIndex = tmpImage.lIndex
                                                        mySetCellParameters(0) = iCell
                                                        mySetCellParameters(1) = hmybmp
                                                        mySetCellParameters(2) = sCaption
                                                        mySetCellParameters(3) = lIndex
                                                        mySetCellUserStringParameters(0) = iCell
                                                        mySetCellUserStringParameters(1) = tmpImage.sFullPath
                                                        If CheckLTGeneration(myGeneration) Then
                                                            Try
                                                                ' Painting an invisible control is skipped and
                                                                ' logged. The cell stays empty and is tried again on
                                                                ' the next pass.
                                                                If m_LightTable.Visible Then
                                                                    SyncLock frmMain.pubImages.ImgList
                                                                        Try
                                                                            mySetCell.Invoke(m_LightTable, mySetCellParameters)
                                                                            frmMain.pubImages.PaintGlyphs(myGeneration, iCell, tmpImage)
                                                                            mySetCellUserString.Invoke(m_LightTable, mySetCellUserStringParameters)
                                                                        Catch ex As Exception
                                                                            DP.dpEx(ex, "Failed to paint LT cell", False)
                                                                        End Try
                                                                    End SyncLock
                                                                Else
                                                                    DP.dpLog("Trying to set Cell for invisible Light Table: ", tmpImage.sFullPath, True)
                                                                End If
                                                            Catch ex As Exception
                                                                ' Reflection wraps exceptions from the invoked
                                                                ' method in TargetInvocationException. An interrupt
                                                                ' raised during SetCell therefore shows up as the
                                                                ' inner exception, and the pass stops so the loop
                                                                ' can start over.
                                                                If Not ex.InnerException Is Nothing AndAlso TypeOf ex.InnerException Is System.Threading.ThreadInterruptedException Then
                                                                    Exit For
                                                                End If
                                                                DP.dpEx(ex, "Setting cell: " & Format(iCell, "") & " in background light table.", True)
                                                                ' Any other failure drops the control and thread
                                                                ' references and counts a failure, as in the
                                                                ' CellTotal handler.
                                                                m_LightTable = Nothing
                                                                backLightTableThread = Nothing
                                                                iFailures = iFailures + 1
                                                                Exit Sub
                                                            End Try
                                                        Else
                                                            Exit For
                                                        End If
                                                        tmpImage.lDisplayIndex = iCell
                                                        If Not tmpImage.Meta Is Nothing AndAlso tmpImage.Meta.Priority > 0 Then
                                                            Static prColl As New DevExpress.Xpo.XPCollection(GetType(imageDB.Priority))
                                                            ' An out-of-range priority is reset to 0 on the
                                                            ' image's metadata object, so the next pass does not
                                                            ' look it up again.
                                                            If tmpImage.Meta.Priority > prColl.Count - 1 Then
                                                                tmpImage.Meta.Priority = 0
                                                            Else
                                                                pr = CType(prColl(tmpImage.Meta.Priority), imageDB.Priority)
                                                                iColor = pr.Color
                                                                myColor = Drawing.Color.FromArgb(pr.Color)
                                                                ' Black is logged here and no colour is set for this
                                                                ' cell.
                                                                If myColor.R = 0 AndAlso myColor.G = 0 AndAlso myColor.B = 0 Then
                                                                    DP.dpLog("Setting Light Table to Black in Display Light Table", "", False)
                                                                Else
                                                                    mySetCellTextBackgroundColorParameters(1) = RGB(myColor.R, myColor.G, myColor.B)
                                                                    mySetCellTextBackgroundColorParameters(0) = iCell
                                                                End If
                                                                If CheckLTGeneration(myGeneration) Then
                                                                    Try
                                                                        SyncLock frmMain.pubImages.ImgList
                                                                            mySetCellTextBackgroundColor.Invoke(m_LightTable, mySetCellTextBackgroundColorParameters)
                                                                        End SyncLock
                                                                    Catch ex As Exception
                                                                        DP.dpEx(ex, "Error Setting Highlight in Display Light Table", False)
                                                                    End Try
                                                                Else
                                                                    Exit For
                                                                End If
                                                            End If
                                                        End If
                                                    Catch ex As Exception
                                                        DP.dpEx(ex, "Cell failure. Continuing.", False)
                                                    Finally
                                                        If hmybmp <> 0 Then WinCode.DeleteObject(hmybmp)
                                                        hmybmp = 0
                                                    End Try
                                                End If
                                                ' Anything not painted from a disk preview,
                                                ' including thumbnails, failed loads and deleted
                                                ' previews, gets a preview build queued with this
                                                ' cell and generation. The preview thread can then
                                                ' repaint the cell once the preview exists.
                                                If Not tmpImage Is Nothing AndAlso Not bPreview Then
                                                    If dpImaging.IsImageFile(tmpImage.sFullPath) = dpImaging.eImageType.dp_image Then
                                                        Try
                                                            backgroundCreatePreviewThread(tmpImage.sFullPath, True, iCell, myGeneration)
                                                        Catch ex As Exception
                                                            DP.dpEx(ex, "Error starting background create preview thread", False)
                                                        End Try
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                Catch ex As Exception
                                    ' A failure escaping the per-cell handlers re-resolves the
                                    ' reflected methods, counts a failure and ends the thread. The
                                    ' thread reference stays set, so a later create call will
                                    ' interrupt it rather than start a new one.
                                    DP.dpEx(ex, "========Cell Error in Display Light Table", False)
                                    ltType = m_LightTable.GetType
                                    mySetCell = ltType.GetMethod("SetCell")
                                    myHasImage = ltType.GetMethod("HasImage")
                                    mySetCellTextBackgroundColor = ltType.GetMethod("SetCellTextBackgroundColor")
                                    myCellTotal = ltType.GetProperty("CellTotal")
                                    mySetCellUserString = ltType.GetMethod("SetCellUserString")
                                    iFailures = iFailures + 1
                                    Exit Sub
                                End Try
                                DP.dpLog("Display Light Table ready to Sleep", "", False)
                                ' Sleep(Infinite) returns only through Interrupt, from
                                ' backgroundCreateLightTableThread, or through Abort.
                                System.Threading.Thread.Sleep(Threading.Timeout.Infinite)
                            End If
                        Catch ex As System.Threading.ThreadAbortException
                            DP.dpLog("Display Light Table got Abort", ex.Message, True)
                            Exit Sub
                        Catch ex As System.Threading.ThreadInterruptedException
                            DP.dpLog("Display Light Table got interrupted!", ex.Message, True)
                        Catch ex As Exception
                            DP.dpLog("In Background Light Table Display", ex.Message, True)
                        End Try
                    Loop
                Catch ex As Exception
                    DP.dpEx(ex, "Initializing background Light Table Thread", False)
                End Try
            Finally
                ' Runs on every exit from the Try, so bBusy is cleared and a new thread can enter
                ' again.
                DP.dpLog("Exiting DLT Thread routine!", "", True)
                bBusy = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Thread body for cFolders. It reads the head entry under the lock, processes it, then removes
    ''' index 0 under the lock. A folder gets previews for each image file in that folder alone,
    ''' without subfolders. A file gets one preview. When the entry asks for display and its
    ''' generation still matches, the new preview is painted straight into the requesting cell.
    ''' Per-file errors are swallowed so one bad file does not stall the queue.
    ''' </summary>
    Public Sub backgroundGeneratePreviews()
        Static bBusy As Boolean
        Dim d3 As dpImageInfo
        Dim iItems As Integer
        Dim thumbinfo As System.IO.FileInfo = Nothing
        Dim tmpdirinfo As System.IO.DirectoryInfo = Nothing
        If Not bBusy Then
            Dim tmpImaged As New Atalasoft.Imaging.AtalaImage

            tmpImaged.Dispose()
            bBusy = True 'Flag a background thread running
        End If
        Do While 1 = 1
            Try
                ' A fresh structure each iteration keeps a failed read from reusing the previous
                ' entry's cell and generation.
                d3 = New dpImageInfo
                ' Wait, reset: the thread blocks until backgroundCreatePreviewThread sets
                ' the event after queuing work.
                If cFolders Is Nothing OrElse cFolders.Count <= 0 Then
                    zBackNeedPreviews.WaitOne()
                    zBackNeedPreviews.Reset()  'Nothing to do so we go back to you
                Else
                    SyncLock cFolders.SyncRoot  'thi protects us from race conditions on the ArrayList
                        iItems = cFolders.Count
                        If iItems > 0 Then d3 = CType(cFolders.Item(0), dpImageInfo)
                    End SyncLock
                    If iItems > 0 Then 'we have previews to generate
                        Dim sFolderName As String
                        sFolderName = d3.sFileName
                        ' Paths that are neither a folder nor a file reach the last branch and are
                        ' only dequeued. Example: a file deleted after being queued is removed
                        ' without work.
                        If IO.Directory.Exists(sFolderName) Then
                            tmpdirinfo = New IO.DirectoryInfo(sFolderName)
                            thumbinfo = Nothing
                        ElseIf System.IO.File.Exists(sFolderName) Then
                            thumbinfo = New System.IO.FileInfo(sFolderName)
                            tmpdirinfo = Nothing
                        End If
                        If IO.Directory.Exists(sFolderName) AndAlso Not tmpdirinfo Is Nothing AndAlso tmpdirinfo.Exists Then
                            ' Exposes the folder currently being processed to the rest of the
                            ' application.
                            fBackDirInfo = tmpdirinfo
                            For Each thumbinfo In tmpdirinfo.GetFiles
                                If dpImaging.IsImageFile(thumbinfo.FullName) = dpImaging.eImageType.dp_image Then
                                    ' Files that already have a valid preview are skipped, so
                                    ' requeuing a folder costs only the checks.
                                    If Not dpImaging.PreviewOkay(thumbinfo.FullName, Nothing) Then
                                        Try
                                            Dim wst As dpWorkspace = Nothing
                                            dpImaging.BackGeneratePreview(thumbinfo.FullName, 0, True, Nothing, wst)
                                            backSetStatus("", "", "Built thumbnail for: " + thumbinfo.Name, True, False)
                                        Catch
                                        End Try
                                    End If
                                End If
                            Next
                            SyncLock cFolders.SyncRoot  'This protects us from race conditions on the ArrayList
                                cFolders.RemoveAt(0)
                            End SyncLock
                        ElseIf System.IO.File.Exists(sFolderName) AndAlso thumbinfo.Exists Then
                            If dpImaging.IsImageFile(thumbinfo.FullName) = dpImaging.eImageType.dp_image Then
                                If dpImaging.PreviewOkay(thumbinfo.FullName, Nothing) Then
                                Else
                                    Try
                                        Dim tmpwk As New dpWorkspace
                                        Dim tthumb2 As clImage
                                        tthumb2 = dpImaging.BackGeneratePreview(thumbinfo.FullName, 0, True, Nothing, tmpwk)
                                        If Not tthumb2 Is Nothing Then backSetStatus("", "", "Thumbnail for: " + thumbinfo.Name, True, False)
                                        If Not tthumb2 Is Nothing AndAlso d3.bDisplay Then
                                            ' A preview requested by an abandoned light table is
                                            ' still built and saved to disk but is not painted.
                                            ' lIndex is set to cell+1 for the paint.
                                            If m_LightTableGeneration = d3.iGeneration Then
                                                tthumb2.lIndex = d3.iCell + 1
                                                ' OverrideExisting is True and NeedPaint False, so
                                                ' backgroundSetCell skips the HasImage test and
                                                ' paints from the workspace just built.
                                                backgroundSetCell(d3.iCell, m_LightTableGeneration, tthumb2, tmpwk, False, True)
                                            End If
                                        End If
                                        If Not tmpwk Is Nothing Then tmpwk.Dispose()
                                    Catch
                                    End Try
                                End If
                            End If
                            SyncLock cFolders.SyncRoot  'This protects us from race conditions on the ArrayList
                                cFolders.RemoveAt(0)
                            End SyncLock
                        Else
                            SyncLock cFolders.SyncRoot  'This protects us from race conditions on the ArrayList
                                cFolders.RemoveAt(0)
                            End SyncLock
                        End If
                    End If
                End If
            Catch ex As System.Threading.ThreadAbortException
                ' An abort ends the thread. Other exceptions are logged and the loop continues;
                ' the head entry is retried if it was not removed.
                DP.dpLog("Display Light Table got Abort", ex.Message, True)
                Exit Sub
            Catch ex As Exception
                DP.dpLog("Error in Generate preview loop", ex.Message, True)
            End Try
        Loop
    End Sub
    ''' <summary>
    ''' Aborts the image load thread and clears the reference, so the next
    ''' backgroundCreateLoadImageThread starts a new one. The worker catches ThreadAbortException
    ''' and exits quietly.
    ''' </summary>
    Public Sub backLoadImageThreadEnd()
        'This is the thread for loading images asynchronously
        Try
            If backLoadImageThread Is Nothing Then
                'Thread never started
            Else
                backLoadImageThread.Abort()
                backLoadImageThread = Nothing
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error when trying to abort background thread!", False)
        End Try
    End Sub

    ''' <summary>
    ''' Queues a folder for cataloging with its force and recurse options. Paths rejected by
    ''' dpUtil.Files.DirectoryValid return before any thread is started. A folder already queued is
    ''' not added again, so its first options win. The thread is started once and woken through
    ''' zBackNeedCatalog.
    ''' </summary>
    Public Sub backgroundCreateCatalogThread(ByRef sFolderName As String, ByVal bForce As Boolean, ByVal bRecursive As Boolean)    'this procedure sets a directory name (sFolder) so it can fill a preview
        Dim Finfo As dpImageInfo
        Finfo = New dpImageInfo
        DP.dpLog("About to catalog: " + sFolderName + " with Force: " + bForce.ToString, " and Recurse: " + bRecursive.ToString, True)
        If cCatalogFolders Is Nothing Then cCatalogFolders = New ArrayList
        If dpUtil.Files.DirectoryValid(sFolderName) Then
            Dim FInfo2 As dpImageInfo
            FInfo2 = New dpImageInfo
            FInfo2.sFileName = sFolderName
            FInfo2.bForce = bForce
            FInfo2.bRecurse = bRecursive
            SyncLock cCatalogFolders.SyncRoot  'Protect preview queue from race conditions
                Dim bUnique As Boolean
                bUnique = True
                For Each Finfo In cCatalogFolders
                    If Finfo.sFileName = sFolderName Then
                        bUnique = False
                        Exit For
                    End If
                Next
                If bUnique Then cCatalogFolders.Add(FInfo2)
            End SyncLock
        Else
            Exit Sub
        End If
        Try
            If backCatalogThread Is Nothing Then
                backCatalogThreadStart = New ThreadStart(AddressOf backgroundCatalog)
                Try
                    ' If the constructor throws, the reference stays Nothing. The branch below
                    ' then logs it, and the Set still runs so an existing waiter would wake.
                    backCatalogThread = New Thread(backCatalogThreadStart)
                Catch ex As Exception
                    DP.dpEx(ex, "Starting new thread for cataloging", False)
                End Try
                If backCatalogThread Is Nothing Then
                    DP.dpLog("No background catalog thread object", "", True)
                Else
                    backCatalogThread.Name = "CatalogThread"
                    backCatalogThread.IsBackground = True
                    backCatalogThread.Priority = ThreadPriority.BelowNormal
                    backCatalogThread.ApartmentState = ApartmentState.STA
                    backCatalogThread.Start()
                End If
            End If
            zBackNeedCatalog.Set()  'signal we have thread to process
        Catch ex As Exception
            DP.dpLog("Fatal error cataloging images", ex.Message, True)
        End Try
    End Sub
    ''' <summary>
    ''' Thread body for cCatalogFolders. For a folder it creates a clImage for each image file,
    ''' loads its metadata (forced when bForce) and can also build a preview. With bRecurse it
    ''' appends each subfolder to the end of the queue, giving breadth-first order. A single file
    ''' has its metadata loaded and is added to the database. The finished entry is then removed.
    ''' </summary>
    Public Sub backgroundCatalog()
        Static bBusy As Boolean
        Dim tmpimage As clImage
        Dim fcinfo As IO.FileInfo = Nothing
        Dim dcinfo As IO.DirectoryInfo = Nothing
        If Not bBusy Then
            Dim tmpImaged As New Atalasoft.Imaging.AtalaImage

            tmpImaged.Dispose()
            bBusy = True
        End If
        Dim iItems As Integer
        Dim sFolderName As String
        Dim bCacheImages As Boolean

        ' Read once when the thread starts, so changing the setting takes effect only on a new
        ' catalog thread. GetSetting returns the "false" default when the key is missing, and
        ' CBool turns that text into False.
        bCacheImages = CBool(GetSetting(DP.SPLicense.RegName, "Settings", "thumbnail_when_cataloging", "false"))

        Dim dpFolder As dpImageInfo
        Do While 1 = 1
            Try
                ' dpFolder is reused across iterations; clearing the name keeps a previous entry's
                ' path from being processed when the queue read finds nothing.
                dpFolder.sFileName = ""
                ' Same wait, reset pattern as the preview thread.
                ' backgroundCreateCatalogThread sets the event after queuing a folder.
                If cCatalogFolders Is Nothing OrElse cCatalogFolders.Count <= 0 Then
                    zBackNeedCatalog.WaitOne()
                    zBackNeedCatalog.Reset()  'Nothing to do so we go back to you
                Else
                    SyncLock cCatalogFolders.SyncRoot  'thi protects us from race conditions on the ArrayList
                        iItems = cCatalogFolders.Count
                        If iItems > 0 Then
                            dpFolder = CType(cCatalogFolders.Item(0), dpImageInfo)
                        End If
                    End SyncLock
                    If iItems > 0 Then 'we have previews to generate
                        sFolderName = dpFolder.sFileName
                        If IO.Directory.Exists(sFolderName) Then
                            dcinfo = New IO.DirectoryInfo(sFolderName)
                        ElseIf System.IO.File.Exists(sFolderName) Then
                            fcinfo = New System.IO.FileInfo(sFolderName)
                        End If
                        If IO.Directory.Exists(sFolderName) AndAlso dcinfo.Exists Then
                            Try
                                For Each fcinfo In dcinfo.GetFiles  'Here there is no prompting because this is cataloging, not actual image loading
                                    tmpimage = New clImage
                                    If dpImaging.IsImageFile(fcinfo.FullName) = dpImaging.eImageType.dp_image Then
                                        Try
                                            tmpimage.Init(fcinfo.FullName, True)  'Create a temporary DP_IMAGE from the next file
                                            tmpimage.MetaLoad(DP.DPDB.dbSession, dpFolder.bForce, True, False, True)
                                            backSetStatus("", "", "Cataloged: " + fcinfo.Name, True, False)
                                            If bCacheImages Then
                                                Dim tmpwk2 As dpWorkspace = Nothing
                                                dpImaging.BackGeneratePreview(fcinfo.FullName, 0, True, Nothing, tmpwk2)
                                            End If
                                        Catch ex As Exception
                                            DP.dpLog("Failed to catalog image: ", tmpimage.sFullPath, True)
                                        End Try
                                    End If
                                Next
                                If dpFolder.bRecurse Then
                                    Dim ttd As System.IO.DirectoryInfo
                                    For Each ttd In dcinfo.GetDirectories
                                        Dim dinfo As dpImageInfo
                                        dinfo = New dpImageInfo
                                        dinfo.bRecurse = dpFolder.bRecurse
                                        dinfo.sFileName = ttd.FullName
                                        dinfo.bDisplay = dpFolder.bDisplay
                                        dinfo.bForce = dpFolder.bForce
                                        ' iGeneration here counts recursion depth: a subfolder of
                                        ' a depth-0 folder is queued at depth 1, its own
                                        ' subfolders at 2.
                                        dinfo.iGeneration = dpFolder.iGeneration + 1
                                        SyncLock cCatalogFolders.SyncRoot
                                            cCatalogFolders.Add(dinfo)
                                        End SyncLock
                                    Next
                                End If
                            Catch ex As Exception
                                DP.dpEx(ex, "Error enumerating folder: " + dpFolder.sFileName, False)
                            End Try
                        ElseIf System.IO.File.Exists(sFolderName) AndAlso fcinfo.Exists Then
                            Try
                                If dpImaging.IsImageFile(fcinfo.FullName) = dpImaging.eImageType.dp_image Then
                                    Try
                                        tmpimage = New clImage
                                        tmpimage.Init(fcinfo.FullName, True)
                                        tmpimage.MetaLoad(DP.DPDB.dbSession, dpFolder.bForce, True, False, True)
                                        ' MetaSaveCount and MetaSaveLock decide whether AddImage
                                        ' runs under the lock. At a count of zero or below, the
                                        ' count is raised, the add runs under MetaSaveLock and the
                                        ' count is lowered again. Otherwise AddImage runs without
                                        ' taking the lock.
                                        If DP.MetaSaveCount <= 0 Then
                                            DP.MetaSaveCount = DP.MetaSaveCount + 1
                                            SyncLock DP.MetaSaveLock
                                                DP.DPDB.AddImage(tmpimage, True)
                                                DP.MetaSaveCount = DP.MetaSaveCount - 1
                                            End SyncLock
                                        Else
                                            DP.DPDB.AddImage(tmpimage, True)
                                        End If
                                        backSetStatus("", "", "Cataloged: " + fcinfo.Name, True, False)
                                    Catch ex As Exception
                                        DP.dpEx(ex, "Failed to catalog image: " + fcinfo.FullName, False)
                                    End Try
                                End If
                            Catch ex As Exception
                                DP.dpEx(ex, "Error checking file: " + sFolderName, False)
                            End Try
                        End If
                    End If
                    SyncLock cCatalogFolders.SyncRoot  'This protects us from race conditions on the ArrayList
                        ' ArrayList.Remove matches by Equals, which for a structure compares every
                        ' field, so the first entry equal to dpFolder is removed. Normally that is
                        ' the head just processed.
                        cCatalogFolders.Remove(dpFolder)
                    End SyncLock
                End If
            Catch ex As Exception
                DP.dpLog("Error in Cataloging loop", ex.Message, True)
            End Try
        Loop
    End Sub
    ''' <summary>
    ''' Returns True only when the whole thread state equals AbortRequested or Aborted; any other
    ''' state leaves the default False.
    ''' </summary>
    Private Function threadDead() As Boolean
        If CInt(Thread.CurrentThread.ThreadState) = System.Threading.ThreadState.AbortRequested Or CInt(Thread.CurrentThread.ThreadState) = System.Threading.ThreadState.Aborted Then
            threadDead = True
        End If
    End Function
    Public Function GetLTGeneration() As Integer
        Return m_LightTableGeneration
    End Function
    ''' <summary>
    ''' Compares a caller's stored generation with the live counter; a mismatch means
    ''' backgroundLightTableAbort ran since the caller took its snapshot.
    ''' </summary>
    Public Function CheckLTGeneration(ByVal myGeneration As Integer) As Boolean
        If myGeneration = m_LightTableGeneration Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Options for one memory card import, filled in by the caller before
    ''' backgroundCreateLoadCardThread runs LoadCard on its own thread. CancelLoad and LoadingCard
    ''' are Shared, so every instance sees them: LoadCard clears CancelLoad at the start and tests
    ''' it before each file, and LoadingCard is True only while an import runs.
    ''' </summary>
    Friend Class BackgroundLoadCard
        Friend cfFileList As SortedList
        Friend RenameImages As Boolean = False
        Friend TargetDirectory As String
        Friend BackupImages As Boolean
        Friend AutoTag As Boolean
        Friend BackupDirectory As String
        Friend CopyImages As Boolean
        Friend TagNikonImages As Boolean
        Friend TagCanonImages As Boolean
        Friend AddICCProfile As Boolean
        Friend ImageRenameString As String
        Friend ImageCaption As String
        Friend AddPhotoInfo As Boolean
        Friend Credit As String
        Friend CopyRight As String
        Friend AddEXIFasIPTC As Boolean
        Friend CustomCaption As Boolean
        Friend CustomDataStruct As imageDB.ImageMetaStruct
        Friend LoadAdditionalReaders As Boolean
        ''' <summary>
        ''' Receives progress text, a percentage, and the running stats. On completion the
        ''' percentage is replaced by -100 for a finished import or -101 for a cancelled one.
        ''' </summary>
        Friend LCCallback As frmLoadCardWiz.LoadCardCallbackDelegate
        Private LoadStats As LoadingStats = New LoadingStats
        Friend Shared CancelLoad As Boolean = False
        Friend Shared LoadingCard As Boolean = False
        ''' <summary>
        ''' Moves or copies each file in cfFileList into TargetDirectory, visiting them in the
        ''' list's key order. For each file it works out the target name from the rename pattern or
        ''' the card name and resolves collisions. Then one of three routes runs: backup and/or tag
        ''' the file, or plain move or copy. The image's path and metadata are updated afterwards.
        ''' The whole walk holds a lock on cfFileList, and statistics and the final callback follow
        ''' it.
        ''' </summary>
        Public Sub LoadCard()
            'This procedure moves all files on the SD card to their respective directories
            Dim wTemp As dpWorkspace, tmpEXIF As DPEXIFLib.DPEXIFCtrl
            Dim anInfo As clImage
            Dim bkInfo As clImage
            Dim iProfileResult, iItems, iCount As Integer
            Dim sloadNext As String
            Dim sCaption As String
            Dim sTarget, sBackupTarget As String
            Dim fbInfo As System.IO.FileInfo
            Dim myPreview As Boolean
            Dim tLoadTime As TimeSpan = New TimeSpan(0)
            Dim tBytesMoved As Long = 0
            ' Starts True, so the Yes/No collision prompts below are bypassed and clashing targets
            ' get a new name from DP.dpMakeName without asking.
            Dim bAutoRename As Boolean = True
            Try
                CancelLoad = False
                LoadingCard = True
                wTemp = New dpWorkspace
                tmpEXIF = New DPEXIFLib.DPEXIFCtrlClass
                sloadNext = ""
                bkInfo = New clImage
                Dim bError As Boolean
                ' Holding the list lock for the whole import keeps other code that locks
                ' cfFileList from changing it mid-walk.
                SyncLock cfFileList
                    Dim fbinfoObject As Object
                    For Each fbinfoObject In cfFileList.Values
                        fbInfo = CType(fbinfoObject, System.IO.FileInfo)
                        If DP.Exiting Then Exit For
                        If CancelLoad Then
                            DP.dpLog("Card load cancelled by user", "", True)
                            Exit For
                        End If
                        DP.dpLog("Before Loadimages of: " + fbInfo.FullName, "", False)
                        resCode.gStats.ImageLoad(True)
                        bError = False
                        anInfo = New clImage
                        anInfo.Init(fbInfo.FullName, True)
                        LoadStats.FileCount = iItems
                        ' The percentage uses the count before this file. Example: the third of
                        ' ten files has iItems 2, so 2/10*100 = 20; VB's / divides in floating
                        ' point before CInt rounds.
                        LCCallback.Invoke("About to Load: " + fbInfo.FullName + ", image # " + (iItems + 1).ToString + " of " + cfFileList.Count.ToString, CInt((iItems / (cfFileList.Count) * 100)), LoadStats)
                        iItems = iItems + 1

                        Try

                            iCount = 0
                            ' With renaming, a zero MetaLoad result uses the pattern as is. Any
                            ' other result first sets the EXIF DateTime from the file's last write
                            ' time, so date parts of the pattern still have a value.
                            If RenameImages Then
                                DP.dpLog("Before Meta Load in LoadImages", "", False)
                                iCount = anInfo.MetaLoad(DP.DPDB.dbSession, True, False, False, True)
                                DP.dpLog("After Meta Load in LoadImages", "", False)
                                If iCount = 0 Then
                                    sTarget = System.IO.Path.Combine(TargetDirectory, fileCode.fileNamePattern(ImageRenameString, anInfo.Meta, anInfo.sFullPath) & System.IO.Path.GetExtension(anInfo.sFullPath))
                                Else
                                    anInfo.Meta.EXIF.DateTime = CStr(fbInfo.LastWriteTime)
                                    sTarget = System.IO.Path.Combine(TargetDirectory, fileCode.fileNamePattern(ImageRenameString, anInfo.Meta, anInfo.sFullPath) & System.IO.Path.GetExtension(anInfo.sFullPath))
                                End If
                            Else
                                DP.dpLog("Before Meta Load in LoadImages", "", False)
                                iCount = anInfo.MetaLoad(DP.DPDB.dbSession, True, False, False, True)
                                DP.dpLog("After Meta Load in LoadImages", "", False)
                                sTarget = System.IO.Path.Combine(TargetDirectory, fbInfo.Name)
                            End If
                            ' An empty rename pattern keeps the card's file name.
                            If System.IO.Path.GetFileNameWithoutExtension(sTarget) = "" Then sTarget = System.IO.Path.Combine(TargetDirectory, fbInfo.Name)
                            ' A collision is renamed when bAutoRename is set; if the user declines
                            ' the prompt, the file is skipped entirely.
                            If System.IO.File.Exists(sTarget) Then
                                If Not bAutoRename Then
                                    iCount = CInt(DevExpress.XtraEditors.XtraMessageBox.Show("The image: " & System.IO.Path.GetFileName(sTarget) & " already exists in your target folder. Do you want " + DP.SPLicense.AppName + " to rename this and any other conflicting images?", "Image Rename?", MessageBoxButtons.YesNo))
                                    If iCount = CInt(DialogResult.Yes) Then
                                        bAutoRename = True
                                    Else
                                        DevExpress.XtraEditors.XtraMessageBox.Show("File: " + fbInfo.FullName + " skipped.", "Skipped image", MessageBoxButtons.OK)
                                        Continue For
                                    End If
                                End If
                                If bAutoRename Then
                                    sTarget = DP.dpMakeName((System.IO.Path.GetDirectoryName(sTarget)), System.IO.Path.GetFileName(sTarget))
                                End If
                            End If
                            ' Route one: a backup copy, tagging, or both. Route two, the final
                            ' Else below, handles neither.
                            If BackupImages OrElse AutoTag Then
                                If BackupImages Then
                                    ' The backup keeps the target's final file name, so backup and
                                    ' target names match.
                                    sBackupTarget = System.IO.Path.Combine(BackupDirectory, System.IO.Path.GetFileName(sTarget))
                                    iCount = 0
                                    DP.dpLog("Before CopyTo/MoveTo of: " + fbInfo.FullName, "", True)
                                    Dim dtNowTicks As Date = Now
                                    Dim lStart As Long = dtNowTicks.Ticks
                                    If Not CopyImages Then
                                        ' Bit 1 of the file attributes is FileAttributes.ReadOnly.
                                        ' A read-only card file is copied to the backup location
                                        ' rather than moved.
                                        If (CInt(fbInfo.Attributes) And 1) > 0 Then
                                            fbInfo.CopyTo(sBackupTarget, True)
                                        Else
                                            fbInfo.MoveTo(sBackupTarget)
                                        End If
                                    Else
                                        fbInfo.CopyTo(sBackupTarget, True)
                                    End If
                                    dtNowTicks = Now
                                    Dim tsTimeSpan As TimeSpan = New TimeSpan(dtNowTicks.Ticks - lStart)
                                    tLoadTime = tLoadTime.Add(tsTimeSpan)
                                    tBytesMoved = tBytesMoved + fbInfo.Length
                                    DP.dpLog("After CopyTo/MoveTo of: " + fbInfo.FullName, "", True)
                                    Select Case iCount
                                        Case 0
                                        Case 9998
                                            'Failed to save because no metadata - Should not happen here
                                        Case Else
                                            DevExpress.XtraEditors.XtraMessageBox.Show("Error creating backup copy of image: " & fbInfo.FullName & " in folder: " & BackupDirectory, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                            bError = True
                                    End Select
                                    ' From here on, tagging and copying read from the backup file
                                    ' rather than from the card.
                                    bkInfo.Init(sBackupTarget, True)  'From now on, we will operate on the backup file rather than the original
                                Else 'Not BackupImages BUT AutoTag is true.
                                    ' Without a backup, tagging works on the card file itself, and
                                    ' bkInfo becomes the same object as anInfo.
                                    sBackupTarget = fbInfo.FullName
                                    bkInfo = anInfo
                                End If
                                If AutoTag Then
                                    Dim bWriteEXIF As Boolean
                                    bWriteEXIF = False
                                    Try
                                        Dim dtNowTicks As Date = Now
                                        Dim lStart As Long = dtNowTicks.Ticks
                                        ' A zero return from Open stops the whole import after a
                                        ' message box; the files already handled stay where they
                                        ' were moved.
                                        iCount = tmpEXIF.Open(sBackupTarget)
                                        If iCount = 0 Then
                                            DP.dpLog("Unable to open file: " + sBackupTarget + " to load it from card!", "", True)
                                            MsgBox("Had to stop loading images because could not read: " + sBackupTarget, MsgBoxStyle.Exclamation)
                                            Exit For
                                        End If
                                        dtNowTicks = Now
                                        Dim tsTimeSpan As TimeSpan = New TimeSpan(dtNowTicks.Ticks - lStart)
                                        tLoadTime = tLoadTime.Add(tsTimeSpan)
                                    Catch exOpen As Exception
                                        DP.dpEx(exOpen, "Unable to open: " + sBackupTarget + " for tagging.", False)
                                    End Try
                                    ' For JPEG files an existing EXIF block counts as a successful
                                    ' open. The camera model then decides whether an ICC profile
                                    ' is added (myPreview): the first two cases follow their own
                                    ' per-brand tag flags, the third group is profiled
                                    ' unconditionally and unknown models are not. Every recognised
                                    ' or unknown model gets its metadata written.
                                    If dpImaging.IsJPEG(sBackupTarget) Then
                                        If Not anInfo.Meta.EXIF Is Nothing Then
                                            iCount = 0
                                        End If
                                        If iCount = 0 Then
                                            'We successfully opened the target file
                                            Select Case UCase(anInfo.Meta.EXIF.Model)
                                                Case "NIKON D1"
                                                    If TagNikonImages Then
                                                        myPreview = True
                                                    Else
                                                        myPreview = False
                                                    End If
                                                    bWriteEXIF = True
                                                Case "CANON EOS-1D", "CANON EOS D30", "CANON EOS D60", "CANON EOS-1D MARK II", "CANON EOS-1D MARK II N", "CANON EOS 20D"
                                                    If TagCanonImages Then
                                                        myPreview = True
                                                    Else
                                                        myPreview = False
                                                    End If
                                                    bWriteEXIF = True
                                                Case "NIKON D1X", "NIKON D1H", "NIKON D100", "NIKON D70S", "NIKON D200", "NIKON D50", "NIKON D90", "NIKON D2H", "NIKON D70", "NIKON D2HS", "NIKON D2X"
                                                    myPreview = True
                                                    bWriteEXIF = True
                                                Case Else
                                                    myPreview = False
                                                    bWriteEXIF = True 'An unrecogized model. Insert xmp metadata in EXIF anyway
                                            End Select
                                            DP.dpLog("Profiling is: " + myPreview.ToString + " for image: ", bkInfo.sFullPath, True)
                                        Else
                                            'We did not open the target file
                                            myPreview = False
                                            bWriteEXIF = False
                                            tmpEXIF.Close()
                                        End If
                                    ElseIf DP.dpIsExt(sBackupTarget, "tif") Or DP.dpIsExt(sBackupTarget, "nef") Then
                                        If Not anInfo.Meta.EXIF Is Nothing Then
                                            iCount = 0
                                        End If
                                        If iCount = 0 Then
                                            myPreview = False
                                            bWriteEXIF = True
                                        Else
                                            myPreview = False
                                            bWriteEXIF = False
                                            tmpEXIF.Close()
                                        End If
                                    ElseIf dpImaging.IsCRW(sBackupTarget) Then
                                        myPreview = False
                                        If Not anInfo.Meta.EXIF Is Nothing Then
                                            iCount = 0
                                        End If
                                        bWriteEXIF = False
                                    Else
                                        myPreview = False
                                        bWriteEXIF = False
                                    End If
                                    ' Untaggable files are moved when neither copying nor backing
                                    ' up, and copied otherwise. Copy does not overwrite, so an
                                    ' existing target raises an error and marks the file as
                                    ' failed.
                                    If bWriteEXIF = False Then
                                        'a file type we cannot tag, so just move or copy it
                                        tmpEXIF.Close()
                                        sloadNext = sTarget
                                        Dim bLoadSuccessful As Boolean
                                        Dim strError As String
                                        bLoadSuccessful = False
                                        strError = ""

                                        Try
                                            DP.dpLog("Before CopyTo/MoveTo of: " + fbInfo.FullName, "", True)
                                            If Not CopyImages AndAlso Not BackupImages Then
                                                System.IO.File.Move(bkInfo.sFullPath, sTarget)
                                            Else
                                                System.IO.File.Copy(bkInfo.sFullPath, sTarget, False)
                                            End If
                                            DP.dpLog("After CopyTo/MoveTo of: " + fbInfo.FullName, "", True)
                                            bLoadSuccessful = True
                                        Catch exCopy As Exception
                                            DP.dpEx(exCopy, "Error Copying/Moving: " + anInfo.sFullPath, True)
                                            bLoadSuccessful = False
                                        End Try
                                        If bLoadSuccessful Then
                                            If Not strError Is Nothing AndAlso strError <> "" AndAlso strError <> sTarget Then sTarget = strError
                                            anInfo.MoveSidecars(sTarget, CopyImages)
                                        Else
                                            bError = True
                                        End If
                                    Else
                                        If AddPhotoInfo Then
                                            If anInfo.Meta.IPTC Is Nothing Then anInfo.Meta.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
                                            If tmpEXIF.IPTCFirstTag = 0 Then
                                                'This is when we currently have no IPTC data
                                                iCount = tmpEXIF.IPTCCreate
                                            End If
                                            If Not bError Then
                                                If AddPhotoInfo Then
                                                    If Not CustomCaption Then
                                                        iCount = tmpEXIF.IPTCInsertTag(110, Credit)
                                                        iCount = tmpEXIF.IPTCInsertTag(116, CopyRight)
                                                        anInfo.Meta.IPTC.Credit = Credit
                                                        anInfo.Meta.IPTC.Copyright = CopyRight
                                                    Else
                                                        Dim dbMeta As imageDB.ImageMetaData
                                                        dbMeta = New imageDB.ImageMetaData(DP.DPDB.dbSession)
                                                        'The macro does not have access to the IPTC data so we'll have to transfer this from the custom data
                                                        exifCode.IPTCWriteTags(tmpEXIF, dbMeta, CustomDataStruct, True, False, True)
                                                        anInfo.Meta.IPTC = CustomDataStruct.IPTC.Copy
                                                        If Not CustomDataStruct.XMP Is Nothing Then
                                                            anInfo.Meta.XMP = CustomDataStruct.XMP.Copy
                                                        End If
                                                        If Not CustomDataStruct.Keywords Is Nothing Then
                                                            anInfo.Meta.PopulateKeywords(CustomDataStruct.Keywords)
                                                        End If
                                                        If Not CustomDataStruct.Categories Is Nothing Then
                                                            anInfo.Meta.PopulateCategories(CustomDataStruct.Categories)
                                                        End If
                                                    End If
                                                End If

                                                ' The EXIF summary of the backup file becomes the
                                                ' caption, with ImageCaption prefixed when given,
                                                ' and is written to both the file's IPTC block and
                                                ' the metadata.
                                                If AddEXIFasIPTC Then
                                                    'Add all exif data to to IPTC as well.
                                                    bkInfo.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                                                    If Not bkInfo.Meta Is Nothing Then
                                                        sCaption = exifCode.exifShowInfo(bkInfo.Meta, True)
                                                        If ImageCaption <> "" Then
                                                            sCaption = ImageCaption & sCaption
                                                        End If
                                                        anInfo.Meta.IPTC.Caption = sCaption
                                                        iCount = tmpEXIF.IPTCInsertTag(120, sCaption)
                                                    End If
                                                Else
                                                    If ImageCaption <> "" Then
                                                        anInfo.Meta.IPTC.Caption = ImageCaption
                                                        iCount = tmpEXIF.IPTCInsertTag(120, ImageCaption)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' Profiles are added only when the camera model check
                                        ' above chose it.
                                        If AddICCProfile Then
                                            If myPreview Then
                                                anInfo.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                                                DP.dpLog("About to add profile to image: ", sBackupTarget, True)
                                                iProfileResult = ICC.ICCAddProfile(tmpEXIF, anInfo.Meta, ICC.iccStruct, System.IO.Path.GetFileName(sBackupTarget))
                                                DP.dpLog("Added profile to image: " & sBackupTarget & " with result: ", iProfileResult.ToString, True)
                                            End If
                                        End If
                                        ' The tagged image is saved to the target with SaveAs. A
                                        ' zero return means the save failed and a message is
                                        ' shown. The card original is deleted only after a
                                        ' successful save to a free target without CopyImages; a
                                        ' renamed save keeps the original.
                                        sloadNext = sTarget
                                        If System.IO.File.Exists(sloadNext) Then
                                            If Not bAutoRename Then
                                                iCount = CInt(DevExpress.XtraEditors.XtraMessageBox.Show("The image: " & System.IO.Path.GetFileName(sTarget) & " already exists in your target folder. Do you want " + DP.SPLicense.AppName + " to rename this and any other conflicting images?", "Rename Images?", MessageBoxButtons.YesNo))
                                                If iCount = CInt(DialogResult.Yes) Then
                                                    bAutoRename = True
                                                Else
                                                    'We should put an error message for the user to go see the error log at this point
                                                End If
                                            End If
                                            If bAutoRename Then
                                                sloadNext = DP.dpMakeName((System.IO.Path.GetDirectoryName(sTarget)), System.IO.Path.GetFileName(sTarget))
                                                iCount = tmpEXIF.SaveAs(sloadNext)
                                                If iCount = 0 Then
                                                    DevExpress.XtraEditors.XtraMessageBox.Show("Unable to store image in file: " & sloadNext)
                                                Else
                                                    anInfo.MoveSidecars(sloadNext, CopyImages)
                                                End If
                                            End If 'AutoRename
                                        Else
                                            Dim tStart As TimeSpan
                                            Dim dtNowTicks As Date = Now

                                            tStart = New TimeSpan(dtNowTicks.Ticks)
                                            Try
                                                iCount = tmpEXIF.SaveAs(sloadNext)
                                                dtNowTicks = CDate(Now)
                                                Dim tsTimeSpan As TimeSpan = New TimeSpan(dtNowTicks.Ticks - tStart.Ticks)
                                                tLoadTime = tLoadTime.Add(tsTimeSpan)
                                                tBytesMoved = tBytesMoved + fbInfo.Length
                                                If iCount = 0 Then
                                                    DevExpress.XtraEditors.XtraMessageBox.Show("Unable to store image in file: " & sloadNext)
                                                Else
                                                    anInfo.MoveSidecars(sloadNext, CopyImages)
                                                    If Not CopyImages Then
                                                        tmpEXIF.Close()
                                                        Try
                                                            If System.IO.File.Exists(anInfo.sFullPath) Then anInfo.DeleteFile(False)
                                                        Catch ex As Exception
                                                            DP.dpEx(ex, "Didn't find original file: " + anInfo.sFullPath + " to delete.", False)
                                                        End Try
                                                    End If 'Copy Images
                                                End If 'Save successful
                                            Catch ex As Exception
                                                DP.dpEx(ex, "Failed to save transferred image: " + sloadNext, False)
                                            End Try
                                        End If
                                        ' The file opened for tagging is closed on every path
                                        ' through the tagging branch.
                                        tmpEXIF.Close()
                                    End If 'can taginfile
                                Else 'Not AutoTag
                                    sloadNext = sTarget
                                    If System.IO.File.Exists(sloadNext) Then
                                        If Not bAutoRename Then
                                            iCount = CInt(DevExpress.XtraEditors.XtraMessageBox.Show("The image: " & System.IO.Path.GetFileName(sTarget) & " already exists in your target folder. Do you want " + DP.SPLicense.AppName + " to rename this and any other conflicting images?", "Rename Images", MessageBoxButtons.YesNo))
                                            If iCount = CInt(DialogResult.Yes) Then
                                                bAutoRename = True
                                            Else
                                                'We should put an error message for the user to go see the error log at this point
                                            End If
                                        End If
                                        If bAutoRename Then
                                            sloadNext = DP.dpMakeName((System.IO.Path.GetDirectoryName(sTarget)), System.IO.Path.GetFileName(sTarget))
                                            System.IO.File.Copy(sBackupTarget, sloadNext, False)
                                            anInfo.MoveSidecars(sloadNext, CopyImages)
                                        Else
                                            'DON'T DO ANYTHING BECAUSE WE ARE BEING UNSAFE!
                                        End If
                                    Else
                                        Dim bSuccess As Boolean
                                        bSuccess = False
                                        Try
                                            System.IO.File.Copy(sBackupTarget, sloadNext, False)
                                            bSuccess = True
                                        Catch ex As Exception
                                            DP.dpEx(ex, "Error Copying: " + sBackupTarget + " to: " + sloadNext, True)
                                        End Try
                                        If bSuccess Then anInfo.MoveSidecars(sloadNext, CopyImages)
                                    End If
                                End If
                            Else  'Backup images not chosen and not AutoTag
                                If CopyImages = False Then
                                    sloadNext = sTarget
                                    If System.IO.File.Exists(sloadNext) Then
                                        If Not bAutoRename Then
                                            iCount = CInt(DevExpress.XtraEditors.XtraMessageBox.Show("The image: " & System.IO.Path.GetFileName(sTarget) & " already exists in your target folder. Do you want " + DP.SPLicense.AppName + " to rename this and any other conflicting images?", "Rename?", MessageBoxButtons.YesNo))
                                            If iCount = CInt(DialogResult.Yes) Then
                                                bAutoRename = True
                                            Else
                                                'We should put an error message for the user to go see the error log at this point
                                            End If
                                        End If
                                        If bAutoRename Then
                                            sloadNext = DP.dpMakeName((System.IO.Path.GetDirectoryName(sTarget)), System.IO.Path.GetFileName(sTarget))
                                            Try
                                                Dim tStart As TimeSpan
                                                Dim dtNowTicks As Date = Now

                                                tStart = New TimeSpan(dtNowTicks.Ticks)

                                                fbInfo.MoveTo(sloadNext)
                                                dtNowTicks = CDate(Now)
                                                Dim tsTimeSpan As TimeSpan = New TimeSpan(dtNowTicks.Ticks - tStart.Ticks)
                                                tLoadTime = tLoadTime.Add(tsTimeSpan)
                                                tBytesMoved = tBytesMoved + fbInfo.Length
                                                anInfo.MoveSidecars(sloadNext, CopyImages)
                                                ' If a moved file is not found at its new name, the
                                                ' import stops at once. The completion callback is
                                                ' skipped, but Finally still clears LoadingCard.
                                                If Not System.IO.File.Exists(sloadNext) Then
                                                    'Error moving file?
                                                    DevExpress.XtraEditors.XtraMessageBox.Show("Windows moved file: " + fbInfo.FullName + " to: " + sloadNext + " but it is not there! Aborting Card Load.", "Abort", MessageBoxButtons.OK)
                                                    Exit Sub
                                                End If
                                            Catch ex As Exception
                                                DP.dpEx(ex, "Moving file: " + fbInfo.FullName + " to: " + sloadNext, True)
                                            End Try
                                        Else
                                            'DON'T DO ANYTHING BECAUSE THIS IS UNSAFE!
                                        End If
                                    Else
                                        Try
                                            Dim dtNowTicks As Date
                                            dtNowTicks = Now
                                            Dim tStart As Long = dtNowTicks.Ticks
                                            fbInfo.MoveTo(sloadNext)
                                            dtNowTicks = Now
                                            Dim tsTimeSpan As TimeSpan = New TimeSpan(dtNowTicks.Ticks - tStart)
                                            tLoadTime = tLoadTime.Add(tsTimeSpan)
                                            tBytesMoved = tBytesMoved + fbInfo.Length
                                            anInfo.MoveSidecars(sloadNext, CopyImages)
                                        Catch ex As Exception
                                            DP.dpEx(ex, "Error moving: " + anInfo.sFullPath + " to: " + sloadNext, True)
                                        End Try
                                    End If
                                Else 'Copyimages is true and not Backupimages and NOT AutoTag
                                    sloadNext = sTarget
                                    If System.IO.File.Exists(sloadNext) Then
                                        If Not bAutoRename Then
                                            iCount = CInt(DevExpress.XtraEditors.XtraMessageBox.Show("The image: " & System.IO.Path.GetFileName(sTarget) & " already exists in your target folder. Do you want " + DP.SPLicense.AppName + " to rename this and any other conflicting images?", "Rename?", MessageBoxButtons.YesNo))
                                            If iCount = CInt(DialogResult.Yes) Then
                                                bAutoRename = True
                                            Else
                                                'We should put an error message for the user to go see the error log at this point
                                            End If
                                        End If
                                        If bAutoRename Then
                                            sloadNext = DP.dpMakeName((System.IO.Path.GetDirectoryName(sTarget)), System.IO.Path.GetFileName(sTarget))
                                            Try
                                                Dim tStart As TimeSpan
                                                Dim dtNowTicks As Date = Now
                                                tStart = New TimeSpan(dtNowTicks.Ticks)
                                                fbInfo.CopyTo(sloadNext, False)
                                                dtNowTicks = CDate(Now)
                                                Dim tsTimeSpan As TimeSpan = New TimeSpan(dtNowTicks.Ticks - tStart.Ticks)
                                                tLoadTime = tLoadTime.Add(tsTimeSpan)
                                                tBytesMoved = tBytesMoved + fbInfo.Length
                                                anInfo.MoveSidecars(sloadNext, CopyImages)
                                            Catch ex As Exception
                                                DP.dpEx(ex, "Error Copying: " + fbInfo.FullName + " to: " + sloadNext, True)
                                            End Try
                                        Else
                                            'DON'T DO ANYTHING BECAUSE IT IS UNSAFE!
                                        End If
                                    Else
                                        Try
                                            Dim dtNowTicks As Date = Now
                                            Dim tStart As Long = dtNowTicks.Ticks
                                            DP.dpLog("Before CopyTo/MoveTo of: " + fbInfo.FullName, "", True)
                                            fbInfo.CopyTo(sloadNext, False)
                                            dtNowTicks = Now
                                            Dim tsTimeSpan As TimeSpan = New TimeSpan(dtNowTicks.Ticks - tStart)
                                            tLoadTime = tLoadTime.Add(tsTimeSpan)
                                            tBytesMoved = tBytesMoved + fbInfo.Length
                                            DP.dpLog("After CopyTo/MoveTo of: " + fbInfo.FullName, "", True)
                                            anInfo.MoveSidecars(sloadNext, CopyImages)
                                            DP.dpLog("After Sidecar CopyTo/MoveTo of: " + fbInfo.FullName, "", True)
                                        Catch ex As Exception
                                            DP.dpEx(ex, "Error2 Copying: " + fbInfo.FullName + " to: " + sloadNext, True)
                                        End Try
                                    End If
                                End If
                            End If

                            ' The image now points at its final location, and its metadata is
                            ' refreshed and saved under that path.
                            anInfo.sFullPath = sloadNext
                            If Not anInfo.Meta Is Nothing Then
                                anInfo.Meta.FullPath = sloadNext
                                anInfo.Meta.ReloadVolatileData()
                                anInfo.MetaSave(True)
                            End If
                        Catch ex As Exception
                            ' A failure on one file is logged and the import moves on to the next.
                            DP.dpEx(ex, "Error moving image: " + fbInfo.FullName + " to: " + sloadNext + " from card.", True)
                        End Try

                    Next
                End SyncLock  'the files array should be synchronized
                ' Totals cover only the time and bytes of transfers that were timed above.
                LoadStats.MoveTime = tLoadTime
                LoadStats.BytesMoved = tBytesMoved
                LoadStats.FileCount = iItems
                If CancelLoad Then
                    LCCallback.Invoke("Canceled Loading Images to: " + TargetDirectory + " after: " + iItems.ToString + " images.", -101, LoadStats)
                Else
                    LCCallback.Invoke("Finished Loading " + iItems.ToString + " images to: " + TargetDirectory, -100, LoadStats)
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Failed in background load card", False)
            Finally
                ' Runs after completion, cancellation, an early Exit Sub or an exception, so the
                ' Shared flag never stays set after LoadCard returns.
                LoadingCard = False
            End Try
        End Sub
        ''' <summary>
        ''' Passed to LCCallback with every progress report and at the end; FileCount, BytesMoved
        ''' and MoveTime are the fields filled here.
        ''' </summary>
        Friend Structure LoadingStats
            Public Card As String
            Public FileCount As Integer
            Public BytesMoved As Long
            Public TimeElapsed As TimeSpan
            Public MoveTime As TimeSpan
        End Structure
    End Class
    ''' <summary>
    ''' Deferred metadata writes in two stages. AddFile records an object key in a synchronized list
    ''' that any thread may call. WriteMetaDataTask moves those keys into an XPCollection of
    ''' ImageMetaData objects, then writes one object per loop pass and sleeps when none are left.
    ''' </summary>
    Friend Class BackgroundWriteMetaData
        Private Shared mvar_DirtyFileList As System.Collections.SortedList
        Private Shared pList As System.Collections.SortedList
        ''' <summary>
        ''' Created on first access. pList is the plain list underneath and mvar_DirtyFileList its
        ''' synchronized wrapper, which every caller uses.
        ''' </summary>
        Private Shared ReadOnly Property DirtyFileList() As System.Collections.SortedList
            Get
                If mvar_DirtyFileList Is Nothing Then
                    pList = New SortedList
                    mvar_DirtyFileList = System.Collections.SortedList.Synchronized(pList)
                End If
                Return mvar_DirtyFileList
            End Get
        End Property
        Private Shared mvar_DirtyFiles As DevExpress.Xpo.XPCollection = Nothing
        ''' <summary>
        ''' On first access loads every ImageMetaData row whose WriteState field equals 1. If
        ''' building the collection throws, the field stays Nothing and the next access tries again.
        ''' </summary>
        Private Shared ReadOnly Property DirtyFiles() As DevExpress.Xpo.XPCollection
            Get
                If mvar_DirtyFiles Is Nothing Then
                    Try
                        Dim selOp As New DevExpress.Data.Filtering.BinaryOperator("WriteState", 1, DevExpress.Data.Filtering.BinaryOperatorType.Equal)
                        mvar_DirtyFiles = New DevExpress.Xpo.XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), selOp, Nothing)
                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to get DirtyFiles Object", False)
                    End Try
                End If
                Return mvar_DirtyFiles
            End Get
        End Property
        ''' <summary>
        ''' Marks the metadata as needing a write and records its OID, keyed by itself. The indexer
        ''' returns Nothing for a missing key, so a second call for the same object adds nothing.
        ''' The writer is not woken here; backgroundCreateWriteMetaDataThread does that.
        ''' </summary>
        Public Shared Sub AddFile(ByVal eMeta As imageDB.ImageMetaData)
            eMeta.WriteState = imageDB.ImageSyncState.Write
            Try
                DP.dpLog("Added file for background metadata write: " & eMeta.FullPath, "", True)
                If DirtyFileList.Item(eMeta.OID) Is Nothing Then DirtyFileList.Add(eMeta.OID, eMeta.OID)
            Catch ex As Exception
                DP.dpEx(ex, "Failed to add file: " & eMeta.FullPath & " to background write.", True)
            End Try
        End Sub
        ''' <summary>
        ''' Interrupts the writer so it wakes from its infinite Sleep and re-checks DP.Exiting.
        ''' </summary>
        Public Shared Sub Shutdown()
            If Not Background.backWriteMetaDataThread Is Nothing Then Background.backWriteMetaDataThread.Interrupt()
        End Sub
        ''' <summary>
        ''' Each loop pass drains new keys into DirtyFiles, then writes the first dirty object and
        ''' removes it. Writing one at a time lets keys added in between join the queue before the
        ''' next write. With nothing to write it posts a status and sleeps until interrupted. When
        ''' DP.Exiting is set it records that in the static bExiting and returns, and any later call
        ''' returns at once.
        ''' </summary>
        Public Shared Sub WriteMetaDataTask()
            Static bExiting As Boolean
            If bExiting Then Exit Sub
            Do While 1 = 1
                If Not DirtyFileList Is Nothing AndAlso DirtyFileList.Count > 0 Then
                    ' Walking backwards keeps the remaining indices valid while entries are
                    ' removed during the walk.
                    For i As Integer = DirtyFileList.Count - 1 To 0 Step -1
                        Try
                            Dim d As imageDB.ImageMetaData
                            ' The stored value equals the key, so it both fetches the object and
                            ' later removes its own entry. A key whose object no longer exists is
                            ' dropped without a write.
                            Dim Index As Integer = CInt(DirtyFileList.GetByIndex(i))
                            d = CType(DP.DPDB.dbSession.GetObjectByKey(GetType(imageDB.ImageMetaData), Index), imageDB.ImageMetaData)
                            If Not d Is Nothing Then
                                DirtyFiles.Add(d)
                            End If
                            DirtyFileList.Remove(Index)
                        Catch ex As Exception
                            DP.dpEx(ex, "Failed to add file to Dirty File Collection", False)
                        End Try
                    Next
                End If
                Try
                    If Not DirtyFiles Is Nothing AndAlso DirtyFiles.Count > 0 AndAlso Not DP.Exiting Then 'we have metadata to write
                        WriteMetaData(CType(DirtyFiles(0), imageDB.ImageMetaData))
                        DirtyFiles.Remove(DirtyFiles(0))
                    Else
                        If DP.Exiting Then
                            bExiting = True
                            Exit Do
                        Else
                            backSetStatus("", "", "Finished Background update.", True, True)
                            ' Waits until Shutdown or backgroundCreateWriteMetaDataThread
                            ' interrupts the thread; the interrupt is caught below and the loop
                            ' runs again.
                            System.Threading.Thread.Sleep(Threading.Timeout.Infinite)
                        End If
                    End If
                Catch ex As Threading.ThreadInterruptedException
                    DP.dpLog("Background Meta Write got interrupted!", ex.Message, False)
                Catch ex As Exception
                    DP.dpEx(ex, "In Meta Write Task", False)
                End Try
            Loop
        End Sub
        ''' <summary>
        ''' Writes the metadata into the image file, marks it Synced and saves it to the database.
        ''' If that save throws, the object is reloaded from the session, marked Synced again and
        ''' saved once more; a second failure is caught by the outer handler and logged.
        ''' </summary>
        Public Shared Sub WriteMetaData(ByVal eMeta As imageDB.ImageMetaData)
            Try
                exifCode.WriteMetaDataToFile(eMeta, False, False, DP.DPDB.dbSession)
                eMeta.WriteState = imageDB.ImageSyncState.Synced
                'For the new database, save this immediately
                eMeta.WriteState = imageDB.ImageSyncState.Synced
                Try
                    eMeta.MetaSafeSave(True)
                Catch ex As Exception
                    eMeta.Reload()
                    eMeta.WriteState = imageDB.ImageSyncState.Synced
                    eMeta.MetaSafeSave(True)
                End Try
                backSetStatus("", "", "Background update: " + eMeta.FileTitle, True, True)
            Catch ex As Exception
                DP.dpEx(ex, "Failed to do background write for meta", False)
            End Try

        End Sub
    End Class

    ''' <summary>
    ''' Signature for foreSetStatus, used so BeginInvoke can pass the three status strings to the UI
    ''' thread.
    ''' </summary>
    Public Delegate Sub foreSetStatusDelegate(ByVal l As String, ByVal m As String, ByVal r As String)

    ' this procedure sets the main window status bar, switching to the UI thread when needed
    Public Sub backSetStatus(ByVal sLeft As String, ByVal sMiddle As String, Optional ByVal sRight As String = "", Optional ByVal bBackground As Boolean = False, Optional ByVal bRefresh As Boolean = False)
        ' A reentrancy guard shared by every thread. While one call is running, calls from any
        ' other thread return at once, so their messages are dropped rather than queued.
        Static bReset As Boolean
        If fMain Is Nothing Then Exit Sub
        If bReset Then Exit Sub
        bReset = True
        Try
            ' A worker thread posts the update with BeginInvoke and does not wait for the UI. The
            ' UI thread sets the status directly.
            If fMain.InvokeRequired Then
                Try
                    Dim d As New foreSetStatusDelegate(AddressOf foreSetStatus)
                    Dim o As Object() = New Object(2) {}
                    o(0) = sLeft
                    o(1) = sMiddle
                    o(2) = sRight
                    fMain.BeginInvoke(d, o)
                Catch ex As Threading.ThreadInterruptedException
                    DP.dpEx(ex, "Okay error woken up thread", False)
                Catch ex As Exception
                    DP.dpEx(ex, "In Invoke of status bar", False)
                End Try
            Else
                fMain.SetMainStatus(sLeft, sMiddle, sRight)
            End If
        Catch ex As Exception
            DP.dpEx(ex, "In setting status bar", False)
        Finally
            If bRefresh Then DP.dpDoEvents()
            bReset = False
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the UI thread through BeginInvoke. It keeps its own reentrancy guard and does
    ''' nothing if it finds itself off the UI thread.
    ''' </summary>
    Private Sub foreSetStatus(ByVal sLeft As String, ByVal sMiddle As String, ByVal sRight As String)
        ' this procedure sets the main window status bar on the UI thread
        Static bReset As Boolean
        If bReset Then Exit Sub
        bReset = True
        Try
            If fMain.InvokeRequired Then Exit Sub
            fMain.SetMainStatus(sLeft, sMiddle, sRight)
        Catch ex As Exception
            DP.dpEx(ex, "Error in foreground status", False)
        Finally
            bReset = False
        End Try
    End Sub


    ''' <summary>
    ''' Reads a cell's user data, under the same ImgList lock as the painting code. Off the
    ''' control's thread the method is called by reflection; on it, directly. The cell number is
    ''' passed as a Short. Any failure is logged and returns -1, so callers can tell an error from
    ''' the default 0.
    ''' </summary>
    Public Function backGetCellUserData(ByRef cImgList As AxIMGLISTLib.AxImgList, ByVal iCell As Integer) As Integer
        Dim iNum As Integer = 0
        Try
            Dim [Type] As System.Type
            Dim myGetCellUserData As System.Reflection.MethodInfo
            Dim myGetCellUserDataParameters() As Object
            If cImgList.InvokeRequired Then
                [Type] = cImgList.GetType
                myGetCellUserData = [Type].GetMethod("GetCellUserData")
                ReDim myGetCellUserDataParameters(myGetCellUserData.GetParameters.Length - 1)
                myGetCellUserDataParameters(0) = CShort(iCell)
                SyncLock frmMain.pubImages.ImgList
                    iNum = CInt(myGetCellUserData.Invoke(cImgList, myGetCellUserDataParameters))
                End SyncLock
            Else
                SyncLock frmMain.pubImages.ImgList
                    iNum = cImgList.GetCellUserData(CShort(iCell))
                End SyncLock
            End If
            Return iNum
        Catch ex As Exception
            DP.dpLog("ERROR Getting cell data for: " & CStr(iCell) & " :: ", ex.Message & vbCr & ex.StackTrace, True)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Records the requested image, then starts the load thread or signals it. A newly started
    ''' thread needs no signal because it checks m_LoadImageDesired before waiting. A request made
    ''' during a load is picked up when that load finishes and finds the name changed.
    ''' </summary>
    Public Sub backgroundCreateLoadImageThread(ByRef sSetname As String, ByVal sImageName As String)
        Static bBackLearningFaces As Boolean
        Try
            m_LoadImageDesired = sImageName
            If backLoadImageThread Is Nothing Then
                backLoadImageThreadStart = New ThreadStart(AddressOf backgroundLoadImage)
                backLoadImageThread = New Thread(backLoadImageThreadStart)
                backLoadImageThread.Name = "LoadImageThread"
                backLoadImageThread.IsBackground = True
                backLoadImageThread.Priority = ThreadPriority.Normal
                backLoadImageThread.ApartmentState = ApartmentState.STA
                backLoadImageThread.Start()
                DP.dpLog("Started Background Load Image thread with image: ", sImageName, True)
            Else
                ' If the thread is busy, the auto-reset event stays signalled until its next
                ' WaitOne.
                zBackNeedLoad.Set()  'signal we have thread to process
            End If
            bBackLearningFaces = True
        Catch ex As Exception
            DP.dpLog("Error creating light table thread", ex.Message, True)
        End Try
    End Sub
End Module
End Namespace
