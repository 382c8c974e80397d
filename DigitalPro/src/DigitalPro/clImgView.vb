' Drives the light-table grid, an AxImgList control, for a disk folder or a set of catalog
' records, and keeps ImgCollection in step with the cells. DisplayFolder lists the image files and
' sorts them. It queries the catalog for the folder in the same order and pairs files with
' records. It hides raw files that have a JPEG twin, numbers the remaining images from 1 and hands
' ImgCollection to DisplayCreatedCollection. That method writes caption-only cells and starts a
' background thread that fills in thumbnails through SetCell and PaintCell. Each cell's user data
' holds the image number, which dpKey turns into the ImgCollection key, and its user string holds
' the full path. Selection commands read these back through GetSelected, and every control call
' runs under a lock on frmMain.pubImages.ImgList.
Imports System.IO
Imports System.Text
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Xpo
Imports DevExpress.Xpo.DB
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports DigitalPro.dpImaging

Namespace DigitalPro
Friend Class clImgView

    ''' <summary>
    ''' Glyph values double as glyph slot numbers. initGlyphs registers each image of
    ''' fMain.lstGlyphs under its list index. PaintGlyph passes the enum value as both glyph
    ''' arguments of SetCellGlyph. GlyphHit maps a clicked number back to a properties tab, popup or
    ''' audio playback. Changing a value therefore changes both the picture shown and the action
    ''' taken on a click.
    ''' </summary>
    Enum GlyphNumber As Short
        glyph_exif = 18
        glyph_iptc = 17
        glyph_gps = 10
        glyph_log = 16
        glyph_flash = 15
        glyph_ecomp = 14
        glyph_tone = 13
        glyph_audio = 9
        glyph_raw = 8
        glyph_low_tone = 21
        glyph_no_exif = 26
        glyph_xmp_sidecar = 12
        glyph_xmp_segment = 20
    End Enum

    ''' <summary>
    ''' These are the sort orders DisplayFolder understands. Each one picks a comparer for the
    ''' on-disk file array and a matching XPO sort for the catalog query. SORT_PRIORITY_DESCENDING
    ''' is first sorted by name and then reordered by comparePriority. The two capture orders take
    ''' their display order from the catalog query rather than from the file array.
    ''' </summary>
    Public Enum SortOrderValue
        SORT_NAME_ASCENDING
        SORT_NAME_DESCENDING
        SORT_DATE_ASCENDING
        SORT_DATE_DESCENDING
        SORT_CAPTURE_DESCENDING
        SORT_CAPTURE_ASCENDING
        SORT_PRIORITY_DESCENDING
        SORT_FILE_TYPE_DESCENDING
    End Enum

    ''' <summary>
    ''' DisplayFolder and FindMeta both read this value. FindMeta's pairing walk assumes the file
    ''' array and the catalog query were sorted by the same order, so the value should change only
    ''' before a call to DisplayFolder.
    ''' </summary>
    Friend SortOrder As SortOrderValue
    Private p_Images As DevExpress.Xpo.XPCollection

    ''' <summary>
    ''' This is the XPO collection of catalog records for the folder being shown. DisplayFolder
    ''' replaces it on each full reload and sets it to Nothing when the folder holds no image files.
    ''' </summary>
    Friend Property imageCollection() As DevExpress.Xpo.XPCollection
        Get
            imageCollection = p_Images
        End Get
        Set(ByVal Value As DevExpress.Xpo.XPCollection)
            p_Images = Value
        End Set
    End Property

    ''' <summary>
    ''' gDesiredHorizontalSpacing becomes the control's CellSpacing, and gMinSlideWidth caps how
    ''' many columns fit. SCROLL_BAR_WIDTH is spread across the columns when a cell is sized.
    ''' SetCell takes cCellBorder off the cell size before fitting a thumbnail.
    ''' </summary>
    Private Const gDesiredHorizontalSpacing As Short = 3
    Private Const gDesiredVerticalSpacing As Short = 3
    Private Const gDesiredSlidesWide As Short = 5
    Private Const gDesiredSlidesHigh As Short = 4
    Private Const gMinSlideWidth As Short = 128
    Private Const gMinSlideHeight As Short = 84
    Private Const gSlideEdges As Short = 30
    Private Const gSlideTopBottom As Short = 25
    Private Const SCROLL_BAR_WIDTH As Short = 20
    Private Const cCellBorder As Short = 3

    ''' <summary>
    ''' This is the default light-table background, mid gray. BindToDisplay falls back to it when no
    ''' colour is stored in the settings.
    ''' </summary>
    Private gSlideBackground As Integer
    ''' <summary>
    ''' SetDisplayParameters computes the column count and the cell width and height.
    ''' DisplayCreatedCollection passes the width and height to ImgList.SetDimensions.
    ''' </summary>
    Dim mvarCalcCols As Integer
    Dim mvarVertical As Integer
    Dim mvarHorizontal As Integer

    ''' <summary>
    ''' This is the folder last loaded by DisplayFolder. ExploreFolder reloads it, and DisplayFolder
    ''' compares a new path against it to decide whether a new DirectoryInfo is needed.
    ''' </summary>
    Dim currentPath As String

    Friend Property proofProfile() As String
        Get
            proofProfile = mvarProofProfile
        End Get
        Set(ByVal Value As String)
            mvarProofProfile = Value
        End Set
    End Property

    ''' <summary>
    ''' mvarpImages backs ImgCollection. The constructor points it at a synchronized wrapper of
    ''' mvarpRawImages, and DisplayCollection can later replace it with a list supplied by the
    ''' caller.
    ''' </summary>
    Dim mvarpImages As SortedList
    Dim mvarpDefImages As SortedList
    Dim mvarpRawImages As SortedList
    ''' <summary>
    ''' This is the main form passed to BindToDisplay. DisplayCreatedCollection reads its
    ''' light-table buttons, so BindToDisplay has to run before anything is displayed.
    ''' </summary>
    Dim m_mainform As frmMain
    Dim mvarimgList As AxIMGLISTLib.AxImgList
    Dim bOkaytoDisplay As Boolean = False
    ''' <summary>
    ''' This flag stops DisplayFolder from running twice at once. It is set on entry and cleared on
    ''' every exit path after that point, so a nested call returns False instead of rebuilding the
    ''' collection in the middle of a load.
    ''' </summary>
    Private bInShow As Boolean

    ' Files in The Specified Folder
    Dim mvarFileFolder As System.IO.DirectoryInfo
    Dim mvarProofProfile As String

    ''' <summary>
    ''' This is the priority threshold of the current display. ReDisplay stores the requested
    ''' filter, DisplayFolder resets it to 0 when a folder is opened, and GetAll leaves out
    ''' catalogued images below it.
    ''' </summary>
    Private iPriorityFilter As Integer

    Public Property FileFolder() As System.IO.DirectoryInfo
        Get

            If IsReference(mvarFileFolder) Then
                FileFolder = mvarFileFolder
            Else
                FileFolder = mvarFileFolder
            End If
        End Get
        Set(ByVal Value As System.IO.DirectoryInfo)

            If IsReference(Value) Then
                mvarFileFolder = Value
            Else
                mvarFileFolder = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' DisplayImages sets this to the catalog collection behind a "Virtual" display.
    ''' DeleteCollection removes records from it when the user removes images from the view only.
    ''' </summary>
    Friend catalogCollection As DevExpress.Xpo.XPCollection
    ''' <summary>
    ''' The value is "Folder" after DisplayFolder loads a path and "Virtual" after DisplayImages.
    ''' DeleteCollection uses it to choose its confirmation dialog and to decide whether files are
    ''' deleted.
    ''' </summary>
    Private displayMode As String

    ''' <summary>
    ''' Reloads the last folder shown. It does nothing if no folder has been shown yet or if that
    ''' folder no longer exists on disk.
    ''' </summary>
    Friend Sub ExploreFolder()

        If currentPath <> "" Then
            If System.IO.Directory.Exists(currentPath) Then
                RunFolder(currentPath)
            End If
        End If

    End Sub

    Friend Property ImgList() As AxIMGLISTLib.AxImgList
        Get
            ImgList = mvarimgList
        End Get
        Set(ByVal Value As AxIMGLISTLib.AxImgList)
            mvarimgList = Value
        End Set
    End Property

    Private aDirectory() As System.IO.FileSystemInfo

    Private aFilesOnly As FileSystemInfo
    Private aFiles() As FileInfo
    ''' <summary>
    ''' SelectCells refreshes this after each selection change, so it mirrors the cells currently
    ''' selected.
    ''' </summary>
    Friend mSelectedImages As New SortedList
    Private hiddenCollection As New SortedList
    Private hashCollection As New Collections.Hashtable

    ''' <summary>
    ''' This is the image collection the grid shows. Each key is dpKey of the image's 1-based
    ''' display number, and each cell's user data holds that number. GetImageObject, GetSelected,
    ''' EditSelected and RotateSelected rely on this link to find the image behind a cell.
    ''' </summary>
    Friend Property ImgCollection() As SortedList
        Get
            ImgCollection = mvarpImages
        End Get
        Set(ByVal Value As SortedList)
            mvarpImages = Value
        End Set
    End Property

    Private mvar_ShowFileExtensions As Boolean = True
    Private mvar_ExtensionsInit As Boolean = False

    Private Keywords As DevExpress.Xpo.XPCollection

    ''' <summary>
    ''' The value is read lazily. The first get loads the "ShowExtension" setting, where the default
    ''' "1" or any value above zero means show, and caches it. The setter changes only the cached
    ''' value and writes nothing back to the settings.
    ''' </summary>
    Friend Property ShowFileExtensions() As Boolean
        Get

            If Not mvar_ExtensionsInit Then
                If Val(GetSetting(DP.SPLicense.RegName, "Settings", "ShowExtension", "1")) > 0 Then
                    mvar_ShowFileExtensions = True
                Else
                    mvar_ShowFileExtensions = False
                End If

                mvar_ExtensionsInit = True
            End If

            ShowFileExtensions = mvar_ShowFileExtensions
        End Get
        Set(ByVal Value As Boolean)
            mvar_ShowFileExtensions = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the first caption line. When ratings are displayed and the image has IPTC metadata,
    ''' the line starts with a five-character rating field; otherwise it starts with Str of the
    ''' image's display number. The title follows, with or without its extension. For rating 3 and
    ''' title IMG_1.jpg the result is "***   IMG_1.jpg". A rating outside 0 to 5, or a fraction such
    ''' as 2.5, shows " low ".
    ''' </summary>
    Public Function MakeCaption(ByRef cell As Integer, ByRef tmpImage As clImage) As String
        Dim numStars As String

        If DP.dpSettings_Renamed.bDisplayRatings AndAlso (Not tmpImage.Meta Is Nothing) AndAlso (Not tmpImage.Meta.IPTC Is Nothing) Then
            Dim rating As Double = Val(tmpImage.Meta.Rating)

            If rating = 0 Then
                numStars = " --- "
            ElseIf rating = 5 Then
                numStars = "*****"
            ElseIf rating = 4 Then
                numStars = "**** "
            ElseIf rating = 3 Then
                numStars = "***  "
            ElseIf rating = 2 Then
                numStars = "**   "
            ElseIf rating = 1 Then
                numStars = "*    "
            Else
                numStars = " low "
            End If
        Else
            numStars = Str(tmpImage.lIndex)
        End If

        If ShowFileExtensions Then
            MakeCaption = numStars & " " & tmpImage.sTitle
        Else
            MakeCaption = numStars & " " & Path.GetFileNameWithoutExtension(tmpImage.sTitle)
        End If

    End Function

    ''' <summary>
    ''' Builds the multi-line caption, with lines joined by vbCr. The lines are the MakeCaption
    ''' line, the date and time, the size in bytes, shutter and aperture when both are known, and
    ''' camera make and model. Date and size come from the file on disk when there is no record or
    ''' no stored time and at least two caption lines are shown; otherwise they come from the
    ''' catalog record.
    ''' </summary>
    Public Function MakeCaptionLong(ByVal cell As Integer, ByVal tmpimage As clImage) As String

        Dim sCaption As String
        Dim sExtraCaption As String
        Dim timeModified As Date = New Date
        Dim timeModAsLocal As Date
        Dim sMake As String
        Dim fInfo As FileInfo
        Dim timeMod As Date

        sCaption = MakeCaption(cell, tmpimage)
        sExtraCaption = sCaption

        ' A record whose stored time is DateTime(0) reaches the ElseIf branch when only one
        ' caption line is shown. That zero time is not above Date.MinValue, so the current time is
        ' displayed instead. With no record and one caption line, the extra caption stays the bare
        ' first line.
        If (tmpimage.Meta Is Nothing OrElse tmpimage.Meta.FileModifiedUTC = New DateTime(0)) AndAlso fMain.cLightTable.CaptionLines >= 2 Then
            fInfo = New FileInfo(tmpimage.sFullPath)
            ' The "###,###,###" format groups the byte count, so 1234567 becomes "1,234,567".
            sExtraCaption = sCaption & vbCr & fInfo.LastWriteTime.ToShortDateString & "," & Format(fInfo.LastWriteTime.ToShortTimeString, "") & vbCr & Format(fInfo.Length, "###,###,###") & " bytes"

        ElseIf Not tmpimage.Meta Is Nothing Then
            timeMod = tmpimage.Meta.FileModifiedUTC
            timeModAsLocal = Now

            If timeMod > Date.MinValue Then
                timeModAsLocal = timeMod.ToLocalTime()
            End If

            sExtraCaption = sCaption & vbCr & timeModAsLocal.ToShortDateString & "," & Format(timeModAsLocal.ToShortTimeString, "") & vbCr & Format(tmpimage.Meta.FileLength, "###,###,###") & " bytes"
        End If

        Try
            sMake = ""

            If Not tmpimage.Meta Is Nothing AndAlso Not tmpimage.Meta.EXIF Is Nothing Then

                sMake = tmpimage.Meta.EXIF.Make & ", " & tmpimage.Meta.EXIF.Model
            End If

            ' The exposure line is added only when both numerators are positive. Otherwise the
            ' caption ends with the make and model line, which is just ", " when EXIF exists but
            ' both fields are empty.
            If Not tmpimage.Meta Is Nothing AndAlso Not tmpimage.Meta.EXIF Is Nothing AndAlso tmpimage.Meta.EXIF.lShutter_N > 0 AndAlso tmpimage.Meta.EXIF.lFStop_N > 0 Then
                MakeCaptionLong = sExtraCaption & vbCr & displayNormalRational(tmpimage.Meta.EXIF.lShutter) & "s, f " & displayNormalRational(tmpimage.Meta.EXIF.lFStop) & vbCr & sMake
            Else
                MakeCaptionLong = sExtraCaption & vbCr & sMake
            End If

            ' Leaving here keeps the full caption. Only when the EXIF lookup throws does execution
            ' reach the fallback below, which drops the exposure and camera lines.
            Exit Function
        Catch ex As Exception
            dpEx(ex, "Failed to set 4th caption line with exif data", False)
        End Try

        MakeCaptionLong = sExtraCaption
    End Function

    ''' <summary>
    ''' Saves pending edits on the main form before the selection moves. With bClear set, it first
    ''' clears every cell using cell -1 and value 0, the same pair ClearSelected uses. It then
    ''' applies the new selection, refreshes mSelectedImages and tells the light table the selection
    ''' changed. The result is what ImgList.SelectCell returns, or False if anything throws.
    ''' </summary>
    Friend Function SelectCells(ByVal CellNumber As Short, ByVal CellValue As Short, Optional ByVal bClear As Boolean = False) As Boolean

        Try
            fMain.SaveChanges()
            If bClear Then
                ImgList.SelectCell(-1, 0)
            End If
            SelectCells = ImgList.SelectCell(CellNumber, CellValue)
            GetSelected(mSelectedImages)
            fMain.cLightTable.DoSelectionChanged(ImgList, False)
        Catch ex As Exception
            dpEx(ex, "Failed to select cells", False)
        End Try

    End Function

    ''' <summary>
    ''' Maps a cell to its image through the cell's user data and dpKey. It returns Nothing when the
    ''' cell is outside 0 to ImgCollection.Count - 1, when the user data is zero or negative, or
    ''' when the lookup throws.
    ''' </summary>
    Friend Function GetImageObject(ByVal cell As Integer) As clImage
        Dim lngIndex As Integer
        Dim t_Image As clImage = Nothing

        Try

            If cell > -1 And cell < ImgCollection.Count Then
                lngIndex = backGetCellUserData(ImgList, cell)

                If lngIndex <= 0 Then
                    GetImageObject = Nothing
                    Exit Function
                Else
                    If True Then
                        t_Image = ImgCollection.Item(dpKey(lngIndex))
                    Else
                        t_Image = ImgCollection.GetByIndex(cell)
                    End If
                End If
            End If

            GetImageObject = t_Image
        Catch ex As Exception
            GetImageObject = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Replaces the picture of a cell that is already painted. The caption is rebuilt from the
    ''' image's data, and the user data and stored path are kept. The GDI handle made by GetHbitmap
    ''' is released, and the managed bitmap disposed, once SafeSetCell returns.
    ''' </summary>
    Friend Function SetBitmap(ByRef cell As Integer, ByRef ctlImage As Atalasoft.Imaging.AtalaImage) As Boolean
        Dim liData As Integer
        Dim ptrBM As System.IntPtr
        Dim lBM As Long
        Dim sCaption As String
        Dim tmpImage As clImage
        Dim pImageBM As System.Drawing.Bitmap

        Try
            tmpImage = GetImageObject(cell)
            liData = backGetCellUserData(ImgList, cell)

            sCaption = MakeCaptionLong(cell, tmpImage)
            pImageBM = ctlImage.ToBitmap

            ' SafeSetCell and the control take bitmap handles as Long, so the IntPtr is widened
            ' with ToInt64.
            ptrBM = pImageBM.GetHbitmap
            lBM = ptrBM.ToInt64

            dpLog("==SetBitmap #: " & cell.ToString & " to: " & lBM.ToString, "", False)
            SafeSetCell(CShort(cell), lBM, sCaption, liData, "")
            winCode.DeleteObject(lBM)
            pImageBM.Dispose()
        Catch ex As Exception
            dpEx(ex, "Error setting bitmap for cell: " & cell.ToString, True)
        End Try

    End Function

    ''' <summary>
    ''' Writes the bitmap, caption and user data first, then the user string. When the caller passes
    ''' no string, the one already on the cell is read beforehand and written back. This way callers
    ''' such as SetBitmap and PaintCaption keep the full path that SelectImage and
    ''' RotateAllDisplayed search for.
    ''' </summary>
    Friend Sub SafeSetCell(ByVal Cell As Integer, ByVal hBitmap As Long, ByVal Caption As String, ByVal UserData As Integer, Optional ByVal UserString As String = "")
        Dim sOldUserString As String

        If UserString = "" Then
            sOldUserString = ImgList.GetCellUserString(Cell)
        Else
            sOldUserString = UserString
        End If

        ImgList.SetCell(Cell, hBitmap, Caption, UserData)
        ImgList.SetCellUserString(Cell, sOldUserString)
    End Sub

    Friend Sub ScrollBottom()
        ImgList.ScrollView(1)
    End Sub

    Friend Sub ScrollTop()
        ImgList.ScrollView(0)
    End Sub

    Friend Sub ScrollPageDown()
        ImgList.ScrollView(3)
    End Sub

    Friend Sub ScrollPageUp()
        ImgList.ScrollView(2)
    End Sub

    ''' <summary>
    ''' Loads a thumbnail for one cell and paints it, trying sources in order. A cell that already
    ''' has a picture is skipped unless bForce is set. DoBackground hands the work to a thread.
    ''' Otherwise the stored preview is used when PreviewOkay accepts it. Failing that, a thumbnail
    ''' is built from the image and preview generation is started. Show files get a fixed icon. A
    ''' loaded picture is fitted, turned into a handle and painted with glyphs and the priority
    ''' highlight; without one, only the caption is written.
    ''' </summary>
    Public Function SetCell(ByVal cell As Integer, ByRef tmpImage As clImage, ByRef bForce As Boolean, Optional ByVal DoBackground As Boolean = False) As Boolean

        Dim errCode As Integer
        Dim iPriority As Integer
        Dim SavedCursor As System.Windows.Forms.Cursor

        Dim ctlImage As New dpWorkspace
        Dim bDisplay As Boolean = True
        Dim gotImage As Boolean = False
        Dim sPreview As String
        Dim bNoImage As Boolean
        Dim hBmp As Long
        Dim pImageBM As System.Drawing.Bitmap
        Dim bResized As Boolean
        Dim iHeight As Integer
        Dim iWidth As Integer

        SavedCursor = System.Windows.Forms.Cursor.Current

        Try

            ' A missing image object or a missing file on disk ends the call with False before
            ' anything is painted.
            If tmpImage Is Nothing Then
                Return False
            End If

            dpLog("SETCELL BEGIN: ", tmpImage.sFullPath, False)

            If Not File.Exists(tmpImage.sFullPath) Then
                Return False
            End If

            ' FindMeta marks files that have no catalog record with Cataloged = "No". Those files
            ' are not looked up in the catalog session here.
            If tmpImage.Meta Is Nothing AndAlso Not tmpImage.Cataloged = "No" Then
                tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
            End If

            bNoImage = True
            gotImage = False

            Try

                ' Without bForce, a cell that already holds a picture is left alone and the call
                ' counts as a success.
                If ImgList.HasImage(cell) And Not bForce Then
                    Return True
                End If

                ' The background path returns True at once. The thread started by
                ' backgroundCreatePaintCellThread does the painting, so this result says nothing
                ' about whether the thumbnail loaded.
                If DoBackground Then
                    backgroundCreatePaintCellThread(cell, tmpImage)

                    Return True
                End If

                ' The cell size is read once, before loading, so both fitting passes below use the
                ' same dimensions.
                iWidth = ImgList.CellWidth
                iHeight = ImgList.CellHeight

                dpLog("SETCELL BEFORE CHECK PREVIEW: ", tmpImage.sFullPath, False)

                If PreviewOkay(tmpImage.sFullPath, Nothing) Then

                    Try
                        sPreview = PreviewPath(tmpImage.sFullPath)

                        If sPreview = "" OrElse ctlImage.Load(sPreview, JpegScaleFactor.None) Then
                            dpLog("Race condition in Setcell! for image: ", tmpImage.sFullPath, True)
                            dpLog("SETCELL FAILED BITMAP LOAD!: ", tmpImage.sFullPath, False)
                        Else
                            bNoImage = False
                            dpLog("SETCELL AFTER BITMAP LOAD: ", tmpImage.sFullPath, False)
                        End If

                    Catch ex As Exception
                        bNoImage = True
                        dpEx(ex, "Loading thumbnail for: " & tmpImage.sTitle, False)
                    End Try
                End If

                If bNoImage Then
                    ' Only files that IsImageFile reports as dp_image get a generated thumbnail.
                    ' dp_show files get the first image of fMain.imagesMisc. Any other type leaves
                    ' bNoImage set, so the cell is painted with its caption only.
                    If File.Exists(tmpImage.sFullPath) AndAlso IsImageFile(tmpImage.sFullPath) = eImageType.dp_image Then

                        Try

                            ' The wait cursor stays on while the thumbnail is built. The Finally
                            ' block below restores the saved cursor even if building fails.
                            SavedCursor = fMain.Cursor
                            fMain.Cursor = Cursors.WaitCursor

                            If bDisplay Then
                                backSetStatus("", "", "Creating thumbnail " & Format(cell + 1, "") & " for: " & tmpImage.sTitle, True, False)
                            End If

                            Try

                                If ctlImage.LoadThumbnail(tmpImage) Then
                                    bNoImage = False
                                    gotImage = True
                                    errCode = 0
                                Else
                                    errCode = -104
                                End If
                            Catch ex As Exception
                                bNoImage = True
                                errCode = -102
                            End Try

                            Try

                                ' A background preview is requested when JPEG stamps are turned
                                ' off or when no thumbnail could be loaded. The request carries
                                ' the current light-table generation from
                                ' backgroundGetLTGeneration.
                                If DP.dpSettings_Renamed.UseJPEGStamps = False Or bNoImage Then
                                    backgroundCreatePreviewThread(tmpImage.sFullPath, True, cell, backgroundGetLTGeneration())
                                End If
                            Catch ex As Exception
                                dpEx(ex, "Error starting preview generation for: " & tmpImage.sFullPath, True)
                            End Try

                            ' This branch follows a successful LoadThumbnail, which also set
                            ' gotImage. The thumbnail is fitted to the full cell here and fitted
                            ' again further down to the cell less cCellBorder.
                            If Not bNoImage And errCode = 0 Then
                                If IsValid(ctlImage.Image) Then
                                    If Not gotImage Then
                                        tmpImage.RotateBitmap(ctlImage, True, Nothing, True)
                                    End If

                                    BitmapSizeToFit(ctlImage, iWidth, iHeight, True, True, imageType.dp_image_thumb_any, "")

                                    bNoImage = False

                                Else
                                    dpLog("Invalid Image ERROR displaying cell for: " & tmpImage.sFullPath, "", False)
                                End If
                            Else
                                ' When no thumbnail could be built, LoadPreview is tried next. If
                                ' that also fails, a preview is queued and the cell stays without
                                ' a picture for now.
                                Dim themeImage As dpWorkspace
                                themeImage = Nothing

                                If LoadPreview(ctlImage, tmpImage) Then
                                    bNoImage = False
                                Else
                                    backgroundCreatePreviewThread(tmpImage.sFullPath, True, cell, GetLTGeneration())
                                    bNoImage = True
                                End If
                            End If
                        Catch ex As Exception

                        Finally
                            fMain.Cursor = SavedCursor

                        End Try

                    ElseIf IsImageFile(tmpImage.sFullPath) = eImageType.dp_show Then
                        Try
                            ctlImage.Image = AtalaImage.FromBitmap(CType(fMain.imagesMisc.Images(0), Drawing.Bitmap))
                        Catch ex As Exception
                            bNoImage = True
                            dpEx(ex, "Error setting cell for: " & tmpImage.sFullPath & " to new image.", False)
                        End Try

                    End If
                Else
                    dpLog("SETCELL DONE WITH FIRST BNOIMAGE: ", tmpImage.sFullPath, False)
                End If

                If Not bNoImage Then
                    If bDisplay Then
                        backSetStatus("", "", "Loading  thumbnail " & Format(cell + 1, "") & " for: " & tmpImage.sTitle, True, False)
                    End If

                    ' Every control call in this class locks the same shared ImgList object, which
                    ' keeps this block from interleaving with PaintCell, PaintGlyph and the other
                    ' cell writers.
                    SyncLock frmMain.pubImages.ImgList

                        If Not bNoImage AndAlso IsValid(ctlImage.Image) Then
                            ' The target box is the cell size minus cCellBorder in each dimension.
                            ' For example, a 153 by 107 cell gives a 150 by 104 box.
                            bResized = BitmapSizeToFit(ctlImage, iWidth - cCellBorder, iHeight - cCellBorder, True, True, imageType.dp_image_thumb_any, "")
                            dpLog("SETCELL AFTER RESIZE: ", tmpImage.sFullPath, False)

                            Try

                                If IsValid(ctlImage.Image) Then
                                    ' The workspace and its image are disposed as soon as the
                                    ' handle is taken, so only hBmp is used from here on.
                                    hBmp = HBitmap(ctlImage)

                                    ctlImage.Image.Dispose()
                                    ctlImage.Dispose()
                                End If
                            Catch ex As Exception
                                dpEx(ex, "Getting bitmap handle for: " & tmpImage.sFullPath, False)
                                Return False
                            End Try

                            dpLog("SETCELL AFTER GOT HBITMAP: ", tmpImage.sFullPath, False)

                            If hBmp <> 0 Then

                                Try
                                    PaintCell(cell, hBmp, tmpImage, tmpImage.lIndex, True)
                                    dpLog("SETCELL AFTER PAINTCELL: ", tmpImage.sFullPath, False)
                                Catch ex As Exception
                                    dpEx(ex, "Setting cell for image: " & tmpImage.sFullPath, True)
                                End Try

                                ' lDisplayIndex records which cell shows the image. GotoImage uses
                                ' it to scroll, and RotateSelected uses it to find the cell.
                                tmpImage.lDisplayIndex = cell

                                SetCell = True
                            Else
                                SetCell = False
                            End If

                            errCode = 0
                        End If

                        Dim tmpString As New StringBuilder

                        ' The priority comes from the catalog record when one is loaded, and from
                        ' the image's priority tag through ReadTag otherwise. A positive priority
                        ' colours the caption background, after which the metadata is reloaded.
                        If Not tmpImage.Meta Is Nothing Then
                            iPriority = tmpImage.Meta.Priority
                        Else
                            tmpImage.ReadTag(dpImgTags.TAG_PRIORITY, tmpString, "", False)
                            iPriority = Val(tmpString.ToString)
                        End If

                        dpLog("SETCELL AFTER READ PRIORITY TAG: ", tmpImage.sFullPath, False)

                        If iPriority > 0 Then
                            PaintHighlight(cell, iPriority.ToString)

                            'Reload the meta data
                            tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                        End If

                    End SyncLock

                Else

                    Try
                        ' This is a caption-only repaint. A zero bitmap handle makes PaintCell
                        ' write the caption, user data and path but skip the glyphs.
                        PaintCell(cell, 0, tmpImage, tmpImage.lIndex, True)
                        dpLog("SETCELL AFTER ELSE PAINTCELL: ", tmpImage.sFullPath, False)
                    Catch ex As Exception
                        dpEx(ex, "setting no bitmap in cell for image file: " & tmpImage.sFullPath, True)
                    End Try

                End If

            Catch ex As Exception
                dpEx(ex, "Setting Cell #: " & Str(cell), True)
            Finally

            End Try

        Catch ex As Exception
            dpEx(ex, "Setting Cell #: " & Str(cell), True)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds only the caption of a cell. It reuses the cell's current bitmap handle and user
    ''' data, and SafeSetCell keeps the stored path.
    ''' </summary>
    Friend Sub PaintCaption(ByVal cell As Integer, ByVal tImage As clImage)
        Dim sCaption As String
        Dim bmHandle As Long
        Dim iData As Integer

        Try
            iData = ImgList.GetCellUserData(cell)
            sCaption = MakeCaptionLong(cell, tImage)

            bmHandle = ImgList.GetCellBitmap(cell)

            SafeSetCell(CShort(cell), bmHandle, sCaption, iData, "")
        Catch ex As Exception
            dpEx(ex, "Failed to set new caption for cell: " & Str(cell), True)
        End Try

    End Sub

    ''' <summary>
    ''' Colours a cell's caption background for a priority. The values 0 and 10 clear it, and so
    ''' does non-numeric text, which Val turns into 0. Any other value looks up the priority record
    ''' and uses its Color. That colour is converted from ARGB to the VB RGB integer, so red 255,
    ''' green 0, blue 0 gives 255. A record whose Color is 0 also clears the background.
    ''' </summary>
    Friend Sub PaintHighlight(ByRef cell As Integer, ByRef sTag As String)

        Try

            If Val(sTag) = 0 Or Val(sTag) = 10 Then
                ImgList.SetCellTextBackgroundColor(cell, 0)
            Else
                Dim ePriority As imageDB.Priority
                ePriority = DP.DPDB.priorities.Object(CInt(Val(sTag)))
                Dim iColor As Color
                iColor = New Color()

                If ePriority.Color <> 0 Then
                    iColor = Color.FromArgb(ePriority.Color)
                    ImgList.SetCellTextBackgroundColor(cell, RGB(iColor.R, iColor.G, iColor.B))
                Else
                    ImgList.SetCellTextBackgroundColor(cell, 0)
                End If
            End If

        Catch ex As Exception
            dpEx(ex, "Error painting highlight for cell: " & cell.ToString, True)
        End Try

    End Sub

    ''' <summary>
    ''' Loads a folder, or re-sorts the current one, into ImgCollection and repaints the grid. With
    ''' a path or ReSort, it lists the image files and sorts them by SortOrder. It queries the
    ''' catalog for that folder in the matching order and pairs files with records. Raws with JPEG
    ''' twins are hidden, the visible images are renumbered from 1, and the result goes to
    ''' DisplayCreatedCollection. With an empty path and no ReSort, ImgCollection is redisplayed as
    ''' it stands. Returns False when a load is already running, when there is no folder, or on
    ''' failure.
    ''' </summary>
    Friend Function DisplayFolder(ByVal sDir As String, ByVal ReSort As Boolean, ByVal ReRead As Boolean, ByVal RecalcImages As Boolean) As Boolean
        ' lastPath keeps the Like pattern of the previous query, so a re-sort with an empty sDir
        ' queries the same folder. iRead keeps the number of image files listed, which bounds the
        ' pairing loop.
        Static lastPath As String
        Static iRead As Integer
        Dim tmpInfo As MinFileInfo
        Dim iActual As Integer
        Dim iTotal As Integer
        Dim iFound As Integer
        Dim sPath As String
        Dim j As Integer
        Dim tImage As clImage
        Dim tCollection As New SortedList

        iActual = 0

        ' An empty path is accepted only after some folder has been loaded.
        If sDir = "" AndAlso FileFolder Is Nothing Then
            Return False
        End If

        If bInShow Then
            Return False
        End If

        bInShow = True

        If sDir Is Nothing OrElse sDir = "" Then
            sPath = ""
        Else
            sPath = sDir
            fMain.SetCaptions("Folder", sPath)
        End If

        Dim locError As Integer

        Try
            fMain.SaveChanges()

            Try
                fMain.comImagePreview.Image = EmptyImage()
                fMain.comImagePreview.Refresh()
                fMain.cLightTable.ClearImage()
            Catch ex As Exception
                dpEx(ex, "Failed to clear the preview image", False)
            End Try

            Try
                Cursor.Current = Cursors.WaitCursor
                dpLog("Begin DisplayFolder for: " & sDir, "", False)
                bOkaytoDisplay = False

                ' Opening a new path resets the marked-only button, aborts background preview
                ' work, clears the priority filter and switches the view to "Folder" mode. A
                ' re-sort without a path keeps all of these.
                If sPath <> "" Then
                    fMain.btnShowMarked.Down = False
                    backgroundCreatePreviewFolderAbort()
                    iPriorityFilter = 0
                    fMain.cLightTable.PriorityMode = False
                    displayMode = "Folder"
                End If

                dpLog("Before Light Table Abort", "", False)
                ' Background light-table painting is aborted and the trees are cleared before
                ' ImgCollection is cleared and rebuilt below.
                bBackgroundDisplay = False
                backgroundLightTableAbort()

                fMain.cLightTable.clearLastCell()

                dpLog("Before Clear Trees", "", False)
                fMain.ClearTrees()
                dpLog("Cleared Image Collection in DisplayFolder for: " & sDir, "", False)

                ' The cell size is computed here because the control's width may have changed
                ' since the last display.
                SetDisplayParameters()
            Catch ex As Exception
                dpEx(ex, "Initializing Folder Display", True)
            End Try

            ' alFullPaths collects the normalised path of every listed image file. The
            ' capture-date orders binary-search this list and remove entries from it.
            Dim alFullPaths As New ArrayList
            ' Each normalised path keeps the file's own path, which opens it.
            Dim htOwnPaths As New Hashtable

            Dim aFolderFilesOnlyPaths() As MinFileInfo = Nothing

            Dim dlgWaitFolder As DevExpress.Utils.WaitDialogForm

            If sPath <> "" Then
                dlgWaitFolder = New DevExpress.Utils.WaitDialogForm("Loading folder: " & System.IO.Path.GetFileName(sPath) & " ...")
            Else
                dlgWaitFolder = New DevExpress.Utils.WaitDialogForm("Re-Loading folder/collection")
            End If

            Try
                ' Get file info for all of the files.
                locError = 0

                If sPath <> "" Or ReSort Then
                    ImgCollection.Clear()
                    tCollection.Clear()
                    dlgWaitFolder.AutoScale = True

                    ' A new path replaces FileFolder, while re-listing the same path reuses the
                    ' existing DirectoryInfo. A re-sort with no folder ever loaded ends the call.
                    If sPath <> "" AndAlso sPath <> currentPath Then
                        currentPath = sPath
                        dpLog("Getting dir info for: ", sDir, False)
                        FileFolder = New DirectoryInfo(sDir)
                        ReDim aFolderFilesOnlyPaths(0)
                    ElseIf FileFolder Is Nothing Then
                        bInShow = False
                        Return False
                    Else
                        ReDim aFolderFilesOnlyPaths(0)
                    End If

                    Dim maxI As Integer
                    Dim totalI As Integer
                    Dim endOfArray As Integer
                    Dim fInfo As FileInfo
                    maxI = 0

                    dpLog("Before listing Getfiles for: ", sDir, False)
                    ' The array is first sized to all files in the folder, then trimmed after the
                    ' loop to the number of image and show files. With none, ReDim Preserve to -1
                    ' leaves an empty array.
                    endOfArray = FileFolder.GetFiles().Length
                    ReDim aFolderFilesOnlyPaths(endOfArray - 1)
                    totalI = 0
                    dpLog("Listing files with sort order: " & SortOrder.ToString, "", True)

                    For Each fInfo In FileFolder.GetFiles()

                        If IsImageFile(fInfo.Name) = eImageType.dp_image OrElse _
                           IsImageFile(fInfo.Name) = eImageType.dp_show Then
                            iTotal = iTotal + 1
                            tmpInfo.FileTitle = fInfo.Name

                            dpLog("--START ENTRY for: " & tmpInfo.FileTitle, " File # " & iTotal.ToString, False)

                            tmpInfo.FileExtension = fInfo.Extension

                            ' File times are read only for the two date orders, the only ones that
                            ' compare them.
                            If SortOrder = SortOrderValue.SORT_DATE_ASCENDING OrElse _
                               SortOrder = SortOrderValue.SORT_DATE_DESCENDING Then
                                '        File's last modification time.
                                tmpInfo.FileModified = fInfo.LastWriteTime
                            End If

                            tmpInfo.FullPath = fInfo.FullName

                            aFolderFilesOnlyPaths(maxI) = tmpInfo

                            ' Normalising with LPath.GetFullPath lets the listed paths match
                            ' catalog paths, which FindMeta and the capture loop normalise the
                            ' same way.
                            Dim sNormalPath As String = LPath.GetFullPath(tmpInfo.FullPath)
                            alFullPaths.Add(sNormalPath)
                            htOwnPaths(sNormalPath) = tmpInfo.FullPath

                            maxI = maxI + 1
                            totalI = totalI + 1
                            dpLog("ADDED FS ENTRY for: " & tmpInfo.FileTitle, " File #: " & iTotal.ToString, False)

                        End If
                    Next

                    dpLog("About to redim filelist to: " & (totalI - 1).ToString, "", False)

                    ReDim Preserve aFolderFilesOnlyPaths(totalI - 1)

                    iRead = maxI

                    dpLog("Getting fs Info for: " & sDir, "", False)

                End If

                backSetStatus("Refreshing folder: " & sDir, " It contains: " & Str(iRead) & " total files", "", False, False)

            Catch ex As Exception
                dpEx(ex, "Setting folders for Display Folder.", True)
                bInShow = False
                Return False
            Finally
                dpLog("Closing fs Try block", "", False)
                dlgWaitFolder.Close()
            End Try

            If sPath <> "" Or ReSort Then

                dpLog("Going to resort folder with sort order: ", SortOrder.ToString, False)

                Try
                    Dim psortFiles() As DevExpress.Xpo.SortProperty = Nothing
                    Dim compare As IComparer = Nothing
                    Dim dateAsc As DevExpress.Xpo.SortProperty
                    Dim timeAsc As DevExpress.Xpo.SortProperty
                    ' Each order sets a comparer for the file array and a sort for the catalog
                    ' query. Title breaks ties for the date, capture and extension orders. For the
                    ' capture orders the file array is sorted by title, because the pairing there
                    ' follows the catalog order instead.
                    Select Case SortOrder
                        Case SortOrderValue.SORT_DATE_ASCENDING
                            dateAsc = New DevExpress.Xpo.SortProperty("FileModifiedUTC", SortingDirection.Ascending)
                            timeAsc = New DevExpress.Xpo.SortProperty("FileTitle", SortingDirection.Ascending)
                            compare = New ModifiedDateComparer("Ascending")

                            ReDim psortFiles(1)
                            psortFiles(0) = dateAsc
                            psortFiles(1) = timeAsc
                        Case SortOrderValue.SORT_DATE_DESCENDING
                            dateAsc = New DevExpress.Xpo.SortProperty("FileModifiedUTC", SortingDirection.Descending)
                            timeAsc = New DevExpress.Xpo.SortProperty("FileTitle", SortingDirection.Descending)
                            compare = New ModifiedDateComparer("Descending")
                            ReDim psortFiles(1)
                            psortFiles(0) = dateAsc
                            psortFiles(1) = timeAsc

                        Case SortOrderValue.SORT_NAME_ASCENDING, SortOrderValue.SORT_PRIORITY_DESCENDING
                            compare = New TitleComparer("Ascending")
                            timeAsc = New DevExpress.Xpo.SortProperty("FileTitle", SortingDirection.Ascending)
                            ReDim psortFiles(0)
                            psortFiles(0) = timeAsc

                        Case SortOrderValue.SORT_NAME_DESCENDING
                            compare = New TitleComparer("Descending")
                            timeAsc = New DevExpress.Xpo.SortProperty("FileTitle", SortingDirection.Descending)
                            ReDim psortFiles(0)
                            psortFiles(0) = timeAsc

                        Case SortOrderValue.SORT_CAPTURE_ASCENDING
                            dateAsc = New DevExpress.Xpo.SortProperty("CaptureDate", SortingDirection.Ascending)
                            timeAsc = New DevExpress.Xpo.SortProperty("FileTitle", SortingDirection.Ascending)
                            compare = New TitleComparer("Ascending")
                            ReDim psortFiles(1)
                            psortFiles(0) = dateAsc
                            psortFiles(1) = timeAsc

                        Case SortOrderValue.SORT_CAPTURE_DESCENDING
                            dateAsc = New DevExpress.Xpo.SortProperty("CaptureDate", SortingDirection.Descending)
                            timeAsc = New DevExpress.Xpo.SortProperty("FileTitle", SortingDirection.Ascending)
                            compare = New TitleComparer("Ascending")
                            ReDim psortFiles(1)
                            psortFiles(0) = dateAsc
                            psortFiles(1) = timeAsc

                        Case SortOrderValue.SORT_FILE_TYPE_DESCENDING
                            dateAsc = New DevExpress.Xpo.SortProperty("FileExtension", SortingDirection.Ascending)
                            timeAsc = New DevExpress.Xpo.SortProperty("FileTitle", SortingDirection.Ascending)
                            compare = New ExtensionComparer("Ascending")
                            ReDim psortFiles(1)
                            psortFiles(0) = dateAsc
                            psortFiles(1) = timeAsc

                    End Select

                    dpLog("Before sorting the Array of file info with: " & (aFolderFilesOnlyPaths.Length).ToString, "", False)

                    If Not compare Is Nothing Then
                        ' In test builds the first and last 21 entries are logged before sorting.
                        ' With 10 files, the first loop logs entries 0 to 9 and the second loop is
                        ' skipped.
                        If dpIsTEST() Then
                            Dim ipos As Integer
                            ipos = 0

                            If aFolderFilesOnlyPaths.Length > 20 Then
                                ipos = 20
                            Else
                                ipos = aFolderFilesOnlyPaths.Length - 1
                            End If

                            For j = 0 To ipos
                                dpLog("Array " & j.ToString & ", W: " & aFolderFilesOnlyPaths(j).FileModified.ToString & ", Title: " & aFolderFilesOnlyPaths(j).FileTitle, "", False)
                            Next

                            If aFolderFilesOnlyPaths.Length > 20 Then
                                ipos = aFolderFilesOnlyPaths.Length - 1

                                For j = ipos - 20 To ipos
                                    dpLog("Array " & j.ToString & ", W: " & aFolderFilesOnlyPaths(j).FileModified.ToString & ", Title: " & aFolderFilesOnlyPaths(j).FileTitle, "", False)
                                Next
                            End If

                        End If

                        System.Array.Sort(aFolderFilesOnlyPaths, compare)
                    End If

                    dpLog("Sorted ArrayFolder in DisplayFolder for: " & sDir, "", False)

                    If sDir <> "" OrElse ReSort Then

                        If sDir <> "" Then

                            ' The trailing separator keeps the Like pattern inside this folder.
                            ' "C:\Photos" becomes "C:\Photos\%", which matches C:\Photos\a.jpg but
                            ' not C:\Photos2\a.jpg. Files in subfolders are left out by the query below.
                            If Right(sDir, 1) <> System.IO.Path.DirectorySeparatorChar Then
                                sDir = sDir & System.IO.Path.DirectorySeparatorChar
                            End If

                            sPath = sDir & "%"

                        Else
                            ' A re-sort without a path repeats the Like pattern of the previous
                            ' query.
                            sPath = lastPath

                        End If

                        dpLog("Pre timages for: " & sDir, "", False)

                        ' iTotal counts the image and show files listed. When it is zero, no query
                        ' is made and p_Images is Nothing. The pairing loop then makes no FindMeta
                        ' call, because iRead is zero as well.
                        If iTotal > 0 Then
                            p_Images = New DevExpress.Xpo.XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), New DevExpress.Data.Filtering.GroupOperator(DevExpress.Data.Filtering.GroupOperatorType.And, New DevExpress.Data.Filtering.BinaryOperator("FullPath", sPath, DevExpress.Data.Filtering.BinaryOperatorType.Like), New DevExpress.Data.Filtering.NotOperator(New DevExpress.Data.Filtering.BinaryOperator("FullPath", sPath & System.IO.Path.DirectorySeparatorChar & "%", DevExpress.Data.Filtering.BinaryOperatorType.Like))), psortFiles)
                        Else
                            p_Images = Nothing
                        End If

                        dpLog("Post timages for: " & sDir, "", False)

                        dpLog("Pre Load for: " & sDir, "", False)

                        Try

                            If Not p_Images Is Nothing Then
                                ' Load runs the query now, so the pairing loops below walk records
                                ' that are already in memory.
                                p_Images.Load()
                            Else
                                dpLog("p_images is nothing!", "", True)
                            End If

                        Catch ex As Exception
                            dpEx(ex, "Failed to load new image collection", True)
                        End Try

                        dpLog("Post Load for: " & sDir, "", False)
                        lastPath = sPath

                    End If

                Catch ex As Exception
                    dpEx(ex, "Failure sorting Folder: " & sDir, True)
                End Try

            End If

            Try

                ' Sort all of the files.

                If sPath <> "" Or ReSort Then
                    j = 0
                    ' alFullPaths has to be sorted for the BinarySearch calls in the capture
                    ' orders.
                    alFullPaths.Sort()
                    Dim iDataIndex As Integer = 0

                    Try

                        ' For the name, date, priority and type orders, the sorted file array sets
                        ' the display order. FindMeta walks the catalog records alongside it, and
                        ' iDataIndex carries the position from one call to the next so each search
                        ' resumes where the previous one stopped. Images get keys 1, 2, 3 and so
                        ' on in array order.
                        Select Case SortOrder
                            Case SortOrderValue.SORT_NAME_ASCENDING, _
                                 SortOrderValue.SORT_NAME_DESCENDING, _
                                 SortOrderValue.SORT_DATE_ASCENDING, _
                                 SortOrderValue.SORT_DATE_DESCENDING, _
                                 SortOrderValue.SORT_PRIORITY_DESCENDING, _
                                 SortOrderValue.SORT_FILE_TYPE_DESCENDING

                                While j <= iRead - 1
                                    sPath = aFolderFilesOnlyPaths(j).FullPath

                                    If IsImageFile(sPath) <> eImageType.dp_ignore Then
                                        iActual = iActual + 1

                                        tImage = New clImage
                                        tImage.Init(sPath, True)
                                        tImage.lIndex = iActual

                                        iDataIndex = FindMeta(p_Images, iDataIndex, tImage)
                                        dpImageAdd(tCollection, tImage, dpKey(iActual))
                                    End If

                                    j = j + 1
                                End While

                            ' For the capture orders the catalog query sets the order. Each record
                            ' whose path is in the folder listing becomes the next image and
                            ' carries that record. Its path is then removed from alFullPaths so
                            ' the file is not added a second time below.
                            Case SortOrderValue.SORT_CAPTURE_DESCENDING, _
                                 SortOrderValue.SORT_CAPTURE_ASCENDING

                                Dim d As Integer = 0

                                While d < p_Images.Count

                                    Dim arrImageMeta As imageDB.ImageMetaData = p_Images.Object(d)

                                    sPath = arrImageMeta.FullPath
                                    j = alFullPaths.BinarySearch(0, alFullPaths.Count, LPath.GetFullPath(sPath), Nothing)

                                    If j >= 0 Then

                                        iActual = iActual + 1

                                        tImage = New clImage
                                        tImage.Init(sPath, True)
                                        tImage.lIndex = iActual
                                        tImage.Meta = arrImageMeta
                                        dpImageAdd(tCollection, tImage, dpKey(iActual))

                                        alFullPaths.RemoveAt(j)
                                    End If

                                    d = d + 1
                                End While

                        End Select

                    Catch ex As Exception
                        dpEx(ex, "Failed to sort files for folder: " & sDir, False)
                    Finally
                    End Try

                    ' Files the catalog did not return are appended after the catalogued ones, in
                    ' sorted path order. For example, files a, b and c, with only c and a
                    ' catalogued and c captured first, display as c, a, b.
                    Select Case SortOrder
                        Case SortOrderValue.SORT_CAPTURE_DESCENDING, _
                             SortOrderValue.SORT_CAPTURE_ASCENDING

                            Dim h As Integer = 0
                            While h < alFullPaths.Count
                                dpLog("DELAY for i: " & h.ToString, "", False)

                                ' htOwnPaths turns the normalised path back into the path as
                                ' listed, which is the one clImage.Init receives.
                                sPath = CStr(htOwnPaths(alFullPaths.Item(h)))

                                If IsImageFile(sPath) <> eImageType.dp_ignore Then
                                    iActual = iActual + 1

                                    tImage = New clImage
                                    tImage.Init(sPath, True)
                                    tImage.lIndex = iActual

                                    dpImageAdd(tCollection, tImage, dpKey(iActual))
                                End If

                                h = h + 1
                            End While

                    End Select

                    dpLog("Added files to Collection for: " & sDir, "", False)
                    iFound = iActual

                Else

                    iFound = tCollection.Count

                End If

                dpLog("Before Filter out raw for: " & sDir, "", False)
                ' Raw files with a JPEG twin are hidden and removed from tCollection before
                ' renumbering, so the numbers below count only visible images.
                FilterOutRawJPEG(tCollection)
                dpLog("After Filter out raw for: " & sDir, "", False)

                If sPath <> "" Or ReSort Then

                    Try

                        Dim iNumFiles As Integer = 0

                        ' Visible images are copied into ImgCollection with new keys and lIndex
                        ' values starting at 1. For the priority order they are first sorted with
                        ' comparePriority. For example, three surviving images out of four are
                        ' renumbered 1 to 3.
                        Select Case SortOrder
                            Case SortOrderValue.SORT_PRIORITY_DESCENDING
                                Dim dlgWait As DevExpress.Utils.WaitDialogForm = Nothing
                                Try
                                    Dim tmpList As ArrayList
                                    tmpList = New ArrayList(tCollection.Values)

                                    dlgWait = New DevExpress.Utils.WaitDialogForm("Checking image priorities...")
                                    dlgWait.AutoScale = True
                                    dlgWait.Show()

                                    dpLog("Before Sorting tImage List for: " & sDir, "", False)

                                    tmpList.Sort(New comparePriority())

                                    dpLog("After Sorting tImage List for: " & sDir, "", False)

                                    Dim tmpIndex As Integer
                                    Dim tOutside As SortedList

                                    tmpIndex = 1
                                    tOutside = New SortedList

                                    For Each tImage In tmpList

                                        If Not tImage.bHide Then
                                            iNumFiles = iNumFiles + 1
                                            tImage.lIndex = iNumFiles
                                            ImgCollection.Add(dpKey(iNumFiles), tImage)

                                        End If
                                    Next
                                Catch ex As Exception
                                    dpEx(ex, "Error sorting by priority", False)
                                Finally

                                    If Not dlgWait Is Nothing Then
                                        dlgWait.Dispose()
                                    End If

                                End Try

                            Case Else

                                For Each tImage In tCollection.Values

                                    If Not tImage.bHide Then

                                        iNumFiles = iNumFiles + 1
                                        tImage.lIndex = iNumFiles
                                        ImgCollection.Add(dpKey(iNumFiles), tImage)

                                    End If
                                Next
                        End Select

                    Catch ex As Exception
                        dpEx(ex, "Unable to sort for priority", False)
                    End Try
                End If

                ' ImgCollection now holds the images to show, and its count sets the number of
                ' cells.
                DisplayFolder = DisplayCreatedCollection(ImgCollection, sDir, 0, -1)
            Catch ex As Exception
                dpEx(ex, "Error in Display Folder.", True)

                Return False
            Finally
                Cursor.Current = Cursors.Default

                bInShow = False
                ' Both flags are cleared whatever happened, so a failed load does not block the
                ' next one.
                bBackgroundDisplaying = False
            End Try

        Catch ex As Exception
            dpEx(ex, "Failed to display folder: " & sDir, True)
            bInShow = False
        End Try

    End Function

    ''' <summary>
    ''' Sizes and clears the grid and registers the glyph images. It writes a caption-only cell for
    ''' each image in ImgCollection, skipping those below PriorityFilter. It then turns on redraw
    ''' and cell requests, sets up the goto and keyword lookups, and starts the background thread
    ''' that fills in thumbnails. NumCells of -1 means one cell per image. ReDisplay passes the
    ''' count of images that pass the filter, so the grid has exactly that many cells.
    ''' </summary>
    Private Function DisplayCreatedCollection(ByVal showCollection As SortedList, Optional ByVal Location As String = Nothing, Optional ByVal PriorityFilter As Integer = 0, Optional ByVal NumCells As Integer = -1) As Boolean
        Dim tmpNumCells As Integer
        Dim totNumCells As Integer
        Dim j As Integer
        Dim i As Integer
        Dim tImage As clImage
        Dim DispColCount As Integer

        Dim vImgList As AxIMGLISTLib.AxImgList

        Try

            If NumCells >= 0 Then
                tmpNumCells = NumCells
            Else
                tmpNumCells = ImgCollection.Count
            End If

            ' The cell size is recomputed here as well, because ReDisplay and ReSortDisplay reach
            ' this method without going through DisplayFolder.
            SetDisplayParameters()

            SyncLock frmMain.pubImages.ImgList
                ImgList.Clear()

                ImgList.CellTotal = tmpNumCells

                initGlyphs()

                ' An empty collection ends here. The wait cursor is removed, and redraw and cell
                ' requests are left as they were.
                If ImgList.CellTotal > 0 Then
                    ImgList.GoToCell(0)
                    ImgList.SetDimensions(mvarHorizontal, mvarVertical)
                Else
                    fMain.Cursor = System.Windows.Forms.Cursors.[Default]
                    bInShow = False
                    Exit Function
                End If
            End SyncLock

            dpLog("Before Paint Cells", "", False)

            Try

                DispColCount = 0

                For j = 0 To ImgCollection.Count - 1
                    tImage = ImgCollection.GetByIndex(j)

                    ' When a filter is set, an image whose clImage(True, False) value is below it
                    ' is skipped and DispColCount does not advance. The images that pass therefore
                    ' fill the cells without gaps.
                    If tImage.bHide OrElse PriorityFilter <> 0 Then

                        If tImage(True, False) < PriorityFilter Then
                            Continue For
                        End If

                    End If

                    PaintCell(DispColCount, 0, tImage, tImage.lIndex, False)
                    DispColCount = DispColCount + 1
                Next

            Catch ex As Exception
                dpEx(ex, "Failed to paint all cells", False)
            Finally

            End Try

            dpLog("All CELLS painted!", "", False)
            fMain.Cursor = System.Windows.Forms.Cursors.[Default]

            Try

                SyncLock frmMain.pubImages.ImgList
                    ' Redraw and cell requests are turned on only after every caption and key has
                    ' been written.
                    ImgList.EnableRedraw = True
                    ImgList.EnableCellRequests = True
                End SyncLock
            Catch ex As Exception
                dpEx(ex, "Unable to turn on cell requests", False)
            End Try

            InitImageGotoButton(m_mainform.cLightTable.btnGoto)
            InitImageKeywordButton(m_mainform.cLightTable.btnKeywordAdd)
            ' The light-table thread then fills in thumbnails, using the cell count and size just
            ' set.
            backgroundCreateLightTableThread(ImgList, ImgList.CellTotal, ImgList.CellWidth, ImgList.CellHeight)

            DisplayCreatedCollection = True
        Catch ex As Exception
            dpEx(ex, "Failed to display created collection/folder", False)
        End Try

    End Function

    ''' <summary>
    ''' When the raw+JPEG setting is on, hides and removes raw files that have a JPEG with the same
    ''' LPath.GetBasePath. Raw base paths are sorted for binary search. Each JPEG whose base path is
    ''' found goes on a hide list. Raws on that list get bHide and everything else is unmarked, then
    ''' the hidden entries are removed. For example, raw a, a.jpg and raw b leave a.jpg and raw b.
    ''' With the setting off, every bHide is cleared and nothing is removed.
    ''' </summary>
    Private Sub FilterOutRawJPEG(ByRef tmpCollection As SortedList)

        hiddenCollection.Clear()

        Try

            If DP.dpSettings_Renamed.bJPEGRaw = False Then

                For Each tImage As clImage In tmpCollection.Values
                    tImage.bHide = False
                Next

                Exit Sub
            End If

            Dim rawFiles As New ArrayList

            For Each tImage As clImage In tmpCollection.Values

                If tImage.IsRaw Then
                    rawFiles.Add(LPath.GetBasePath(tImage.sFullPath))
                End If

            Next

            dpLog("Finished creating raw list with count: ", rawFiles.Count.ToString, False)

            ' With no raws, the flags are left as they were and nothing is removed.
            If rawFiles.Count <= 0 Then
                'nothing to filter
                Exit Sub
            End If

            Dim lPos As Integer : lPos = Nothing

            dpLog("Before Raw sort", "", False)
            rawFiles.Sort()

            dpLog("After Raw sort", "", False)

            Dim hideFiles As New ArrayList

            For Each tImage As clImage In tmpCollection.Values

                Try

                    If tImage.IsJPEG Then
                        ' A JPEG's base path is looked up among the raw base paths. A hit means a
                        ' raw twin exists, and that base path is then used to hide the raw.
                        lPos = rawFiles.BinarySearch(0, rawFiles.Count, LPath.GetBasePath(tImage.sFullPath), Nothing)

                        If lPos >= 0 Then
                            hideFiles.Add(LPath.GetBasePath(tImage.sFullPath))
                        End If

                    End If

                Catch ex As Exception
                    dpEx(ex, "Failure hiding item: " & lPos.ToString, False)
                End Try

            Next

            dpLog("Got hide list of: " & hideFiles.Count.ToString, "", False)

            If hideFiles.Count > 0 Then
                ' The hide list is sorted so the raw check below can use BinarySearch.
                hideFiles.Sort()

                dpLog("Sorted hide list of: " & hideFiles.Count.ToString, "", False)

                For Each tImage As clImage In tmpCollection.Values

                    If tImage.IsRaw AndAlso hideFiles.BinarySearch(0, hideFiles.Count, LPath.GetBasePath(tImage.sFullPath), Nothing) >= 0 Then
                        tImage.bHide = True
                    Else
                        tImage.bHide = False
                    End If

                Next
            End If

            Dim iCount As Integer
            Dim i As Integer

            iCount = tmpCollection.Count

            dpLog("About to remove Raws from Collection of count: " & tmpCollection.Count.ToString, "", False)

            ' The loop removes from the end so the earlier indices it still has to visit stay
            ' valid. Each entry that stays gets its current position in lDisplayIndex.
            For i = iCount - 1 To 0 Step -1
                Dim tImage As clImage

                tImage = tmpCollection.GetByIndex(i)

                If tImage.bHide Then
                    tmpCollection.RemoveAt(i)
                Else
                    tImage.lDisplayIndex = i
                End If

            Next

            dpLog("Removed all raw files!!!", "", False)

        Catch ex As Exception
            dpEx(ex, "Failed filtering out Raw files from Raw+JPEG", False)
        End Try

    End Sub

    ''' <summary>
    ''' Pairs one listed file with its catalog record by walking pImages from imageIndex, assuming
    ''' both lists share one order. On a path match it attaches the record and returns the next
    ''' index. When it reaches a record that sorts past the file, it marks the file "No" and returns
    ''' that record's index, so the next file starts there. Example, name ascending, records a and
    ''' c, files a, b, c: a matches at 0 and returns 1; b meets c and returns 1; c matches and
    ''' returns 2.
    ''' </summary>
    Private Function FindMeta(ByVal pImages As XPCollection, ByVal imageIndex As Integer, ByVal pImage As clImage) As Integer

        Dim currKey As String
        currKey = ""

        Dim imagesIndex As Integer
        imagesIndex = imageIndex

        Dim tMeta As imageDB.ImageMetaData

        For imagesIndex = imageIndex To pImages.Count - 1
            tMeta = pImages.Object(imagesIndex)
            Dim fInfo As FileInfo

            Select Case SortOrder

                ' The date orders compare the record's stored UTC time with the file's current UTC
                ' write time. A record at or past the file's time ends the search for this file.
                Case SortOrderValue.SORT_DATE_ASCENDING
                    fInfo = New FileInfo(pImage.sFullPath)

                    If LPath.GetFullPath(tMeta.FullPath) = LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Meta = tMeta
                        pImage.Cataloged = "Yes"
                        imagesIndex = imagesIndex + 1
                        Exit For

                    ElseIf tMeta.FileModifiedUTC >= fInfo.LastWriteTimeUtc Then
                        pImage.Cataloged = "No"
                        Exit For

                    End If

                Case SortOrderValue.SORT_DATE_DESCENDING
                    fInfo = New FileInfo(pImage.sFullPath)

                    If LPath.GetFullPath(tMeta.FullPath) = LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Meta = tMeta
                        pImage.Cataloged = "Yes"
                        imagesIndex = imagesIndex + 1
                        Exit For

                    ElseIf tMeta.FileModifiedUTC <= fInfo.LastWriteTimeUtc Then
                        pImage.Cataloged = "No"
                        Exit For

                    End If

                Case SortOrderValue.SORT_NAME_ASCENDING

                    If LPath.GetFullPath(tMeta.FullPath) = LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Meta = tMeta
                        pImage.Cataloged = "Yes"
                        imagesIndex = imagesIndex + 1
                        Exit For

                    ElseIf LPath.GetFullPath(tMeta.FullPath) > LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Cataloged = "No"
                        Exit For
                    End If

                Case SortOrderValue.SORT_NAME_DESCENDING

                    If LPath.GetFullPath(tMeta.FullPath) = LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Meta = tMeta
                        imagesIndex = imagesIndex + 1
                        Exit For
                    ElseIf LPath.GetFullPath(tMeta.FullPath) < LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Cataloged = "No"
                        Exit For
                    End If

            End Select

            currKey = tMeta.FullPath

        Next

        ' If the loop finishes without an Exit For, imagesIndex equals pImages.Count, so later
        ' files skip the walk. For sort orders with no Case above, nothing is paired.
        Return imagesIndex

    End Function

    ''' <summary>
    ''' Select-all passes cell -1 with value 1. Exceptions are reported rather than raised.
    ''' </summary>
    Friend Sub SelectAll()
        Try
            SelectCells(-1, 1, False)
        Catch ex As Exception
            dpEx(ex, "Selecting all cells", True)
        End Try
        Exit Sub
    End Sub

    Friend Sub ClearSelected()
        Try
            SelectCells(-1, 0, False)
        Catch ex As Exception
            dpEx(ex, "Clearing selection for all cells", True)
        End Try
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fills tmpCollection with the image of every selected cell, keyed as in ImgCollection. It
    ''' records each image's cell in lDisplayIndex and drops a catalog record that belongs to a
    ''' session other than the current one. Returns the first selected cell number, which
    ''' DeleteSelected uses as the position to reselect. With nothing selected it returns 0 and
    ''' leaves the collection empty.
    ''' </summary>
    Public Function GetSelected(ByRef tmpCollection As SortedList) As Integer
        Dim cellNum As Integer
        Dim firstNum As Integer
        Dim tmpData As Integer
        Dim imageKey As String
        Dim returnCells As New SortedList
        Dim tImage As clImage
        Dim vImgList As AxIMGLISTLib.AxImgList

        Try
            tmpCollection.Clear()
            vImgList = ImgList

            SyncLock frmMain.pubImages.ImgList

                cellNum = vImgList.FirstSelectedCell

                If cellNum = -1 Then
                    'no files selected so return nothing
                    Exit Function
                End If

                firstNum = cellNum
                GetSelected = firstNum

                While cellNum > -1

                    Try
                        tmpData = backGetCellUserData(vImgList, cellNum)

                    Catch ex As Exception
                        dpEx(ex, "Unable to get user data for cell: " & Format(cellNum, ""), True)
                        Exit While
                    End Try

                    Try

                        ' Zero or negative user data marks a cell without an image. The user is
                        ' told, and collection stops at that cell.
                        If tmpData <= 0 Then
                            XtraMessageBox.Show("Invalid data for cell: " & Format(cellNum, ""))
                            Exit While
                        Else
                            imageKey = dpKey(tmpData)

                            tImage = ImgCollection.Item(imageKey)

                            Try

                                If Not tImage Is Nothing Then
                                    tImage.lDisplayIndex = cellNum
                                    dpImageAdd(tmpCollection, tImage, imageKey)

                                    If Not tImage.Meta Is Nothing AndAlso Not DP.DPDB.dbSession Is tImage.Meta.Session Then
                                        tImage.Meta = Nothing
                                    End If

                                End If
                            Catch ex As Exception
                                dpEx(ex, "Adding image: " & tImage.sFullPath & " with key: " & imageKey, False)
                            End Try

                        End If

                    Catch ex As Exception
                        dpEx(ex, "getting selected image for cell: " & Format(cellNum, "") & " data: " & Format(tmpData, ""), False)
                    End Try

                    cellNum = vImgList.NextSelectedCell
                End While

            End SyncLock

            Exit Function
        Catch ex As Exception
            dpEx(ex, "You've selected a cell, # " & Str(cellNum) & " with a thumbnail without a valid image. Please re-select and try again. If you continue to have problems, re-display the current folder.", True)
        End Try

    End Function

    ''' <summary>
    ''' Computes the column count and cell size for the current image area. Example: a width of 800
    ''' with five area columns gives 800 \ 128 = 6, so 5 columns. The cell width is 800 / 5 - 3 - 20
    ''' / 5 = 153. Without fixed columns, the count is the width divided by the area's cell width,
    ''' at least 1.
    ''' </summary>
    Private Sub SetDisplayParameters()

        If pImageArea(pcurrentImageArea).iAreaColumns > 0 Then
            'sets the maximum dimensions for a light table cell
            'to either the passed preview height and width
            'or to the deafult size for the given display size.

            mvarCalcCols = Math.Max(1, Math.Min(CInt(pImageArea(pcurrentImageArea).iAreaColumns), ImgList.Width \ gMinSlideWidth))
        Else
            mvarCalcCols = Math.Max(1, ImgList.Width \ pImageArea(pcurrentImageArea).iWidth)
        End If

        ImgList.CellSpacing = gDesiredHorizontalSpacing

        Dim iHeight As Integer
        Dim iWidth As Integer

        iHeight = PreviewHeight()
        iWidth = PreviewWidth()

        'calculate the optimum size of a cell
        mvarHorizontal = CType((ImgList.Width / mvarCalcCols - ImgList.CellSpacing - SCROLL_BAR_WIDTH / mvarCalcCols), Integer)

        ' For a 153-wide cell, landscape gives Int(107.1) = 107, square gives 153, portrait gives
        ' 230 and panoramic gives 38. Any other aspect leaves the previous height in place.
        Select Case pImageArea(pcurrentImageArea).sAspect

            Case "Landscape"
                mvarVertical = Int(mvarHorizontal * 0.7)
            Case "Square"
                mvarVertical = mvarHorizontal
            Case "Portrait"
                mvarVertical = CType(1.5 * mvarHorizontal, Integer)
            Case "Panoramic"
                mvarVertical = Int(mvarHorizontal * 0.25)
        End Select

    End Sub

    ''' <summary>
    ''' Applies a priority value, and optionally a keyword, to every selected image through
    ''' MakePriority.
    ''' </summary>
    Friend Sub TagSelected(ByVal iValue As Integer, Optional ByVal sKeyword As String = "")
        Dim tmpCollection As SortedList

        Try
            tmpCollection = New SortedList
            GetSelected(tmpCollection)
            MakePriority(tmpCollection, iValue, sKeyword)
            tmpCollection = Nothing
        Catch ex As Exception
            dpEx(ex, "Tagging selected cells", True)
        End Try
    End Sub

    Friend Function FirstSelectedCell() As Integer
        FirstSelectedCell = ImgList.FirstSelectedCell
        Exit Function
    End Function

    ''' <summary>
    ''' Redisplays either only marked images, with filter 1, or all images again, with filter 0.
    ''' </summary>
    Friend Sub DisplayPriority(ByVal bClear As Boolean)
        Static bDisplayPriority As Boolean

        If bClear Then
            bDisplayPriority = False
            ShowAllMarked(0)
        Else
            bDisplayPriority = True
            ShowAllMarked(1)
        End If

    End Sub

    Friend Sub MailSelected()
        Dim tmpCollection As SortedList
        Dim mailImages As DigitalPro.dpUtil.ImageMailer

        Try
            tmpCollection = New SortedList
            GetSelected(tmpCollection)
            mailImages = New dpUtil.ImageMailer(tmpCollection)
            mailImages.MailImages()
            tmpCollection = Nothing
        Catch ex As Exception
            dpEx(ex, "Mailing selected cells", True)
        End Try

    End Sub

    Friend Sub RecordSelected()

        Dim tmpCollection As SortedList

        Dim tmpEvent As frmEvent

        Try
            tmpCollection = New SortedList
            GetSelected(tmpCollection)
            tmpEvent = New frmEvent
            tmpEvent.Images = tmpCollection
            tmpEvent.init()
            tmpEvent.ShowDialog()

            tmpCollection = Nothing
        Catch ex As Exception
            dpEx(ex, "Creating Event for selected images", True)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes or recycles the selected images, then selects the cell at the position of the first
    ''' deleted one, which now holds the following image. DeleteCollection returns False after a
    ''' confirmed delete, and that is when the reselect runs. An empty, declined or cancelled delete
    ''' returns True and leaves the selection alone. Redraw is turned back on even if deletion
    ''' throws.
    ''' </summary>
    Friend Sub DeleteSelected(ByVal bRecycle As Boolean, Optional ByVal bRawOnly As Boolean = False)
        Dim iNumImages As Integer
        Dim tmpCollection As New SortedList

        Try
            Cursor.Current = Cursors.WaitCursor

            Dim bDeleted As Boolean

            dpLog("Delete Selected: BEGIN", "", False)

            fMain.cLightTable.clearLastCell()

            iNumImages = GetSelected(tmpCollection)
            dpLog("Delete Selected: Got Selected", "", False)

            If iNumImages < 0 Then
                Exit Sub
            End If

            Try
                bDeleted = DeleteCollection(tmpCollection, bRecycle, bRawOnly)
            Catch ex As Exception
                dpEx(ex, "Failed to delete collection", False)
            Finally
                ImgList.EnableRedraw = True
            End Try

            dpLog("Delete Selected: Deleted Collection with Recycle: ", bRecycle.ToString, False)

            If Not bDeleted Then

                ' Reselection happens only if a cell still exists at that position. Deleting the
                ' last image, for example, leaves nothing selected.
                If ImgList.CellTotal > iNumImages Then
                    ImgList.GoToCell(iNumImages)
                    dpLog("Delete Selected: Befor Goto Cell", "", False)

                    SelectCells(iNumImages, 1, False)
                End If
                dpLog("Delete Selected: After Goto Cell", "", False)

                dpLog("Delete Selected: After Selection Changed", "", False)

            End If

        Catch ex As Exception
            dpEx(ex, "Deleting selected files.", True)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Rotates each selected image. The preview file is rotated when it exists, otherwise the
    ''' cell's bitmap. The main preview is rotated too when that image is open. The rotated preview
    ''' is saved as a JPEG, the new orientation tag is written and the cell is repainted.
    ''' </summary>
    Sub RotateSelected(ByVal degrees As Integer)
        Dim ctlExif As DPEXIFLib.DPEXIFCtrl

        Dim tmpCollection As New SortedList

        Dim errCode As Integer
        Dim hBmp As Long
        Dim newHBitmap As Long

        Dim tmpImage As dpWorkspace

        Dim cellNum As Integer
        Dim liData As Integer
        Dim sTDegrees As New StringBuilder
        tmpImage = New dpWorkspace
        ctlExif = New DPEXIFLib.DPEXIFCtrlClass

        ' Rotation is refused outright while histograms are on.
        If gHistograms Then
            XtraMessageBox.Show("Can't rotate images while Histograms are turned on (yet).  Sorry")
            Exit Sub
        End If

        Dim RevSetting As dpImaging.DisplayInfo
        RevSetting.outputType = ""

        Try
            GetSelected(tmpCollection)

            Dim TmpFileName As String
            Dim tImage As clImage
            Dim theKey As Integer

            ' A Nothing entry ends the whole method. A cell with neither a picture nor a preview
            ' file stops the loop.
            For Each keyValPair As Collections.DictionaryEntry In tmpCollection
                tImage = keyValPair.Value

                If tImage Is Nothing Then
                    Exit Sub
                End If

                cellNum = tImage.lDisplayIndex

                tImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)

                TmpFileName = PreviewPath(tImage.sFullPath)

                ' When the preview loads with a non-zero code, the user is told, but rotation and
                ' tagging still go ahead for this image.
                If TmpFileName <> "" AndAlso File.Exists(TmpFileName) Then
                    errCode = tmpImage.Load(TmpFileName, JpegScaleFactor.None)

                    If errCode = 0 Then
                    Else
                        XtraMessageBox.Show("Unable to load preview to rotate image")
                    End If

                Else

                    SyncLock frmMain.pubImages.ImgList

                        If ImgList.HasImage(cellNum) Then
                            hBmp = ImgList.GetCellBitmap(cellNum)
                            tmpImage = New dpWorkspace(hBmp)
                        Else
                            Exit For
                        End If
                    End SyncLock
                End If

                If tImage.sFullPath = fMain.sImageFileLoaded Then
                    Try
                        Dim width As Integer
                        Dim height As Integer

                        If IsValid(fMain.comImagePreview.Image) Then
                            ' The open main preview is turned by 360 minus the requested degrees,
                            ' so a request of 90 gives a 270 command there, against the -90
                            ' command used for the workspace below.
                            fMain.comImagePreview.ApplyCommand(New RotateCommand(360 - degrees, InterpolationMode.Bicubic))
                        End If

                    Catch ex As Exception
                        dpEx(ex, "Unable to rotate main preview", True)
                    End Try
                End If

                Try
                    Select Case degrees
                        Case 90, -270
                            tmpImage.ApplyCommand(New RotateCommand(-90, InterpolationMode.Bicubic))
                        Case 270, -90
                            tmpImage.ApplyCommand(New RotateCommand(-270, InterpolationMode.Bicubic))
                        Case 180
                            tmpImage.ApplyCommand(New RotateCommand(180, InterpolationMode.Bicubic))
                    End Select

                Catch ex As Exception
                    dpEx(ex, "Rotating the image control", True)
                End Try

                Try

                    ' The rotated workspace is written over the preview file at JPEG quality 40
                    ' only when a preview path exists. A rotation taken from the cell bitmap is
                    ' not saved to disk.
                    If TmpFileName <> "" Then
                        tmpImage.Save(TmpFileName, New JpegEncoder(40))
                    End If

                    ' The new tag is the stored rotation plus the step, with a full turn written
                    ' as 0. For example, stored 270 plus 90 gives 0, stored 90 plus 90 gives 180,
                    ' and stored 270 plus 180 gives 450 Mod 360 = 90. Str adds a leading space,
                    ' which Val ignores when the tag is written.
                    Select Case degrees
                        Case 90
                            If tImage.Meta.Rotation = 270 Or tImage.Meta.Rotation = -90 Then
                                sTDegrees = New StringBuilder("0")

                            Else
                                sTDegrees = New StringBuilder(Str(tImage.Meta.Rotation + 90))
                            End If

                        Case -90
                            If tImage.Meta.Rotation = 90 Or tImage.Meta.Rotation = -270 Then
                                sTDegrees = New StringBuilder("0")
                            Else
                                sTDegrees = New StringBuilder(Str(tImage.Meta.Rotation - 90))
                            End If

                        Case 180
                            sTDegrees = New StringBuilder(Str((tImage.Meta.Rotation + 180) Mod 360))

                    End Select

                    tImage.WriteTag(dpImgTags.TAG_ORIENTATION, CInt(Val(sTDegrees.ToString)), "", True, False)

                Catch ex As Exception
                    dpEx(ex, "Error saving rotated preview: " & TmpFileName, True)
                End Try

                ' The rotated picture is fitted to the cell and turned into a handle. The
                ' workspace is then replaced with a fresh one for the next image.
                BitmapSizeToFit(tmpImage, ImgList.CellWidth, ImgList.CellHeight, True, True, imageType.dp_image_half, "")

                hBmp = HBitmap(tmpImage)
                tmpImage.Image.Dispose()
                tmpImage.Dispose()
                tmpImage = New dpWorkspace

                liData = backGetCellUserData(ImgList, cellNum)

                ' The image is looked up again from the cell's user data, so the repaint uses the
                ' entry the cell currently points to.
                tImage = ImgCollection.Item(dpKey(liData))

                RevSetting.inputProfile = DP.dpSettings_Renamed.sICC_WORKING
                RevSetting.outputProfile = DP.dpSettings_Renamed.sICC_MONITOR

                RevSetting.proofProfile = ""

                Try
                    newHBitmap = hBmp

                    If newHBitmap <> 0 Then
                        PaintCell(cellNum, newHBitmap, tImage, liData)
                    Else
                        PaintCell(cellNum, hBmp, tImage, liData)
                    End If

                Catch ex As Exception
                    dpEx(ex, "Error replacing rotated cell", True)
                End Try

            Next

        Catch ex As Exception
            dpEx(ex, "Error in Rotating Selected items", True)
        End Try

    End Sub

    ''' <summary>
    ''' ImgCollection starts as a SortedList.Synchronized wrapper around mvarpRawImages, so access
    ''' through ImgCollection from different threads is serialized.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Dim sComment As String

        sComment = "before creating the scripting dictionary"
        tracePrint(sComment)

        mvarpRawImages = New SortedList
        ImgCollection = SortedList.Synchronized(mvarpRawImages)
    End Sub

    Public Sub New()
        MyBase.New()

        Try
            Class_Initialize_Renamed()
        Catch ex As Exception
            dpEx(ex, "Error creating new image view class.", True)
        End Try

    End Sub

    ''' <summary>
    ''' Attaches the control and the main form and applies the light-table settings. These are
    ''' asynchronous cell requests, an empty grid, one caption line and the saved font, or a default
    ''' font. The background, selection and text colours are stored as OLE colour numbers and
    ''' default to gray, a pale cream and black. Inside this method the fMain parameter shadows the
    ''' form of the same name used elsewhere in the class.
    ''' </summary>
    Friend Sub BindToDisplay(ByRef ctlImageList As AxIMGLISTLib.AxImgList, ByVal fMain As frmMain)

        Dim TmpBGColor As String
        Dim tmpSelectColor As String
        Dim tmpTextColor As String

        Dim iWhite As Integer
        Dim iWhiteText As Integer

        Dim bkColorList As Integer

        Try
            ImgList = ctlImageList
            gSlideBackground = RGB(128, 128, 128)
            TmpBGColor = GetSetting(DP.SPLicense.RegName, "Colors", "light_table", Str(gSlideBackground))

            SyncLock frmMain.pubImages.ImgList

                Try
                    ImgList.AsynchCellRequests = True
                Catch ex As Exception
                    dpEx(ex, "Setting async", True)
                End Try

                ImgList.CellTotal = 0

                fMain.cLightTable.CaptionLines = 1

                If (Not DP.dpSettings_Renamed.LTFont Is Nothing) Then
                    ImgList.CaptionFont = DP.dpSettings_Renamed.LTFont.Name
                    ImgList.CaptionFontSize = CType(DP.dpSettings_Renamed.LTFont.Size, Short)
                Else
                    ImgList.CaptionFont = "Microsoft San Serif"
                    ImgList.CaptionFontSize = 8
                End If

                ' Val turns a stored colour string into the OLE colour number that
                ' ColorTranslator.FromOle expects.
                ImgList.BackgroundColor = Drawing.ColorTranslator.FromOle(Val(TmpBGColor))

                iWhite = RGB(250, 250, 225)
                tmpSelectColor = GetSetting(DP.SPLicense.RegName, "Colors", "light_table_select", iWhite.ToString)

                ImgList.SelectColor = Drawing.ColorTranslator.FromOle(Val(tmpSelectColor))

                iWhiteText = RGB(0, 0, 0)
                tmpTextColor = GetSetting(DP.SPLicense.RegName, "Colors", "light_table_font", iWhiteText.ToString)

                ImgList.ForegroundColor = Drawing.ColorTranslator.FromOle(Val(tmpTextColor))
            End SyncLock

            m_mainform = fMain

        Catch ex As Exception
            dpEx(ex, "Error Binding image view to display.", True)
        End Try

    End Sub

    ''' <summary>
    ''' Redisplays with the given priority filter. Whether priorities are recalculated comes from
    ''' the bUpdatePriority setting.
    ''' </summary>
    Friend Function ShowAllMarked(Optional ByVal iPriority As Integer = 1) As Short

        Try
            ReDisplay(iPriority, DP.dpSettings_Renamed.bUpdatePriority)
        Catch ex As Exception
            dpEx(ex, "Error showing all marked images.", True)
        End Try

    End Function

    ''' <summary>
    ''' Saves pending edits and clears the light-table filters. It then makes cDisplay the displayed
    ''' collection by assigning the reference, so later changes to ImgCollection act on the caller's
    ''' list, and redisplays it.
    ''' </summary>
    Friend Sub DisplayCollection(ByVal cDisplay As SortedList, Optional ByVal iPriority As Integer = 0)

        fMain.SaveChanges()
        fMain.cLightTable.ClearFilters()

        ImgCollection = cDisplay

        ReDisplay(iPriority, DP.dpSettings_Renamed.bUpdatePriority)
    End Sub

    ''' <summary>
    ''' Aborts background painting and hides raw twins. For a positive filter it counts the images
    ''' that pass, so the grid gets exactly that many cells.
    ''' </summary>
    Private Sub ReDisplay(ByVal iPriority As Integer, ByVal UpdatePriority As Boolean)
        Dim numCells As Integer
        Dim expCount As Integer

        expCount = 0
        iPriorityFilter = iPriority

        Try
            Cursor.Current = Cursors.WaitCursor

            fMain.cLightTable.clearLastCell()
            backgroundLightTableAbort()
            Dim tGeneration As Integer
            tGeneration = GetLTGeneration()

            dpLog("Before Filter out raw for Collection", "", False)
            FilterOutRawJPEG(ImgCollection)
            dpLog("After Filter out raw for Collection", "", False)

            If iPriority > 0 Then
                Dim tImage As clImage
                Dim tWait As DevExpress.Utils.WaitDialogForm

                tWait = New DevExpress.Utils.WaitDialogForm("Checking priorities / Cataloging images")

                Try

                    tWait.AutoScale = True

                    For Each tImage In ImgCollection.Values

                        ' With iPriority above zero only the second test decides. An image counts
                        ' when clImage(True, UpdatePriority) is at or above the filter.
                        If (Not tImage.bHide AndAlso iPriority = 0) OrElse tImage(True, UpdatePriority) >= iPriority Then
                            expCount = expCount + 1
                        End If

                        tWait.Text = "Checking: " & tImage.sTitle & " cell: " & tImage.lIndex.ToString

                        dpDoEvents()

                        ' The count loop pumps UI messages with dpDoEvents. It returns without
                        ' displaying anything when CheckLTGeneration(tGeneration) returns False.
                        If CheckLTGeneration(tGeneration) = False Then

                            Exit Sub
                        End If
                    Next

                Catch ex As Exception
                    dpEx(ex, "Failed to re-calculate priorities for images", False)
                Finally
                    ' numCells is set even when counting throws, so the display goes ahead with
                    ' the images counted so far.
                    tWait.Dispose()
                    numCells = expCount

                End Try

            Else
                numCells = ImgCollection.Count
            End If

            DisplayCreatedCollection(ImgCollection, Nothing, iPriority, numCells)

        Catch ex As Exception
            dpEx(ex, "Error displaying collection.", True)
        Finally

            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Aborts background painting and repaints ImgCollection unfiltered, in the key order it
    ''' already has.
    ''' </summary>
    Public Function ReSortDisplay(ByVal NewSort As SortOrderValue) As Boolean
        Dim tWait As DevExpress.Utils.WaitDialogForm
        Dim expCount As Integer

        expCount = 0

        Try
            Cursor.Current = Cursors.WaitCursor

            fMain.cLightTable.clearLastCell()
            backgroundLightTableAbort()
            Dim tGeneration As Integer
            tGeneration = GetLTGeneration()
            Dim sortID As DevExpress.Xpo.SortProperty = GetImageSortProperty(NewSort)

            DisplayCreatedCollection(ImgCollection, Nothing, 0, -1)

        Catch ex As Exception
            dpEx(ex, "Error displaying collection.", True)
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Function

    Private Function GetImageSortProperty(ByVal SortIndex As SortOrderValue) As DevExpress.Xpo.SortProperty

        Select Case SortIndex

            Case SortOrderValue.SORT_NAME_ASCENDING
            Case SortOrderValue.SORT_NAME_DESCENDING
            Case SortOrderValue.SORT_DATE_ASCENDING
            Case SortOrderValue.SORT_DATE_DESCENDING
            Case SortOrderValue.SORT_CAPTURE_DESCENDING
            Case SortOrderValue.SORT_PRIORITY_DESCENDING

        End Select

        Return Nothing

    End Function

    ''' <summary>
    ''' Opens each selected image in the named editor, loading the first image's catalog record
    ''' beforehand. With nothing selected, the user is asked to select an image.
    ''' </summary>
    Friend Function EditSelected(ByVal UseEditor As String, Optional ByVal bAlternate As Boolean = False, Optional ByVal bRaw As Boolean = False) As Integer
        Dim bAns As Integer
        Dim cellNum As Integer

        Try

            Dim tData As Integer
            Dim targetImage As clImage

            SyncLock frmMain.pubImages.ImgList
                cellNum = ImgList.FirstSelectedCell
                Dim targetKey As String

                If cellNum >= 0 Then
                    tData = backGetCellUserData(ImgList, cellNum)
                    targetImage = ImgCollection.Item(dpKey(tData))
                    targetImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                    targetImage.Edit(UseEditor, bRaw, bAlternate)

                    cellNum = ImgList.NextSelectedCell
                    While cellNum > 0

                        tData = backGetCellUserData(ImgList, cellNum)
                        targetImage = ImgCollection.Item(dpKey(tData))
                        targetImage.Edit(UseEditor, bRaw, bAlternate)
                        cellNum = ImgList.NextSelectedCell
                    End While

                Else
                    XtraMessageBox.Show("Please select an image to edit.", "Select Image", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End SyncLock

        Catch ex As Exception
            dpEx(ex, "Error #: " & Str(Err.Number) & " launching image editor.", True)
        End Try

    End Function

    ''' <summary>
    ''' Binds the keyword lookup on the light table to all Keyword records sorted by name. The
    ''' collection is created on the first call and reused afterwards, and both value and text are
    ''' the keyword name.
    ''' </summary>
    Private Function InitImageKeywordButton(ByVal cButton As DevExpress.XtraBars.BarEditItem) As Integer
        Dim cEdit As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Dim ccInfo As DevExpress.XtraEditors.Controls.LookUpColumnInfo

        If Keywords Is Nothing Then
            Keywords = New XPCollection(DP.DPDB.dbSession, GetType(imageDB.Keyword), Nothing, New SortProperty() {New SortProperty("KeywordName", DevExpress.Xpo.DB.SortingDirection.Ascending)})

        End If

        Try
            cEdit = cButton.Edit
            cEdit.BeginUpdate()
            cEdit.DataSource = Keywords

            cEdit.Columns.Clear()

            ' set some properties
            cEdit.NullText = "(pick keyword)"
            cEdit.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard

            ccInfo = New DevExpress.XtraEditors.Controls.LookUpColumnInfo
            ccInfo.FieldName = "KeywordName"
            ccInfo.FormatString = "c"
            ccInfo.FormatType = DevExpress.Utils.FormatType.None
            cEdit.Columns.Add(ccInfo)

            cEdit.ValueMember = "KeywordName"
            cEdit.DisplayMember = "KeywordName"
            cEdit.PopupWidth = 250
            cEdit.BestFit()
            cEdit.EndUpdate()
        Catch ex As Exception
            dpEx(ex, "Error creating image add keyword button.", True)
        End Try

    End Function

    ''' <summary>
    ''' Rebinds the goto lookup to the titles of the images in frmMain.pubImages.ImgCollection, so
    ''' it has to run after that collection is rebuilt, as DisplayCreatedCollection does.
    ''' PopulateColumns is followed by Columns.Clear, so only the single sTitle column remains.
    ''' </summary>
    Private Function InitImageGotoButton(ByVal cButton As DevExpress.XtraBars.BarEditItem) As Integer
        Dim cEdit As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Dim ccInfo As DevExpress.XtraEditors.Controls.LookUpColumnInfo

        Try

            cEdit = cButton.Edit
            cEdit.BeginUpdate()
            cEdit.DataSource = frmMain.pubImages.ImgCollection.Values
            cEdit.PopulateColumns()
            cEdit.Columns.Clear()

            ' set some properties
            cEdit.NullText = "(find name)"
            cEdit.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard

            ccInfo = New DevExpress.XtraEditors.Controls.LookUpColumnInfo
            ccInfo.FieldName = "sTitle"
            ccInfo.FormatString = "c"
            ccInfo.FormatType = DevExpress.Utils.FormatType.None
            cEdit.Columns.Add(ccInfo)

            cEdit.ValueMember = "sTitle"
            cEdit.DisplayMember = "sTitle"
            cEdit.PopupWidth = 250
            cEdit.BestFit()
            cEdit.EndUpdate()
        Catch ex As Exception
            dpEx(ex, "Error creating image goto button.", True)
        End Try

    End Function

    ''' <summary>
    ''' Finds the cell holding targetImage by the path stored as the cell's user string. It checks
    ''' cell lIndex first, then scans every cell. When found, it can select only that cell and
    ''' scroll to it. The selection-changed notice is sent even when no cell matches.
    ''' </summary>
    Friend Sub SelectImage(ByVal targetImage As clImage, Optional ByVal bSelect As Boolean = True, Optional ByVal bScroll As Boolean = False)
        Dim iCell As Integer
        Dim i As Integer
        Dim itotal As Short
        iCell = -1

        Try

            SyncLock frmMain.pubImages.ImgList

                ' The fast path compares the cell whose number equals lIndex. Any mismatch falls
                ' back to the full scan.
                If ImgList.GetCellUserString(targetImage.lIndex) = targetImage.sFullPath Then
                    iCell = targetImage.lIndex
                Else
                    itotal = ImgList.CellTotal

                    For i = 0 To itotal - 1

                        If ImgList.GetCellUserString(i) = targetImage.sFullPath Then
                            iCell = i
                            Exit For
                        End If

                    Next
                End If

                If iCell >= 0 AndAlso iCell < frmMain.pubImages.ImgList.CellTotal Then

                    If bSelect Then
                        SelectCells(iCell, 1, True)
                    End If

                    If bScroll Then
                        frmMain.pubImages.ImgList.GoToCell(iCell)
                    End If
                End If
            End SyncLock

            fMain.cLightTable.DoSelectionChanged(frmMain.pubImages.ImgList, True)

        Catch ex As Exception
            dpEx(ex, "Error selecting image.", True)
        End Try

    End Sub

    ''' <summary>
    ''' When sMatch is "Contains", scrolls to the first image whose title contains sString, compared
    ''' case-sensitively; other match modes find nothing. It scrolls to lDisplayIndex when that is
    ''' set, else to lIndex - 1, so image 5 goes to cell 4. Returns the match's lDisplayIndex, or -1
    ''' when nothing matches.
    ''' </summary>
    Friend Function GotoImage(ByVal sString As String, ByVal sMatch As String) As Integer
        Dim tImage As clImage
        Dim targetImage As clImage

        targetImage = Nothing

        Try

            For Each tImage In frmMain.pubImages.ImgCollection.Values

                Select Case sMatch

                    Case "Contains"

                        If InStr(1, tImage.sTitle, sString, CompareMethod.Binary) > 0 Then

                            If tImage.lDisplayIndex >= 0 Then
                                frmMain.pubImages.ImgList.GoToCell(tImage.lDisplayIndex)

                            Else
                                frmMain.pubImages.ImgList.GoToCell(tImage.lIndex - 1)
                            End If

                            Return tImage.lDisplayIndex

                        End If

                End Select

            Next

        Catch ex As Exception
            dpEx(ex, "Error navigating to image: " & sString, True)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Repaints the one cell that shows targetImage after a rotation. It first checks that sKey
    ''' still maps to the same path. It then searches cells from the last to the first by stored
    ''' path, rotates that cell's bitmap by 90 or 270, fits it and paints it, stopping at the first
    ''' match. Other amounts only refit the bitmap.
    ''' </summary>
    Friend Sub RotateAllDisplayed(ByVal targetImage As clImage, ByVal sKey As String, ByVal lAmount As Integer)
        Dim cellNum As Integer
        Dim newBitmap As Long
        Dim tImage As dpWorkspace
        Dim liData As Integer
        Dim bItem As clImage
        Dim numCells As Short

        Try
            liData = Val(sKey)
            bItem = ImgCollection.Item(sKey)

            If bItem Is Nothing Then
                Exit Sub
            End If

            If bItem.sFullPath <> targetImage.sFullPath Then
                Exit Sub
            End If

            numCells = ImgList.CellTotal

            For cellNum = numCells - 1 To 0 Step -1

                If ImgList.GetCellUserString(cellNum) = bItem.sFullPath Then

                    SyncLock frmMain.pubImages.ImgList
                        newBitmap = ImgList.GetCellBitmap(cellNum)

                        If newBitmap <> 0 Then

                            tImage = New dpWorkspace(newBitmap)

                            Select Case lAmount

                                Case 90
                                    tImage.Rotate(90)

                                Case -90, 270
                                    tImage.Rotate(270)

                            End Select
                            ' The rotated bitmap is refitted, because a 90-degree turn swaps its
                            ' width and height.
                            BitmapSizeToFit(tImage, ImgList.CellWidth, ImgList.CellHeight, True, False, imageType.dp_image_half, "")

                            newBitmap = HBitmap(tImage)

                            tImage.Image.Dispose()
                            tImage.Dispose()

                            PaintCell(cellNum, newBitmap, bItem, liData)

                            Exit Sub
                        End If

                    End SyncLock

                End If

            Next

        Catch ex As Exception
            dpEx(ex, "Error rotating displayed images.", True)
        End Try

    End Sub

    ''' <summary>
    ''' Adds every image whose record has a priority at or above iPriorityFilter, plus every image
    ''' without a record, keyed by display number. Errors are shown to the user and then skipped by
    ''' Resume Next.
    ''' </summary>
    Friend Sub GetAll(ByRef cImages As SortedList, Optional ByVal bFiltered As Boolean = True)
        On Error GoTo errHandler
        Dim iErr As Short
        Dim tmpImage As clImage
        Dim iCount As Integer
        For Each tmpImage In ImgCollection.Values

            If Not tmpImage.Meta Is Nothing AndAlso tmpImage.Meta.Priority >= iPriorityFilter Then
                cImages.Add(dpKey(tmpImage.lIndex), tmpImage)
            ElseIf tmpImage.Meta Is Nothing Then
                cImages.Add(dpKey(tmpImage.lIndex), tmpImage)
            End If
        Next
        Exit Sub

errHandler:
        XtraMessageBox.Show("Error: " & Str(Err.Number) & " getting all images: " & Err.Description)
        iErr = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the position of the image whose normalised path matches sImage, or 0 when none
    ''' matches.
    ''' </summary>
    Private Function FindImageByName(ByVal tCollection As SortedList, ByVal sImage As String) As Integer

        Dim i As Integer
        Dim targetImage As clImage
        FindImageByName = 0
        For i = 0 To tCollection.Count - 1
            targetImage = tCollection.GetByIndex(i)

            If LPath.GetFullPath(targetImage.sFullPath) = LPath.GetFullPath(sImage) Then
                FindImageByName = i
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Builds a display from catalog records. Records are sorted by path so duplicates sit next to
    ''' each other and are skipped, records for missing files are dropped, and the rest are numbered
    ''' from 1. It switches to "Virtual" mode, keeps cImages for later deletes, and shows the list
    ''' through frmMain.pubImages.DisplayCollection.
    ''' </summary>
    Friend Function DisplayImages(ByVal cImages As DevExpress.Xpo.XPCollection, ByVal leftCaption As String, ByVal centerCaption As String) As Boolean

        Dim tHash As New SortedList
        Dim potKey As String
        Dim tMeta As imageDB.ImageMetaData
        Dim newImage As clImage
        Dim iKey As Integer
        Dim lastFile As String

        iKey = 1

        Try

            ' The lastFile check drops only duplicates that sit next to each other, which is why
            ' the records are sorted by FullPath first.
            cImages.Sorting.Add(New SortProperty("FullPath", DevExpress.Xpo.DB.SortingDirection.Ascending))

            lastFile = ""

            For Each tMeta In cImages

                If Not tMeta.FullPath = lastFile AndAlso File.Exists(tMeta.FullPath) Then
                    lastFile = tMeta.FullPath

                    newImage = New clImage
                    newImage.Init(tMeta.FullPath, True)
                    newImage.lIndex = iKey
                    dpImageAdd(tHash, newImage, dpKey(iKey))

                    iKey = iKey + 1
                End If

            Next

            ' iKey still being 1 means no record pointed to an existing file.
            If iKey = 1 Then
                XtraMessageBox.Show("Images in collection weren't found on disk, so there is nothing to display")
                Return False
            End If

            catalogCollection = cImages
            displayMode = "Virtual"

            fMain.SetCaptions("Collection", leftCaption & ", " & centerCaption)

            frmMain.pubImages.DisplayCollection(tHash, 0)

        Catch ex As Exception
            dpEx(ex, "Failed to display images", False)
        End Try

    End Function

    ''' <summary>
    ''' Writes one cell: an optional glyph reset, the caption from MakeCaptionLong, the bitmap
    ''' handle, the key as user data and the full path as user string. Glyphs are painted only when
    ''' a bitmap is given. It does nothing for a negative cell, a Nothing image or an empty path.
    ''' </summary>
    Friend Sub PaintCell(ByVal iCell As Short, ByVal hBitmap As Long, ByRef tmpImage As clImage, ByVal lKey As Integer, Optional ByVal ClearCell As Boolean = True)

        Try

            If iCell >= 0 AndAlso Not tmpImage Is Nothing AndAlso Len(tmpImage.sFullPath) > 0 Then

                SyncLock frmMain.pubImages.ImgList

                    If ClearCell Then
                        dpLog("CLEARING CELL", "", False)
                        ImgList.SetCellGlyph(iCell, -1, -1, -1)
                    End If

                    Dim sCaption As String

                    sCaption = MakeCaptionLong(iCell, tmpImage)

                    SafeSetCell(iCell, hBitmap, sCaption, lKey, tmpImage.sFullPath)

                    Try

                        If hBitmap <> 0 Then
                            PaintGlyphs(-1, iCell, tmpImage)
                        End If
                    Catch ex As Exception
                        dpEx(ex, "Error displaying Glyph", True)
                    End Try

                End SyncLock
            End If

            Exit Sub
        Catch ex As Exception
            dpEx(ex, "Error Painting cell: " & iCell.ToString & " with image: " & tmpImage.sFullPath, True)
        End Try

    End Sub

    ''' <summary>
    ''' Registers every image of fMain.lstGlyphs with the control at its list index, which is the
    ''' numbering GlyphNumber depends on.
    ''' </summary>
    Private Sub initGlyphs()
        Dim LiImage As Drawing.Bitmap
        Dim iColQty As Integer

        Try

            For iColQty = 0 To fMain.lstGlyphs.Images.Count - 1
                LiImage = fMain.lstGlyphs.Images(iColQty)

                ImgList.SetGlyph(iColQty, LiImage.GetHbitmap.ToInt64, "ToolTip", CShort(iColQty))
            Next

        Catch ex As Exception
            dpEx(ex, "Error initializing glyphs", True)
        End Try
    End Sub

    ''' <summary>
    ''' Sets glyphs from the catalog record according to the glyph settings. The candidates are EXIF
    ''' or no-EXIF, XMP when either XMP date is set, IPTC, GPS, a non-empty event log, flash, high
    ''' or low tone, non-zero exposure compensation, audio and a raw companion. Images without a
    ''' record get no glyphs. PaintCell passes -1 as the generation, which PaintGlyph treats as "no
    ''' check".
    ''' </summary>
    Friend Sub PaintGlyphs(ByVal myGeneration As Integer, ByVal iCell As Short, ByVal tmpImage As clImage)

        If tmpImage Is Nothing OrElse iCell < 0 Then
            Exit Sub
        End If

        Try

            If Not tmpImage.Meta Is Nothing Then
                Dim tmpMeta As imageDB.ImageMetaData

                tmpMeta = tmpImage.Meta

                ' The no-EXIF glyph is painted whenever the EXIF glyph setting is off or the image
                ' is not catalogued.
                If DP.dpSettings_Renamed.bGlyphEXIF AndAlso tmpImage.IsCataloged Then
                    PaintGlyph(myGeneration, iCell, clImgView.GlyphNumber.glyph_exif, 1)
                Else
                    PaintGlyph(myGeneration, iCell, clImgView.GlyphNumber.glyph_no_exif, 1)
                End If

                If DP.dpSettings_Renamed.bGlyphXMP Then

                    If Not tmpMeta.XMP Is Nothing Then

                        If Not tmpMeta.XMP.XMPFileDate = Nothing OrElse _
                           Not tmpMeta.XMP.XMPSegmentDate = Nothing Then
                            PaintGlyph(myGeneration, iCell, clImgView.GlyphNumber.glyph_xmp_sidecar, 1)
                        End If

                    End If

                End If

                If DP.dpSettings_Renamed.bGlyphIPTC AndAlso Not tmpMeta.IPTC Is Nothing Then
                    PaintGlyph(myGeneration, iCell, clImgView.GlyphNumber.glyph_iptc, 1)
                End If

                Try

                    If DP.dpSettings_Renamed.bGlyphGPS AndAlso Not tmpMeta.GPS Is Nothing Then
                        PaintGlyph(myGeneration, iCell, clImgView.GlyphNumber.glyph_gps, 1)
                    End If

                    If DP.dpSettings_Renamed.bGlyphLog Then

                        If Not tmpMeta.EventLog Is Nothing AndAlso tmpMeta.EventLog.Count > 0 Then
                            PaintGlyph(myGeneration, iCell, clImgView.GlyphNumber.glyph_log, 1)
                        End If

                    End If

                    If DP.dpSettings_Renamed.bGlyphFlash Then

                        If Not tmpMeta.EXIF Is Nothing AndAlso tmpMeta.EXIF.FlashUsed Then
                            PaintGlyph(myGeneration, iCell, clImgView.GlyphNumber.glyph_flash, 1)
                        End If

                    End If

                    If DP.dpSettings_Renamed.bGlyphTone Then

                        If Not tmpMeta.EXIF Is Nothing AndAlso LCase(tmpMeta.EXIF.Tone) = "high" Then
                            PaintGlyph(myGeneration, iCell, clImgView.GlyphNumber.glyph_tone, 1)
                        ElseIf DP.dpSettings_Renamed.bGlyphTone AndAlso Not tmpMeta.EXIF Is Nothing AndAlso LCase(tmpImage.Meta.EXIF.Tone) = "low" Then
                            PaintGlyph(myGeneration, iCell, clImgView.GlyphNumber.glyph_low_tone, 1)
                        End If

                    End If

                    If DP.dpSettings_Renamed.bGlyphEComp Then

                        If Not tmpMeta.EXIF Is Nothing AndAlso Not tmpMeta.EXIF.lEComp.Numerator = 0 AndAlso Not tmpImage.Meta.EXIF.lEComp.Denominator = 0 Then
                            PaintGlyph(myGeneration, iCell, clImgView.GlyphNumber.glyph_ecomp, 1)
                        End If

                    End If

                    If DP.dpSettings_Renamed.bGlyphAudio Then

                        If tmpImage.HasAudio <> "" Then
                            PaintGlyph(myGeneration, iCell, clImgView.GlyphNumber.glyph_audio, 1)
                        End If

                    End If

                    If DP.dpSettings_Renamed.bGlyphRaw Then

                        If tmpImage.HasRaw(False) <> "" Then
                            PaintGlyph(myGeneration, iCell, clImgView.GlyphNumber.glyph_raw, 1)
                        End If
                    End If
                Catch ex As Exception
                    dpEx(ex, "Failed displaying glyph for cell: " & iCell.ToString, False)
                End Try
            Else
                dpLog("no glyphs for: " & iCell.ToString, "", False)
            End If

        Catch ex As Exception
            dpEx(ex, "Failed Painting glyph for cell: " & iCell.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Turns one glyph on or off. When the call comes from off the control's thread, SetCellGlyph
    ''' is called by reflection with a cached MethodInfo and argument array. Both are Static and
    ''' shared by every call, so the array is filled only inside the lock. A non-negative generation
    ''' that CheckLTGeneration rejects skips the paint, and a hidden control is logged instead of
    ''' painted.
    ''' </summary>
    Friend Sub PaintGlyph(ByVal MyGeneration As Integer, ByVal iCell As Short, ByVal eGlyph As GlyphNumber, ByVal iOnOff As Short)

        Try

            If ImgList.InvokeRequired Then
                Static t As Type = ImgList.GetType()
                Static m As Reflection.MethodInfo = t.GetMethod("SetCellGlyph")

                Static o(m.GetParameters().Length - 1) As Object

                If MyGeneration >= 0 AndAlso Not CheckLTGeneration(MyGeneration) Then
                    Exit Sub
                End If

                If ImgList.Visible Then
                    SyncLock frmMain.pubImages.ImgList
                        o(0) = iCell
                        o(1) = iOnOff
                        o(2) = eGlyph
                        o(3) = eGlyph
                        m.Invoke(ImgList, o)
                    End SyncLock
                Else
                    dpLog("Error setting Glyph in Invisible LT: " & iCell.ToString, "", True)
                End If

            Else

                If MyGeneration >= 0 AndAlso Not CheckLTGeneration(MyGeneration) Then
                    Exit Sub
                End If

                SyncLock frmMain.pubImages.ImgList
                    ImgList.SetCellGlyph(iCell, iOnOff, CType(eGlyph, Short), CType(eGlyph, Short))
                End SyncLock
            End If

        Catch ex As Exception
            dpEx(ex, "Failed to paint glyph on cell: " & iCell.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a click on a glyph. EXIF opens properties tab 0, XMP and IPTC open tab 1, GPS opens
    ''' tab 2 and the log opens tab 3. Audio plays the selected images, raw shows the raw popup menu
    ''' at the mouse, and anything else opens tab 0.
    ''' </summary>
    Friend Sub GlyphHit(ByVal fOwner As frmMain, ByVal iGlyph As Integer)
        Dim tempTable As SortedList

        Select Case CType(iGlyph, Short)
            Case clImgView.GlyphNumber.glyph_exif
                fOwner.DisplayPropsForm(0)

            Case clImgView.GlyphNumber.glyph_xmp_sidecar, clImgView.GlyphNumber.glyph_iptc, clImgView.GlyphNumber.glyph_xmp_segment
                fOwner.DisplayPropsForm(1)

            Case clImgView.GlyphNumber.glyph_gps
                fOwner.DisplayPropsForm(2)

            Case clImgView.GlyphNumber.glyph_log
                fOwner.DisplayPropsForm(3)

            Case clImgView.GlyphNumber.glyph_audio
                tempTable = New SortedList
                frmMain.pubImages.GetSelected(tempTable)
                dpImaging.PlayAudio(tempTable)

            Case clImgView.GlyphNumber.glyph_raw
                fMain.cLightTable.PopupRawMenu.ShowPopup(Control.MousePosition)

            Case Else
                fOwner.DisplayPropsForm(0)

        End Select

    End Sub

    Private Sub SelectedEditRaw()
        Dim tSelected As New SortedList

        frmMain.pubImages.GetSelected(tSelected)

        dpImaging.EditRaw("", tSelected)
    End Sub

    Private Sub SelectedPlayAudio()
        Dim tSelected As New SortedList

        frmMain.pubImages.GetSelected(tSelected)
        dpImaging.PlayAudio(tSelected)
    End Sub

    ''' <summary>
    ''' Deletes, recycles or removes from view the given images after confirmation. In "Folder" mode
    ''' files are deleted or recycled once confirmed. In "Virtual" mode a dialog chooses between
    ''' removing from the view only and removing the file as well. Returns True when nothing was
    ''' selected or the user declined or cancelled, and False after a confirmed delete.
    ''' </summary>
    Public Function DeleteCollection(ByRef cTmpImages As SortedList, ByRef bRecycle As Boolean, Optional ByVal bRawOnly As Boolean = False) As Boolean
        Dim uHandle As Integer
        Dim targetImage As clImage = Nothing
        Dim sFilesToDelete As String
        Dim sList As String
        Dim tRecord As clImage
        Dim theKey As Object

        sFilesToDelete = ""
        sList = ""

        Try
            If cTmpImages.Count = 0 Then

                XtraMessageBox.Show("No images selected, so none to delete")
                Return True

            End If

            For Each keyPair As Collections.DictionaryEntry In cTmpImages
                targetImage = keyPair.Value

                If targetImage Is Nothing Then
                    Exit Function
                End If

                sFilesToDelete = sFilesToDelete & targetImage.sTitle & ", "
                sList = sList & targetImage.sFullPath & vbNullChar
            Next

            sList = sList & vbNullChar

            Dim confirmAns As DialogResult
            Dim skipConfirm As Integer

            Dim bRemove As Boolean
            If displayMode = "Folder" Then

                ' Val of an empty setting is 0, so the prompt appears unless the no_delete_confirm
                ' setting holds a non-zero number.
                skipConfirm = Val(GetSetting(DP.SPLicense.RegName, "Settings", "no_delete_confirm", ""))

                Dim sRawOnlyText As String

                Select Case bRawOnly
                    Case True
                        sRawOnlyText = " the raw images for "
                    Case Else
                        sRawOnlyText = ""
                End Select

                If bRecycle Then

                    If skipConfirm = 0 Then
                        confirmAns = XtraMessageBox.Show("Do you want to move " & sRawOnlyText & Str(cTmpImages.Count) & " images to the Recycle Bin?  They are: " & sFilesToDelete, "Confirm Delete", MessageBoxButtons.YesNo)
                    Else
                        confirmAns = DialogResult.Yes
                    End If

                    bRemove = True

                Else

                    If skipConfirm = 0 Then
                        confirmAns = XtraMessageBox.Show("Do you wish to delete " & sRawOnlyText & Str(cTmpImages.Count) & " images? They are: " & sFilesToDelete, "Confirm Delete", MessageBoxButtons.YesNo)
                    Else
                        confirmAns = DialogResult.Yes
                    End If

                    bRemove = True
                End If
            Else
                Dim confirmDeleteMode As dpConfirmDelete

                confirmDeleteMode = New dpConfirmDelete
                ' The dialog opens with view-only removal chosen, and OK is treated like Yes.
                confirmDeleteMode.radioViewOnly.Checked = True

                confirmAns = confirmDeleteMode.ShowDialog(fMain)

                If confirmAns = DialogResult.OK Then
                    confirmAns = DialogResult.Yes
                End If

                If confirmAns = DialogResult.Cancel Then
                    confirmDeleteMode.Dispose()
                    Return True
                End If

                If confirmDeleteMode.radioViewAndFile.Checked Then
                    bRemove = True
                Else
                    bRemove = False
                End If

                confirmDeleteMode.Dispose()
            End If

            If confirmAns = DialogResult.Yes Then
                Dim tmpKey As Object

                For Each keyPair As Collections.DictionaryEntry In cTmpImages
                    targetImage = keyPair.Value
                    theKey = keyPair.Key

                    gStats.ImageDelete(True)

                    ' The key is looked up in ImgCollection again and the paths are compared. A
                    ' key that now points to a different image is reported instead of deleting the
                    ' wrong file.
                    tRecord = ImgCollection.Item(theKey)

                    If Not tRecord Is Nothing AndAlso tRecord.sFullPath = targetImage.sFullPath Then

                        ' View-only removal from a catalog display drops the record from
                        ' catalogCollection and saves the image's metadata. The file stays on
                        ' disk.
                        If displayMode = "Virtual" AndAlso bRemove = False Then
                            Dim tImage As clImage
                            tImage = keyPair.Value

                            If Not tImage.Meta Is Nothing Then
                                DP.dpLog("Delete Selected: Before Removing from Catalog Collection", "", False)
                                frmMain.pubImages.catalogCollection.Remove(tImage.Meta)
                                tImage.MetaSave(True)
                                DP.dpLog("Delete Selected: After Removing from Catalog", "", False)

                            End If

                        End If

                        DP.dpLog("Delete Selected: Before removing from ImgCollection", "", False)
                        ImgCollection.Remove(theKey)
                        DP.dpLog("Delete Selected: After removing from ImgCollection", "", False)

                        Try

                            ' When this instance's collection is not the shared frmMain.pubImages
                            ' one, the key is removed from the shared one as well. Failures there
                            ' are ignored.
                            If Not ImgCollection Is frmMain.pubImages.ImgCollection Then
                                DP.dpLog("Delete Selected: Before removing from Pubimages ImgCollection", "", False)
                                frmMain.pubImages.ImgCollection.Remove(theKey)
                                DP.dpLog("Delete Selected: After removing from Pubimages ImgCollection", "", False)
                            End If
                        Catch ex As Exception
                        End Try

                        DP.dpLog("Delete Selected: Before DELETE FILE", "", False)

                        ' A full delete removes the file and calls DeleteCleanup with one pair of
                        ' flags, while view-only removal calls it with the opposite pair. bRawOnly
                        ' skips the main file, so only the sidecars and the raw companion are
                        ' removed below.
                        If displayMode = "Folder" OrElse bRemove Then

                            If bRawOnly = False Then
                                targetImage.DeleteFile(bRecycle)

                                DP.dpLog("Delete Selected: Before Cleanup", "", False)
                                uHandle = targetImage.DeleteCleanup(theKey, False, True)

                                If uHandle = 0 Then
                                    Call UpdateStatus(Nothing) 'clear out tooltip or status text
                                End If

                            End If
                        Else
                            DP.dpLog("Delete Selected: Before Cleanup", "", False)
                            uHandle = targetImage.DeleteCleanup(theKey, True, False)

                        End If

                        DP.dpLog("Delete Selected: After DELETE FILE", "", False)

                        If displayMode = "Folder" OrElse bRemove Then targetImage.DeleteSideCars(bRecycle)

                        ' With raw+JPEG pairing on, the raw companion found by HasRaw is recycled
                        ' or deleted along with the image, but only if it exists.
                        If DP.dpSettings_Renamed.bJPEGRaw AndAlso (displayMode = "Folder" OrElse bRemove) Then
                            Dim strRaw As String

                            strRaw = targetImage.HasRaw(False)

                            If Not strRaw = "" Then

                                DP.dpLog("Delete Selected: Before DELETE/RECYCLE RAW", "", False)

                                If bRecycle AndAlso File.Exists(strRaw) Then
                                    fileRecycle(strRaw, False)
                                ElseIf File.Exists(strRaw) Then
                                    File.Delete(strRaw)
                                End If

                                DP.dpLog("Delete Selected: After DELETE/RECYCLE RAW", "", False)
                            End If

                        End If

                    Else

                        XtraMessageBox.Show("Serious Error:  Tried to delete " & tRecord.sFullPath & " when meant to delete " & targetImage.sFullPath)
                    End If

                    DP.dpLog("Delete Selected: Before DELETE META", "", False)

                    ' The catalog record is deleted only when the path check passed. The image is
                    ' detached from its record in every case.
                    If Not targetImage.Meta Is Nothing AndAlso Not tRecord Is Nothing AndAlso tRecord.sFullPath = targetImage.sFullPath Then
                        targetImage.Meta.CleanDelete(True)
                    End If

                    targetImage.Meta = Nothing

                    DP.dpLog("Delete Selected: After DELETE META", "", False)

                Next

                ' After files are removed, the status bar names the folder and DeletedImage is
                ' called. View-only removal in virtual mode skips this and returns the default
                ' False.
                If displayMode = "Folder" OrElse bRemove Then

                    If Not frmMain.pubImages.FileFolder Is Nothing Then
                        backSetStatus("Images Deleted.  Displaying: " & frmMain.pubImages.FileFolder.Name, "", "", False, False)
                    Else
                        backSetStatus("Images Deleted.", "", "", False, False)
                    End If

                    Call DeletedImage(-1, -1)
                    Return False
                End If

            Else
                Return True
            End If

            Exit Function
        Catch ex As Exception
            dpEx(ex, "Unhandled error in Delete with file " & targetImage.sFullPath, True)
        End Try

    End Function

End Class
End Namespace
