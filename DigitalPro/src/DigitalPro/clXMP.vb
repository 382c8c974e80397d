Imports DigitalPro
Imports DigitalPro.DP
Imports System.Xml
Imports System.IO
Imports DevExpress


Namespace DigitalPro
Public Class clXMP

    Const X_URI As String = "adobe:ns:meta/"
    Const RDF_URI As String = "http://www.w3.org/1999/02/22-rdf-syntax-ns#"
    Const IPTC4XMP_URI As String = "http://iptc.org/std/Iptc4xmpCore/1.0/xmlns/"
    Const DP_URI As String = "http://photosoftware.example/digitalpro/"
    Const XAPRIGHTS_URI As String = "http://ns.adobe.com/xap/1.0/rights/"



    ''' <summary>
    ''' FoundAt lists names tried in order when reading and all rewritten when writing; SaveTo names
    ''' the tag created when none exists; PlaceUnder names an element the new tag must sit under.
    ''' </summary>
    Friend Class XMP_Tag_Scheme
        Public FoundAt() As String
        Public PlaceUnder As String
        Private mvar_saveto As String
        Public Property SaveTo() As String
            Get
                ' A blank SaveTo means the first FoundAt name, so New with "" selects this
                ' fallback and FoundAt then needs at least one entry.
                If mvar_saveto <> "" Then
                    Return mvar_saveto
                Else
                    Return FoundAt(0)
                End If
            End Get
            Set(ByVal Value As String)
                mvar_saveto = Value
            End Set
        End Property
        Sub New(ByVal found() As String, ByVal save As String, ByVal place As String)
            FoundAt = found
            SaveTo = save
            PlaceUnder = place
        End Sub
    End Class

    'Define the XMP Tags
    'XMP Tag can hold both INFO that first be FOUND then will be PLACED in Specified PROPERTY
    'XMP Tag List
    '  DigitalPro namespace
    ReadOnly XMP_DP_Version_Scheme As New XMP_Tag_Scheme(New String() {"digitalpro:version", "dp:version"}, "digitalpro.version", "")


    '  Instellectual genre
    ReadOnly XMP_IntellectualGenre_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:IntellectualGenre"}, "", "")


    '  Location codes 1 Code where event occur
    ReadOnly XMP_Location_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:Location"}, "", "")

    '  Creator
    ReadOnly XMP_Creator_Scheme As New XMP_Tag_Scheme(New String() {"dc:creator/*[1]", "dc:creator"}, "dc:creator", "")
    '  Creator Job title     Photograper/Editor/................(somewhere)
    ReadOnly XMP_CreatorJobTitle_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:AuthorsPosition"}, "", "")
    'Creator City/State/country/Address     (somewhere)
    ReadOnly XMP_CreatorCity_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:CiAdrCity"}, "", "Iptc4xmpCore:CreatorContactInfo")
    ReadOnly XMP_CreatorCountry_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:CiAdrCtry"}, "", "Iptc4xmpCore:CreatorContactInfo")
    ReadOnly XMP_CreatorAddress_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:CiAdrExtadr"}, "", "Iptc4xmpCore:CreatorContactInfo")
    ReadOnly XMP_CreatorPostalCode_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:CiAdrPcode"}, "", "Iptc4xmpCore:CreatorContactInfo")
    ReadOnly XMP_CreatorRegion_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:CiAdrRegion"}, "", "Iptc4xmpCore:CreatorContactInfo")
    'Creator TEL/Email/Website
    ReadOnly XMP_CreatorEmailWork_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:CiEmailWork"}, "", "Iptc4xmpCore:CreatorContactInfo")
    ReadOnly XMP_CreatorTelWork_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:CiTelWork"}, "", "Iptc4xmpCore:CreatorContactInfo")
    ReadOnly XMP_CreatorURLWork_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:CiURLWork", "", "Iptc4xmpCore:CiUrlWork"}, "", "Iptc4xmpCore:CreatorContactInfo")

    '  RIGHT       Dont know why these two are placed in DC while others are photo
    '  xmp:dc/dc:rights:Default=Copyright/Rights
    ReadOnly XMP_Rights_Scheme As New XMP_Tag_Scheme(New String() {"dc:rights/*[@xml:lang='x-default']", "dc:rights"}, "dc:rights", "")
    '  xmp:xapright:Usage term
    ReadOnly XMP_RightsUsageTerms_Scheme As New XMP_Tag_Scheme(New String() {"xapRights:UsageTerms", "xmpRights:UsageTerms"}, "", "")


    '  SCENE
    ReadOnly XMP_Scene_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:Scene"}, "", "")
    '  SUBJECT
    ReadOnly XMP_SubjectCode_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:SubjectCode"}, "", "")

    '  Rating between 1 to 5
    ReadOnly XMP_Rating_Scheme As New XMP_Tag_Scheme(New String() {"xap:Rating", "xmp:Rating"}, "", "")

    'XMP Headline added in rev 163
    '    <photoshop:Headline>World Map at the U.N</photoshop:Headline>
    'XMP Title stored in wrong place
    '    <dc:title>
    '          <rdf:Alt>
    '                  <rdf:li xml:lang="x-default">World Map at the U.N</rdf:li>
    '                </rdf:Alt>
    '    </dc:title>


    '  DESCRIPTION
    '  3xmp:dc/dc:description/[@xml:lang='x-default']:Default=Caption= Nx description(IPTC STD)
    ReadOnly XMP_Description_Scheme As New XMP_Tag_Scheme(New String() {"dc:description/*[@xml:lang='x-default']", "dc:description"}, "dc:description", "")
    '       MWG(2.0 / 2.1):Description
    '       <rdf:Description xml:lang="x-default">V</rdf:Description>
    ' PSH lightroom <dc:description><rdf:Alt><rdf:li xml:lang="x-default">V</rdf:li></rdf:Alt></dc:description>

    '  Country code


    ReadOnly XMP_CountryCode_Scheme As New XMP_Tag_Scheme(New String() {"Iptc4xmpCore:CountryCode"}, "", "")

    '  Keywords
    ReadOnly XMP_Keyword_Scheme As New XMP_Tag_Scheme(New String() {"dc:subject"}, "", "")
    '  City
    ReadOnly XMP_City_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:City"}, "", "")
    '  State
    ReadOnly XMP_State_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:State"}, "", "")
    '  Country
    ReadOnly XMP_Country_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:Country"}, "", "")
    '  Date Created  Yyyy-mm-dd format

    ReadOnly XMP_DateCreated_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:DateCreated"}, "", "")
    'Caption Writer
    ReadOnly XMP_CaptionWriter_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:CaptionWriter"}, "", "")
    'Headline

    ReadOnly XMP_Headline_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:Headline"}, "", "")

    'Special instruction to editor
    ReadOnly XMP_Instructions_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:Instructions"}, "", "")
    'Trasmission Refrence - Job ID
    ReadOnly XMP_JobID_Sceme As New XMP_Tag_Scheme(New String() {"photoshop:TransmissionReference"}, "", "")
    'Image provider
    ReadOnly XMP_Provider_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:Credit"}, "", "")
    'Image Original source 
    ReadOnly XMP_Source_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:Source"}, "", "")
    'Title
    ReadOnly XMP_Title_Scheme As New XMP_Tag_Scheme(New String() {"dc:title/*[*xml:lang='x-default'", "dc:title"}, "dc:title", "")
    '<dc:Title>
    '<rdf:Alt>
    '    <rdf:li xml:lang="x-default">P012003 Maroc</rdf:li>
    '</rdf:Alt>
    '</dc:title>
    'Urgency
    ReadOnly XMP_Urgency_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:Urgency"}, "", "")
    'DigitalPro Category
    ReadOnly XMP_DPCategory_Scheme As New XMP_Tag_Scheme(New String() {"digitalpro:Category"}, "", "")
    'Category
    ReadOnly XMP_Category_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:Category"}, "", "")
    'Supplemental Category
    <System.Obsolete("Use Category and Keywords instead", False)> _
    ReadOnly XMP_SupplementalCategory_Scheme As New XMP_Tag_Scheme(New String() {"photoshop:SupplementalCategory"}, "", "")
    Friend fName As String

    Private xns As DPNamespaceManager
    Private Class DPNamespaceManager : Inherits XmlNamespaceManager
        Private DP_NT As New Collection
        Sub New(ByVal NT As System.Xml.XmlNameTable)
            MyBase.New(NT)
            ' One Try covers every registration, so a failure stops all the ones after it.
            Try

                DPAddNamespace("xmp", "http://ns.adobe.com/xap/1.0/")
                ' xmp and xap are two prefixes for the same URI; the standard manager accepts
                ' that.
                DPAddNamespace("xap", "http://ns.adobe.com/xap/1.0/")
                DPAddNamespace("rdf", RDF_URI)
                DPAddNamespace("Iptc4xmpCore", IPTC4XMP_URI)
                DPAddNamespace("MicrosoftPhoto", "http://ns.microsoft.com/photo/1.0")
                DPAddNamespace("dc", "http://purl.org/dc/elements/1.1/")
                DPAddNamespace("tiff", "http://ns.adobe.com/tiff/1.0/")
                DPAddNamespace("exif", "http://ns.adobe.com/exif/1.0/")
                DPAddNamespace("photoshop", "http://ns.adobe.com/photoshop/1.0/")
                DPAddNamespace("digitalpro", DP_URI)
                DPAddNamespace("x", "NamespaceX#")
                DPAddNamespace("xapRights", XAPRIGHTS_URI)

            Catch ex As Exception
                dpEx(ex, "Failed to add Namespace", False)
            End Try
        End Sub
        Public Sub DPAddNamespace(ByVal prefix As String, ByVal uri As String)
            AddNamespace(prefix, uri)
            'Can't Add the same VALUE More THAN ONE
            DP_NT.Add(uri, prefix)
        End Sub
        Public Function DPLookupNamespace(ByVal prefix As String) As Object
            ' Collection.Item throws for a prefix that was never added.
            Return DP_NT.Item(prefix)
        End Function

    End Class

    Friend Sub New()
    End Sub

    Friend Sub New(ByVal filename As String)
        fName = filename
    End Sub

    Friend Function ReadIntoMeta(ByVal tImage As clImage, ByVal xDoc As XmlDocument) As Boolean
        Dim xmlDoc As XmlDocument
        'WE NEED to refreh XMP data from the File before reading
        If xDoc IsNot Nothing Then
            xmlDoc = xDoc
        Else
            If tImage.LoadXMP Then
                xmlDoc = tImage.Meta.XMP.RawData
            Else
                ' With a seed packet no tag is found, and Stash leaves every field as it was.
                xmlDoc = XMPSeed()
            End If
        End If
        Return LoadIntoMeta(tImage.Meta, xmlDoc)
    End Function

    Friend Function LoadIntoMeta(ByVal eMeta As imageDB.ImageMetaData, ByVal xmlDoc As XmlDocument) As Boolean
        ' xmlDoc must not be Nothing, since NameTable is read before the Try. The manager is kept
        ' in xns for WriteToXMP.
        xns = New DPNamespaceManager(xmlDoc.NameTable)
        Try
            ' A missing XMP record is created so the scalar calls have a target; it stays attached
            ' to eMeta even when no tag is found.
            If eMeta.XMP Is Nothing Then eMeta.XMP = New imageDB.XMPData(DPDB.dbSession)
            'Import information from the XMP XML document into the image metadata
            With eMeta.XMP
                Stash(xmlDoc, XMP_IntellectualGenre_Scheme, .IntellectualGenre)
                Stash(xmlDoc, XMP_Location_Scheme, .Location)
                Stash(xmlDoc, XMP_CreatorCity_Scheme, .CreatorCity)
                Stash(xmlDoc, XMP_CreatorCountry_Scheme, .CreatorCountry)
                Stash(xmlDoc, XMP_CreatorAddress_Scheme, .CreatorAddress)
                Stash(xmlDoc, XMP_CreatorPostalCode_Scheme, .CreatorPostalCode)
                Stash(xmlDoc, XMP_CreatorRegion_Scheme, .CreatorRegion)
                Stash(xmlDoc, XMP_CreatorEmailWork_Scheme, .CreatorEmailWork)
                Stash(xmlDoc, XMP_CreatorTelWork_Scheme, .CreatorTelWork)
                Stash(xmlDoc, XMP_CreatorURLWork_Scheme, .CreatorURLWork)
                Stash(xmlDoc, XMP_RightsUsageTerms_Scheme, .RightsUsageTerms)
                Stash(xmlDoc, XMP_Scene_Scheme, .Scenes, GetType(imageDB.Scene), eMeta.XMP)
                'XMP - Subject_Reference is not part of our db yet
                Stash(xmlDoc, XMP_SubjectCode_Scheme, .SubjectCodes, GetType(imageDB.SubjectCode), eMeta.XMP)

            End With
            ' Keywords and categories are added through eMeta itself; the Category list reads
            ' digitalpro:Category, not photoshop:Category.
            Stash(xmlDoc, XMP_Keyword_Scheme, eMeta.Keywords, GetType(imageDB.Keyword), eMeta)
            Stash(xmlDoc, XMP_DPCategory_Scheme, eMeta.Categories, GetType(imageDB.Category), eMeta)

            'Make sure IPTC Data exist if need to import
            If eMeta.IPTC Is Nothing Then eMeta.IPTC = New imageDB.IPTCData(DPDB.dbSession)

            With eMeta.IPTC
                Stash(xmlDoc, XMP_City_Scheme, .City)
                Stash(xmlDoc, XMP_State_Scheme, .State)
                Stash(xmlDoc, XMP_Country_Scheme, .Country_0)
                Stash(xmlDoc, XMP_CountryCode_Scheme, .Country_1)
                Stash(xmlDoc, XMP_Rights_Scheme, .Copyright)
                ' When no dc:creator element exists Byline falls back to photoshop:Credit, so it
                ' can load the same text that Credit loads below.
                If Not Stash(xmlDoc, XMP_Creator_Scheme, .Byline) Then Stash(xmlDoc, XMP_Provider_Scheme, .Byline)
                Stash(xmlDoc, XMP_CreatorJobTitle_Scheme, .ByTitle)
                Stash(xmlDoc, XMP_Description_Scheme, .Caption)
                Stash(xmlDoc, XMP_CaptionWriter_Scheme, .Caption_Writer)
                Stash(xmlDoc, XMP_Headline_Scheme, .Headline)
                Stash(xmlDoc, XMP_Instructions_Scheme, .Special_Instructions)
                Stash(xmlDoc, XMP_Provider_Scheme, .Credit)
                Stash(xmlDoc, XMP_Source_Scheme, .Source)
                Stash(xmlDoc, XMP_Title_Scheme, .Object_Name)
                Stash(xmlDoc, XMP_Urgency_Scheme, .Urgency)
            End With
            'Rating is in metadata 
            Stash(xmlDoc, XMP_Rating_Scheme, eMeta.Rating)
            Return True
        Catch ex As Exception
            dpEx(ex, "Failed to read XMP data from: " & eMeta.FullPath, False)
            Return False
        End Try
    End Function

    Friend Function WriteToXMP(ByVal eMeta As imageDB.ImageMetaData, ByVal xmlDoc As XmlDocument) As Boolean
        Try
            'Consistency check
            If xns Is Nothing Then
                ' Only DPLookupNamespace is used on write, and it reads the prefix table, so a
                ' manager built for an earlier document still resolves the same URIs.
                xns = New DPNamespaceManager(xmlDoc.NameTable)
            End If

            'Rating is in metadata not imagedatap
            PutBack(xmlDoc, XMP_Rating_Scheme, eMeta.Rating)
            'Feb 2008 - writing keywordds into both loctions - IPTC/XMP XMl Document
            PutBack(xmlDoc, XMP_Keyword_Scheme, eMeta.Keywords)
            'Category is in metadata - Dec 08
            PutBack(xmlDoc, XMP_DPCategory_Scheme, eMeta.Categories)

            With eMeta.XMP
                PutBack(xmlDoc, XMP_IntellectualGenre_Scheme, .IntellectualGenre)
                PutBack(xmlDoc, XMP_Location_Scheme, .Location)
                PutBack(xmlDoc, XMP_CreatorCity_Scheme, .CreatorCity)
                PutBack(xmlDoc, XMP_CreatorCountry_Scheme, .CreatorCountry)
                PutBack(xmlDoc, XMP_CreatorAddress_Scheme, .CreatorAddress)
                PutBack(xmlDoc, XMP_CreatorPostalCode_Scheme, .CreatorPostalCode)
                PutBack(xmlDoc, XMP_CreatorRegion_Scheme, .CreatorRegion)
                PutBack(xmlDoc, XMP_CreatorEmailWork_Scheme, .CreatorEmailWork)
                PutBack(xmlDoc, XMP_CreatorTelWork_Scheme, .CreatorTelWork)
                PutBack(xmlDoc, XMP_CreatorURLWork_Scheme, .CreatorURLWork)
                PutBack(xmlDoc, XMP_RightsUsageTerms_Scheme, .RightsUsageTerms)
                'XMP - Scene & Subject_Reference is not part of our db yet
                PutBack(xmlDoc, XMP_Scene_Scheme, .Scenes)
                'XMP - Subject Code has Namespace and refernec ingored so just save the code 
                PutBack(xmlDoc, XMP_SubjectCode_Scheme, .SubjectCodes)
            End With
            With eMeta.IPTC
                PutBack(xmlDoc, XMP_City_Scheme, .City)
                PutBack(xmlDoc, XMP_State_Scheme, .State)
                PutBack(xmlDoc, XMP_Country_Scheme, .Country_0)
                PutBack(xmlDoc, XMP_CountryCode_Scheme, .Country_1)
                PutBack(xmlDoc, XMP_Rights_Scheme, .Copyright)
                PutBack(xmlDoc, XMP_Creator_Scheme, .Byline)
                PutBack(xmlDoc, XMP_CreatorJobTitle_Scheme, .ByTitle)
                PutBack(xmlDoc, XMP_Description_Scheme, .Caption)
                PutBack(xmlDoc, XMP_CaptionWriter_Scheme, .Caption_Writer)
                PutBack(xmlDoc, XMP_Headline_Scheme, .Headline)
                PutBack(xmlDoc, XMP_Instructions_Scheme, .Special_Instructions)
                PutBack(xmlDoc, XMP_Provider_Scheme, .Credit)
                PutBack(xmlDoc, XMP_Source_Scheme, .Source)
                PutBack(xmlDoc, XMP_Title_Scheme, .Object_Name)
                PutBack(xmlDoc, XMP_Urgency_Scheme, .Urgency)
            End With
            Return True
        Catch ex As Exception
            dpEx(ex, "Failed to write XMP file", False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when a value or at least one bag item was read. Scalars go into StoreIn; for
    ''' lists StoreIn only marks the type.
    ''' </summary>
    Private Function Stash(ByVal xmlDoc As XmlDocument, ByVal xmpTags As XMP_Tag_Scheme, ByRef StoreIn As Object, Optional ByVal OfType As Object = Nothing, Optional ByVal InObject As Object = Nothing) As Boolean

        Dim TagElement As XmlElement
        Dim BagEInnerText As Boolean
        Dim TagElementNode As XmlNode
        Dim MetaNode As XmlNode
        Dim sFirst As String = ""
        Dim scheme As String = ""

        Try
            Dim TSafeObject As Object
            If InObject Is Nothing Then
                TSafeObject = Nothing
            Else
                TSafeObject = DPDB.ThreadSafe(InObject, False)
            End If

            For Each scheme In xmpTags.FoundAt
                Dim MatchCount As Integer
                ' The first FoundAt name with any matching element ends the search, even when its
                ' bag has no items or its text is blank; later names are tried only when no
                ' element of that name exists.
                For Each TagElement In xmlDoc.GetElementsByTagName(scheme)
                    MatchCount += 1
                    If TypeOf StoreIn Is Collection Or TypeOf StoreIn Is Xpo.XPCollection Then
                        BagEInnerText = False
                        ' Items go to InObject, not StoreIn; StoreIn only selects this branch and
                        ' OfType picks the add call, so an unlisted OfType reads items but adds
                        ' nothing. Only the first matching element's rdf:li items are read, at any
                        ' depth, so Bag, Seq and Alt all count.
                        For Each BagElement As XmlElement In TagElement.GetElementsByTagName("rdf:li")
                            If OfType Is GetType(imageDB.Scene) Then
                                DirectCast(TSafeObject, imageDB.XMPData).AddSceneByName(BagElement.InnerText, False, True)
                            ElseIf OfType Is GetType(imageDB.SubjectCode) Then
                                DirectCast(TSafeObject, imageDB.XMPData).AddSubjectByName(BagElement.InnerText, False, True)
                            ElseIf OfType Is GetType(imageDB.Keyword) Then
                                DirectCast(TSafeObject, imageDB.ImageMetaData).AddKeywordByName(BagElement.InnerText, False, True)
                            ElseIf OfType Is GetType(imageDB.Category) Then
                                DirectCast(TSafeObject, imageDB.ImageMetaData).AddCategoryByName("", BagElement.InnerText, False, True)
                            End If
                            BagEInnerText = True
                        Next
                        Return BagEInnerText
                    Else
                        ' InnerText joins the text of all descendants, so an element holding an
                        ' rdf:Alt with several rdf:li values yields them run together.
                        StoreIn = TagElement.InnerText
                        Return True
                    End If
                Next


                'XMP Tag was not Described in the above normal LOCATION so search every WHERE
                'We are trying to find the ATTRIBUTE instead of a 1 to 1 OBJECT/Value
                'ATTRIBUTES
                '<rdf:Description 
                '                 xmlns:x="NamespaceX#" 
                '    x:location="SameSameLocation" 
                '    x:status="statusOXm" 
                '    tiff:ImageLength="16" 
                '    tiff:ImageWidth="16">

                If MatchCount = 0 Then

                    'Search inside node rdf:Description @scheme
                    sFirst = ""
                    ' Every element match returns above, so reaching here means no element has
                    ' this name. The short form keeps the value as an attribute of
                    ' rdf:Description, such as photoshop:City on it; an empty attribute is skipped
                    ' and the search goes on.
                    For Each currentDescriptor As XmlElement In xmlDoc.GetElementsByTagName("rdf:Description")
                        MetaNode = currentDescriptor.Attributes.GetNamedItem(scheme)
                        If MetaNode IsNot Nothing Then
                            sFirst = MetaNode.InnerText
                            If sFirst <> "" Then
                                StoreIn = sFirst
                                Return True
                            End If
                        End If
                    Next
                End If

                If MatchCount = 0 Then
                    '<rdf:Description xmlns:x="NamespaceX#">
                    '<Iptc4xmpCore:CreatorContactInfo 
                    sFirst = ""
                    ' Contact details may also be attributes of Iptc4xmpCore:CreatorContactInfo;
                    ' this pass runs for every scheme, not only the Ci ones.
                    For Each currentDescriptor As XmlElement In xmlDoc.GetElementsByTagName("Iptc4xmpCore:CreatorContactInfo")
                        TagElementNode = currentDescriptor.Attributes.GetNamedItem(scheme)
                        If TagElementNode IsNot Nothing Then
                            sFirst = TagElementNode.InnerText
                            If sFirst <> "" Then
                                StoreIn = sFirst
                                Return True
                            End If
                        End If
                    Next

                End If



            Next
        Catch ex As Exception
            dpEx(ex, "Failed to stash XMP tag into metadata", False)
            GoTo proc_exit

        End Try
        'TagElement NOT found
proc_exit:
        Return False
    End Function

    ''' <summary>
    ''' Updates every existing occurrence of the tag; only when none was updated and the value is
    ''' non-empty is a new tag created at SaveTo.
    ''' </summary>
    Private Sub PutBack(ByVal xmlDoc As XmlDocument, ByVal xmpTags As XMP_Tag_Scheme, ByRef DataValue As Object)
        Dim TagElement As XmlElement
        Dim UsedTagElement As XmlElement
        Dim TagElementAttribute As XmlElement
        Dim sDataValue As Object
        'Number is int but write need String
        If TypeOf DataValue Is Integer Then
            ' E.g. a rating of 4 is written as "4".
            sDataValue = DataValue.ToString
        Else
            sDataValue = DataValue
        End If

        Dim TagElementNode As XmlNode

        UsedTagElement = Nothing
        TagElementAttribute = Nothing

        ' An empty collection clears an existing bag in the packet and returns before a new
        ' tag could be created, so no empty tag is added.
        If (TypeOf sDataValue Is Collection Or TypeOf sDataValue Is Xpo.XPCollection) AndAlso sDataValue.count = 0 Then
            'It is a collection with no value so don't add into XMP 
            For Each scheme As String In xmpTags.FoundAt
                For Each TagElement In xmlDoc.GetElementsByTagName(scheme) : TagElement.RemoveAll() : Next
            Next
            Exit Sub
        End If
        Try

            Dim scheme As String

            For Each scheme In xmpTags.FoundAt
                'The tag COULD found in multiple place
                '- XMP Tag were found and updated in one or more place
                For Each TagElement In xmlDoc.GetElementsByTagName(scheme)
                    If TypeOf sDataValue Is Collection Or TypeOf sDataValue Is Xpo.XPCollection Then
                        'It is a COLLECTION so clear the node and re-write the list
                        TagElement.RemoveAll()
                        If sDataValue.count > 0 Then
                            If WriteBag(xmlDoc, TagElement, sDataValue) Then
                                UsedTagElement = TagElement
                            End If
                        End If
                    Else
                        ' A value held in an rdf:Alt or rdf:Seq goes into its first item, so the
                        ' container stays.
                        Dim FirstItem As XmlNode = TagElement.GetElementsByTagName("rdf:li").Item(0)
                        If FirstItem IsNot Nothing AndAlso sDataValue <> "" Then FirstItem.InnerText = sDataValue Else TagElement.InnerText = sDataValue
                        ' An emptied field is an empty element; an empty text node would be saved
                        ' as indenting whitespace and read back as the value.
                        If TagElement.InnerText = "" Then TagElement.IsEmpty = True
                        UsedTagElement = TagElement
                    End If
                Next
            Next
            'XMP Tag was not Described in the above normal LOCATION so search every WHERE
            'We are trying to find the ATTRIBUTE instead of a 1 to 1 OBJECT/Value
            'ATTRIBUTES
            '<rdf:Description xmlns:x="NamespaceX#" x:location="SameSameLocation" x:status="statusOXm" tiff:ImageLength="16" tiff:ImageWidth="16">

            If Not (TypeOf sDataValue Is Collection Or TypeOf sDataValue Is Xpo.XPCollection) Then
                ' Scalars are also written into the attribute form on any rdf:Description;
                ' updating such an attribute counts as a use, so no element is added.
                For Each scheme In xmpTags.FoundAt
                    For Each currentDescriptor As XmlElement In xmlDoc.GetElementsByTagName("rdf:Description")
                        TagElementNode = currentDescriptor.Attributes.GetNamedItem(scheme)
                        If TagElementNode IsNot Nothing Then
                            TagElementNode.InnerText = sDataValue
                            UsedTagElement = currentDescriptor
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            dpEx(ex, "Error finiding tag", False)
        End Try

        '  IF XMPTags were not found on the NODE by STD NAMESPACE TAG or ROOT TAGS 
        If UsedTagElement Is Nothing Then
            '1. Search every for XMP Tag were found 
            '2. XMP Tag was not Described in the above normal location so add new
            If sDataValue IsNot Nothing AndAlso sDataValue.ToString <> "" Then
                Try
                    '  XMP Tags may exist under diff NameSpace like Iptc4xmpCore:CreatorContactInfo but TAGNode only
                    'Create "rdf:Description between 
                    Dim Scheme As String = xmpTags.SaveTo
                    Dim SchemeNameSpace As String = Scheme.Substring(0, Scheme.IndexOf(":"c))
                    Dim SchemeTag As String = Scheme.Substring(Scheme.IndexOf(":"c) + 1)
                    'Check if there exist a Place Holder under Destination : Assume always TOPNODE
                    If xmpTags.PlaceUnder <> "" Then
                        'Consider - xmp is always the root 
                        For Each TagElement In xmlDoc.GetElementsByTagName(xmpTags.PlaceUnder)
                            ' When several holders exist, the last one in document order is used.
                            TagElementAttribute = TagElement
                        Next
                    End If

                    Dim ParentNode As XmlNode = Nothing
                    If TagElementAttribute Is Nothing Then
                        'Look for an rdf:Description that already declares the namespace
                        For Each currentDescriptor As XmlElement In xmlDoc.GetElementsByTagName("rdf:Description")
                            ' Only an explicit xmlns:prefix attribute on the rdf:Description
                            ' counts; a prefix declared on an ancestor is not seen and a new
                            ' rdf:Description is added.
                            Dim NamespaceAttribute As XmlNode = currentDescriptor.Attributes.GetNamedItem("xmlns:" & SchemeNameSpace)
                            If NamespaceAttribute IsNot Nothing Then
                                ParentNode = currentDescriptor
                                Exit For
                            End If
                        Next

                        'None found so create a new rdf:Description declaring the namespace
                        If ParentNode Is Nothing Then
                            Dim NewDescription As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, "rdf", "Description", RDF_URI)
                            Dim NamespaceDeclaration As XmlAttribute = xmlDoc.CreateAttribute("xmlns:" & SchemeNameSpace)
                            Dim NamespaceURI As String = xns.DPLookupNamespace(SchemeNameSpace)
                            If NamespaceURI IsNot Nothing Then
                                NamespaceDeclaration.Value = NamespaceURI
                            Else
                                NamespaceDeclaration.Value = "UnknownURI#"
                            End If
                            NewDescription.Attributes.Append(NamespaceDeclaration)
                            ' The new rdf:Description goes under the first rdf:RDF; without one it
                            ' is appended to the document's first child, which in a seed packet is
                            ' x:xmpmeta.
                            Dim RDFNode As XmlNode = xmlDoc.GetElementsByTagName("rdf:RDF").Item(0)
                            If RDFNode IsNot Nothing Then
                                RDFNode.AppendChild(NewDescription)
                            Else
                                xmlDoc.ChildNodes(0).AppendChild(NewDescription)
                            End If
                            ParentNode = NewDescription
                        End If

                        'Create the place holder if the tag must live under one
                        If xmpTags.PlaceUnder <> "" Then
                            Dim sPlaceUnder As String = xmpTags.PlaceUnder
                            Dim PlaceUnderNameSpace As String = sPlaceUnder.Substring(0, sPlaceUnder.IndexOf(":"c))
                            Dim PlaceUnderTag As String = sPlaceUnder.Substring(sPlaceUnder.IndexOf(":"c) + 1)
                            ' The three-argument CreateNode splits the qualified name itself, so
                            ' the holder takes prefix and local name from sPlaceUnder.
                            Dim PlaceHolder As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, sPlaceUnder, xns.DPLookupNamespace(PlaceUnderNameSpace))
                            ParentNode.AppendChild(PlaceHolder)
                            TagElementAttribute = PlaceHolder
                        Else
                            TagElementAttribute = ParentNode
                        End If
                    End If

                    If TagElementAttribute IsNot Nothing Then
                        ' Only String and collection values are created here; other types are
                        ' written only where a tag already exists. An Integer arrives here already
                        ' as String.
                        If TypeOf sDataValue Is String Then
                            'Update the value if it is kept as an attribute
                            Dim AttributeUpdated As Boolean = False
                            ' This covers a value held as an attribute of a place holder such as
                            ' Iptc4xmpCore:CreatorContactInfo, which the rdf:Description attribute
                            ' pass above does not visit.
                            If TagElementAttribute.Attributes IsNot Nothing AndAlso TagElementAttribute.Attributes.Count > 0 Then
                                Dim ExistingAttribute As XmlAttribute = TagElementAttribute.Attributes.GetNamedItem(Scheme)
                                If ExistingAttribute IsNot Nothing Then
                                    ExistingAttribute.Value = sDataValue
                                    AttributeUpdated = True
                                End If
                            End If
                            'Otherwise add a new tag
                            If Not AttributeUpdated Then
                                Dim NewTag As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, SchemeNameSpace, SchemeTag, xns.DPLookupNamespace(SchemeNameSpace))
                                NewTag.InnerText = sDataValue
                                ' Under an rdf element the new tag goes in directly; under any
                                ' other holder it is wrapped in an rdf:Description, reusing the
                                ' first one found at any depth. AppendChild moves an existing
                                ' node, so a deeper one becomes a direct child of the holder.
                                If TagElementAttribute.Prefix = "rdf" Then
                                    TagElementAttribute.AppendChild(NewTag)
                                Else
                                    Dim Descriptions As XmlNodeList = TagElementAttribute.GetElementsByTagName("rdf:Description")
                                    Dim DescriptionNode As XmlNode
                                    If Descriptions Is Nothing OrElse Descriptions.Count = 0 Then
                                        DescriptionNode = xmlDoc.CreateNode(XmlNodeType.Element, "rdf", "Description", RDF_URI)
                                    Else
                                        DescriptionNode = Descriptions.Item(0)
                                    End If
                                    DescriptionNode.AppendChild(NewTag)
                                    TagElementAttribute.AppendChild(DescriptionNode)
                                End If
                            End If
                        ElseIf TypeOf sDataValue Is Collection Or TypeOf sDataValue Is Xpo.XPCollection Then
                            ' Bags are appended to the target without the rdf:Description wrapper
                            ' used for single values above.
                            Dim BagTag As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, SchemeNameSpace, SchemeTag, xns.DPLookupNamespace(SchemeNameSpace))
                            If WriteBag(xmlDoc, BagTag, sDataValue) Then
                                TagElementAttribute.AppendChild(BagTag)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    dpEx(ex, "Error creating new tag", False)
                End Try
            End If
        End If

    End Sub

    Private Function WriteBag(ByVal xmldoc As XmlDocument, ByVal ToNode As XmlNode, ByVal DataValues As Object) As Boolean
        Dim sElement As String
        Try
            ' DataValues is untyped, so Count is resolved at run time: a value without Count
            ' throws and returns False, while Nothing or an empty list returns True with ToNode
            ' untouched.
            If DataValues Is Nothing OrElse DataValues.count = 0 Then
                'This is allowed and can distinguished from an ERROR
                Return True
            End If
        Catch ex As Exception
            dpEx(ex, "No bag to write", False)
            Return False
        End Try
        '<dc:subject>
        '    <rdf:Bag>
        '        <rdf:li>Kenya</rdf:li>
        '        </rdf:Bag>
        '</dc:subject>
        Try

            Dim Rooting As XmlNode
            ' Items are built on a detached rdf:Bag attached last, so a failure part way leaves
            ' ToNode without a partial bag. Keywords write their name, categories their full path,
            ' scenes and subject codes their code, and every list is written as an rdf:Bag.
            Rooting = xmldoc.CreateNode(XmlNodeType.Element, "rdf", "Bag", RDF_URI)

            For Each oElement As Object In DataValues
                Dim xnode As XmlNode
                xnode = xmldoc.CreateNode(XmlNodeType.Element, "rdf", "li", RDF_URI)
                If TypeOf oElement Is imageDB.Keyword Then
                    sElement = oElement.Keywordname
                ElseIf TypeOf oElement Is imageDB.Category Then
                    sElement = DirectCast(oElement, imageDB.Category).FullPath
                ElseIf TypeOf oElement Is imageDB.Scene Then
                    sElement = DirectCast(oElement, imageDB.Scene).SceneName
                ElseIf TypeOf oElement Is imageDB.SubjectCode Then
                    sElement = DirectCast(oElement, imageDB.SubjectCode).SubjectCodeName
                ElseIf TypeOf oElement Is String Then
                    sElement = oElement
                End If
                xnode.InnerText = sElement
                Rooting.AppendChild(xnode)
            Next
            ToNode.AppendChild(Rooting)


            Return True
        Catch ex As Exception
            dpEx(ex, "Failed to write Bag to XMP", False)
            GoTo proc_exit

        End Try
