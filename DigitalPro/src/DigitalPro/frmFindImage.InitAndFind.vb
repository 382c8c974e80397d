' Provides the image finder form: it sets up the keyword and category check trees and the result
' grid, turns the user's search choices into one XPO criteria tree over ImageMetaData, and shows
' the matching images. init must run before Find, because it creates the keywords and categories
' collections that btnFind_Click reads for the Selected flags. The query result is kept in
' cImages, which is bound to the grid and passed to CreateReport, so a report always shows the
' last search. criteriaSearch holds the criteria actually applied, or Nothing when the search had
' no filter.
Imports DevExpress.Utils
Imports System.Drawing
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports DigitalPro.imageDB


Namespace DigitalPro
Partial Friend Class frmFindImage
    Inherits XtraForm

#Region "Local Attributes"
#End Region

#Region "Local Properties"
    ''' <summary>
    ''' Falls back to Default_Report_Path only while the backing field is Nothing. An explicitly
    ''' assigned empty string is returned as it is, and CreateReport then builds the report without
    ''' loading a layout file.
    ''' </summary>
    Private Property ReportPath() As String
        Get
            If mvar_ReportPath Is Nothing Then
                Return Default_Report_Path
            Else
                Return mvar_ReportPath
            End If
        End Get
        Set(ByVal Value As String)
            mvar_ReportPath = Value
        End Set
    End Property
#End Region


#Region "Methods"

    ''' <summary>
    ''' Builds a report over the current cImages with a header made from the licensed user name. On
    ''' any exception it reports through dpEx and returns Nothing, so callers must check the result
    ''' before showing it.
    ''' </summary>
    Private Function CreateReport() As frmReport
        Try
            Dim cr As frmReport

            ' An empty path skips LoadLayout, so the report opens with frmReport's own layout.
            If ReportPath = "" Then
                cr = New frmReport
            Else
                'create a new form
                cr = New frmReport

                'initalize it with the default report layout
                cr.LoadLayout(ReportPath)
            End If

            Dim ReportHeader As String = "Image Report for: " & SPLicense.UserName

            If Not cImages Is Nothing AndAlso cImages.Count > 0 Then
                cr.init(cImages, ReportHeader)
            Else
                cr.init(cImages, ReportHeader)
            End If

            Return cr
        Catch ex As Exception
            dpEx(ex, "Failure creating report", True)
            Return Nothing
        End Try
    End Function
#End Region

