' Moves image caption metadata between the editor's controls and storage: an XMP document written
' through clXMP from newEstruct, a key/value file with an IPTC_Info section, and a tree dialog
' that fills the category or keyword list. Text, combo and date handlers write each change into
' newEstruct as it happens and set bEdited. InitOkay decides whether a change counts: it rejects
' events raised while the control is still loading unless bSettingData is set. OnLoad sets bInit,
' which InitOkay and the date handler both require. AddNode fills treeXMP from an XML node tree by
' recursion.
Imports DigitalPro.DPCONSTANTS
Imports System.IO
Imports System.Data.SqlClient
Imports vb = Microsoft.VisualBasic
Imports System.Xml
Imports DigitalPro.DP
Imports excc = DigitalPro.exifCode
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Namespace DigitalPro
Partial Public Class ctlIPTCEditor
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Declarations"

#End Region


#Region "XPO"
    ''' <summary>
    ''' Returns True only after the document is saved. On an exception the error is reported and the
    ''' function ends without a Return, so VB gives the Boolean default, False.
    ''' </summary>
    Private Function SaveToXMPFile(ByVal sFileName As String) As Boolean
        Try
            ' A failure here is reported without stopping the save, so the file is still written
            ' from whatever newEstruct holds at that moment.
            LoadCollectionsFromUI()
        Catch ex As Exception
            dpEx(ex, "Failed to get data collections from the user interface", False)
        End Try
        Try


            Dim xmp As clXMP = New clXMP
            Dim doc As XmlDocument = New XmlDocument
            ' The seed document from XMPSeed is the base that WriteToXMP fills before the save.
            doc = clXMP.XMPSeed()

            xmp.WriteToXMP(Me.newEstruct, doc)
            doc.Save(sFileName)
            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Error saving to XMP file: " & sFileName, True)
        End Try


    End Function

#End Region


#Region "File"
    ''' <summary>
    ''' Reads the same keys that SaveToFile writes, so both key lists must change together. Setting
    ''' bEdited at the end marks the loaded values as unsaved edits.
    ''' </summary>
    Private Function LoadFromFile(ByVal sFileName As String) As Integer
        getFieldFromFile(Me.lblIPTCObjectName, sFileName, "Object_Name")
        getFieldFromFile(Me.lblIPTCCategory, sFileName, "Category")
        getFieldFromFile(Me.lblIPTCPriority, sFileName, "Priority")
        getFieldFromFile(Me.lblIPTCByline, sFileName, "ByLine")
        getFieldFromFile(Me.lblIPTCByTitle, sFileName, "ByTitle")
        getFieldFromFile(Me.lblIPTCCopyright, sFileName, "Copyright")
        getFieldFromFile(Me.lblIPTCCredit, sFileName, "Credit")
        getFieldFromFile(Me.txtIPTCCaption, sFileName, "Caption")
        getFieldFromFile(Me.lblIPTCCaptionWriter, sFileName, "Caption_Writer")
        getFieldFromFile(Me.lblIPTCCity, sFileName, "City")
        getFieldFromFile(Me.lblIPTCState, sFileName, "State")
        getFieldFromFile(Me.lblIPTCCountry0, sFileName, "Country0")
        getFieldFromFile(Me.lblIPTCCountry1, sFileName, "Country1")
        getFieldFromFile(Me.lblIPTCHeadline, sFileName, "Headline")
        getFieldFromFile(Me.lblIPTCTransRef, sFileName, "Reference")
        getFieldFromFile(Me.lblIPTCSpecialInstructions, sFileName, "Instructions")
        getFieldFromFile(Me.lblIPTCSource, sFileName, "Source")
        Dim i As Integer = 0
        ' Keywords are numbered from 0, and reading stops at the first empty or missing value. For
        ' example, with Keyword0=a, Keyword1=b and no Keyword2, the list receives exactly two
        ' items, and anything after a gap is never read.
        Dim sKeyword As String = iniCode.iniKeyGet(sFileName, "IPTC_Info", "Keyword0", "")

        Do While sKeyword <> ""
            DP.dpAddUniqueItem(sKeyword, Me.lstIPTCKeywords)
            i += 1
            sKeyword = iniCode.iniKeyGet(sFileName, "IPTC_Info", "Keyword" & i.ToString, "")
        Loop
        Me.bEdited = True
    End Function
    ''' <summary>
    ''' Writes one key per field, then one per keyword, all in section IPTC_Info, in the layout that
    ''' LoadFromFile expects.
    ''' </summary>
    Public Function SaveToFile(ByVal sFileName As String) As Integer
        Dim i As Integer
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Object_Name", Me.lblIPTCObjectName.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Category", Me.lblIPTCCategory.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Priority", Me.lblIPTCPriority.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "ByLine", Me.lblIPTCByline.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "ByTitle", Me.lblIPTCByTitle.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Copyright", Me.lblIPTCCopyright.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Credit", Me.lblIPTCCredit.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Caption", Me.txtIPTCCaption.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Caption_Writer", Me.lblIPTCCaptionWriter.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "City", Me.lblIPTCCity.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "State", Me.lblIPTCState.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Country0", Me.lblIPTCCountry0.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Country1", Me.lblIPTCCountry1.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Headline", Me.lblIPTCHeadline.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Reference", Me.lblIPTCTransRef.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Instructions", Me.lblIPTCSpecialInstructions.Text)
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Source", Me.lblIPTCSource.Text)
        ' An empty list skips this loop, and only the empty terminator below is written, as
        ' Keyword0.
        For i = 0 To lstIPTCKeywords.Items.Count - 1
            iniCode.iniKeySet(sFileName, "IPTC_Info", "Keyword" & i.ToString, CStr(lstIPTCKeywords.Items(i)))
        Next
        ' An empty terminator is written just past the last keyword so the reader stops there. For
        ' example, if the file held 5 keywords and the list now has 2, Keyword2 becomes empty. The
        ' old Keyword3 and Keyword4 stay in the file, but LoadFromFile never reaches them.
        iniCode.iniKeySet(sFileName, "IPTC_Info", "Keyword" & lstIPTCKeywords.Items.Count.ToString, "")
    End Function
