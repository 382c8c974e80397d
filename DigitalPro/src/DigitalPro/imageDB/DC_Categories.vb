' Defines the XPO-persisted entities of the image database: categories and keywords linked
' many-to-many with ImageMetaData, events and sales tied to images and customers, event lists and
' deliveries, lookup tables for priorities, warnings and GPS track ranges, and per-image GPS and
' XMP records. Most of these classes call dbUtilities.TrimData from OnSaving, so their field
' values pass through that shared routine before each write. GPSData stores decimal coordinates
' and rebuilds degree/minute rationals from them after every load. XMPData links scenes and
' subject codes through add-by-name helpers that reuse or create the shared lookup row before
' linking it, and can merge string fields from another XMPData.
Option Explicit On
Option Strict On

Imports DevExpress.Xpo

Imports System

Namespace DigitalPro.imageDB

    ''' <summary>
    ''' Category rows are identified by FullPath, not by CategoryName, so two categories may share a
    ''' name as long as their full paths differ. The path is limited to 255 characters.
    ''' </summary>
    <Persistent("Categories")> Class Category : Inherits XPBaseObject
        <Size(128)> Public CategoryName As String
        <Size(128)> Public ParentCategory As String
        <Key, Size(255)> Public FullPath As String

        <Size(128)> Public Explanation As String

        ''' <summary>
        ''' Selected and Checked are NonPersistent, so they hold only in-memory UI state and reset
        ''' whenever the object is reloaded.
        ''' </summary>
        <NonPersistent()> Public Selected As Boolean
        <NonPersistent()> Friend Checked As System.Windows.Forms.CheckState
        Public Permanent As Boolean

        ''' <summary>
        ''' This is the category side of the many-to-many ImageCategories association with
        ''' ImageMetaData. XPO fills the collection lazily through GetCollection on first access.
        ''' </summary>
        <Association("ImageCategories", GetType(ImageMetaData))> Public ReadOnly Property Images() As XPCollection
            Get
                Return GetCollection("Images")
            End Get
        End Property

        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        Public Sub New(ByVal session As Session, ByVal sName As String, ByVal sFull As String)
            MyBase.New(session)

            Me.CategoryName = sName
            Me.FullPath = sFull
        End Sub

        ' Added 04/28/06 for IPTC categories list compatibility without altering the category table.
        Public Const IPTC_CATEGORY_PREFIX As String = "IPTC\"
        ''' <summary>
        ''' Gives the part of FullPath after the IPTC prefix, for example "IPTC\Sports\Soccer"
        ''' yields "Sports\Soccer". A non-IPTC category yields "". Assignments to this property do
        ''' not change the object.
        ''' </summary>
        <NonPersistent()> Public Property IPTCCategoryPath() As String
            Get
                If IsIPTC() Then
                    Return FullPath.Substring(Len(IPTC_CATEGORY_PREFIX))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
            End Set
        End Property

        ''' <summary>
        ''' The length test comes first so that Substring is never asked for more characters than
        ''' FullPath holds. A path shorter than the five-character prefix returns False instead of
        ''' throwing.
        ''' </summary>
        Friend Function IsIPTC() As Boolean
            If FullPath.Length < Len(IPTC_CATEGORY_PREFIX) Then Return False
            If FullPath.Substring(0, Len(IPTC_CATEGORY_PREFIX)) = IPTC_CATEGORY_PREFIX Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Runs when XPO begins deleting the category. The image links are handed to
        ''' DP.DPDB.xpClear and the object is saved before the deletion continues.
        ''' </summary>
        Protected Overrides Sub OnDeleting()
            DP.DPDB.xpClear(Me.Images)
            Save()
        End Sub

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub

    End Class

    ''' <summary>
    ''' Keywords are keyed by their name, up to 128 characters, so each keyword text can exist only
    ''' once in the table.
    ''' </summary>
    <Persistent("Keywords")> Class Keyword : Inherits XPBaseObject
        <Key, Size(128)> Public KeywordName As String
        <Size(128)> Public KeywordGroup As String

        <NonPersistent()> Public Selected As Boolean
        <NonPersistent()> Friend Checked As System.Windows.Forms.CheckState

        ''' <summary>
        ''' Any exception while building the association collection is swallowed and Nothing is
        ''' returned. Callers, including OnDeleting, may therefore receive Nothing here.
        ''' </summary>
        <Association("ImageKeywords", GetType(ImageMetaData))> ReadOnly Property Images() As XPCollection
            Get
                Try
                    Return GetCollection("Images")
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property

        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        ''' <summary>
        ''' When no group is passed, new keywords go into group "0".
        ''' </summary>
        Sub New(ByVal session As Session, ByVal sName As String, Optional ByVal sGroup As String = "0")
            MyBase.New(session)
            Me.KeywordName = sName
            Me.KeywordGroup = sGroup
        End Sub

        Protected Overrides Sub OnDeleting()
            DP.DPDB.xpClear(Me.Images)
            Save()
        End Sub

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub

    End Class

    <Persistent("Image_Events")> Class DPEvent : Inherits XPBaseObject
        <Key(True)> Public OID As Integer
        <Size(32)> Public EventName As String
        <Size(32)> Public EventType As String
        <Size(128)> Public EventDescription As String
        Public EventDate As Date

        <Association("ImageEvents")> Public ImageUsed As ImageMetaData
        <Association("EventCustomer")> Public CustomerData As Customer

        <Association("ListOfEvents")> Public InEventList As EventList

        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        Public Sub New(ByVal session As Session, ByVal sName As String)
            MyBase.New(session)
            Me.EventName = sName
            Me.EventDescription = ""
        End Sub

        ''' <summary>
        ''' Gives newly constructed events empty strings rather than Nothing for their name and
        ''' description.
        ''' </summary>
        Public Overrides Sub AfterConstruction()
            Me.EventName = ""
            Me.EventDescription = ""
        End Sub

    End Class

    ''' <summary>
    ''' With ParentTable mapping, XPO stores Sale's extra fields in the table of its parent class
    ''' DPEvent instead of in a separate table. Sales and plain events therefore share one set of
    ''' rows.
    ''' </summary>
    <Persistent("Sales"), MapInheritance(MapInheritanceType.ParentTable)> _
    Class Sale : Inherits DPEvent
        <Size(32)> Public SaleType As String
        Public Value As Single
        <Size(128)> Public Rights As String
        Public Renewal As Date
        Public Invoiced As Date
        Public Paid As Date
        ''' <summary>
        ''' This is a second link to a customer, separate from the CustomerData link inherited from
        ''' DPEvent. Customer.Sales reads this SaleClient association.
        ''' </summary>
        <Association("SaleClient")> Public ClientSold As Customer

        Public Sub New(ByVal Session As Session)
            MyBase.New(Session)
        End Sub

        Public Sub New(ByVal session As Session, ByVal sName As String)
            MyBase.New(session, sName)
        End Sub

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub

    End Class

    <Persistent("Image_Event_Lists")> Class EventList : Inherits XPObject

        <Size(32)> Public EventListName As String
        <Size(128)> Public EventListDescription As String
        Public EventListDate As Date
        Public ImageCount As Integer
        Public Status As String

        <Aggregated()> <Association("ListOfEvents", GetType(DPEvent))> Public ReadOnly Property Events() As XPCollection
            Get
                Return Me.GetCollection("Events")
            End Get
        End Property

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

    End Class

    ''' <summary>
    ''' Delivery uses XPO's default inheritance mapping, so its two fields go in their own
    ''' Deliveries table alongside the inherited EventList row.
    ''' </summary>
    <Persistent("Deliveries")> Class Delivery : Inherits EventList
        <Size(128)> Public DeliveryName As String
        <Size(128)> Public DeliveryDescription As String

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub

    End Class

    ''' <summary>
    ''' Customer aggregates both its sales and its events, so deleting a customer deletes those
    ''' records too.
    ''' </summary>
    <Persistent("Customers")> Class Customer : Inherits XPObject
        <Size(32)> Public OrganizationName As String
        <Size(32)> Public ContactName As String

        <Size(32)> Public StreetAddress1 As String
        <Size(32)> Public StreetAddress2 As String
        <Size(32)> Public City As String
        <Size(32)> Public State As String

        <Size(32)> Public Country As String
        <Size(32)> Public Code As String

        <Size(32)> Public Telephone As String
        <Size(32)> Public Fax As String

        <Size(128)> Public Notes As String

        <Aggregated()> <Association("SaleClient", GetType(Sale))> Public ReadOnly Property Sales() As XPCollection
            Get
                Return Me.GetCollection("Sales")
            End Get
        End Property

        <Aggregated()> <Association("EventCustomer", GetType(DPEvent))> Public ReadOnly Property Events() As XPCollection
            Get
                Return Me.GetCollection("Events")
            End Get
        End Property

        ''' <summary>
        ''' Every text field starts as "" so that code reading a new, unsaved customer does not meet
        ''' Nothing strings.
        ''' </summary>
        Public Sub New(ByVal session As Session)
            MyBase.New(session)
            Me.OrganizationName = ""
            Me.ContactName = ""

            Me.StreetAddress1 = ""
            Me.StreetAddress2 = ""

            Me.City = ""
            Me.State = ""

            Me.Country = ""
            Me.Code = ""

            Me.Telephone = ""
            Me.Fax = ""

            Me.Notes = ""
        End Sub

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub

    End Class

    ''' <summary>
    ''' Priority uses XPCustomObject with Value as the key, so callers must assign a unique integer
    ''' themselves. Nothing here generates it.
    ''' </summary>
    <Persistent("Priorities")> Class Priority : Inherits XPCustomObject
        <Key()> Public Value As Integer
        <Size(128)> Public Label As String
        Public Color As Integer

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub

    End Class

    ''' <summary>
    ''' Warnings are looked up by Name, up to 32 characters. Show is a persisted flag kept alongside
    ''' the message text and title.
    ''' </summary>
    <Persistent("Warnings")> Class Warning : Inherits XPCustomObject
        <Size(32), Key()> Public Name As String
        <Size(1024)> Public Message As String
        Public Show As Boolean
        <Size(32)> Public Title As String

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub

    End Class

    ''' <summary>
    ''' Each row pairs a position and altitude with a FromTime to ToTime window. The OID key is
    ''' supplied by XPObject.
    ''' </summary>
    <Persistent("GPS_Track_Ranges")> Class TrackRange : Inherits XPObject
        Public Latitude As Double
        Public Longitude As Double
        Public FromTime As Date
        Public ToTime As Date
        Public Altitude As Integer

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub

    End Class

