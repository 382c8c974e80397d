Option Explicit On
Imports DevExpress.XtraEditors

Namespace DigitalPro
Partial Module dpOffice

    ''' <summary>
    ''' Writes a delivery memo in Word for the images delivered to oCustomer: who it is from and
    ''' to, the date, and a line per image with the columns chosen in the Delivery Memo dialog
    ''' (DeliveryMemo settings: SequenceNumber, ImageName, ImageDescription, ImageCaption,
    ''' ImageCredit, ImageCopyright). sTemplate is the Word template to start from; "" or a missing
    ''' file starts an empty document.
    ''' </summary>
    Public Sub officeWordDoc(ByVal sTemplate As String, ByVal oCustomer As imageDB.Customer, ByVal oImages As SortedList)
        ' With nothing stored under DeliveryMemo, only the image name and description columns are
        ' on, because MemoSetting reads "1" for those two and "0" for the rest.
        Try
            ' The array is sized by the highest column index (5), so it holds six flags, indexed 0
            ' to 5.
            Dim columns(DP_COLUMN_COPYRIGHT) As Boolean
            columns(DP_COLUMN_SEQUENCE_NUMBER) = MemoSetting("SequenceNumber", "0")
            columns(DP_COLUMN_IMAGE_NAME) = MemoSetting("ImageName", "1")
            columns(DP_COLUMN_IMAGE_DESCRIPTION) = MemoSetting("ImageDescription", "1")
            columns(DP_COLUMN_IMAGE_CAPTION) = MemoSetting("ImageCaption", "0")
            columns(DP_COLUMN_CREDIT) = MemoSetting("ImageCredit", "0")
            columns(DP_COLUMN_COPYRIGHT) = MemoSetting("ImageCopyright", "0")

            Dim oDoc As Word.Document = officeNewDocument(sTemplate)
            If oDoc Is Nothing Then Exit Sub
            officeMemoHeader(oDoc, "Delivery Memo", oCustomer)
            Dim iCount As Integer = 0
            ' A Nothing list counts as 0 images, and officeImageLines then writes no image lines.
            If Not oImages Is Nothing Then iCount = oImages.Count
            ' Format with an empty format string gives the plain number, so 3 images give "3
            ' image(s) delivered:".
            officeAddParagraph(oDoc, Format(iCount, "") & " image(s) delivered:", True, 12)
            officeImageLines(oDoc, oImages, columns)
            officeMemoFooter(oDoc)
        Catch ex As Exception
            dpEx(ex, "Creating delivery memo", True)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a submission memo in Word for the images selected on the light table, addressed to
    ''' oCustomer when one is given. sTemplate may be relative to the template folder (for example
    ''' "memos\submission.doc").
    ''' </summary>
    Public Sub officeSubmission(ByVal sTemplate As String, ByVal oCustomer As imageDB.Customer)
        Try
            ' Only a non-empty relative path is joined to the template folder. Rooted paths are
            ' kept as given, and Nothing or "" passes through, so officeNewDocument starts an
            ' empty document.
            If Not sTemplate Is Nothing AndAlso sTemplate <> "" AndAlso Not System.IO.Path.IsPathRooted(sTemplate) Then
                sTemplate = System.IO.Path.Combine(dpSettings_Renamed.sTemplateDir, sTemplate)
            End If
            Dim oImages As New SortedList
            ' When the light table is missing, the list stays empty and the user is asked to
            ' select images before Word is started.
            If Not frmMain.pubImages Is Nothing Then frmMain.pubImages.GetSelected(oImages)
            If oImages.Count = 0 Then
                XtraMessageBox.Show("Please select the images to submit first.", SPLicense.AppName)
                Exit Sub
            End If

            ' Submission memos ignore the DeliveryMemo settings and turn on every column.
            Dim columns(DP_COLUMN_COPYRIGHT) As Boolean
            For i As Integer = 0 To DP_COLUMN_COPYRIGHT
                columns(i) = True
            Next

            Dim oDoc As Word.Document = officeNewDocument(sTemplate)
            If oDoc Is Nothing Then Exit Sub
            officeMemoHeader(oDoc, "Image Submission", oCustomer)
            officeAddParagraph(oDoc, Format(oImages.Count, "") & " image(s) submitted for your consideration:", True, 12)
            officeImageLines(oDoc, oImages, columns)
            officeMemoFooter(oDoc)
        Catch ex As Exception
            dpEx(ex, "Creating submission memo", True)
        End Try
    End Sub

    ''' <summary>
    ''' Val turns the stored text into a number, so "0" or non-numeric text gives False and any
    ''' non-zero number such as "1" gives True.
    ''' </summary>
    Private Function MemoSetting(ByVal sKey As String, ByVal sDefault As String) As Boolean
        Return Val(GetSetting(SPLicense.RegName, "DeliveryMemo", sKey, sDefault)) <> 0
    End Function

    ''' <summary>
    ''' Starts Word with a visible new document, from sTemplate when that file exists.
    ''' </summary>
    Private Function officeNewDocument(ByVal sTemplate As String) As Word.Document
        ' Each call starts its own Word instance, which is left open so the user can edit and save
        ' the memo.
        Dim oWordApp As Word.Application = CType(CreateObject("Word.Application"), Word.Application)
        Dim oDoc As Word.Document
        If Not sTemplate Is Nothing AndAlso sTemplate <> "" AndAlso System.IO.File.Exists(sTemplate) Then
            oDoc = oWordApp.Documents.Add(sTemplate, , , True)
        Else
            oDoc = oWordApp.Documents.Add(, , , True)
        End If
        oDoc.Activate()
        oDoc.ActiveWindow.Visible = True
        oDoc.ActiveWindow.View.Type = Word.WdViewType.wdNormalView
        Return oDoc
    End Function

    Private Sub officeAddParagraph(ByVal oDoc As Word.Document, ByVal sText As String, ByVal bBold As Boolean, ByVal iSize As Integer, Optional ByVal bCenter As Boolean = False)
        ' Paragraphs.Add appends an empty paragraph at the end of the document. Its size, weight
        ' and alignment are set before the text goes in at its start.
        Dim newParagraph As Word.Paragraph = oDoc.Paragraphs.Add
        newParagraph.Range.Font.Size = iSize
        ' IIf returns an Object, so Bold receives 1 or 0.
        newParagraph.Range.Bold = IIf(bBold, 1, 0)
        If bCenter Then
            newParagraph.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
        Else
            newParagraph.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
        End If
        newParagraph.Range.InsertBefore(sText)
    End Sub

    ''' <summary>
    ''' Title, sender (user name and the business details of the Options settings), recipient and
    ''' date.
    ''' </summary>
    Private Sub officeMemoHeader(ByVal oDoc As Word.Document, ByVal sTitle As String, ByVal oCustomer As imageDB.Customer)
        officeAddParagraph(oDoc, sTitle, True, 16, True)

        ' The sender block starts with the user name, and each non-empty business setting adds its
        ' own line. Empty settings leave no blank lines.
        Dim sFrom As String = SPLicense.UserName
        For Each sKey As String In New String() {"business_name", "street_address", "city", "state", "zipcode"}
            Dim sValue As String = GetSetting(SPLicense.RegName, "Options", sKey, "")
            If sValue <> "" Then sFrom = sFrom & vbCrLf & sValue
        Next
        officeAddParagraph(oDoc, "From:", True, 11)
        officeAddParagraph(oDoc, sFrom, False, 11)

        ' The recipient block appears only when the customer has a contact or organization name;
        ' an address alone does not add it.
        If Not oCustomer Is Nothing AndAlso (oCustomer.OrganizationName <> "" OrElse oCustomer.ContactName <> "") Then
            Dim sTo As String = ""
            For Each sValue As String In New String() {oCustomer.ContactName, oCustomer.OrganizationName, oCustomer.StreetAddress1, oCustomer.StreetAddress2, _
                                                       Trim(oCustomer.City & " " & oCustomer.State & " " & oCustomer.Code), oCustomer.Country}
                ' Blank entries are skipped, and line breaks go only between kept entries, so the
                ' block never starts with an empty line.
                If Not sValue Is Nothing AndAlso Trim(sValue) <> "" Then
                    If sTo <> "" Then sTo = sTo & vbCrLf
                    sTo = sTo & Trim(sValue)
                End If
            Next
            ' Telephone and fax follow the address on their own lines, with their labels.
            If Not oCustomer.Telephone Is Nothing AndAlso oCustomer.Telephone <> "" Then sTo = sTo & vbCrLf & "Tel: " & oCustomer.Telephone
            If Not oCustomer.Fax Is Nothing AndAlso oCustomer.Fax <> "" Then sTo = sTo & vbCrLf & "Fax: " & oCustomer.Fax
            officeAddParagraph(oDoc, "To:", True, 11)
            officeAddParagraph(oDoc, sTo, False, 11)
        End If

        ' ToLongDateString formats the date in the current culture's long date pattern.
        officeAddParagraph(oDoc, "Date: " & Now.ToLongDateString, False, 11)
    End Sub

    ''' <summary>
    ''' One line per image with the chosen columns, separated by tabs, in column order.
    ''' </summary>
    Private Sub officeImageLines(ByVal oDoc As Word.Document, ByVal oImages As SortedList, ByVal columns() As Boolean)
        If oImages Is Nothing Then Exit Sub
        Dim iSequence As Integer = 0
        ' A SortedList yields its values in key order, so the memo lines follow the list's key
        ' sort.
        For Each oItem As Object In oImages.Values
            Dim oImg As clImage = TryCast(oItem, clImage)
            ' Entries that are not clImage are skipped before iSequence is raised, so the
            ' numbering has no gaps.
            If oImg Is Nothing Then Continue For
            iSequence += 1
            ' Metadata is loaded before IPTC is read. When Meta is still Nothing afterwards, every
            ' metadata column falls back to an empty field.
            oImg.MetaLoad(DPDB.dbSession, False, True, False, False)
            Dim oIPTC As imageDB.IPTCData = Nothing
            If Not oImg.Meta Is Nothing Then oIPTC = oImg.Meta.IPTC

            Dim fields As New ArrayList
            ' The sequence column reads "1.", "2." and so on.
            If columns(DP_COLUMN_SEQUENCE_NUMBER) Then fields.Add(Format(iSequence, "") & ".")
            If columns(DP_COLUMN_IMAGE_NAME) Then fields.Add(oImg.sTitle)
            If columns(DP_COLUMN_IMAGE_DESCRIPTION) Then
                Dim sDescription As String = ""
                If Not oIPTC Is Nothing Then
                    ' The description prefers the IPTC headline and falls back to the object name
                    ' when the headline is empty.
                    sDescription = oIPTC.Headline
                    If sDescription Is Nothing OrElse sDescription = "" Then sDescription = oIPTC.Object_Name
                End If
                fields.Add(sDescription)
            End If
            If columns(DP_COLUMN_IMAGE_CAPTION) Then
                ' An empty field is still added when IPTC is missing, so every line keeps the same
                ' number of tab-separated columns.
                If oIPTC Is Nothing Then fields.Add("") Else fields.Add(oIPTC.Caption)
            End If
            If columns(DP_COLUMN_CREDIT) Then
                If oIPTC Is Nothing Then fields.Add("") Else fields.Add(oIPTC.Credit)
            End If
            If columns(DP_COLUMN_COPYRIGHT) Then
                Dim sCopyright As String = ""
                If Not oIPTC Is Nothing Then sCopyright = oIPTC.Copyright
                If (sCopyright Is Nothing OrElse sCopyright = "") AndAlso Not oImg.Meta Is Nothing AndAlso Not oImg.Meta.EXIF Is Nothing Then sCopyright = oImg.Meta.EXIF.Copyright
                fields.Add(sCopyright)
            End If

            ' Fields are joined by tabs in column order. For example, "1.", "Sunset" and an empty
            ' description give "1.", a tab, "Sunset" and a trailing tab.
            Dim sLine As String = ""
            For i As Integer = 0 To fields.Count - 1
                Dim sField As String = CStr(fields(i))
                ' Fields taken from metadata can be Nothing, and they are written as empty text.
                If sField Is Nothing Then sField = ""
                If i > 0 Then sLine = sLine & vbTab
                ' Carriage returns and line feeds become spaces, so each image stays on one
                ' paragraph.
                sLine = sLine & Replace(Replace(sField, vbCr, " "), vbLf, " ")
            Next
            officeAddParagraph(oDoc, sLine, False, 10)
        Next
    End Sub

    ''' <summary>
    ''' The copyright line of the Options settings, when there is one.
    ''' </summary>
    Private Sub officeMemoFooter(ByVal oDoc As Word.Document)
        Dim sCopyright As String = GetSetting(SPLicense.RegName, "Options", "copyright", "")
        If sCopyright <> "" Then officeAddParagraph(oDoc, sCopyright, False, 9)
    End Sub

End Module
End Namespace