#End Region

    ''' <summary>
    ''' One handler serves both buttons. The sender decides which collection feeds the tree, which
    ''' list is refilled, and which edited flag is set.
    ''' </summary>
    Private Sub btnCategories_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCategories.Click, btnKeywords.Click
        'Brings up a tree of categories or keywords and fills the matching list
        Dim srcCategories As XPCollection
        Dim srcKeywords As XPCollection
        Dim frm As frmTree = New frmTree
        Dim img As New SortedList
        Dim lst As ListBox = Nothing

        ' The tree is given an image map keyed by full path. When there is no image, a blank
        ' clImage with an empty path is created and kept in mImage, so mImage is not Nothing after
        ' this handler.
        If Not Me.mImage Is Nothing Then
            img.Add(Me.mImage.sFullPath, Me.mImage)
        Else
            Me.mImage = New clImage

            Me.mImage.sFullPath = ""
            img.Add(Me.mImage.sFullPath, Me.mImage)
        End If

        If sender Is Me.btnCategories Then

            ' XPO's Like uses % as its wildcard, so only categories whose FullPath begins with
            ' "IPTC\" are offered.
            Dim fltrIPTC As BinaryOperator = New BinaryOperator("FullPath", "IPTC\%", BinaryOperatorType.Like)
            srcCategories = New XPCollection(GetType(imageDB.Category), fltrIPTC)
            srcCategories.DisplayableProperties = "CategoryName;ParentCategory;FullPath"
            frm.cTree.Init(srcCategories, "IPTC Categories")
            lst = Me.lstIPTCCategories
        ElseIf sender Is Me.btnKeywords Then
            srcKeywords = New XPCollection(GetType(imageDB.Keyword))
            srcKeywords.DisplayableProperties = "KeywordName;KeywordGroup"
            frm.cTree.Init(srcKeywords, "Keywords")
            lst = Me.lstIPTCKeywords

        End If

        frm.cTree.SetImages(img)

        frm.IsDialog = True
        frm.ShowDialog()

        ' Closing the dialog without edits leaves the list and the flags unchanged.
        If frm.cTree.Edited Then
            Dim slTNIs As SortedList
            Dim p1 As cTree.TreeNodeInfo
            Dim o As Object
            Dim bClearFlags As Boolean = False
            slTNIs = frm.cTree.GetChecked(False, bClearFlags, False)

            ' The list is cleared first, so the checked nodes replace its contents rather than
            ' being merged into them.
            lst.Items.Clear()
            For Each p1 In slTNIs.Values
                o = p1.NodeObject

                If sender Is Me.btnCategories Then
                    Dim c As imageDB.Category = CType(o, imageDB.Category)

                    ' Categories are listed by their IPTC path. Keywords are listed by their name.
                    dpAddUniqueItem(c.IPTCCategoryPath, lst)
                ElseIf sender Is Me.btnKeywords Then
                    Dim k As imageDB.Keyword = CType(o, imageDB.Keyword)

                    dpAddUniqueItem(k.KeywordName, lst)
                End If

            Next
            If sender Is Me.btnCategories Then
                Me.bEditedCategories = True
            ElseIf sender Is Me.btnKeywords Then
                Me.bEditedKeywords = True
            End If
        End If

        ' The dialog was shown modally, so it is disposed here explicitly after its results are
        ' read.
        frm.Dispose()
    End Sub

    Friend Function IPTCLoadFromCard(ByVal path As String) As Boolean
    End Function

    Friend Function IPTCSaveToCard(ByVal path As String) As Boolean
    End Function

    ''' <summary>
    ''' Saves the layout to the registry when the user closes layout customization. A failure is
    ''' only reported, and the dialog closes normally.
    ''' </summary>
    Private Sub layoutIPTCFields_HideCustomization(ByVal sender As Object, ByVal e As System.EventArgs) Handles layoutIPTCFields.HideCustomization
        Try
            Me.layoutIPTCFields.SaveLayoutToRegistry(Me.DP_IPTC_LAYOUT_REGISTRY_PATH)

        Catch ex As Exception
            dpEx(ex, "Unable to Save layout for IPTC editor", False)
        End Try
    End Sub