End Namespace

' Added 08/08/06 for GPS data
Namespace DigitalPro.imageDB
    ''' <summary>
    ''' GPSData persists decimal coordinates plus reference strings. The degree/minute/second
    ''' structures below are NonPersistent and exist only in memory, rebuilt by AfterLoad.
    ''' </summary>
    <Persistent("Image_GPS_Data")> Class GPSData : Inherits DPBaseObject

        <Key(True)> Public OID As Integer '20061210: need a key for lookup table

        Public bGPSExists As Boolean
        <Size(32)> Public sGPSLatRef As String
        <NonPersistent()> Public lGPSLattitude As New exifCode.GPSInfo
        <Size(32)> Public sGPSLongRef As String
        <NonPersistent()> Public lGPSLongitude As New exifCode.GPSInfo
        <Size(32)> Public sGPSAltRef As String

        ''' <summary>
        ''' Altitude is stored as a separate numerator and denominator. The lGPSAltitude property
        ''' below packs them into an eRational and unpacks them again.
        ''' </summary>
        Public lGPSAltitude_N As Integer
        Public lGPSAltitude_D As Integer
        <NonPersistent()> Public Property lGPSAltitude() As exifCode.eRational
            Get
                ' The getter builds a new eRational on every read. Changing the returned object
                ' therefore does not update the stored fields; only assigning through the setter
                ' does.
                lGPSAltitude = New exifCode.eRational
                lGPSAltitude.Numerator = lGPSAltitude_N
                lGPSAltitude.Denominator = lGPSAltitude_D
            End Get
            Set(ByVal Value As exifCode.eRational)
                lGPSAltitude_N = Value.Numerator
                lGPSAltitude_D = Value.Denominator
            End Set
        End Property

        <NonPersistent()> Public lGPSTime As New exifCode.GPSTime
        <Size(32)> Public sGPSSatellites As String
        <Size(32)> Public sGPSMapDatum As String

        Public GPSLatitude As Double
        Public GPSLongitude As Double
        Public GPSAltitude As Double

        <Size(32)> Public sGPSImageDirectionRef As String
        ''' <summary>
        ''' Unlike the latitude, longitude and time structures above, this field carries no
        ''' NonPersistent attribute.
        ''' </summary>
        Public lGPSImageDirection As New exifCode.eRational

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        ''' <summary>
        ''' XPO calls AfterConstruction for newly created objects. Initialize gives every rational a
        ''' value of 0/1 so that no denominator starts at zero.
        ''' </summary>
        Public Overrides Sub AfterConstruction()
            Initialize()
        End Sub

        ''' <summary>
        ''' Each nested structure is created if missing and then reset, which lets this same routine
        ''' serve both new objects and freshly loaded ones. Seconds always end as 0/1, and AfterLoad
        ''' does not change them.
        ''' </summary>
        Private Sub Initialize()
            With Me
                If (.lGPSAltitude Is Nothing) Then : .lGPSAltitude = New exifCode.eRational : End If
                .lGPSAltitude_N = 0 : .lGPSAltitude_D = 1
                If (.lGPSLattitude Is Nothing) Then : .lGPSLattitude = New exifCode.GPSInfo : End If
                If (.lGPSLattitude.Degrees Is Nothing) Then : .lGPSLattitude.Degrees = New exifCode.eRational : End If
                .lGPSLattitude.Degrees.Numerator = 0 : .lGPSLattitude.Degrees.Denominator = 1
                If (.lGPSLattitude.Minutes Is Nothing) Then : .lGPSLattitude.Minutes = New exifCode.eRational : End If
                .lGPSLattitude.Minutes.Numerator = 0 : .lGPSLattitude.Minutes.Denominator = 1
                If (.lGPSLattitude.Seconds Is Nothing) Then : .lGPSLattitude.Seconds = New exifCode.eRational : End If
                .lGPSLattitude.Seconds.Numerator = 0 : .lGPSLattitude.Seconds.Denominator = 1
                If (.lGPSLongitude Is Nothing) Then : .lGPSLongitude = New exifCode.GPSInfo : End If
                If (.lGPSLongitude.Degrees Is Nothing) Then : .lGPSLongitude.Degrees = New exifCode.eRational : End If
                .lGPSLongitude.Degrees.Numerator = 0 : .lGPSLongitude.Degrees.Denominator = 1
                If (.lGPSLongitude.Minutes Is Nothing) Then : .lGPSLongitude.Minutes = New exifCode.eRational : End If
                .lGPSLongitude.Minutes.Numerator = 0 : .lGPSLongitude.Minutes.Denominator = 1
                If (.lGPSLongitude.Seconds Is Nothing) Then : .lGPSLongitude.Seconds = New exifCode.eRational : End If
                .lGPSLongitude.Seconds.Numerator = 0 : .lGPSLongitude.Seconds.Denominator = 1
                If (.lGPSAltitude Is Nothing) Then : .lGPSAltitude = New exifCode.eRational : End If
                .lGPSAltitude_N = 0 : .lGPSAltitude_D = 1
            End With
        End Sub
        ''' <summary>
        ''' Converts the stored decimal degrees into whole degrees and minutes scaled by 100000. For
        ''' example, 45.5 gives Degrees 45 and Minutes 3000000/100000, which is 30 minutes. The sign
        ''' of the value stays on the degrees.
        ''' </summary>
        Protected Overrides Sub AfterLoad()
            Initialize()
            With Me
                ' Negative values take the Ceiling branch, which truncates toward zero. For
                ' example, -122.25 gives Degrees -122 and Minutes 0.25*60*100000 = 1500000, which
                ' is 15 minutes. Zero also falls into this branch and gives 0 and 0.
                If .GPSLatitude > 0 Then
                    .lGPSLattitude.Degrees.Numerator = CInt(Int(.GPSLatitude))
                    .lGPSLattitude.Minutes.Numerator = CInt(Math.Abs(.GPSLatitude - Int(.GPSLatitude)) * 60 * 100000)
                Else
                    .lGPSLattitude.Degrees.Numerator = CInt(Math.Ceiling(.GPSLatitude))
                    .lGPSLattitude.Minutes.Numerator = CInt(Math.Abs(.GPSLatitude - Math.Ceiling(.GPSLatitude)) * 60 * 100000)
                End If
                .lGPSLattitude.Minutes.Denominator = 100000

                If (.GPSLongitude > 0) Then
                    .lGPSLongitude.Degrees.Numerator = CInt(Int(.GPSLongitude))
                    .lGPSLongitude.Minutes.Numerator = CInt(Math.Abs(.GPSLongitude - Int(.GPSLongitude)) * 60 * 100000)
                Else
                    .lGPSLongitude.Degrees.Numerator = CInt(Math.Ceiling(.GPSLongitude))
                    .lGPSLongitude.Minutes.Numerator = CInt(Math.Abs(.GPSLongitude - Math.Ceiling(.GPSLongitude)) * 60 * 100000)
                End If
                .lGPSLongitude.Minutes.Denominator = 100000

                ' CInt rounds to the nearest integer, so 12.6 metres becomes 13. The denominator
                ' keeps the 1 set by Initialize.
                .lGPSAltitude_N = CInt(.GPSAltitude)

            End With
        End Sub

        ' Added for metadata inclusion.
        Friend Function Copy() As GPSData
            ' MemberwiseClone is shallow, so the copy shares the lGPSLattitude, lGPSLongitude,
            ' lGPSTime and lGPSImageDirection objects with the original.
            Return CType(Me.MemberwiseClone(), GPSData)
        End Function
    End Class