#Region " Sub Form Methods "

    ''' <summary>
    ''' Sets up the form before it is shown. Each risky stage has its own Try, so a failing folder
    ''' view, grid style or column set-up is reported without stopping the keyword and category
    ''' trees from being built.
    ''' </summary>
    Friend Sub init()

        LoadWindowPosition(Me, False)

        ' The default date range runs from exactly one day before now up to now; it only filters a
        ' search when the matching date check box is ticked.
        ctlDateTo.DateTime = Date.Now
        ctlDateFrom.DateTime = Date.Now.AddDays(-1)

        'Initialize Search Folders
        Try
            ' Rooting the folder view at the Desktop lets SelectNode find the current location
            ' anywhere beneath it.
            SearchFolder.SetSpecialFolderAsRoot(SkySoftware.FolderViewControl.SpecialFolders.Desktop)
            SearchFolder.SelectNode(dpUtil.FC.Location, Nothing, True)
        Catch ex As Exception
            dpEx(ex, "Unable to initialize search folder.", False)
        End Try

        Try
            Dim kgp As New SortProperty("KeywordName", DevExpress.Xpo.DB.SortingDirection.Ascending)
            Dim sortK() As SortProperty = {kgp}


            ' A Nothing criteria loads every Keyword, sorted by name. Each object's Selected flag
            ' is what btnFind_Click later reads.
            keywords = New XPCollection(GetType(Keyword), Nothing, sortK)

            Dim cgp As New SortProperty("CategoryName", DevExpress.Xpo.DB.SortingDirection.Ascending)
            Dim sortC() As SortProperty = {cgp}

            ' All categories are loaded the same way, sorted by CategoryName.
            categories = New XPCollection(GetType(Category), Nothing, sortC)





            gridImages.OptionsView.ShowAutoFilterRow = True


            Try
                Dim evenStyle As ViewStyle = gridImagesControl.Styles("EvenRow")
                If Not evenStyle Is Nothing Then
                    evenStyle.BackColor = Color.Beige
                    evenStyle.Options = DevExpress.Utils.StyleOptions.StyleEnabled Or DevExpress.Utils.StyleOptions.UseBackColor Or DevExpress.Utils.StyleOptions.UseDrawEndEllipsis Or DevExpress.Utils.StyleOptions.UseFont
                End If
                Dim oddStyle As ViewStyle = gridImagesControl.Styles("OddRow")
                If Not oddStyle Is Nothing Then
                    oddStyle.BackColor = Color.LightBlue
                    oddStyle.Options = DevExpress.Utils.StyleOptions.StyleEnabled Or DevExpress.Utils.StyleOptions.UseBackColor Or DevExpress.Utils.StyleOptions.UseDrawEndEllipsis Or DevExpress.Utils.StyleOptions.UseFont
                End If
            Catch ex As Exception
                dpEx(ex, "Error setting grid styles", False)
            End Try


            Try
                With gridImages
                    ' The preview row under each record shows the IPTC caption, and its height
                    ' adapts to the text. btnViewCaptions_Click toggles whether it is shown.
                    .PreviewFieldName = "IPTC.Caption"
                    .OptionsView.AutoCalcPreviewLineCount = True
                End With

                gridImages.Columns.Clear()

                ' Twelve slots (0 to 11). The array index becomes each column's VisibleIndex in
                ' the loop below, so slot order is display order.
                Dim col(11) As DevExpress.XtraGrid.Columns.GridColumn
                bandGPS.Visible = False


                col(0) = gridImages.Columns.AddField("FileTitle")
                col(0).Caption = "Name"
                bandImage.Columns.Add(col(0))

                col(1) = gridImages.Columns.AddField("CaptureDate")
                col(1).Caption = "Captured"
                bandEXIF.Columns.Add(col(1))

                col(2) = gridImages.Columns.AddField("EXIF.Model")
                col(2).Caption = "Model"
                bandEXIF.Columns.Add(col(2))

                col(3) = gridImages.Columns.AddField("EXIF.Tone")
                col(3).Caption = "Tone"
                bandEXIF.Columns.Add(col(3))

                col(4) = gridImages.Columns.AddField("EXIF.WB")
                col(4).Caption = "W.Bal."
                bandEXIF.Columns.Add(col(4))

                col(5) = gridImages.Columns.AddField("Priority")
                col(5).Caption = "Priority"
                bandIPTC.Columns.Add(col(5))

                col(6) = gridImages.Columns.AddField("IPTC.Caption")
                col(6).Caption = "Caption"
                bandIPTC.Columns.Add(col(6))

                col(7) = gridImages.Columns.AddField("IPTC.City")
                col(7).Caption = "City"
                bandIPTC.Columns.Add(col(7))

                col(8) = gridImages.Columns.AddField("IPTC.State")
                col(8).Caption = "State"
                bandIPTC.Columns.Add(col(8))


                col(9) = gridImages.Columns.AddField("IPTC.Country_0")
                col(9).Caption = "Country"
                bandIPTC.Columns.Add(col(9))


                col(FIND_COLUMN_LOCATION) = gridImages.Columns.AddField("XMP.Location")
                col(FIND_COLUMN_LOCATION).Caption = "Location"
                bandIPTC.Columns.Add(col(FIND_COLUMN_LOCATION))

                col(11) = gridImages.Columns.AddField("FullPath")
                col(11).Caption = "Full File Path"
                bandAdditional.Columns.Add(col(11))

                Dim i As Integer
                ' Only assigned slots are configured, which makes every added column resizable,
                ' groupable and not fixed in width.
                For i = col.GetLowerBound(0) To col.GetUpperBound(0)
                    If Not col(i) Is Nothing Then
                        col(i).VisibleIndex = i
                        col(i).OptionsColumn.AllowSize = True
                        col(i).OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.True
                        col(i).OptionsColumn.FixedWidth = False
                    End If
                Next


            Catch ex As Exception
                dpEx(ex, "Error initializing columns", False)
            End Try

            'this is used for both cateogry columns and keyword columns
            repCheckEdit.AllowGrayed = False

            'keyword treelist
            keywords.DisplayableProperties = "Selected;KeywordName;KeywordGroup"
            ' The tree is built from flat rows: a keyword whose KeywordGroup equals another
            ' keyword's KeywordName is shown as that keyword's child.
            With lstKeywords
                .KeyFieldName = "KeywordName"
                .ParentFieldName = "KeywordGroup"

                ' Editing is enabled only so the Selected check box can be toggled; the name
                ' column below is read-only.
                .OptionsBehavior.Editable = True

                .OptionsView.ShowColumns = False
                .OptionsView.ShowIndicator = False
                .OptionsView.ShowButtons = True
                .OptionsView.ShowHorzLines = True
                .OptionsView.ShowVertLines = True

                Dim colSelK As TreeListColumn = .Columns.AddField("Selected")
                repCheckEdit.Caption = ""
                colSelK.ColumnEdit = repCheckEdit
                ' AllowGrayed is off, so each check box holds only True or False, which
                ' btnFind_Click tests directly.
                CType(colSelK.ColumnEdit, RepositoryItemCheckEdit).AllowGrayed = False
                colSelK.Width = 20
                colSelK.VisibleIndex = 0

                Dim colKeyword As TreeListColumn = .Columns.AddField("KeywordName")
                colKeyword.Caption = "Keyword"
                colKeyword.OptionsColumn.ReadOnly = True
                colKeyword.OptionsColumn.AllowSort = True
                colKeyword.SortOrder = SortOrder.Ascending
                colKeyword.VisibleIndex = 1


                .DataSource = keywords
                .BestFitColumns()

                .MoveFirst()
            End With

            'category treelist
            categories.DisplayableProperties = "Selected;CategoryName;FullPath;ParentCategory"
            ' Categories nest through ParentCategory matched against FullPath, so FullPath must be
            ' unique for the hierarchy to build.
            With treeCategories
                .KeyFieldName = "FullPath"
                .ParentFieldName = "ParentCategory"

                .OptionsBehavior.Editable = True
                .OptionsBehavior.AutoNodeHeight = True

                .OptionsView.ShowColumns = False
                .OptionsView.ShowIndicator = False
                .OptionsView.ShowButtons = True
                .OptionsView.ShowHorzLines = True
                .OptionsView.ShowVertLines = True

                Dim colSelK As TreeListColumn = .Columns.AddField("Selected")
                ' The same repository check editor is shared with the keyword tree, so its
                ' settings affect both trees.
                colSelK.ColumnEdit = repCheckEdit
                CType(colSelK.ColumnEdit, RepositoryItemCheckEdit).AllowGrayed = False
                colSelK.Width = 20
                colSelK.VisibleIndex = 0

                Dim colCat As TreeListColumn = .Columns.AddField("CategoryName")
                colCat.Caption = "Category Name"
                colCat.OptionsColumn.ReadOnly = True
                colCat.OptionsColumn.AllowSort = True
                colCat.SortOrder = SortOrder.Ascending
                colCat.VisibleIndex = 1

                .DataSource = categories
                .BestFitColumns()

                .MoveFirst()
            End With
        Catch ex As Exception
            dpEx(ex, "Failure initializing Image Finder", True)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Assembles one criteria operator from every active filter. Keywords and categories are each
    ''' ANDed within their own group. The two groups, folder, priority, dates, file name, caption
    ''' and the location group are then ANDed together. For example, checking keywords beach and
    ''' sunset plus Date After produces And(And(Contains beach, Contains sunset), CaptureDate &gt;=
    ''' from).
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ClearSearchResults()
        Try
            Cursor.Current = Cursors.WaitCursor

            Dim gpKeyword As GroupOperatorType = GroupOperatorType.And

            Dim gpCategory As GroupOperatorType = GroupOperatorType.And

            Dim EachKey As ContainsOperator
            Dim gopSelKeyword As GroupOperator = Nothing
            Dim gopSelCategory As GroupOperator = Nothing
            Dim groupKeystrings() As CriteriaOperator = Nothing
            Dim groupCatstrings() As CriteriaOperator = Nothing
            Dim gopSearchFolder As BinaryOperator = Nothing

            Dim searchFolderPath As String
            Dim moPriority0 As BinaryOperator = Nothing
            Dim moPriority1 As BinaryOperator = Nothing

            Dim selK As Integer = 0, selC As Integer = 0, selKeyword As Integer = 0

            ' Each selected keyword adds a test that the image's Keywords collection contains a
            ' keyword with exactly that name. Because these are ANDed, an image must carry every
            ' checked keyword.
            For Each k As Keyword In keywords
                If k.Selected Then
                    Dim s As String = k.KeywordName
                    selKeyword += 1
                    EachKey = New ContainsOperator("Keywords", New BinaryOperator("KeywordName", s, BinaryOperatorType.Equal))
                    ' The array grows by one for each selection, so it holds exactly the selected
                    ' count and stays Nothing when nothing is checked.
                    ReDim Preserve groupKeystrings(selK)
                    groupKeystrings(selK) = EachKey
                    selK += 1

                End If
            Next

            If selKeyword > 0 Then
                gopSelKeyword = New GroupOperator(gpKeyword, groupKeystrings)
            End If

            Dim selCat As Integer = 0
            Dim EachCat As ContainsOperator

            For Each c As Category In categories
                Dim s As String = c.FullPath
                If c.Selected Then
                    ' Categories are matched by FullPath or the path under it, so checking a parent
                    ' category also finds images filed under any of its subcategories.
                    EachCat = New ContainsOperator("Categories", New GroupOperator(GroupOperatorType.Or, New BinaryOperator("FullPath", s), New BinaryOperator("FullPath", s & "\%", BinaryOperatorType.Like)))
                    ReDim Preserve groupCatstrings(selC)
                    groupCatstrings(selC) = EachCat
                    selC += 1
                    selCat += 1

                End If
            Next

            ' With two categories checked, an image must belong to both (or to subcategories of
            ' both), since gpCategory is And.
            If selCat > 0 Then

                gopSelCategory = New GroupOperator(gpCategory, groupCatstrings)
            End If


            ' SelectedNode.Path is read only when folder filtering is on.
            If chkSearchFolder.Checked Then
                searchFolderPath = SearchFolder.SelectedNode.Path
                ' If the selected node has no real directory path, no folder filter is added and
                ' the search covers all folders.
                If Directory.Exists(searchFolderPath) Then
                    ' The % after the separator matches every path inside the chosen folder, so
                    ' images in its subfolders are included too.
                    gopSearchFolder = New BinaryOperator("FullPath", Path.Combine(searchFolderPath, "%"), BinaryOperatorType.Like)
                End If
            End If

            ' When ticked, two NotEqual conditions on Priority are added, and both must hold for a
            ' match.
            If chkPriority.Checked Then
                moPriority0 = New BinaryOperator("Priority", FIND_COLUMN_LOCATION, BinaryOperatorType.NotEqual)
                moPriority1 = New BinaryOperator("Priority", 0, BinaryOperatorType.NotEqual)

            End If

            Dim moDateMax As BinaryOperator = Nothing
            Dim moDateMin As BinaryOperator = Nothing
            Dim moFileName As BinaryOperator = Nothing
            Dim moCaption As BinaryOperator = Nothing
            Dim moCity As BinaryOperator = Nothing
            Dim moState As BinaryOperator = Nothing
            Dim moLocation As BinaryOperator = Nothing

            ' EditValue is converted with CDate; both bounds are inclusive.
            If chkDateAfter.Checked Then
                moDateMin = New BinaryOperator("CaptureDate", CDate(ctlDateFrom.EditValue), BinaryOperatorType.GreaterOrEqual)
            End If
            If chkDateBefore.Checked Then
                moDateMax = New BinaryOperator("CaptureDate", CDate(ctlDateTo.EditValue), BinaryOperatorType.LessOrEqual)
            End If

            If txtInFileName.Text <> "" Then
                ' Wrapping the text in % matches it anywhere in the full path, so it covers folder
                ' names as well as the file name.
                moFileName = New BinaryOperator("FullPath", "%" + txtInFileName.Text + "%", BinaryOperatorType.Like)
            End If

            If txtInCaption.Text <> "" Then
                moCaption = New BinaryOperator("IPTC.Caption", "%" + txtInCaption.Text + "%", BinaryOperatorType.Like)
            End If

            If txtInCityState.Text <> "" Then
                ' City and State use Like without wildcards, so the whole field must match the
                ' text. Location, by contrast, matches the text anywhere inside it.
                moCity = New BinaryOperator("IPTC.City", txtInCityState.Text, BinaryOperatorType.Like)
            End If
            If txtInCityState.Text <> "" Then
                moState = New BinaryOperator("IPTC.State", txtInCityState.Text, BinaryOperatorType.Like)
            End If
            If txtInCityState.Text <> "" Then
                moLocation = New BinaryOperator("XMP.Location", "%" + txtInCityState.Text + "%", BinaryOperatorType.Like)
            End If

            Dim groupstrings() As CriteriaOperator = Nothing

            Dim intcounter As Integer = 0

            If Not gopSelKeyword Is Nothing Then
                ReDim Preserve groupstrings(intcounter)
                groupstrings(intcounter) = gopSelKeyword
                intcounter += 1
            End If

            If Not gopSelCategory Is Nothing Then
                ReDim Preserve groupstrings(intcounter)
                groupstrings(intcounter) = gopSelCategory
                intcounter += 1
            End If

            If Not gopSearchFolder Is Nothing Then
                ReDim Preserve groupstrings(intcounter)
                groupstrings(intcounter) = gopSearchFolder
                intcounter += 1
            End If

            If Not moPriority0 Is Nothing Then
                ReDim Preserve groupstrings(intcounter)
                groupstrings(intcounter) = moPriority0
                intcounter += 1
            End If

            If Not moPriority1 Is Nothing Then
                ReDim Preserve groupstrings(intcounter)
                groupstrings(intcounter) = moPriority1
                intcounter += 1
            End If

            If Not moDateMin Is Nothing Then
                ReDim Preserve groupstrings(intcounter)
                groupstrings(intcounter) = moDateMin
                intcounter += 1
            End If
            If Not moDateMax Is Nothing Then
                ReDim Preserve groupstrings(intcounter)
                groupstrings(intcounter) = moDateMax
                intcounter += 1
            End If

            If Not moFileName Is Nothing Then
                ReDim Preserve groupstrings(intcounter)
                groupstrings(intcounter) = moFileName
                intcounter += 1
            End If

            If Not moCaption Is Nothing Then
                ReDim Preserve groupstrings(intcounter)
                groupstrings(intcounter) = moCaption
                intcounter += 1
            End If

            'this operator array is used when searching
            Dim LocOp(2) As CriteriaOperator
            ' moCity is set only when the city/state box has text, and then moState and moLocation
            ' are set too, so the OR group never holds Nothing. Typing Paris matches City = Paris,
            ' State = Paris, or a Location containing Paris.
            If Not moCity Is Nothing Then
                LocOp(0) = moCity
                LocOp(1) = moState
                LocOp(2) = moLocation

                Dim ogLoc As New GroupOperator(GroupOperatorType.Or, LocOp)
                ReDim Preserve groupstrings(intcounter)
                groupstrings(intcounter) = ogLoc
                intcounter += 1
            End If
            Try
                ' A single condition is used as it is rather than wrapped in a one-element AND
                ' group. With no conditions at all, every ImageMetaData is loaded, limited only by
                ' MaxFindResults.
                If intcounter = 0 Then
                    cImages = New XPCollection(GetType(ImageMetaData))

                    'inform domain variable there is no filter used..
                    criteriaSearch = Nothing

                ElseIf intcounter = 1 Then


                    cImages = New XPCollection(GetType(ImageMetaData), groupstrings(0))

                    'inform domain variable there is only a single filter used..
                    criteriaSearch = groupstrings(0)

                Else

                    Dim m_go As New GroupOperator(GroupOperatorType.And, groupstrings)
                    cImages = New XPCollection(GetType(ImageMetaData), m_go)

                    'inform domain variable that all filters were used
                    criteriaSearch = m_go

                End If

                ' The limit is read from the registry and defaults to 3000. Val turns a
                ' non-numeric stored value into 0.
                Dim xMax As Integer = CInt(Val(GetSetting(SPLicense.RegName, "Settings", "MaxFindResults", "3000")))

                ' The limit and displayable properties are set here, after the collection is
                ' created but before it is bound to the grid on the next line.
                cImages.TopReturnedObjects = xMax
                cImages.DisplayableProperties = "FileTitle;CaptureDate;FullPath;Priority;EXIF.Make;EXIF.Model;EXIF.Tone;EXIF.WB;IPTC.Caption;IPTC.City;IPTC.State"

            Catch ex As Exception
                dpEx(ex, "Error issuing query", True)
            End Try
            ' Binding happens even if building the query failed, so the grid shows whatever
            ' cImages holds at that point.
            gridImagesControl.DataSource = cImages


        Catch ex As Exception
            dpEx(ex, "Error executing Image find", True)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Search results are cleared and the keyword tree is detached before the form goes away. The
    ''' window position is saved so init can restore it next time.
    ''' </summary>
    Private Sub frmFindImage_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            ClearSearchResults()

            SaveWindowPosition(Me)

            Me.lstKeywords.DataSource = Nothing

        Catch ex As Exception
            dpEx(ex, "Closing Image Finder", True)
        End Try

    End Sub

#End Region

#Region " Menu Events "
    ''' <summary>
    ''' Unticks every keyword and category and empties the text filters. The Reload calls fetch the
    ''' collections from the data store again.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click

        For Each cat As Category In categories
            cat.Selected = False
        Next
        categories.Reload()
        treeCategories.Refresh()

        For Each k As Keyword In keywords
            k.Selected = False
        Next
        keywords.Reload()
        lstKeywords.Refresh()

        chkCategories.Checked = False
        chkCategories.Checked = False

        ' The date check boxes and the search-folder check box keep their state; only the filters
        ' named here are reset.
        txtInCityState.Text = ""

        txtInCaption.Text = ""

        txtInFileName.Text = ""

        chkPriority.Checked = False
    End Sub


    Private Sub btnViewCaptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewCaptions.Click
        ' The Static flag keeps its value across clicks for the life of the form, so each click
        ' flips between showing and hiding the caption preview.
        Static showc As Boolean = False

        If showc Then
            'hide captions (Previews)
            gridImages.OptionsView.ShowPreview = False
            showc = False
        Else
            gridImages.OptionsView.ShowPreview = True
            showc = True
        End If
    End Sub

    Private Sub btnCardView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Static showc As Boolean = False
        ' The card view is created once, on the first call. Each switch to it copies gridImages'
        ' current settings into it without copying event handlers.
        Static gvCard As New DevExpress.XtraGrid.Views.Card.CardView(gridImagesControl)

        If showc Then
            gridImagesControl.MainView = gridImages
            showc = False
        Else
            gvCard.Assign(gridImages, False)

            gridImagesControl.MainView = gvCard
            showc = True
        End If

    End Sub

    ''' <summary>
    ''' Toggles the grid between the thumbnail view and the main image view. The Static flag records
    ''' which view is showing between clicks.
    ''' </summary>
    Private Sub btnThumbs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Static showc As Boolean = False

        Dim groupStyle As New ViewStyle("Image")

        If Not showc Then
            ' Static adds the path column only on the first switch to thumbnails.
            Static col2 As DevExpress.XtraGrid.Columns.GridColumn = gridThumbs.Columns.AddField("FullPath")
            col2.VisibleIndex = 0

            gridImagesControl.MainView = gridThumbs
            showc = True

        Else
            gridImagesControl.MainView = gridImages
            showc = False
        End If


    End Sub



#End Region

End Class


End Namespace