#Region "XML Viewer"

    ''' <summary>
    ''' Adds one tree row per non-text child of docEl under nodeParent, then recurses into that
    ''' child with its new row as the parent.
    ''' </summary>
    Private Sub AddNode(ByVal docEl As XmlNode, ByVal nodeParent As DevExpress.XtraTreeList.Nodes.TreeListNode)

        Dim childEl As XmlNode
        Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim value As Object()
        Dim attr As XmlAttribute
        Dim attrvalue As Object

        Try

            ' Each recursion level has its own Try. An exception in a subtree abandons only the
            ' remaining siblings at that level, and the caller's loop continues.
            If docEl.HasChildNodes Then
                For Each childEl In docEl.ChildNodes
                    ' Text, CDATA, whitespace and comment nodes get no row of their own. Their
                    ' content appears as the value of the parent element instead.
                    If Not TypeOf childEl Is XmlCharacterData Then
                        ' An element whose first child is not text shows "..." as its value.
                        ' Otherwise the element shows its InnerText. For example, <a>x</a> gives a
                        ' row "a" with value "x", while <a><b/></a> gives "a" with "..." and then
                        ' a child row "b".
                        If childEl.HasChildNodes AndAlso Not TypeOf childEl.FirstChild Is XmlText Then
                            value = New Object(1) {}
                            value(0) = childEl.Name
                            value(1) = "..."
                        Else
                            value = New Object(1) {}
                            value(0) = childEl.Name
                            value(1) = childEl.InnerText
                        End If

                        node = Me.treeXMP.AppendNode(value, nodeParent)

                        If Not childEl.Attributes Is Nothing Then

                            ' Attribute rows are appended under nodeParent, so they sit beside the
                            ' element's own row, each with the prefix "Attribute: ".
                            For Each attr In childEl.Attributes
                                value = New Object(1) {}
                                value(0) = "Attribute: " & attr.Name
                                value(1) = attr.InnerXml
                                attrvalue = value
                                Me.treeXMP.AppendNode(attrvalue, nodeParent)
                            Next
                        End If

                        Call AddNode(childEl, node)
                    End If
                Next
            End If

        Catch ex As Exception
            dpEx(ex, "Failed to add node to XMP tree", False)
        End Try

    End Sub