proc_exit:
        Return False
    End Function

    'Create a new, empty XMP document
    Friend Shared Function XMPSeed() As XmlDocument
        Dim mNewDoc As New XmlDocument
        Dim xnEnvelop As XmlNode
        Dim xnRoot As XmlNode
        Dim xnDesc As XmlNode
        Try
            'Create xmpmeta node and root field
            xnEnvelop = mNewDoc.CreateNode(XmlNodeType.Element, "x", "xmpmeta", X_URI)
            mNewDoc.AppendChild(xnEnvelop)

            xnRoot = mNewDoc.CreateNode(XmlNodeType.Element, "rdf", "RDF", RDF_URI)
            xnEnvelop.AppendChild(xnRoot)

            xnDesc = mNewDoc.CreateNode(XmlNodeType.Element, "rdf", "Description", RDF_URI)

            'Create default DigiPro namespace as attribute to xn node
            Dim mNode As XmlNode
            mNode = mNewDoc.CreateNode(XmlNodeType.Attribute, "xmlns", "digitalpro", "http://www.w3.org/2000/xmlns/")
            mNode.InnerText = DP_URI
            xnDesc.Attributes.Append(mNode)

            xnRoot.AppendChild(xnDesc)

            Dim XMP_digitalPro_version As XmlNode
            Dim XMP_digitalPro_author As XmlNode

            ' These elements use their own namespace URIs rather than DP_URI, so when saved the
            ' digitalpro prefix is declared again on each of them with that URI.
            XMP_digitalPro_version = mNewDoc.CreateNode(XmlNodeType.Element, "digitalpro", "version", "http://photosoftware.example/digitalpro/version/")
            XMP_digitalPro_author = mNewDoc.CreateNode(XmlNodeType.Element, "digitalpro", "author", "http://photosoftware.example/digitalpro/author/")

            XMP_digitalPro_version.InnerText = dpVersionNumber
            XMP_digitalPro_author.InnerText = SPLicense.UserName

            xnDesc.AppendChild(XMP_digitalPro_version)
            xnDesc.AppendChild(XMP_digitalPro_author)


            Return mNewDoc
        Catch ex As Exception
            dpEx(ex, "Failed generating XMP seed", False)
            ' Returns Nothing on failure.
            Return Nothing
        End Try


    End Function

End Class
End Namespace
