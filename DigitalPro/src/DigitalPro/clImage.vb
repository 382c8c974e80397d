Option Strict Off
Option Explicit On

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports DevExpress.XtraEditors

Namespace DigitalPro

''' <summary>
''' Numbers of the DigitalPro tags that ReadTag and WriteTag understand. They match the
''' dp_TAG_TYPE_* constants of dpImaging.
''' </summary>
Friend Enum dpImgTags
    TAG_ALL = 0
    TAG_PRIORITY = 1
    TAG_ORIENTATION = 2
    TAG_PROXY = 3
    TAG_VOLSERIAL = 4
    TAG_VOLNAME = 5
    TAG_FILEPATH = 6
End Enum

''' <summary>
''' One image file as the light table, catalog, filing, preview and publishing code pass it around:
''' its path, its place in the light table, and its catalog record (Meta). The metadata itself is
''' read by exifCode.exifLoad, stored through imageDB.ImageMetaData, and pixels are loaded into a
''' dpWorkspace.
''' </summary>
Friend Class clImage

    ''' <summary>
    ''' The catalog record. Nothing until MetaLoad (or a caller) sets it.
    ''' </summary>
    Friend Meta As imageDB.ImageMetaData
    ''' <summary>
    ''' Key of the image in the light table collection (dpKey(lIndex)).
    ''' </summary>
    Friend lIndex As Integer
    ''' <summary>
    ''' Light table cell showing the image, or -1 when it is not displayed.
    ''' </summary>
    Friend lDisplayIndex As Integer = -1
    ''' <summary>
    ''' Set for a raw file hidden behind its JPEG twin (Raw+JPEG grouping).
    ''' </summary>
    Friend bHide As Boolean
    ''' <summary>
    ''' "Yes" or "No" once the light table has looked the image up in the catalog; "" before that.
    ''' </summary>
    Friend Cataloged As String = ""

    Private mvar_FullPath As String = ""

    ''' <summary>
    ''' Extensions of the files that travel with an image: XMP sidecar, Canon THM, voice memo.
    ''' </summary>
    Private Shared ReadOnly SidecarExtensions() As String = {"xmp", "thm", "wav"}
    ''' <summary>
    ''' Extensions of raw files that can sit beside a JPEG of the same name.
    ''' </summary>
    Private Shared ReadOnly RawExtensions() As String = {"nef", "crw", "cr2", "raf", "orf", "mrw", "dcr", "mos", "dng", "erf", "tif"}

#Region "Path and identity"

    ''' <summary>
    ''' Full path of the image file. Setting it also changes sTitle.
    ''' </summary>
    Friend Property sFullPath() As String
        Get
            Return mvar_FullPath
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = ""
            mvar_FullPath = Value
        End Set
    End Property

    ''' <summary>
    ''' The file name with its extension, as shown in captions and used as the default name when
    ''' filing.
    ''' </summary>
    Public ReadOnly Property sTitle() As String
        Get
            If mvar_FullPath = "" Then Return ""
            Return System.IO.Path.GetFileName(mvar_FullPath)
        End Get
    End Property

    ''' <summary>
    ''' Points this object at a file. With bFileInfo the file must exist: a missing file is logged
    ''' and False is returned (the path is still set). Any earlier metadata is dropped.
    ''' </summary>
    Friend Function Init(ByVal sPath As String, Optional ByVal bFileInfo As Boolean = True) As Boolean
        sFullPath = sPath
        Meta = Nothing
        Cataloged = ""
        bHide = False
        lDisplayIndex = -1
        If bFileInfo AndAlso Not System.IO.File.Exists(mvar_FullPath) Then
            DP.dpLog("clImage.Init: file not found: ", mvar_FullPath, False)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The file metadata is read from. It is the image itself; the catalog keys records by it.
    ''' </summary>
    Friend Function MetaPath() As String
        Return mvar_FullPath
    End Function

    ''' <summary>
    ''' The Canon THM file beside the image, for example D:\Pics\a.crw gives D:\Pics\a.thm.
    ''' </summary>
    Friend Function GetTHMPath() As String
        If mvar_FullPath = "" Then Return ""
        Return dpImaging.THMPath(mvar_FullPath)
    End Function

    Friend Function IsRaw() As Boolean
        Return dpImaging.IsRawPath(mvar_FullPath)
    End Function

    Friend Function IsJPEG() As Boolean
        Return dpImaging.IsJPEG(mvar_FullPath)
    End Function

    ''' <summary>
    ''' True when the image has a catalog record that has been stored and holds EXIF data.
    ''' </summary>
    Friend Function IsCataloged() As Boolean
        Try
            If Meta Is Nothing Then Return False
            If Meta.Session.IsNewObject(Meta) Then Return False
            Return Not Meta.EXIF Is Nothing
        Catch ex As Exception
            DP.dpEx(ex, "Checking catalog state of: " & mvar_FullPath, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The embedded-JPEG fast path of dpWorkspace.LoadTurbo needs the offsets the EXIF loader found.
    ''' </summary>
    Friend ReadOnly Property TurboOkay() As Boolean
        Get
            If Meta Is Nothing OrElse Meta.EXIF Is Nothing Then Return False
            Return Meta.EXIF.TurboLen > 0 OrElse Meta.EXIF.JPEGLen > 0
        End Get
    End Property

    ''' <summary>
    ''' The path of a file in the same folder with the same base name and one of the given
    ''' extensions (tried in lower and upper case), or "" when there is none.
    ''' </summary>
    Private Function FindCompanion(ByVal sExtensions() As String) As String
        Try
            If mvar_FullPath = "" Then Return ""
            Dim sBase As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(mvar_FullPath), System.IO.Path.GetFileNameWithoutExtension(mvar_FullPath))
            Dim sOwnExt As String = DP.dpExt(mvar_FullPath)
            For Each sWanted As String In sExtensions
                If sWanted = sOwnExt Then Continue For
                For Each sExt As String In New String() {sWanted, UCase(sWanted)}
                    Dim sFile As String = sBase & "." & sExt
                    If System.IO.File.Exists(sFile) Then Return sFile
                Next
            Next
        Catch ex As Exception
            DP.dpEx(ex, "Looking for files beside: " & mvar_FullPath, False)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' The raw file shot together with this image (same folder, same base name), or "". With
    ''' bIncludeSelf a raw image returns its own path.
    ''' </summary>
    Friend Function HasRaw(ByVal bIncludeSelf As Boolean) As String
        If bIncludeSelf AndAlso IsRaw() Then Return mvar_FullPath
        If IsRaw() Then Return ""
        Return FindCompanion(RawExtensions)
    End Function

    ''' <summary>
    ''' The voice memo (WAV) recorded with the image, or "".
    ''' </summary>
    Friend ReadOnly Property HasAudio() As String
        Get
            Return FindCompanion(New String() {"wav"})
        End Get
    End Property

#End Region

#Region "Catalog metadata"

    ''' <summary>
    ''' Makes Meta available. Returns 0 when Meta is loaded, the exifLoad error when the file could
    ''' not be read (Meta then holds a bare record when one could be made), -1 for a missing file.
    ''' bForce reads the file again even when metadata is loaded. bCatalog looks the image up in the
    ''' catalog first. bQuiet leaves failures out of the log. bSave stores what was read from the
    ''' file in the catalog; without it an image missing from the catalog is read but not added.
    ''' </summary>
    Friend Function MetaLoad(ByVal useSession As DevExpress.Xpo.Session, Optional ByVal bForce As Boolean = False, Optional ByVal bCatalog As Boolean = True, Optional ByVal bQuiet As Boolean = False, Optional ByVal bSave As Boolean = False) As Integer
        Dim iResult As Integer
        SyncLock Me
            Try
                If Not Meta Is Nothing AndAlso Not bForce Then
                    ' A record only read into memory (by a catalog sort, say) is read again when it
                    ' is to be stored, so the one another thread has stored meanwhile is taken.
                    If Not bSave OrElse Not Meta.Session.IsNewObject(Meta) Then Return 0
                    Meta = Nothing
                End If
                If useSession Is Nothing Then useSession = DP.DPDB.dbSession

                If Meta Is Nothing AndAlso bCatalog Then
                    iResult = DP.DPDB.LoadImageMetaData(useSession, Me)
                    If Not Meta Is Nothing Then
                        Cataloged = "Yes"
                        If Not bForce Then Return 0
                    End If
                End If

                If Not System.IO.File.Exists(mvar_FullPath) Then
                    If Not bQuiet Then DP.dpLog("MetaLoad: file not found: ", mvar_FullPath, False)
                    If Meta Is Nothing Then Return -1 Else Return 0
                End If

                ' Without bSave an uncataloged image is still read, but only into memory.
                iResult = exifCode.exifLoad(Me, Nothing, False, Nothing, Not bSave)
                If iResult <> 0 Then
                    If Not bQuiet Then DP.dpLog("MetaLoad: metadata read failed with " & iResult.ToString & " for: ", mvar_FullPath, False)
                    If Meta Is Nothing Then Return iResult
                    ' A file without readable EXIF still gets a record with its name and an empty
                    ' EXIF part, which callers fill (the card loader puts the file date there).
                    If Meta.FileTitle Is Nothing OrElse Meta.FileTitle = "" Then Meta.FileTitle = sTitle
                    If Meta.EXIF Is Nothing Then Meta.EXIF = New imageDB.EXIFData(useSession)
                End If

                If bSave AndAlso Not Meta Is Nothing Then
                    MetaSave(True)
                End If
                Return iResult
            Catch ex As Exception
                If Not bQuiet Then DP.dpEx(ex, "Loading metadata for: " & mvar_FullPath, False)
                Return -1001
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Stores Meta in the catalog. A record saved for the first time gets its folder categories
    ''' and the file title. Returns False when there is nothing to save or the save failed.
    ''' </summary>
    Friend Function MetaSave(Optional ByVal bForce As Boolean = True) As Boolean
        If Meta Is Nothing Then Return False
        Try
            Dim bNew As Boolean = Meta.Session.IsNewObject(Meta)
            If Meta.FullPath Is Nothing OrElse Meta.FullPath = "" Then Meta.FullPath = mvar_FullPath
            If Meta.FileTitle Is Nothing OrElse Meta.FileTitle = "" Then Meta.FileTitle = System.IO.Path.GetFileName(Meta.FullPath)
            SyncLock DP.MetaSaveLock
                Meta.MetaSafeSave(bForce OrElse bNew)
            End SyncLock
            If bNew Then
                Meta.AddFolderCategories()
                SyncLock DP.MetaSaveLock
                    Meta.MetaSafeSave(True)
                End SyncLock
            End If
            Cataloged = "Yes"
            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Saving metadata to the catalog for: " & mvar_FullPath, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The priority of the image (0 for none). Reading with bLoad loads (and catalogs) the
    ''' metadata first; bUpdate then reads the file again so a priority set outside the program is
    ''' seen. Setting stores the value in Meta and, with bUpdate, saves it.
    ''' </summary>
    Default Friend Property Priority(ByVal bLoad As Boolean, ByVal bUpdate As Boolean) As Integer
        Get
            If bLoad AndAlso (Meta Is Nothing OrElse bUpdate) Then
                MetaLoad(DP.DPDB.dbSession, bUpdate, True, False, True)
            End If
            If Meta Is Nothing Then Return 0
            If Meta.Priority = 10 Then Return 0
            Return Meta.Priority
        End Get
        Set(ByVal Value As Integer)
            If bLoad AndAlso Meta Is Nothing Then MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            If Meta Is Nothing Then Exit Property
            If Value = 10 Then Value = 0
            Meta.Priority = Value
            If bUpdate Then MetaSave(True)
        End Set
    End Property

    ''' <summary>
    ''' The priority as held in memory, without loading anything.
    ''' </summary>
    Friend ReadOnly Property lPriority() As Integer
        Get
            Return Priority(False, False)
        End Get
    End Property

    ''' <summary>
    ''' Sets the priority (0 to 9), adds sKeyword when one is given, and saves the record. With bWrite
    ''' and IPTC syncing on, priorities 1 to 5 also go into the file as IPTC urgency.
    ''' </summary>
    Friend Function MakePriority(ByVal iPriority As Integer, Optional ByVal sKeyword As String = "", Optional ByVal bWrite As Boolean = True) As Integer
        Try
            If iPriority < 0 OrElse iPriority > 10 Then Return -1
            MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            If Meta Is Nothing Then
                DP.dpLog("MakePriority: no metadata for: ", mvar_FullPath, True)
                Return -2
            End If
            Priority(False, False) = iPriority
            If Not sKeyword Is Nothing AndAlso sKeyword <> "" Then Meta.AddKeywordByName(sKeyword, bWrite, False)
            MetaSave(True)

            If bWrite AndAlso DP.dpSettings_Renamed.bIPTCSync AndAlso iPriority >= 1 AndAlso iPriority <= 5 Then
                Dim sPath As String = mvar_FullPath
                Dim iUrgency As Short = CShort(iPriority)
                exifCode.IPTCSetUrgency(sPath, iUrgency)
            End If

            ' The light table shows the priority as the caption colour.
            If lDisplayIndex >= 0 AndAlso Not frmMain.pubImages Is Nothing Then
                Try
                    If frmMain.pubImages.ImgList.GetCellUserString(lDisplayIndex) = mvar_FullPath Then
                        If iPriority > 0 Then
                            frmMain.pubImages.PaintHighlight(lDisplayIndex, iPriority.ToString)
                        Else
                            frmMain.pubImages.PaintHighlight(lDisplayIndex, "0")
                        End If
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Repainting priority of cell: " & lDisplayIndex.ToString, False)
                End Try
            End If
            Return 0
        Catch ex As Exception
            DP.dpEx(ex, "Setting priority of: " & mvar_FullPath, True)
            Return -10
        End Try
    End Function

    ''' <summary>
    ''' Reads a DigitalPro tag (see dpImgTags) into sValue; sDefault when it is not set. Priority and
    ''' orientation come from the catalog record, the offline-proxy tags from the folder's dpinfo.txt.
    ''' With bFromFile the metadata is read from the file again first. Returns 0, or -1 when the
    ''' tag is unknown.
    ''' </summary>
    Friend Function ReadTag(ByVal iTag As Integer, ByRef sValue As System.Text.StringBuilder, Optional ByVal sDefault As String = "", Optional ByVal bFromFile As Boolean = False) As Integer
        Dim sResult As String = sDefault
        Try
            Select Case iTag
                Case dpImgTags.TAG_PRIORITY, dpImgTags.TAG_ORIENTATION
                    If Meta Is Nothing OrElse bFromFile Then MetaLoad(DP.DPDB.dbSession, bFromFile, True, True, False)
                    If Not Meta Is Nothing Then
                        If iTag = dpImgTags.TAG_PRIORITY Then
                            sResult = Priority(False, False).ToString
                        Else
                            sResult = Meta.Rotation.ToString
                        End If
                    Else
                        sResult = iniCode.iniKeyGet(TagFile(), TagSection(), "Tag" & iTag.ToString, sDefault)
                    End If
                Case dpImgTags.TAG_PROXY, dpImgTags.TAG_VOLSERIAL, dpImgTags.TAG_VOLNAME, dpImgTags.TAG_FILEPATH
                    sResult = iniCode.iniKeyGet(TagFile(), TagSection(), "Tag" & iTag.ToString, sDefault)
                Case Else
                    sValue = New System.Text.StringBuilder(sDefault)
                    Return -1
            End Select
            sValue = New System.Text.StringBuilder(sResult)
            Return 0
        Catch ex As Exception
            DP.dpEx(ex, "Reading tag " & iTag.ToString & " of: " & mvar_FullPath, False)
            sValue = New System.Text.StringBuilder(sDefault)
            Return -10
        End Try
    End Function

    ''' <summary>
    ''' Writes a DigitalPro tag: sValue when it is not empty, otherwise lValue. bSave stores the
    ''' catalog record at once. bToFile also writes a priority into the file's IPTC urgency.
    ''' Returns 0 on success.
    ''' </summary>
    Friend Function WriteTag(ByVal iTag As Integer, ByVal lValue As Integer, Optional ByVal sValue As String = "", Optional ByVal bSave As Boolean = True, Optional ByVal bToFile As Boolean = False) As Integer
        Dim sText As String
        If sValue Is Nothing OrElse sValue = "" Then sText = lValue.ToString Else sText = sValue
        Try
            Select Case iTag
                Case dpImgTags.TAG_PRIORITY, dpImgTags.TAG_ORIENTATION
                    If Meta Is Nothing Then MetaLoad(DP.DPDB.dbSession, False, True, True, bSave)
                    If Meta Is Nothing Then
                        iniCode.iniKeySet(TagFile(), TagSection(), "Tag" & iTag.ToString, sText)
                        Return 0
                    End If
                    If iTag = dpImgTags.TAG_PRIORITY Then
                        Priority(False, False) = CInt(Val(sText))
                        If bToFile AndAlso Val(sText) >= 1 AndAlso Val(sText) <= 5 Then
                            Dim sPath As String = mvar_FullPath
                            Dim iUrgency As Short = CShort(Val(sText))
                            exifCode.IPTCSetUrgency(sPath, iUrgency)
                        End If
                    Else
                        Meta.Rotation = CInt(Val(sText))
                    End If
                    If bSave Then MetaSave(True)
                Case dpImgTags.TAG_PROXY, dpImgTags.TAG_VOLSERIAL, dpImgTags.TAG_VOLNAME, dpImgTags.TAG_FILEPATH
                    iniCode.iniKeySet(TagFile(), TagSection(), "Tag" & iTag.ToString, sText)
                Case Else
                    Return -1
            End Select
            Return 0
        Catch ex As Exception
            DP.dpEx(ex, "Writing tag " & iTag.ToString & " of: " & mvar_FullPath, False)
            Return -10
        End Try
    End Function

    Private Function TagFile() As String
        Return System.IO.Path.Combine(System.IO.Path.GetDirectoryName(mvar_FullPath), iniCode.sDPInfoFileName)
    End Function

    Private Function TagSection() As String
        Return "Tags " & System.IO.Path.GetFileName(mvar_FullPath)
    End Function

    ''' <summary>
    ''' Adds an event of the given name and type to the image's history and saves it.
    ''' </summary>
    Friend Function AddEvent(ByVal sEvent As String, ByVal sType As String, ByVal dDate As Date) As Boolean
        Try
            If Meta Is Nothing Then MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            If Meta Is Nothing Then Return False
            Meta.AddEventByName(sEvent, sType, dDate)
            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Adding event: " & sEvent & " to: " & mvar_FullPath, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Logs an event (delivery, submission, use...) for this image with the customer it concerns.
    ''' An image made from another one logs the event against the original.
    ''' </summary>
    Friend Function RecordEvent(ByVal oCustomer As imageDB.Customer, ByVal sName As String, ByVal sDescription As String, ByVal sType As String, ByVal dDate As Date) As Boolean
        Try
            Dim oEvent As New imageDB.DPEvent(DP.DPDB.dbSession, sName)
            FillEvent(oEvent, oCustomer, sDescription, sType, dDate)
            Return SaveEvent(oEvent, oCustomer)
        Catch ex As Exception
            DP.dpEx(ex, "Recording event: " & sName & " for: " & mvar_FullPath, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Logs a sale of this image: an event that also carries the value and the rights sold.
    ''' </summary>
    Friend Function RecordSale(ByVal oCustomer As imageDB.Customer, ByVal sName As String, ByVal sDescription As String, ByVal sType As String, ByVal dDate As Date, ByVal iValue As Integer, ByVal sRights As String) As Boolean
        Try
            Dim oSale As New imageDB.Sale(DP.DPDB.dbSession, sName)
            FillEvent(oSale, oCustomer, sDescription, sType, dDate)
            oSale.SaleType = sType
            oSale.Value = iValue
            oSale.Rights = sRights
            oSale.ClientSold = oCustomer
            Return SaveEvent(oSale, oCustomer)
        Catch ex As Exception
            DP.dpEx(ex, "Recording sale: " & sName & " for: " & mvar_FullPath, True)
            Return False
        End Try
    End Function

    Private Sub FillEvent(ByVal oEvent As imageDB.DPEvent, ByVal oCustomer As imageDB.Customer, ByVal sDescription As String, ByVal sType As String, ByVal dDate As Date)
        If sDescription Is Nothing Then sDescription = ""
        oEvent.EventDescription = sDescription
        oEvent.EventType = sType
        oEvent.EventDate = dDate
        oEvent.CustomerData = oCustomer
    End Sub

    Private Function SaveEvent(ByVal oEvent As imageDB.DPEvent, ByVal oCustomer As imageDB.Customer) As Boolean
        If Meta Is Nothing Then MetaLoad(DP.DPDB.dbSession, False, True, False, True)
        If Meta Is Nothing Then
            DP.dpLog("No catalog record to log the event for: ", mvar_FullPath, True)
            Return False
        End If
        Dim target As imageDB.ImageMetaData = Meta
        If Not Meta.OriginalImage Is Nothing Then target = Meta.OriginalImage
        SyncLock DP.MetaSaveLock
            oEvent.ImageUsed = target
            oEvent.Save()
            target.AddEvent(oEvent)
            If Not oCustomer Is Nothing Then
                oCustomer.Events.Add(oEvent)
                oCustomer.Save()
            End If
        End SyncLock
        Return True
    End Function

#End Region

#Region "IPTC and XMP"

    ''' <summary>
    ''' Writes caption data to the image. newMeta holds the values to write and oldMeta the ones
    ''' the file had (the same object when the catalog record itself is written). bBatch keeps
    ''' fields that are empty in newMeta, bSync writes only keywords and categories, and bUpdate
    ''' copies the new values into the catalog record. With bSave the record is stored. When
    ''' background writing is on, the file is queued for the writer thread instead.
    ''' </summary>
    Friend Function WriteIPTC(ByVal oldMeta As imageDB.ImageMetaData, ByVal newMeta As imageDB.ImageMetaData, ByVal bBatch As Boolean, Optional ByVal bSave As Boolean = True, Optional ByVal bSync As Boolean = False, Optional ByVal bUpdate As Boolean = True) As Boolean
        Try
            If Meta Is Nothing Then MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            If oldMeta Is Nothing Then oldMeta = Meta
            If newMeta Is Nothing Then newMeta = oldMeta
            If oldMeta Is Nothing Then
                DP.dpLog("WriteIPTC: no metadata for: ", mvar_FullPath, True)
                Return False
            End If
            If fileCode.IsReadOnly(mvar_FullPath) Then
                XtraMessageBox.Show("The image: " & mvar_FullPath & " is marked read-only and can not be captioned.", DP.SPLicense.AppName)
                Return False
            End If

            If DP.dpSettings_Renamed.bDelayedWrite AndAlso Not Meta Is Nothing Then
                ' The catalog takes the new values now; the writer thread puts them in the file.
                If bUpdate AndAlso Not newMeta Is Meta Then CopyInto(Meta, newMeta, bBatch)
                If bSave Then MetaSave(True)
                BackgroundWriteMetaData.AddFile(Meta)
                Background.backgroundCreateWriteMetaDataThread()
                Return True
            End If

            Dim sPath As String = mvar_FullPath
            Dim bResult As Boolean = exifCode.IPTCWriteFile(oldMeta, newMeta, sPath, bBatch, bSync)
            If bResult Then
                If newMeta.SideCar Then XMPWriteFile(oldMeta, newMeta, bBatch, bSync, DP.DPDB.dbSession)
                If bUpdate AndAlso Not Meta Is Nothing AndAlso Not oldMeta Is Meta AndAlso Not newMeta Is Meta Then CopyInto(Meta, newMeta, bBatch)
                If Not Meta Is Nothing Then Meta.FileModifiedUTC = New System.IO.FileInfo(mvar_FullPath).LastWriteTimeUtc
            End If
            If bSave Then MetaSave(True)
            Return bResult
        Catch ex As Exception
            DP.dpEx(ex, "Writing IPTC data to: " & mvar_FullPath, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the caption fields of source into target; in batch mode empty fields are left alone.
    ''' </summary>
    Private Sub CopyInto(ByVal target As imageDB.ImageMetaData, ByVal source As imageDB.ImageMetaData, ByVal bBatch As Boolean)
        If source.IPTC Is Nothing Then Exit Sub
        If target.IPTC Is Nothing Then target.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
        target.IPTC.BatchUpdate(source.IPTC, bBatch)
        If Not source.Keywords Is Nothing AndAlso source.Keywords.Count > 0 Then target.UpdateKeywords(source.Keywords)
        If Not source.Categories Is Nothing AndAlso source.Categories.Count > 0 Then target.UpdateCategories(source.Categories)
    End Sub

    ''' <summary>
    ''' Reads the image's XMP into Meta.XMP.RawData: from the sidecar file beside it when there is
    ''' one, otherwise from the XMP packet inside a JPEG. Returns True when XMP was found.
    ''' </summary>
    Friend Function LoadXMP() As Boolean
        Try
            If Meta Is Nothing Then Return False
            Dim doc As System.Xml.XmlDocument = Nothing
            Dim sSidecar As String = SidecarPath()
            If sSidecar <> "" Then
                doc = New System.Xml.XmlDocument
                doc.XmlResolver = Nothing
                doc.Load(sSidecar)
                If Meta.XMP Is Nothing Then Meta.XMP = New imageDB.XMPData(DP.DPDB.dbSession)
                Meta.XMP.XMPFileDate = New System.IO.FileInfo(sSidecar).LastWriteTime
                Meta.XMP.RawData = doc
                Return True
            End If
            If IsJPEG() AndAlso System.IO.File.Exists(mvar_FullPath) Then
                Dim sPacket As String = ReadJpegXMP(mvar_FullPath)
                If sPacket <> "" Then
                    doc = New System.Xml.XmlDocument
                    doc.XmlResolver = Nothing
                    doc.LoadXml(sPacket)
                    If Meta.XMP Is Nothing Then Meta.XMP = New imageDB.XMPData(DP.DPDB.dbSession)
                    If Meta.XMP.XMPSegmentDate = Nothing Then Meta.XMP.XMPSegmentDate = New System.IO.FileInfo(mvar_FullPath).LastWriteTime
                    Meta.XMP.RawData = doc
                    Return True
                End If
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Reading XMP for: " & mvar_FullPath, False)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The existing XMP sidecar (name.xmp beside the image), or "".
    ''' </summary>
    Private Function SidecarPath() As String
        Return FindCompanion(New String() {"xmp"})
    End Function

    ''' <summary>
    ''' The XMP packet of a JPEG: the APP1 segment whose data starts with the XMP namespace. "" when
    ''' the file has none.
    ''' </summary>
    Private Shared Function ReadJpegXMP(ByVal sFile As String) As String
        Const XMP_SIGNATURE As String = "http://ns.adobe.com/xap/1.0/" & vbNullChar
        Dim fs As System.IO.FileStream = Nothing
        Try
            fs = New System.IO.FileStream(sFile, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
            If fs.ReadByte() <> &HFF OrElse fs.ReadByte() <> &HD8 Then Return ""
            Do
                Dim b As Integer = fs.ReadByte()
                If b < 0 Then Return ""
                If b <> &HFF Then Return ""
                Dim marker As Integer = fs.ReadByte()
                Do While marker = &HFF
                    marker = fs.ReadByte()
                Loop
                If marker < 0 OrElse marker = &HD9 OrElse marker = &HDA Then Return ""
                Dim hi As Integer = fs.ReadByte()
                Dim lo As Integer = fs.ReadByte()
                If hi < 0 OrElse lo < 0 Then Return ""
                Dim iLen As Integer = hi * 256 + lo - 2
                If iLen < 0 Then Return ""
                If marker = &HE1 AndAlso iLen > XMP_SIGNATURE.Length Then
                    Dim data(iLen - 1) As Byte
                    If fs.Read(data, 0, iLen) <> iLen Then Return ""
                    Dim sHead As String = System.Text.Encoding.ASCII.GetString(data, 0, XMP_SIGNATURE.Length)
                    If sHead = XMP_SIGNATURE Then
                        Return System.Text.Encoding.UTF8.GetString(data, XMP_SIGNATURE.Length, iLen - XMP_SIGNATURE.Length).TrimEnd(ChrW(0), " "c)
                    End If
                Else
                    fs.Seek(iLen, System.IO.SeekOrigin.Current)
                End If
            Loop
        Catch ex As Exception
            DP.dpEx(ex, "Scanning JPEG for XMP: " & sFile, False)
            Return ""
        Finally
            If Not fs Is Nothing Then fs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Writes newMeta as an XMP sidecar beside the image, keeping the other contents of an existing
    ''' sidecar. In batch mode oldMeta is written, into which the run's values were merged. Returns
    ''' True when the sidecar was written.
    ''' </summary>
    Friend Function XMPWriteFile(ByVal oldMeta As imageDB.ImageMetaData, ByVal newMeta As imageDB.ImageMetaData, ByVal bBatch As Boolean, ByVal bSync As Boolean, ByVal ourSession As DevExpress.Xpo.Session) As Boolean
        Try
            If newMeta Is Nothing OrElse (bBatch AndAlso Not oldMeta Is Nothing) Then newMeta = oldMeta
            If newMeta Is Nothing OrElse mvar_FullPath = "" Then Return False
            Dim sSidecar As String = SidecarPath()
            If sSidecar = "" Then sSidecar = System.IO.Path.ChangeExtension(mvar_FullPath, ".xmp")

            Dim doc As System.Xml.XmlDocument = Nothing
            If System.IO.File.Exists(sSidecar) Then
                Try
                    doc = New System.Xml.XmlDocument
                    doc.XmlResolver = Nothing
                    doc.Load(sSidecar)
                Catch ex As Exception
                    DP.dpEx(ex, "Existing XMP sidecar unreadable, writing a new one: " & sSidecar, False)
                    doc = Nothing
                End Try
            End If
            If doc Is Nothing Then doc = clXMP.XMPSeed()
            If doc Is Nothing Then Return False

            If newMeta.XMP Is Nothing Then newMeta.XMP = New imageDB.XMPData(ourSession)
            Dim xmp As New clXMP(sSidecar)
            xmp.WriteToXMP(newMeta, doc)
            doc.Save(sSidecar)

            newMeta.XMP.XMPFileDate = Now
            newMeta.XMP.RawData = doc
            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Writing XMP sidecar for: " & mvar_FullPath, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The IPTC records of a file (JPEG APP13 or TIFF); Nothing when it has none or can't be read.
    ''' </summary>
    Friend Function GetIPTCfromFile(ByVal sFileName As String) As Atalasoft.Imaging.Metadata.IptcCollection
        Dim parser As New Atalasoft.Imaging.Metadata.IptcParser
        Return parser.ParseFromImage(sFileName)
    End Function

    ''' <summary>
    ''' Prepares a proxy or copy of this image (written later through enc) to carry its metadata:
    ''' the catalog record is read and stored, with the shooting data read from the file when
    ''' bIncludeEXIF and none is held yet. A non-zero iOrientation becomes the stored rotation.
    ''' bIncludeThumbnail also makes the cached preview. The encoder writes pixels only, so the
    ''' metadata travels in the catalog. Returns True when the metadata is available.
    ''' </summary>
    Friend Function PreserveMetaData(ByVal enc As ImageEncoder, ByVal bIncludeEXIF As Boolean, ByVal eMeta As imageDB.ImageMetaData, ByVal iOrientation As Integer, ByVal bIncludeThumbnail As Boolean) As Boolean
        Try
            If Not eMeta Is Nothing Then Meta = eMeta
            If Meta Is Nothing Then MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            If bIncludeEXIF AndAlso (Meta Is Nothing OrElse Meta.EXIF Is Nothing) Then MetaLoad(DP.DPDB.dbSession, True, True, False, True)
            If Meta Is Nothing Then Return False
            If iOrientation <> 0 Then
                Meta.Rotation = iOrientation
                MetaSave(True)
            End If
            If bIncludeThumbnail AndAlso Not dpImaging.PreviewOkay(mvar_FullPath, Nothing) Then
                dpImaging.BackGeneratePreview(mvar_FullPath, 0, True, Me, Nothing)
            End If
            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Preserving metadata of: " & mvar_FullPath, False)
            Return False
        End Try
    End Function

#End Region

#Region "Pixels"

    ''' <summary>
    ''' Loads the image into ws. iPreview picks the size: the thumbnail sizes are fitted to the
    ''' preview size, the others are left at full size for the caller to fit. Raw files go through
    ''' dpWorkspace.LoadNEF / LoadCanon (using their embedded JPEG when bUseTurbo allows) and fall
    ''' back to the generic loader. eMeta, when given, is the metadata to use. The stored rotation
    ''' is applied unless bNoRotate. With bSavePreview the result is stored as the cached preview.
    ''' Returns 0 on success.
    ''' </summary>
    Friend Function LoadFile(ByRef ws As dpWorkspace, Optional ByVal iPage As Integer = -1, Optional ByVal iPreview As dpImaging.imageType = dpImaging.imageType.dp_image_half, Optional ByVal DispInfo As dpImaging.DisplayInfo = Nothing, Optional ByVal bUseTurbo As Boolean = True, Optional ByVal bNoRotate As Boolean = False, Optional ByVal eMeta As imageDB.ImageMetaData = Nothing, Optional ByVal bSavePreview As Boolean = False) As Integer
        Dim iResult As Integer = -1
        Try
            If mvar_FullPath = "" OrElse Not System.IO.File.Exists(mvar_FullPath) Then Return -100
            If ws Is Nothing Then ws = New dpWorkspace

            If Not eMeta Is Nothing Then
                Meta = eMeta
            ElseIf Meta Is Nothing Then
                MetaLoad(DP.DPDB.dbSession, False, True, True, False)
            End If
            ws.MetaData = Meta

            Dim bThumb As Boolean = (iPreview = dpImaging.imageType.dp_image_thumb_any OrElse iPreview = dpImaging.imageType.dp_image_thumb_large)
            Dim scale As JpegScaleFactor = JpegScaleFactor.Factor1
            If bThumb OrElse iPreview = dpImaging.imageType.dp_image_half Then scale = JpegScaleFactor.Half

            If DP.dpIsNEF(mvar_FullPath) AndAlso Not Meta Is Nothing AndAlso Not Meta.EXIF Is Nothing Then
                Dim bDontCache As Boolean = False
                ' The embedded JPEG is taken when allowed and present; otherwise the raw data is
                ' developed.
                If bUseTurbo AndAlso TurboOkay AndAlso ws.LoadTurbo(Me, True, iPreview) Then
                    iResult = 0
                Else
                    iResult = ws.LoadNEF(DispInfo, Me, iPreview, bDontCache)
                End If
            ElseIf dpImaging.IsCRW(mvar_FullPath) AndAlso Not Meta Is Nothing AndAlso Not Meta.EXIF Is Nothing Then
                If ws.LoadCanon(iPreview, mvar_FullPath, bThumb, False) Then iResult = 0 Else iResult = -9
            End If

            If iResult <> 0 Then
                If iPage > 0 Then
                    Try
                        ws.Open(mvar_FullPath, iPage)
                        iResult = 0
                    Catch ex As Exception
                        DP.dpEx(ex, "Opening page " & iPage.ToString & " of: " & mvar_FullPath, False)
                        iResult = -5
                    End Try
                Else
                    iResult = ws.Load(mvar_FullPath, scale)
                End If
            End If
            If iResult <> 0 OrElse Not dpImaging.IsValid(ws.Image) Then
                DP.dpLog("LoadFile failed with " & iResult.ToString & " for: ", mvar_FullPath, False)
                If iResult = 0 Then iResult = -20
                Return iResult
            End If

            If Not bNoRotate Then RotateBitmap(ws, bThumb, Nothing, False)

            If bThumb Then
                Dim w As Integer = DP.dpSettings_Renamed.iPreviewWidth
                Dim h As Integer = DP.dpSettings_Renamed.iPreviewHeight
                If w <= 0 OrElse h <= 0 Then
                    w = dpImaging.gPreviewWidth
                    h = dpImaging.gPreviewHeight
                End If
                dpImaging.BitmapSizeToFit(ws, w, h, True, False, iPreview, "")
            End If

            If bSavePreview Then
                Dim sPreview As String = dpImaging.PreviewPath(mvar_FullPath)
                If sPreview <> "" Then
                    Try
                        ws.Save(sPreview, dpImaging.gPreviewFormat)
                    Catch ex As Exception
                        DP.dpEx(ex, "Saving preview: " & sPreview, False)
                    End Try
                End If
            End If
            Return 0
        Catch ex As Exception
            DP.dpEx(ex, "Loading image: " & mvar_FullPath, False)
            Return -10
        End Try
    End Function

    ''' <summary>
    ''' Loads the quickest good picture for a light table cell: the cached preview when it is
    ''' current, else the thumbnail stored in the file, else the file itself at iPreview size. With
    ''' bSavePreview a picture made from the file is cached. Returns True when ws holds an image.
    ''' </summary>
    Friend Function LoadBestThumbnail(ByRef ws As dpWorkspace, ByVal bForceFile As Boolean, ByVal DispInfo As dpImaging.DisplayInfo, ByVal bUseTurbo As Boolean, ByVal bNoRotate As Boolean, Optional ByVal iPreview As dpImaging.imageType = dpImaging.imageType.dp_image_thumb_any, Optional ByVal bSavePreview As Boolean = False) As Boolean
        Try
            If ws Is Nothing Then ws = New dpWorkspace
            If Not bForceFile Then
                If dpImaging.PreviewOkay(mvar_FullPath, Nothing) Then
                    Dim sPreview As String = dpImaging.PreviewPath(mvar_FullPath)
                    If sPreview <> "" AndAlso ws.Load(sPreview, JpegScaleFactor.Full) = 0 AndAlso dpImaging.IsValid(ws.Image) Then Return True
                End If
                If Meta Is Nothing Then MetaLoad(DP.DPDB.dbSession, False, True, True, False)
                If iPreview = dpImaging.imageType.dp_image_thumb_any AndAlso ws.LoadThumbnail(Me) AndAlso dpImaging.IsValid(ws.Image) Then Return True
            End If
            Return LoadFile(ws, -1, iPreview, DispInfo, bUseTurbo, bNoRotate, Nothing, bSavePreview) = 0
        Catch ex As Exception
            DP.dpEx(ex, "Loading thumbnail of: " & mvar_FullPath, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns the picture in ws by the rotation stored for the image (eMeta, or Meta). bFast skips
    ''' interpolation, which is enough for thumbnails; bLoad reads the metadata first when it is
    ''' not loaded. Returns True when the picture was turned.
    ''' </summary>
    Friend Function RotateBitmap(ByVal ws As dpWorkspace, ByVal bFast As Boolean, ByVal eMeta As imageDB.ImageMetaData, ByVal bLoad As Boolean) As Boolean
        Try
            If ws Is Nothing OrElse Not dpImaging.IsValid(ws.Image) Then Return False
            If eMeta Is Nothing Then
                If Meta Is Nothing AndAlso bLoad Then MetaLoad(DP.DPDB.dbSession, False, True, True, False)
                eMeta = Meta
            End If
            If eMeta Is Nothing Then Return False
            Dim iRotation As Integer = ((eMeta.Rotation Mod 360) + 360) Mod 360
            If iRotation = 0 Then Return False
            If bFast Then
                ws.ApplyCommand(New RotateCommand(360 - iRotation))
            Else
                ws.ApplyCommand(New RotateCommand(360 - iRotation, System.Drawing.Drawing2D.InterpolationMode.Bicubic))
            End If
            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Rotating picture of: " & mvar_FullPath, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fits the picture in ws into lWidth x lHeight, keeping its proportions.
    ''' </summary>
    Friend Function SizeToFit(ByVal ws As dpWorkspace, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal bAdjust As Boolean, ByVal bUpscale As Boolean, Optional ByVal eSize As dpImaging.imageType = dpImaging.imageType.dp_image_half) As Boolean
        If ws Is Nothing OrElse Not dpImaging.IsValid(ws.Image) Then Return False
        Return dpImaging.BitmapSizeToFit(ws, lWidth, lHeight, bAdjust, bUpscale, eSize, "")
    End Function

    ''' <summary>
    ''' Makes the publishing copy of the image at dest following the submission settings: colour
    ''' fixes, size, sharpening, watermark, profile, resolution, file format and, with iEXIF, the
    ''' shooting data in the copy's IPTC. The copy is shown in ctlPreview. Returns the path written
    ''' (its extension follows the format, and a name already taken is made unique), or "" on
    ''' failure.
    ''' </summary>
    Friend Function ProcessImage(ByVal dest As String, ByVal pSettings As Submissions.DP_Submission_Settings, ByVal ctlPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer) As String
        Dim ws As New dpWorkspace
        Try
            Dim info As New dpImaging.DisplayInfo
            info.outputType = "Web"
            Dim iResult As Integer = LoadFile(ws, -1, dpImaging.imageType.dp_image_full, info, False, False, Nothing, False)
            If iResult <> 0 Then
                DP.dpLog("ProcessImage: could not load: ", mvar_FullPath, True)
                Return ""
            End If

            If pSettings.bAutoLevel Then dpImaging.AutoLevels(ws.Image)
            If pSettings.bMagicColor Then ws.Image = dpImaging.MagicColor(ws.Image)
            If pSettings.bPortraitMagic Then ws.Image = dpImaging.PortraitMagic(ws.Image)

            Dim sInterpolation As String = ""
            If pSettings.bInterpolateLanczos Then sInterpolation = "Lanczos"
            If pSettings.MaxWidth > 0 OrElse pSettings.MaxHeight > 0 Then
                Dim w As Integer = pSettings.MaxWidth
                Dim h As Integer = pSettings.MaxHeight
                If w <= 0 Then w = Integer.MaxValue \ 2
                If h <= 0 Then h = Integer.MaxValue \ 2
                dpImaging.BitmapSizeToFit(ws, w, h, True, False, dpImaging.imageType.dp_image_full, sInterpolation)
            ElseIf pSettings.lResize > 0 Then
                dpImaging.BitmapSizeToFit(ws, pSettings.lResize, pSettings.lResize, True, False, dpImaging.imageType.dp_image_full, sInterpolation)
            End If

            If pSettings.lSharpenAmount > 0 Then
                ' The amount is given in percent (100 = 1.0); the radius defaults to 1 pixel.
                Dim dRadius As Double = pSettings.fSharpenRadius
                If dRadius <= 0 Then dRadius = 1.0
                If pSettings.bSharpenAdaptive Then
                    ' Adaptive (slow): the unsharp mask, whose threshold leaves flat areas alone.
                    ws.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Filters.UnsharpMaskCommand(pSettings.lSharpenThreshhold, pSettings.lSharpenAmount / 100.0, dRadius))
                Else
                    ' Plain: the matrix sharpen over the radius, strength to amount as in dpWorkspace.SharpenNormal.
                    ws.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Filters.SharpenCommand(pSettings.lSharpenAmount \ 2, 2 * CInt(dRadius) + 1))
                End If
            End If

            If Not pSettings.sWatermark Is Nothing AndAlso pSettings.sWatermark <> "" Then AddWatermark(ws, pSettings)

            If Not pSettings.sConvertToProfile Is Nothing AndAlso InStr(LCase(pSettings.sConvertToProfile), "srgb") > 0 Then ws.ConvertToSRGB()

            If pSettings.lDPI > 0 Then ws.Image.Resolution = New SizeF(pSettings.lDPI, pSettings.lDPI)

            ' Without "Convert to Format" (-1) the copy keeps the original's format.
            Dim eFormat As Submissions.DP_Image_Format = pSettings.eFormat
            If eFormat < 0 AndAlso IsJPEG() Then eFormat = Submissions.DP_Image_Format.DP_EXIF_JPEG
            If eFormat < 0 AndAlso DP.dpExt(mvar_FullPath) = "png" Then eFormat = Submissions.DP_Image_Format.DP_PNG
            Dim enc As ImageEncoder
            Dim sExt As String
            Select Case eFormat
                Case Submissions.DP_Image_Format.DP_TIFF_RGB, Submissions.DP_Image_Format.DP_TIFF_RGB_COMPRESSED, _
                     Submissions.DP_Image_Format.DP_TIFF_CMYK, Submissions.DP_Image_Format.DP_TIFF_CMYK_COMPRESSED
                    enc = New TiffEncoder
                    sExt = ".tif"
                Case Submissions.DP_Image_Format.DP_PNG
                    enc = New PngEncoder
                    sExt = ".png"
                Case Submissions.DP_Image_Format.DP_EXIF_JPEG
                    enc = New JpegEncoder(JpegQuality(pSettings.lQuality))
                    sExt = ".jpg"
                Case Else
                    DP.dpLog("ProcessImage: format " & eFormat.ToString & " is written as TIFF for: ", mvar_FullPath, True)
                    enc = New TiffEncoder
                    sExt = ".tif"
            End Select

            dest = System.IO.Path.ChangeExtension(dest, sExt)
            If LCase(dest) = LCase(mvar_FullPath) Then
                DP.dpLog("ProcessImage: refusing to overwrite the original: ", mvar_FullPath, True)
                Return ""
            End If
            If System.IO.File.Exists(dest) Then dest = DP.dpMakeName(System.IO.Path.GetDirectoryName(dest), System.IO.Path.GetFileName(dest))
            Dim sDir As String = System.IO.Path.GetDirectoryName(dest)
            If Not System.IO.Directory.Exists(sDir) Then System.IO.Directory.CreateDirectory(sDir)
            ws.Save(dest, enc)

            ' "Add EXIF info as IPTC": the shooting data goes after the original's caption, as the
            ' card loader puts it, and the capture time becomes the date created.
            If pSettings.iEXIF <> 0 AndAlso Not Meta Is Nothing Then
                Dim newMeta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
                newMeta.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
                newMeta.IPTC.Caption = exifCode.exifShowInfo(Meta, True)
                If Not Meta.IPTC Is Nothing AndAlso Meta.IPTC.Caption <> "" Then newMeta.IPTC.Caption = Meta.IPTC.Caption & newMeta.IPTC.Caption
                If Not Meta.EXIF Is Nothing AndAlso Meta.EXIF.DateTime <> "" Then exifCode.IPTCSetDateTime(DP.dpMakeDate(Meta.EXIF.DateTime), newMeta)
                Dim oCopy As New clImage
                oCopy.Init(dest, True)
                oCopy.WriteIPTC(Nothing, newMeta, True)
            End If

            If Not ctlPreview Is Nothing Then
                Try
                    ctlPreview.Image = ws.ImageClone
                    ctlPreview.Refresh()
                Catch ex As Exception
                    DP.dpEx(ex, "Showing processed image", False)
                End Try
            End If
            Return dest
        Catch ex As Exception
            DP.dpEx(ex, "Processing image: " & mvar_FullPath & " to: " & dest, True)
            Return ""
        Finally
            ws.Dispose()
        End Try
    End Function

    Private Shared Function JpegQuality(ByVal lQuality As Integer) As Integer
        If lQuality > 0 AndAlso lQuality <= 100 Then Return lQuality
        If DP.dpSettings_Renamed.JPEGQualityWeb > 0 Then Return DP.dpSettings_Renamed.JPEGQualityWeb
        Return 80
    End Function

    ''' <summary>
    ''' Draws the watermark text in the lower right corner, with a drop shadow when asked.
    ''' </summary>
    Private Sub AddWatermark(ByVal ws As dpWorkspace, ByVal pSettings As Submissions.DP_Submission_Settings)
        Dim bmp As Bitmap = ws.Image.ToBitmap
        Dim g As Graphics = Graphics.FromImage(bmp)
        Try
            Dim f As Font = pSettings.fontWatermark
            If f Is Nothing Then f = New Font(FontFamily.GenericSansSerif, Math.Max(8, bmp.Height \ 30), FontStyle.Bold, GraphicsUnit.Pixel)
            Dim c As Color = pSettings.fontColor
            If c.IsEmpty Then c = Color.White
            Dim sz As SizeF = g.MeasureString(pSettings.sWatermark, f)
            Dim x As Single = Math.Max(0, bmp.Width - sz.Width - bmp.Width \ 50)
            Dim y As Single = Math.Max(0, bmp.Height - sz.Height - bmp.Height \ 50)
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            If pSettings.AddDropShadow Then
                Dim iOff As Integer = Math.Max(1, CInt(f.Size / 12))
                Using shadow As New SolidBrush(Color.FromArgb(160, Color.Black))
                    g.DrawString(pSettings.sWatermark, f, shadow, x + iOff, y + iOff)
                End Using
            End If
            Using brush As New SolidBrush(c)
                g.DrawString(pSettings.sWatermark, f, brush, x, y)
            End Using
        Finally
            g.Dispose()
        End Try
        ws.Image = AtalaImage.FromBitmap(bmp)
    End Sub

    ''' <summary>
    ''' Opens the image (or, with bRaw, its raw file) in an editor: UseEditor when it names one,
    ''' otherwise the configured or default editor. bAlternate is passed on to the editor launch.
    ''' </summary>
    Friend Function Edit(Optional ByVal UseEditor As String = "", Optional ByVal bRaw As Boolean = False, Optional ByVal bAlternate As Boolean = False) As Boolean
        Try
            Dim sFile As String = mvar_FullPath
            Dim bIsRaw As Boolean = IsRaw()
            If bRaw AndAlso Not bIsRaw Then
                Dim sRaw As String = HasRaw(False)
                If sRaw <> "" Then
                    sFile = sRaw
                    bIsRaw = True
                End If
            End If
            If Not System.IO.File.Exists(sFile) Then
                XtraMessageBox.Show("The image file: " & sFile & " was not found.", DP.SPLicense.AppName)
                Return False
            End If
            Dim iRotate As Short = 0
            If Not Meta Is Nothing Then iRotate = CShort(Meta.Rotation)
            Return dpImaging.EditImage(sFile, UseEditor, iRotate, bAlternate, bIsRaw)
        Catch ex As Exception
            DP.dpEx(ex, "Editing: " & mvar_FullPath, True)
            Return False
        End Try
    End Function

#End Region

#Region "Files"

    ''' <summary>
    ''' Moves (or with bCopy copies) the image to sDestination, with its sidecars and cached preview,
    ''' and moves or copies its catalog record. bQuiet keeps errors from being shown. sNewTitle, when
    ''' given, becomes the catalog title. bOverwrite replaces an existing file. After a move this
    ''' object points at the new file. Returns 0 on success, -100 when the destination exists, and
    ''' other negative values on failure.
    ''' </summary>
    Friend Function MoveFile(ByVal sDestination As String, ByVal bCopy As Boolean, Optional ByVal bQuiet As Boolean = False, Optional ByVal sNewTitle As String = "", Optional ByVal bOverwrite As Boolean = False) As Integer
        Dim sSource As String = mvar_FullPath
        Try
            If sSource = "" OrElse Not System.IO.File.Exists(sSource) Then
                If Not bQuiet Then XtraMessageBox.Show("The image: " & sSource & " no longer exists.", DP.SPLicense.AppName)
                Return -1
            End If
            If sDestination Is Nothing OrElse sDestination = "" Then Return -2
            If LCase(System.IO.Path.GetFullPath(sDestination)) = LCase(System.IO.Path.GetFullPath(sSource)) Then Return 0
            If System.IO.File.Exists(sDestination) AndAlso Not bOverwrite Then
                If Not bQuiet Then XtraMessageBox.Show("File: " & sDestination & " exists already.", DP.SPLicense.AppName)
                Return -100
            End If
            Dim sDir As String = System.IO.Path.GetDirectoryName(sDestination)
            If sDir <> "" AndAlso Not System.IO.Directory.Exists(sDir) Then System.IO.Directory.CreateDirectory(sDir)

            ' Only an existing catalog record travels; nothing is added for an uncataloged image.
            If Meta Is Nothing Then DP.DPDB.LoadImageMetaData(DP.DPDB.dbSession, Me)

            Dim sOldPreview As String = ""
            If dpImaging.PreviewOkay(sSource, Nothing) Then sOldPreview = dpImaging.PreviewPath(sSource)

            DP.dpLog("MoveFile from: " & sSource & " to: ", sDestination, False)
            If Not dpUtil.Files.SafeMove(sSource, sDestination, bCopy, bOverwrite) Then
                If Not bQuiet Then XtraMessageBox.Show("Unable to " & IIf(bCopy, "copy", "move").ToString & " " & sSource & " to " & sDestination & ".", DP.SPLicense.AppName)
                Return -3
            End If

            MoveSidecars(sDestination, bCopy)

            If sOldPreview <> "" AndAlso System.IO.File.Exists(sOldPreview) Then
                Try
                    Dim sNewPreview As String = dpImaging.PreviewPath(sDestination)
                    If sNewPreview <> "" AndAlso Not System.IO.File.Exists(sNewPreview) Then
                        If bCopy Then
                            System.IO.File.Copy(sOldPreview, sNewPreview)
                        Else
                            System.IO.File.Move(sOldPreview, sNewPreview)
                        End If
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Carrying preview of: " & sSource, False)
                End Try
            End If

            If Not Meta Is Nothing AndAlso Not Meta.Session.IsNewObject(Meta) Then
                Try
                    If bCopy Then
                        Dim oCopy As imageDB.ImageMetaData = Meta.Copy(sDestination)
                        If Not sNewTitle Is Nothing AndAlso sNewTitle <> "" AndAlso Not oCopy Is Nothing Then
                            oCopy.FileTitle = sNewTitle
                            oCopy.MetaSafeSave(True)
                        End If
                    Else
                        Meta.MoveTo(sDestination, False)
                        If Not sNewTitle Is Nothing AndAlso sNewTitle <> "" Then Meta.FileTitle = sNewTitle
                        SyncLock DP.MetaSaveLock
                            Meta.MetaSafeSave(True)
                        End SyncLock
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Updating the catalog for: " & sDestination, Not bQuiet)
                End Try
            End If

            If Not bCopy Then sFullPath = sDestination
            Return 0
        Catch ex As Exception
            DP.dpEx(ex, "Moving: " & sSource & " to: " & sDestination, Not bQuiet)
            Return -10
        End Try
    End Function

    ''' <summary>
    ''' Moves (or copies) the sidecar files of the image (XMP, THM, WAV) next to sDestination,
    ''' renamed to its base name. Existing files there are left alone.
    ''' </summary>
    Friend Function MoveSidecars(ByVal sDestination As String, ByVal bCopy As Boolean) As Integer
        Dim iMoved As Integer = 0
        Try
            If mvar_FullPath = "" Then Return 0
            Dim sDestDir As String = System.IO.Path.GetDirectoryName(sDestination)
            Dim sDestBase As String = System.IO.Path.GetFileNameWithoutExtension(sDestination)
            For Each sExt As String In SidecarExtensions
                Dim sSide As String = FindCompanion(New String() {sExt})
                If sSide = "" Then Continue For
                Dim sTarget As String = System.IO.Path.Combine(sDestDir, sDestBase & System.IO.Path.GetExtension(sSide))
                If System.IO.File.Exists(sTarget) Then Continue For
                Try
                    If bCopy Then
                        System.IO.File.Copy(sSide, sTarget)
                    Else
                        System.IO.File.Move(sSide, sTarget)
                    End If
                    iMoved += 1
                Catch ex As Exception
                    DP.dpEx(ex, "Moving sidecar: " & sSide & " to: " & sTarget, False)
                End Try
            Next
        Catch ex As Exception
            DP.dpEx(ex, "Moving sidecars of: " & mvar_FullPath, False)
        End Try
        Return iMoved
    End Function

    ''' <summary>
    ''' Deletes the image file, to the recycle bin when bRecycle. Returns 0 on success.
    ''' </summary>
    Friend Function DeleteFile(ByVal bRecycle As Boolean) As Integer
        Return RemoveFile(mvar_FullPath, bRecycle)
    End Function

    Private Shared Function RemoveFile(ByVal sPath As String, ByVal bRecycle As Boolean) As Integer
        Try
            If Not System.IO.File.Exists(sPath) Then Return 0
            If bRecycle Then
                Dim iResult As Integer = fileCode.fileRecycle(sPath, False)
                If iResult = 0 AndAlso Not System.IO.File.Exists(sPath) Then Return 0
                DP.dpLog("Recycle failed with " & iResult.ToString & ", deleting: ", sPath, True)
            End If
            System.IO.File.Delete(sPath)
            Return 0
        Catch ex As Exception
            DP.dpEx(ex, "Deleting: " & sPath, False)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Deletes the sidecar files (XMP, THM, WAV) that belong to the image.
    ''' </summary>
    Friend Function DeleteSideCars(ByVal bRecycle As Boolean) As Integer
        Dim iResult As Integer = 0
        For Each sExt As String In SidecarExtensions
            Dim sSide As String = FindCompanion(New String() {sExt})
            If sSide <> "" Then iResult += RemoveFile(sSide, bRecycle)
        Next
        Return iResult
    End Function

    ''' <summary>
    ''' Deletes the raw file that belongs to this JPEG (the recycle bin setting decides how), with
    ''' its cached preview and catalog record.
    ''' </summary>
    Friend Function DeleteRaw() As Integer
        Dim sRaw As String = HasRaw(False)
        If sRaw = "" Then Return 0
        Try
            Dim oRaw As New clImage
            oRaw.Init(sRaw, True)
            Dim iResult As Integer = oRaw.DeleteFile(DP.dpSettings_Renamed.bUseRecycleBin)
            If iResult = 0 Then oRaw.DeleteCleanup("", False, True)
            Return iResult
        Catch ex As Exception
            DP.dpEx(ex, "Deleting raw file: " & sRaw, True)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Tidies up after the image left the light table: removes its cells, and unless bKeepFile
    ''' (the file still exists) its cached preview; with bRemoveCatalog also its catalog record.
    ''' Returns 0, or -1 when something could not be removed.
    ''' </summary>
    Friend Function DeleteCleanup(ByVal sKey As String, ByVal bKeepFile As Boolean, ByVal bRemoveCatalog As Boolean) As Integer
        Dim iResult As Integer = 0
        Try
            If Not frmMain.pubImages Is Nothing Then dpImaging.DeleteAllDisplayed(mvar_FullPath, sKey)
        Catch ex As Exception
            DP.dpEx(ex, "Removing cells of: " & mvar_FullPath, False)
            iResult = -1
        End Try
        Try
            If Not bKeepFile Then
                Dim sPreview As String = dpImaging.PreviewPath(mvar_FullPath)
                If sPreview <> "" AndAlso System.IO.File.Exists(sPreview) Then
                    If Not DP.dpSafeDelete(sPreview) Then iResult = -1
                End If
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Removing preview of: " & mvar_FullPath, False)
            iResult = -1
        End Try
        Try
            If bRemoveCatalog Then
                If Meta Is Nothing Then DP.DPDB.LoadImageMetaData(DP.DPDB.dbSession, Me)
                If Not Meta Is Nothing AndAlso Not Meta.Session.IsNewObject(Meta) Then
                    Meta.CleanDelete(True)
                End If
                Meta = Nothing
                Cataloged = "No"
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Removing catalog record of: " & mvar_FullPath, False)
            iResult = -1
        End Try
        lDisplayIndex = -1
        Return iResult
    End Function

    ''' <summary>
    ''' Renames the image within its folder. With an empty sNewName the user is asked for the name;
    ''' the extension is kept when none is typed. The light table cell follows the new name.
    ''' Returns 0 on success, 1 when cancelled.
    ''' </summary>
    Friend Function RenameImage(ByVal sNewName As String) As Integer
        Try
            If mvar_FullPath = "" OrElse Not System.IO.File.Exists(mvar_FullPath) Then Return -1
            If sNewName Is Nothing OrElse sNewName = "" Then
                sNewName = dpUtil.Utility.InputBox("Enter the new name for the image: " & sTitle, "Rename Image", System.IO.Path.GetFileNameWithoutExtension(mvar_FullPath), True)
                If sNewName Is Nothing OrElse Trim(sNewName) = "" Then Return 1
            End If
            sNewName = Trim(sNewName)
            If System.IO.Path.GetExtension(sNewName) = "" Then sNewName = sNewName & System.IO.Path.GetExtension(mvar_FullPath)
            If sNewName.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0 Then
                XtraMessageBox.Show("The name: " & sNewName & " can not be used for a file.", DP.SPLicense.AppName)
                Return -2
            End If
            Dim sOld As String = mvar_FullPath
            Dim sNew As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(sOld), sNewName)
            If sNew = sOld Then Return 0
            If System.IO.File.Exists(sNew) AndAlso LCase(sNew) <> LCase(sOld) Then
                XtraMessageBox.Show("An image named: " & sNewName & " already exists in this folder.", DP.SPLicense.AppName)
                Return -100
            End If

            Dim iResult As Integer = MoveFile(sNew, False, False, "", False)
            If iResult = 0 AndAlso lDisplayIndex >= 0 AndAlso Not frmMain.pubImages Is Nothing Then
                Try
                    SyncLock frmMain.pubImages.ImgList
                        If frmMain.pubImages.ImgList.GetCellUserString(lDisplayIndex) = sOld Then
                            frmMain.pubImages.ImgList.SetCellUserString(lDisplayIndex, sNew)
                        End If
                    End SyncLock
                    frmMain.pubImages.PaintCaption(lDisplayIndex, Me)
                Catch ex As Exception
                    DP.dpEx(ex, "Updating light table after renaming: " & sOld, False)
                End Try
            End If
            Return iResult
        Catch ex As Exception
            DP.dpEx(ex, "Renaming: " & mvar_FullPath, True)
            Return -10
        End Try
    End Function

#End Region

End Class
End Namespace