#End Region


#Region "Text Edits"

    ''' <summary>
    ''' Each text handler below follows the same pattern. A change passes InitOkay, marks the
    ''' control edited, and, only when SetIPTCOnType is on, stores the trimmed text in the matching
    ''' XMP property. VB's Trim returns "" for Nothing, so a cleared editor stores an empty string.
    ''' </summary>
    Private Sub txtIPTCLocation_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCLocation.EditValueChanged
        If Not InitOkay(sender) Then Exit Sub
        bEdited = True
        If SetIPTCOnType Then Me.newEstruct.XMP.Location = vb.Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))
    End Sub


    Private Sub txtIPTCCreatorAddress_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorAddress.EditValueChanged
        If Not InitOkay(sender) Then Exit Sub
        bEdited = True
        If SetIPTCOnType Then Me.newEstruct.XMP.CreatorAddress = vb.Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))
    End Sub
    Private Sub txtIPTCCreatorCity_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorCity.EditValueChanged
        If Not InitOkay(sender) Then Exit Sub
        bEdited = True
        If SetIPTCOnType Then Me.newEstruct.XMP.CreatorCity = vb.Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))
    End Sub
    Private Sub txtIPTCCreatorRegion_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorRegion.EditValueChanged
        If Not InitOkay(sender) Then Exit Sub
        bEdited = True
        If SetIPTCOnType Then Me.newEstruct.XMP.CreatorRegion = vb.Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))
    End Sub

    Private Sub txtIPTCCreatorPostalCode_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorPostalCode.EditValueChanged
        If Not InitOkay(sender) Then Exit Sub
        bEdited = True
        If SetIPTCOnType Then Me.newEstruct.XMP.CreatorPostalCode = vb.Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))
    End Sub
    Private Sub txtIPTCCreatorCountry_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorCountry.EditValueChanged
        If Not InitOkay(sender) Then Exit Sub
        bEdited = True
        If SetIPTCOnType Then Me.newEstruct.XMP.CreatorCountry = vb.Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))
    End Sub
    ''' <summary>
    ''' The telephone editor feeds the CreatorTelWork property.
    ''' </summary>
    Private Sub txtIPTCCreatorTelephone_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorTelephone.EditValueChanged
        If Not InitOkay(sender) Then Exit Sub
        bEdited = True
        If SetIPTCOnType Then Me.newEstruct.XMP.CreatorTelWork = vb.Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))
    End Sub

    Private Sub txtIPTCCreatorURLWork_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorURLWork.EditValueChanged
        If Not InitOkay(sender) Then Exit Sub
        bEdited = True
        If SetIPTCOnType Then Me.newEstruct.XMP.CreatorURLWork = vb.Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))
    End Sub
    Private Sub txtIPTCUsageTerms_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCUsageTerms.EditValueChanged
        If Not InitOkay(sender) Then Exit Sub
        bEdited = True
        If SetIPTCOnType Then Me.newEstruct.XMP.RightsUsageTerms = vb.Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))
    End Sub
    Private Sub txtIPTCCreatorEmailWork_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorEmailWork.EditValueChanged
        If Not InitOkay(sender) Then Exit Sub
        bEdited = True
        If SetIPTCOnType Then Me.newEstruct.XMP.CreatorEmailWork = vb.Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))
    End Sub
#End Region

