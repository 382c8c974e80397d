Imports DigitalPro.imageDB

Namespace DigitalPro
    ''' <summary>
    ''' F4, the Properties items and the glyph clicks: the selected image's EXIF, IPTC, GPS and
    ''' history, with its preview. The IPTC tab edits the caption data; OK writes it to the image.
    ''' </summary>
    Friend Class frmImageProperties
        Inherits DevExpress.XtraEditors.XtraForm

        Friend WithEvents ctlImagePreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
        Friend WithEvents tabProperties As System.Windows.Forms.TabControl
        Friend WithEvents ctlEXIF As ctlImageProperties
        Friend WithEvents ctlIPTC As ctlIPTCEditor
        Friend WithEvents lstGPS As System.Windows.Forms.ListView
        Friend WithEvents lstHistory As System.Windows.Forms.ListView
        Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton

        ''' <summary>
        ''' The first selected image; Nothing when the light table has no selection.
        ''' </summary>
        Private pImage As clImage

        Public Sub New()
            MyBase.New()
            Me.SuspendLayout()
            ctlImagePreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
            ctlImagePreview.SetBounds(8, 8, 240, 240)
            tabProperties = New System.Windows.Forms.TabControl
            tabProperties.SetBounds(256, 8, 520, 520)
            ctlEXIF = New ctlImageProperties
            ctlEXIF.Dock = System.Windows.Forms.DockStyle.Fill
            ctlIPTC = New ctlIPTCEditor
            ctlIPTC.Dock = System.Windows.Forms.DockStyle.Fill
            lstGPS = NewList("Field", "Value")
            lstHistory = NewList("Date", "Type", "Event", "Description")
            AddTab("EXIF", ctlEXIF)
            AddTab("IPTC", ctlIPTC)
            AddTab("GPS", lstGPS)
            AddTab("History", lstHistory)
            btnOK = New DevExpress.XtraEditors.SimpleButton
            btnOK.Text = "OK"
            btnOK.SetBounds(594, 536, 86, 29)
            btnCancel = New DevExpress.XtraEditors.SimpleButton
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            btnCancel.SetBounds(690, 536, 86, 29)
            Me.Controls.Add(ctlImagePreview)
            Me.Controls.Add(tabProperties)
            Me.Controls.Add(btnOK)
            Me.Controls.Add(btnCancel)
            Me.CancelButton = btnCancel
            Me.ClientSize = New System.Drawing.Size(784, 574)
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Image Properties"
            Me.ResumeLayout(False)
        End Sub

        Private Function NewList(ByVal ParamArray sColumns() As String) As System.Windows.Forms.ListView
            Dim lst As New System.Windows.Forms.ListView
            lst.View = System.Windows.Forms.View.Details
            lst.FullRowSelect = True
            lst.Dock = System.Windows.Forms.DockStyle.Fill
            For Each sCol As String In sColumns
                lst.Columns.Add(sCol, 120)
            Next
            Return lst
        End Function

        Private Sub AddTab(ByVal sCaption As String, ByVal ctl As System.Windows.Forms.Control)
            Dim page As New System.Windows.Forms.TabPage(sCaption)
            page.Controls.Add(ctl)
            tabProperties.TabPages.Add(page)
        End Sub

        ''' <summary>
        ''' Loads the first selected image into every tab. With no selection the tabs stay empty.
        ''' </summary>
        Friend Sub Init()
            Dim iCell As Integer = frmMain.pubImages.FirstSelectedCell()
            If iCell < 0 Then Exit Sub
            pImage = frmMain.pubImages.GetImageObject(iCell)
            If pImage Is Nothing Then Exit Sub
            pImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            Dim pMeta As ImageMetaData = pImage.Meta
            Me.Text = "Image Properties: " & pImage.sFullPath

            ctlEXIF.ShowInfo(pMeta)
            ' The editor edits the record it finds in gOldEstruct (the card wizard's caption
            ' dialogs put theirs there too).
            exifCode.gOldEstruct = pMeta
            ctlIPTC.LoadImageInfo(pImage, False, False)

            lstGPS.Items.Clear()
            If Not pMeta.GPS Is Nothing Then
                With pMeta.GPS
                    lstGPS.Items.Add(New System.Windows.Forms.ListViewItem(New String() {"Latitude", clGPS.ToDecimal(.lGPSLattitude, .sGPSLatRef).ToString}))
                    lstGPS.Items.Add(New System.Windows.Forms.ListViewItem(New String() {"Longitude", clGPS.ToDecimal(.lGPSLongitude, .sGPSLongRef).ToString}))
                    lstGPS.Items.Add(New System.Windows.Forms.ListViewItem(New String() {"Altitude", exifCode.displayRational(.lGPSAltitude) & " " & .sGPSAltRef}))
                    lstGPS.Items.Add(New System.Windows.Forms.ListViewItem(New String() {"Satellites", .sGPSSatellites}))
                End With
            End If

            lstHistory.Items.Clear()
            For Each oEvent As DPEvent In pMeta.EventLog
                lstHistory.Items.Add(New System.Windows.Forms.ListViewItem(New String() { _
                    oEvent.EventDate.ToShortDateString, oEvent.EventType, oEvent.EventName, oEvent.EventDescription}))
            Next

            Try
                ctlImagePreview.Image = New Atalasoft.Imaging.AtalaImage(dpImaging.PreviewPath(pImage.sFullPath))
            Catch ex As Exception
                dpLog("No preview for image properties: " & pImage.sFullPath, "", False)
            End Try
        End Sub

        ''' <summary>
        ''' iTab 0 to 3 selects EXIF, IPTC, GPS or History; any other value leaves the tab as is.
        ''' </summary>
        Friend Sub SetTab(ByVal iTab As Integer)
            If iTab >= 0 AndAlso iTab < tabProperties.TabCount Then tabProperties.SelectedIndex = iTab
        End Sub

        ''' <summary>
        ''' Writes the IPTC tab's edits to the image (catalog, and the file where IPTC sync is on).
        ''' </summary>
        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            Try
                If Not pImage Is Nothing AndAlso ctlIPTC.GetImageInfo(True) Then
                    ' The editor edits pImage.Meta itself: it is written whole, as one image's edit
                    ' (not a batch add), so un-ticked keywords and categories and emptied fields go.
                    pImage.WriteIPTC(pImage.Meta, pImage.Meta, False, True, False, True)
                    resCode.fMain.treeCategories.SetImages(frmMain.pubImages.mSelectedImages)
                    resCode.fMain.treeKeywords.SetImages(frmMain.pubImages.mSelectedImages)
                End If
                ctlIPTC.WriteLists()
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Catch ex As Exception
                DP.dpEx(ex, "Saving image properties", True)
            End Try
        End Sub

        ''' <summary>
        ''' Closed other than by OK, the image's record and its IPTC and XMP records are read again
        ''' from the catalog, so that what was typed into them is dropped.
        ''' </summary>
        Private Sub frmImageProperties_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
            If pImage Is Nothing OrElse Me.DialogResult = System.Windows.Forms.DialogResult.OK Then Exit Sub
            With pImage.Meta
                If Not .IPTC Is Nothing Then .IPTC.Reload()
                If Not .XMP Is Nothing Then .XMP.Reload()
                .Reload()
            End With
        End Sub
    End Class
End Namespace
