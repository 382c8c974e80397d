' Serves the results side of the image search form: it draws thumbnail and priority cells, saves
' metadata edits as they are made, previews the focused image, and sends found images to the main
' display, printed or file reports and grid exports. The found images are held in cImages.
' btnDisplay narrows that set by the grid's active filter, while the printed report uses the whole
' collection. The focus handler records m_CurRow, which the double-click handler reads back, so a
' row must gain focus before a double-click can find it. Several handlers pass exceptions to
' DP.dpEx instead of letting them escape, so a failed draw or save leaves the form running.
Imports DevExpress.XtraGrid
Imports DevExpress.Utils.Drawing
Imports DevExpress.Utils
Imports DigitalPro.dpImaging
Imports Atalasoft.Imaging
Imports DigitalPro.dpWorkSpace
Imports DevExpress.XtraEditors
Imports DigitalPro.imageDB
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel
Imports System.Collections


Namespace DigitalPro
Partial Friend Class frmFindImage
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Draw Thumbnail Cell"

    ''' <summary>
    ''' The card cell's value is taken as an image path. Its thumbnail is loaded into a new
    ''' workspace on every paint and drawn into the cell bounds.
    ''' </summary>
    Private Sub gridThumbs_CustomDrawCardField(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gridThumbs.CustomDrawCardField

        Dim rtn As Integer
        Dim info As DisplayInfo
        Dim dpWS As New dpWorkspace
        Dim newImage As clImage
        Dim NotUsed As imageDB.ImageMetaData = Nothing
        newImage = New clImage()
        info = Nothing

        Try
            newImage.Init(CStr(e.CellValue), True)
            rtn = newImage.LoadFile(dpWS, -1, imageType.dp_image_thumb_any, info, True, False, NotUsed, False)
            Dim r As Rectangle = e.Bounds

            dpWS.Image.Draw(e.Graphics, r)

            ' Handled is set only after a successful draw. If loading or drawing throws, it stays
            ' False and the grid paints the cell's default content.
            e.Handled = True

        Catch ex As Exception
            Call DP.dpEx(ex, "failed to draw cell", True)

        End Try
    End Sub

    Private Sub gridImages_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gridImages.CellValueChanged
        ' A static flag persists across calls on this form instance. CloseEditor and
        ' UpdateCurrentRow can raise CellValueChanged again, and the flag makes such a nested call
        ' skip the save.
        Static bSaving As Boolean = False

        Dim rowI As Integer = e.RowHandle

        If bSaving = True Then
        Else

            Try
                bSaving = True

                ' Negative row handles, which are not data rows, are skipped; the view gives the
                ' handle's row, as sorting and filtering reorder the rows of cImages.
                If rowI >= 0 And rowI <= cImages.Count Then

                    Dim newImage As imageDB.ImageMetaData

                    ' GetRow resolves the handle through the view, so the saved object is the one
                    ' the user edited even when the grid is sorted or filtered.
                    newImage = gridImages.GetRow(rowI)

                    If Not newImage Is Nothing Then
                        ' The editor is closed and the row committed before MetaSafeSave, so the
                        ' value being typed is in the object when it is saved.
                        gridImages.CloseEditor()
                        gridImages.UpdateCurrentRow()
                        newImage.MetaSafeSave(True)
                        DevExpress.XtraEditors.XtraMessageBox.Show("Saved change!")
                    End If

                End If

            Catch ex As Exception
                DP.dpEx(ex, "Saving Changes")

            Finally
                ' Finally clears the flag even when the save throws, so a failure does not block
                ' later edits.
                bSaving = False
            End Try

        End If

    End Sub


    Private Sub gridImages_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gridImages.CustomDrawCell
        ' The Priority collection is created on the first paint of the priority column and reused
        ' on every later paint for this form instance.
        Static cP As DevExpress.Xpo.XPCollection

        Try
            ' Only the column at visible position 5 is custom drawn. Every other column gets
            ' Handled = False and is painted by the grid.
            If e.Column.VisibleIndex = 5 Then

                If cP Is Nothing Then
                    cP = New DevExpress.Xpo.XPCollection(GetType(imageDB.Priority))
                End If

                If Not (e.CellValue Is Nothing) Then

                    Dim retval As Integer = CInt(e.CellValue)
                    ' GraphicsCache wraps the event's Graphics, because Appearance.DrawString
                    ' needs a cache object.
                    Dim graph As New GraphicsCache(e.Graphics)

                    ' A value of 0 is drawn as blank text and marked handled, so the cell shows
                    ' nothing instead of the number.
                    If retval = 0 Then
                        e.Appearance.DrawString(graph, "", e.Bounds, New SolidBrush(Color.Black))
                        e.Handled = True
                        Exit Sub
                    End If

                    ' The cell value is used as a position in the collection, not as a key. For
                    ' example, a value of 2 selects the item at index 2, which is the third
                    ' Priority loaded.
                    Dim meta As imageDB.Priority = CType(cP(retval), imageDB.Priority)


                    If Not meta Is Nothing Then

                        e.Appearance.DrawString(graph, meta.Label, e.Bounds, New SolidBrush(Color.Black))
                        e.Handled = True
                    Else
                        ' When no Priority comes back, the grid draws the raw numeric value
                        ' itself.
                        e.Handled = False
                    End If

                End If
            Else
                e.Handled = False
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Failed in custom cell draw")

        End Try


    End Sub

#End Region

    Private Sub btnDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplay.Click
        ' Display the current set of found images (potentially long-running app)
        Try
            Dim filteredCol As DevExpress.Xpo.XPCollection
            Dim filterV As DevExpress.XtraGrid.Views.Base.ViewFilter
            Dim m_CurRow As Integer
            Dim i As Integer = -999999
            m_CurRow = -1

            ' The grid's active filter decides what is displayed, so the main window shows the
            ' rows the user sees in the grid.
            filterV = gridImages.ActiveFilter
            If filterV.Criteria Is Nothing Then
                filteredCol = cImages

            Else
                ' A new collection is built from cImages using the filter's criteria. When there
                ' is no criteria, cImages itself is passed on.
                filteredCol = New DevExpress.Xpo.XPCollection(DP.DPDB.dbSession, cImages, filterV.Criteria)

            End If

            If filteredCol.Count > 0 Then
                Dim applied As String = ""

                If Not filterV Is Nothing AndAlso Not filterV.Criteria Is Nothing Then
                    applied = filterV.Criteria.ToString

                Else
                    applied = "Unfiltered"
                End If

                ' The caption joins the search and the filter. With no search criteria and no grid
                ' filter it reads "Found All Images Filter: Unfiltered".
                Dim sCrit As String = ""
                If Not criteriaSearch Is Nothing Then
                    sCrit = criteriaSearch.ToString

                Else
                    sCrit = "Found All Images"
                End If

                ' The same caption text is given to the main form's captions and to the image
                ' display, so both describe the set in the same way.
                fMain.SetCaptions("Collection", sCrit & " Filter: " & applied)

                frmMain.pubImages.DisplayImages(filteredCol, "Collection", sCrit & " Filter: " & applied)

            Else
                DP.dpError("No image collection to display")
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Failed to display found items", True)
        End Try
    End Sub

    Private Sub btnPrintReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintReport.Click

        ' The report is built from the whole cImages collection, not from the grid's filtered
        ' rows.
        Dim rReport As frmReport = CreateReport()
        Dim sHead As String
        sHead = "Image Report for: " & SPLicense.UserName

        If Not cImages Is Nothing AndAlso cImages.Count > 0 Then
            ' Each of the three stages (load images, create the document, show the preview) has
            ' its own wait dialog, disposed as soon as that stage returns.
            Dim waitLoad As DevExpress.Utils.WaitDialogForm = New WaitDialogForm("Loading " & cImages.Count.ToString & " images into your report.")
            waitLoad.AutoScale = True
            waitLoad.Show()

            ' init must run before CreateDocument, and CreateDocument before ShowPreview.
            rReport.init(cImages, sHead)
            waitLoad.Dispose()

            Dim waitCreate As DevExpress.Utils.WaitDialogForm = New WaitDialogForm("Creating Report document...")
            waitCreate.AutoScale = True
            waitCreate.Show()

            rReport.CreateDocument()
            waitCreate.Dispose()

            Dim waitPreview As DevExpress.Utils.WaitDialogForm = New WaitDialogForm("Generating Report preview...")
            waitPreview.AutoScale = True
            waitPreview.Show()

            rReport.ShowPreview()
            waitPreview.Dispose()
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show("No images to report on.")
        End If


    End Sub

    Private Sub btnHTML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHTML.Click
        Dim rReport As frmReport = CreateReport()
        Dim saveXLS As System.Windows.Forms.SaveFileDialog = New SaveFileDialog
        With saveXLS
            .CheckFileExists = False
            .CheckPathExists = True
            .Title = "Select HTML file to create with your report:"
            .Filter = "HTML Files (*.htm)|*.htm"
        End With
        Dim saveResp As Windows.Forms.DialogResult
        saveResp = saveXLS.ShowDialog()
        Dim fLoc As String
        fLoc = saveXLS.FileName
        ' The extension is added before the dialog result is checked. On Cancel the name is still
        ' adjusted but never used, because writing happens only on OK.
        If System.IO.Path.GetExtension(fLoc) = "" Then
            fLoc = fLoc & ".htm"
        End If
        If saveResp = Windows.Forms.DialogResult.OK Then
            rReport.CreateHtmlDocument(fLoc)
            RunFile(fLoc)
        End If


    End Sub

    Private Sub gridImages_FocusedRowChanged1(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gridImages.FocusedRowChanged
        Dim rowI As Integer = e.FocusedRowHandle
        Dim fName As imageDB.ImageMetaData
        Dim thisImage As New clImage

        ' Invalid, negative and out-of-range handles end the method before m_CurRow changes, so
        ' the double-click handler keeps the last valid row.
        If rowI = DevExpress.XtraGrid.GridControl.InvalidRowHandle Then Exit Sub
        If rowI < 0 Then Exit Sub
        If rowI >= gridImages.RowCount Then Exit Sub
        fName = gridImages.GetRow(rowI)
        ' m_CurRow is the row the double-click handler reads back.
        m_CurRow = rowI

        Dim dpWS As New dpWorkspace

        Try
            If Not fName Is Nothing Then
                thisImage.Init(fName.FullPath, True)
                ' The preview box is updated only when LoadPreview reports success. Otherwise it
                ' keeps the previous image.
                If LoadPreview(dpWS, thisImage) Then
                    Me.boxPreview.Image = dpWS.ImageClone
                End If
            End If


        Catch ex As Exception
            DP.dpEx(ex, "Drawing Preview")
        End Try

    End Sub

    Private Sub btnExportXLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportXLS.Click
        ExportGrid("XLS")

    End Sub
    Private Sub btnExportText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportText.Click
        ExportGrid("TXT")
    End Sub


    ''' <summary>
    ''' sType chooses both the dialog filter and the extension to add. The grid's main view is
    ''' exported, so the file follows the grid's current sort and filter.
    ''' </summary>
    Private Sub ExportGrid(ByVal sType As String)
        Dim fLoc As String

        Dim saveD As System.Windows.Forms.SaveFileDialog = New SaveFileDialog
        saveD.Title = "Select Location for Exported Data"

        Select Case sType
            Case "TXT"
                saveD.Filter = "Text Files (*.txt)|*.txt"
            Case "XLS"
                saveD.Filter = "Excel Files (*.xls)|*.xls"
            Case "XML"
                saveD.Filter = "XML Files (*.xml)|*.xml"
            Case "PDF"
                saveD.Filter = "Acrobat Files (*.pdf)|*.pdf"
        End Select

        If saveD.ShowDialog = Windows.Forms.DialogResult.OK Then
            fLoc = saveD.FileName
            ' A bare name gets the type's extension; for example, "results" exported as XLS
            ' becomes "results.xls". A name that already has an extension is left unchanged.
            If System.IO.Path.GetExtension(fLoc) = "" Then
                Select Case sType
                    Case "TXT"
                        fLoc += ".txt"
                    Case "XLS"
                        fLoc += ".xls"
                    Case "XML"
                        fLoc += ".xml"
                    Case "PDF"
                        fLoc += ".pdf"
                End Select
            End If
            Select Case sType
                Case "TXT"
                    gridImagesControl.MainView.ExportToText(fLoc)
                Case "XLS"
                    gridImagesControl.MainView.ExportToXls(fLoc)
                Case "XML"
                Case "PDF"



            End Select


        End If
    End Sub


    Private Sub gridImages_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridImages.DoubleClick
        ' sender is cast to the banded grid view, so this handler expects gridImages to be the
        ' sender.
        Dim av As DevExpress.XtraGrid.Views.BandedGrid.AdvBandedGridView = CType(sender, DevExpress.XtraGrid.Views.BandedGrid.AdvBandedGridView)
        Dim fName As imageDB.ImageMetaData
        ' The row comes from m_CurRow, which the focus handler set, not from the click position.
        fName = av.GetRow(m_CurRow)

        Try
            If Not fName Is Nothing Then
                Dim sl As System.Collections.SortedList
                sl = New SortedList
                Dim thisImage As New clImage
                thisImage.Init(fName.FullPath, True)
                sl.Add(dpKey(1), thisImage)

            End If


        Catch ex As Exception
            DP.dpEx(ex, "Drawing Preview")
        End Try

    End Sub

#Region "FORM SETTINGS"

    Private Sub frmFindImage_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Layout is suspended while the grid is moved and resized, so both changes are applied
        ' together.
        Me.SuspendLayout()

        ' Both branches pin the grid's top edge at GRID_VERTICAL whatever size the form has.
        If Me.gridImagesControl.Top > GRID_VERTICAL Then
            Me.gridImagesControl.Top = GRID_VERTICAL
        ElseIf Me.gridImagesControl.Top < GRID_VERTICAL Then
            gridImagesControl.Top = GRID_VERTICAL
        End If

        ' The grid fills the space between GRID_VERTICAL and the status label. For example, a
        ' client height of 600, a GRID_VERTICAL of 120 and a label height of 20 give a grid height
        ' of 460.
        Me.gridImagesControl.Height = Me.ClientSize.Height - GRID_VERTICAL - Me.lblStatus.Height


        Me.ResumeLayout()

    End Sub

    Private Sub btnClearCategories_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearCategories.Click
        Dim k As imageDB.Category
        ' Every loaded category has Selected cleared before the collection is reloaded.
        For Each k In Me.categories
            k.Selected = False

        Next
        categories.Reload()
    End Sub

    Private Sub btnClearKeywords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearKeywords.Click
        Dim k As imageDB.Keyword
        ' Every loaded keyword has Selected cleared before the collection is reloaded.
        For Each k In Me.keywords
            k.Selected = False

        Next
        keywords.Reload()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

            dpUtil.dpHelp.ShowTopic(Me, "Finding Images")

    End Sub

#End Region

    Private Sub btnExportPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportPDF.Click
        ' This follows the HTML export, but writes PDF through the XtraReport returned by
        ' CreateReport.
        Dim rReport As XtraReport = CreateReport()
        Dim savePDF As System.Windows.Forms.SaveFileDialog = New SaveFileDialog
        With savePDF
            .CheckFileExists = False
            .CheckPathExists = True
            .Title = "Select PDF file to create with your report:"
            .Filter = "PDF Files (*.pdf)|*.pdf"
        End With
        Dim saveResp As Windows.Forms.DialogResult
        saveResp = savePDF.ShowDialog()
        Dim fLoc As String
        fLoc = savePDF.FileName
        ' An empty extension gets ".pdf". As with HTML, the file is written and opened only when
        ' the dialog returns OK.
        If System.IO.Path.GetExtension(fLoc) = "" Then
            fLoc = fLoc & ".pdf"
        End If
        If saveResp = Windows.Forms.DialogResult.OK Then
            rReport.CreatePdfDocument(fLoc)
            RunFile(fLoc)
        End If

    End Sub

    Private Sub btnReportLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReportLoad.Click
        Dim dlgOpenReport As New OpenFileDialog
        Dim loadRet As Windows.Forms.DialogResult = dlgOpenReport.ShowDialog()
        ' Only OK stores the chosen path in ReportPath. Any other result leaves ReportPath as it
        ' was.
        Select Case loadRet
            Case Windows.Forms.DialogResult.OK
                ReportPath = dlgOpenReport.FileName
                dlgOpenReport.Dispose()
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' The results collection is disposed and the grid unbound from its data source. Any error in
    ''' doing so goes to DP.dpEx instead of being thrown to the caller.
    ''' </summary>
    Private Sub ClearSearchResults()
        Try
            If Not cImages Is Nothing Then
                cImages.Dispose()
            End If
            gridImagesControl.DataSource = Nothing
        Catch ex As Exception
            DP.dpEx(ex, "Error disposing Image Results Collection")
        End Try

    End Sub
End Class
End Namespace