#Region "Combo/Buttons"
    ''' <summary>
    ''' The list index maps to urgency in reverse order: index 1 gives "5" and index 5 gives "1".
    ''' For example, choosing the third entry (index 2) stores "4". Index 0 and any other index
    ''' store "0". Unlike the text handlers, this one does not check SetIPTCOnType.
    ''' </summary>
    Private Sub cmbRating_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRating.SelectedIndexChanged
        If Not InitOkay(sender) Then Exit Sub
        bEdited = True
        Select Case (CType(sender, ComboBox).SelectedIndex)
            Case 0
                newEstruct.SetUrgency("0")
            Case 1
                newEstruct.SetUrgency("5")
            Case 2
                newEstruct.SetUrgency("4")
            Case 3
                newEstruct.SetUrgency("3")
            Case 4
                newEstruct.SetUrgency("2")
            Case 5
                newEstruct.SetUrgency("1")
            Case Else
                newEstruct.SetUrgency("0")
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' bInit becomes True only after the base load has run. Until then, change events raised while
    ''' the controls are being filled are ignored by InitOkay and by the date handler.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        bInit = True
    End Sub


    ''' <summary>
    ''' The date is written into newEstruct before InitOkay is checked. A date set during loading
    ''' still updates the structure but is not counted as an edit, and bEdited is set only when
    ''' IPTCSetDateTime reports success.
    ''' </summary>
    Private Sub ctlIPTCDateTime_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlIPTCDateTime.EditValueChanged
        If Not bInit OrElse newEstruct.IPTC Is Nothing Then Exit Sub

        Dim dt As DateTime = Me.ctlIPTCDateTime.DateTime
        If excc.IPTCSetDateTime(dt, Me.newEstruct) Then
            If InitOkay(sender) Then
                bEdited = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' bSettingData overrides every other check. Otherwise bInit and an active control are both
    ''' required. With no control argument, passing those two checks is enough. With a control, the
    ''' control itself must hold focus.
    ''' </summary>
    Private Function InitOkay(Optional ByVal myControl As Object = Nothing) As Boolean
        'Determines whether a control should be allowed to report/edit
        'if the layout bEdited flag is set to some value. This will intercept
        'initial events while loading
        Try
            If bSettingData Then Return True

            If bInit AndAlso Not Me.ActiveControl Is Nothing Then
                If Not myControl Is Nothing Then
                    Dim txt As DevExpress.XtraEditors.TextEdit
                    Dim cmb As ComboBox

                    If TypeOf myControl Is DevExpress.XtraEditors.TextEdit Then
                        txt = CType(myControl, DevExpress.XtraEditors.TextEdit)
                        ' EditorContainsFocus is used for text editors, so focus on the editor's
                        ' inner box counts as focus.
                        If txt.EditorContainsFocus Then
                            Return True
                        End If
                        Return False
                    ElseIf TypeOf myControl Is ComboBox Then
                        cmb = CType(myControl, ComboBox)
                        If cmb.Focused Then
                            Return True
                        End If
                        Return False
                    Else
                        ' An argument that is not a Control makes this cast throw, and the Catch
                        ' below turns that into False.
                        If CType(myControl, Control).Focused Then
                            Return True
                        End If
                        Return False
                    End If

                End If
                Return True
            End If
            Return False

        Catch ex As Exception
            DP.dpEx(ex, "Failed to check init", False)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the text handlers above, feeding IntellectualGenre.
    ''' </summary>
    Private Sub lblIPTCGenre_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIPTCGenre.EditValueChanged
        If Not InitOkay(sender) Then Exit Sub
        bEdited = True

        If SetIPTCOnType Then Me.newEstruct.XMP.IntellectualGenre = vb.Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))

    End Sub

    ''' <summary>
    ''' Text typed into the lookup that matches no existing scene becomes a new Scene in the shared
    ''' database session. Setting Handled tells the lookup editor the new value was accepted. This
    ''' handler does not go through InitOkay.
    ''' </summary>
    Private Sub lookupEditScene_ProcessNewValue(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles lookupEditScene.ProcessNewValue
        Me.newEstruct.XMP.AddScene(New imageDB.Scene(DP.DPDB.dbSession, e.DisplayValue.ToString()), True, False)
        e.Handled = True
        bEdited = True
    End Sub

    ''' <summary>
    ''' Same as the scene handler, but the typed text creates a new SubjectCode.
    ''' </summary>
    Private Sub lookupEditSubject_ProcessNewValue(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles lookupEditSubject.ProcessNewValue
        Me.newEstruct.XMP.AddSubject(New imageDB.SubjectCode(DP.DPDB.dbSession, e.DisplayValue.ToString()), True, False)
        e.Handled = True
        bEdited = True
    End Sub


End Class
End Namespace