End Namespace
' Added 04/30/06 for XMP inclusion (version 1.75)

Namespace DigitalPro.imageDB
    ''' <summary>
    ''' Holds per-image XMP fields. The scene and subject-code collections are many-to-many links to
    ''' shared lookup objects.
    ''' </summary>
    <Persistent("Image_XMP_Data")> Class XMPData : Inherits DPBaseObject
        <Key(True)> Public OID As Integer

        ''' <summary>
        ''' The parsed XML is kept only in memory and is never written to the database.
        ''' </summary>
        <NonPersistent()> Public RawData As System.Xml.XmlDocument = Nothing
        '==================================================================
        'Properties of the File
        '==================================================================
        Public XMPFileDate As Date = Nothing           'date that the XMP infile is updated
        ''' <summary>
        ''' Both dates begin at the default Date value until a load or BatchUpdate sets them.
        ''' </summary>
        Public XMPSegmentDate As Date = Nothing        'date that the XMP segment in the metadata of the image is updated
        '==================================================================
        'Intellectual Genre
        '==================================================================
        <Size(128)> Public IntellectualGenre As String
        '==================================================================
        'Scene, Location and Subject
        '==================================================================
        <Size(128)> Public Location As String

        <Association("ImageScenes", GetType(Scene))> ReadOnly Property Scenes() As XPCollection
            Get
                Return GetCollection("Scenes")
            End Get
        End Property

        ''' <summary>
        ''' Exposes the protected OnChanged so that outside code can mark the object as modified.
        ''' </summary>
        Public Sub DoChange()
            OnChanged()
        End Sub

        ' Handle all scene additions as well as pulling them down to the image.
        Public Sub PopulateScenes(ByVal fromCollection As XPCollection)
            For Each Scene As Scene In fromCollection
                Scenes.Add(Scene)
            Next
        End Sub
        ''' <summary>
        ''' An empty name is ignored. If the scene is already linked, nothing happens. An existing
        ''' Scene row found by key is reused and bSave is forced to False. Otherwise a new Scene is
        ''' created and saved first, so that it exists before the link is made.
        ''' </summary>
        Friend Sub AddSceneByName(ByVal SceneName As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            If SceneName = "" Then Return
            Dim found As Boolean
            Dim fScene As Scene
            For Each fScenex As Scene In Scenes
                If fScenex.SceneName = SceneName Then found = True
            Next
            Try
                If Not found Then
                    If DP.DPDB.dbSession.GetObjectByKey(GetType(Scene), SceneName) IsNot Nothing Then
                        fScene = CType(DP.DPDB.dbSession.GetObjectByKey(GetType(Scene), SceneName), Scene)
                        bSave = False
                    Else
                        fScene = New Scene(DP.DPDB.dbSession, SceneName)
                        fScene.Save()
                    End If
                    If fScene IsNot Nothing Then AddScene(fScene, bWrite, bSave)
                End If
            Catch ex As Exception : DP.dpEx(ex, "Error saving new scene!", True)
            End Try
        End Sub
        ''' <summary>
        ''' Returns without adding if the scene is already linked by name. It also returns early as
        ''' soon as it meets a Nothing entry in the collection. A failure to add is reported as
        ''' non-fatal, and the save still runs afterwards.
        ''' </summary>
        Friend Sub AddScene(ByVal cScene As Scene, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            Try
                If cScene Is Nothing Then Return
                If Scenes Is Nothing Then Return
                For Each thisScene As Scene In Scenes
                    If thisScene Is Nothing OrElse thisScene.SceneName = cScene.SceneName Then Return
                Next
                Try : Scenes.Add(cScene)
                Catch ex As Exception : DP.dpEx(ex, "Can't add scene: " & cScene.SceneName, False)
                End Try
                If bSave Then
                    ' Saving under DP.MetaSaveLock serializes this save with any other code that
                    ' takes the same lock.
                    SyncLock DP.MetaSaveLock
                        Save()
                    End SyncLock
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Error adding keyword", True)
            End Try
        End Sub

        <Association("ImageSubjectCodes", GetType(SubjectCode))> ReadOnly Property SubjectCodes() As XPCollection
            Get
                Return GetCollection("SubjectCodes")
            End Get
        End Property

        ' Handle all subject additions as well as pulling them down to the image.
        Public Sub PopulateSubjectCodes(ByVal fromCollection As XPCollection)
            For Each Subject As SubjectCode In fromCollection
                SubjectCodes.Add(Subject)
            Next
        End Sub
        ''' <summary>
        ''' Mirrors AddSceneByName for subject codes. An existing SubjectCode row found by key is
        ''' reused without saving this object. A missing one is created and saved before being
        ''' linked through AddSubject.
        ''' </summary>
        Friend Sub AddSubjectByName(ByVal SubjectName As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            If SubjectName = "" Then Return
            Dim found As Boolean
            Dim fSubject As SubjectCode
            For Each fSubjectx As SubjectCode In SubjectCodes
                If fSubjectx.SubjectCodeName = SubjectName Then found = True
            Next
            Try
                If Not found Then
                    If DP.DPDB.dbSession.GetObjectByKey(GetType(SubjectCode), SubjectName) IsNot Nothing Then
                        fSubject = CType(DP.DPDB.dbSession.GetObjectByKey(GetType(SubjectCode), SubjectName), SubjectCode)
                        bSave = False
                    Else
                        fSubject = New SubjectCode(DP.DPDB.dbSession, SubjectName)
                        fSubject.Save()
                    End If
                    If fSubject IsNot Nothing Then AddSubject(fSubject, bWrite, bSave)
                End If
            Catch ex As Exception : DP.dpEx(ex, "Error saving new SubjectCode!", True)
            End Try
        End Sub
        ''' <summary>
        ''' Mirrors AddScene. It stops when a same-named code or a Nothing entry is found, reports a
        ''' failed add as non-fatal, and saves under DP.MetaSaveLock only when bSave is True.
        ''' </summary>
        Friend Sub AddSubject(ByVal cSubject As SubjectCode, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            Try
                If cSubject Is Nothing Then Return
                If SubjectCodes Is Nothing Then Return
                For Each thisSubject As SubjectCode In SubjectCodes
                    If thisSubject Is Nothing OrElse thisSubject.SubjectCodeName = cSubject.SubjectCodeName Then Return
                Next
                Try : SubjectCodes.Add(cSubject)
                Catch ex As Exception : DP.dpEx(ex, "Can't add SubjectCode: " & cSubject.SubjectCodeName, False)
                End Try
                If bSave Then
                    SyncLock DP.MetaSaveLock
                        Save()
                    End SyncLock
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Error adding subject code", True)
            End Try
        End Sub

        '==================================================================
        'Creation
        '==================================================================
        'Creator Location
        <Size(32)> Public CreatorCity As String
        <Size(32)> Public CreatorCountry As String
        <Size(128)> Public CreatorAddress As String
        <Size(32)> Public CreatorPostalCode As String
        <Size(32)> Public CreatorRegion As String
        <Size(128)> Public CreatorEmailWork As String
        <Size(32)> Public CreatorTelWork As String
        <Size(128)> Public CreatorURLWork As String


        '==================================================================
        'Copyright and Rights
        '==================================================================
        <Size(128)> Public RightsUsageTerms As String

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub
        ''' <summary>
        ''' The parameterless constructor binds the object to the shared DP.DPDB.dbSession. Both
        ''' constructors and OnLoaded run dbUtilities.InitData, so fields get the same
        ''' initialization whether the object is new or loaded.
        ''' </summary>
        Sub New()
            MyBase.New(DP.DPDB.dbSession)
            dbUtilities.InitData(Me)
        End Sub
        Sub New(ByVal session As Session)
            MyBase.New(session)
            dbUtilities.InitData(Me)
        End Sub
        ''' <summary>
        ''' The object is first passed through DP.DPDB.ThreadSafe and then copied shallowly. The
        ''' clone shares reference fields such as RawData with the object it was cloned from.
        ''' </summary>
        Function Copy() As XMPData
            Dim ts As XMPData = CType(DP.DPDB.ThreadSafe(Me, False), XMPData)
            Return CType(ts.MemberwiseClone(), XMPData)
        End Function
        Protected Overrides Sub OnLoaded()
            dbUtilities.InitData(Me)
        End Sub

        ''' <summary>
        ''' Copies only persistent String members, found through XPO metadata for newXMP's type.
        ''' Other persistent members are not copied, except the two XMP dates, which are always
        ''' copied at the end. Any exception is reported as non-fatal and ends the merge part-way
        ''' through.
        ''' </summary>
        Sub BatchUpdate(ByVal newXMP As XMPData, ByVal Batch As Boolean)
            Dim thisDict As New DevExpress.Xpo.Metadata.ReflectionDictionary
            Dim thisClass As DevExpress.Xpo.Metadata.XPClassInfo = thisDict.GetClassInfo(newXMP.GetType)
            Try
                For Each member As DevExpress.Xpo.Metadata.XPMemberInfo In thisClass.Members
                    If member.IsPersistent Then
                        If member.MemberType Is GetType(String) Then
                            ' In batch mode, an empty or Nothing string in newXMP leaves the
                            ' current value as it is. For example, a blank Location keeps the old
                            ' Location. In replacement mode, "" overwrites the field and only
                            ' Nothing is skipped.
                            If Batch Then
                                ' treat as additive change (actually additive doesn't matter for XMP)
                                If member.GetValue(newXMP) IsNot Nothing AndAlso CType(member.GetValue(newXMP), String) <> "" Then SetMemberValue(member.Name, member.GetValue(newXMP))
                            Else
                                ' change by replacement
                                If member.GetValue(newXMP) IsNot Nothing Then SetMemberValue(member.Name, member.GetValue(newXMP))
                            End If
                        End If
                    End If
                Next
                XMPFileDate = newXMP.XMPFileDate
                XMPSegmentDate = newXMP.XMPSegmentDate
            Catch ex As Exception
                DP.dpEx(ex, "failed to update xmp data for object", False)
            End Try
        End Sub

    End Class

End Namespace
