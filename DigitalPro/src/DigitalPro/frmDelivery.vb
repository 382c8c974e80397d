' A form for building a delivery memo: it gathers the chosen images (or all of them), lets the
' user pick or edit a customer, records the delivery in the database and then passes the memo
' template, customer and images to dpOffice.officeWordDoc. init must run before the form is shown,
' because it fills ourImages, creates curDelivery and binds the delivery text boxes that
' btnOkay_Click reads. The customer edit boxes are bound to curCustomer through custBind, and
' every handler that replaces curCustomer calls custBind(False) before the swap and custBind(True)
' after it. The field choices for the memo are stored as "0"/"1" settings under the "DeliveryMemo"
' section.
Option Strict Off
Option Explicit On
Imports DigitalPro.imageDB
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Xpo
Imports DevExpress.Xpo.DB
Imports DevExpress.Xpo.Metadata
Imports DevExpress.Xpo.DB.Exceptions
Namespace DigitalPro
Partial Friend Class frmDelivery
	Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Starts as a new, unsaved Customer in the shared session. The new and delete handlers replace
    ''' it with another fresh one, and the organization lookup replaces it with the chosen row.
    ''' </summary>
    Private curCustomer As New imageDB.Customer(DigitalPro.DP.DPDB.dbSession)
    ''' <summary>
    ''' Created in init. btnOkay_Click reads and saves it without a Nothing check, so init has to
    ''' have run first.
    ''' </summary>
    Private curDelivery As imageDB.Delivery

    ''' <summary>
    ''' The data source of the organization lookup, built in deliveryLoadBuyerList. The delete and
    ''' save handlers add, remove or reload it so the lookup stays in step with the database.
    ''' </summary>
    Private CustomerCollection As DevExpress.Xpo.XPCollection
    Private ImageList As DevExpress.Xpo.XPCollection

    ''' <summary>
    ''' Holds the clImage values for the memo, filled in init. Its Count becomes the delivery's
    ''' ImageCount, and each value yields one DPEvent.
    ''' </summary>
    Private ourImages As New SortedList

    Private pbEdited As Boolean
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
	End Sub

	Private Sub btnDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If curCustomer Is Nothing Then Exit Sub
        curCustomer.Delete()
        curCustomer.Save()
        CustomerCollection.Remove(curCustomer)

        curCustomer = New imageDB.Customer(DP.DPDB.dbSession)

    End Sub
	
	''' <summary>
	''' Nothing is written unless an organization is chosen. Events are made only when the delivery
	''' name is not empty, but the customer is saved whenever an organization is set. The memo
	''' generator and Hide run even if saving failed, because the first Try catches every error.
	''' </summary>
	Private Sub btnOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOkay.Click
        Dim sReport As String
        Dim oEvent As DPEvent = Nothing

        ' If the template file has vanished since init, the generator is given an empty path
        ' instead of the stale one.
        If System.IO.File.Exists(Me.lblMemoLocation.Text) Then
            sReport = Me.lblMemoLocation.Text
        Else
            sReport = ""
        End If

        Try
            If Me.lookOrganizationDB.Text <> "" Then

                If txtDeliveryNameDB.Text <> "" Then
                    curDelivery.EventListDate = Now
                    curDelivery.EventListName = lookOrganizationDB.Text
                    ' Taken before the loop. For example, three selected images give ImageCount 3
                    ' and three events, all named with the delivery name text.
                    curDelivery.ImageCount = ourImages.Count

                    ' The event for each image is filled in its own Try. A failure there is passed
                    ' to DP.dpEx, and the event is still saved and added to both the delivery's
                    ' and the customer's Events.
                    For Each oImg As clImage In ourImages.Values
                        oImg.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                        Try
                            oEvent = New imageDB.DPEvent(DP.DPDB.dbSession, txtDeliveryNameDB.Text)
                            oEvent.EventType = "Delivery"
                            oEvent.CustomerData = curCustomer
                            ' The delivery is saved inside the loop, before each event is linked
                            ' to it, and once more after the loop when all events have been added.
                            curDelivery.Save()
                            oEvent.InEventList = curDelivery
                            oEvent.EventDate = Now
                            ' When the metadata points to an OriginalImage, the event records that
                            ' original instead, so a derived copy is logged against its source
                            ' image.
                            If oImg.Meta.OriginalImage Is Nothing Then
                                oEvent.ImageUsed = oImg.Meta
                            Else
                                oEvent.ImageUsed = oImg.Meta.OriginalImage
                            End If

                        Catch ex As Exception
                            DP.dpEx(ex, "Failed to set tEvent in Delivery Memo Creation", False)
                        End Try
                        oEvent.Save()
                        curDelivery.Events.Add(oEvent)
                        curCustomer.Events.Add(oEvent)
                    Next
                    curDelivery.Save()
                End If
                curCustomer.Save()
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Error Saving Delivery Information", True)
        End Try

        Try
            dpOffice.officeWordDoc(sReport, curCustomer, ourImages)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to launch the Word Doc Creator for Delivery Memo", True)
        End Try
        Me.Hide()
	End Sub

    ''' <summary>
    ''' Both the display and the value member are OrganizationName, so the lookup's EditValue is the
    ''' organization name text, which lookOrganizationDB_ValueChanged uses to find the row.
    ''' </summary>
    Private Function deliveryLoadBuyerList() As Integer
        ImageList = New DevExpress.Xpo.XPCollection(GetType(ImageMetaData))
        ImageList.DisplayableProperties = "FileTitle;FullPath"

        CustomerCollection = New DevExpress.Xpo.XPCollection(GetType(Customer))
        CustomerCollection.DisplayableProperties = "OrganizationName;ContactName;StreetAddress1;City;State;Telephone;Fax;Code;Country;Notes"
        Me.lookOrganizationDB.Properties.DataSource = CustomerCollection
        Me.lookOrganizationDB.Properties.DisplayMember = "OrganizationName"
        Me.lookOrganizationDB.Properties.ValueMember = "OrganizationName"
        Me.lookOrganizationDB.Properties.Columns.Add(New LookUpColumnInfo("OrganizationName", 25, "Organization Name"))
        Me.lookOrganizationDB.Properties.Columns.Add(New LookUpColumnInfo("ContactName", 35, "Contact Name"))

    End Function

	''' <summary>
	''' Maps each control-array index to a setting key: 0 SequenceNumber, 1 ImageName, 2
	''' ImageDescription, 3 ImageCaption, 4 ImageCredit, 5 ImageCopyright. Any CheckState other than
	''' Unchecked (0), including Indeterminate, stores "1". Other indexes store nothing.
	''' </summary>
	Private Sub chkFields_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFields.CheckStateChanged
		Dim Index As Short = chkFields.GetIndex(eventSender)
        Select Case Index
            Case 0
                If chkFields(Index).CheckState <> 0 Then

                    SaveSetting(SPLicense.RegName, "DeliveryMemo", "SequenceNumber", "1")
                Else
                    SaveSetting(SPLicense.RegName, "DeliveryMemo", "SequenceNumber", "0")
                End If
            Case 1
                If chkFields(Index).CheckState <> 0 Then

                    SaveSetting(SPLicense.RegName, "DeliveryMemo", "ImageName", "1")
                Else
                    SaveSetting(SPLicense.RegName, "DeliveryMemo", "ImageName", "0")
                End If
            Case 2

                If chkFields(Index).CheckState <> 0 Then

                    SaveSetting(SPLicense.RegName, "DeliveryMemo", "ImageDescription", "1")
                Else
                    SaveSetting(SPLicense.RegName, "DeliveryMemo", "ImageDescription", "0")
                End If
            Case 3

                If chkFields(Index).CheckState <> 0 Then

                    SaveSetting(SPLicense.RegName, "DeliveryMemo", "ImageCaption", "1")
                Else
                    SaveSetting(SPLicense.RegName, "DeliveryMemo", "ImageCaption", "0")
                End If
            Case 4

                If chkFields(Index).CheckState <> 0 Then

                    SaveSetting(SPLicense.RegName, "DeliveryMemo", "ImageCredit", "1")
                Else
                    SaveSetting(SPLicense.RegName, "DeliveryMemo", "ImageCredit", "0")
                End If
            Case 5

                If chkFields(Index).CheckState <> 0 Then

                    SaveSetting(SPLicense.RegName, "DeliveryMemo", "ImageCopyright", "1")
                Else
                    SaveSetting(SPLicense.RegName, "DeliveryMemo", "ImageCopyright", "0")
                End If

            Case Else

        End Select
	End Sub

    Private Sub frmDelivery_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The submission button is shown only when DP.dpIsGALNORIA is set.
        If DP.dpIsGALNORIA Then
            btnSubmission.Visible = True
        Else
            btnSubmission.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' GetSelected fills ourImages with the selected images. If none are selected, the list falls
    ''' back to frmMain.pubImages.ImgCollection, so the memo covers every image.
    ''' </summary>
    Friend Sub init()
        frmMain.pubImages.GetSelected(ourImages)
        If ourImages.Count <= 0 Then
            ourImages = frmMain.pubImages.ImgCollection
        End If
        Dim tInt As Integer
        Dim sMemoTemplate As String
        ' A stored MemoLocation is used only if the file still exists. Otherwise the label shows
        ' memos\delivery.doc under the template directory.
        sMemoTemplate = GetSetting(SPLicense.RegName, "DeliveryMemo", "MemoLocation", "")
        If System.IO.File.Exists(sMemoTemplate) Then
            Me.lblMemoLocation.Text = sMemoTemplate
        Else
            Me.lblMemoLocation.Text = System.IO.Path.Combine(System.IO.Path.Combine(DP.dpSettings_Renamed.sTemplateDir, "memos"), "delivery.doc")
        End If


        ' Val turns the stored text into a number. The defaults differ by key: "0" for
        ' SequenceNumber and ImageCaption, "1" for ImageName and ImageDescription, so on a first
        ' run only name and description are checked.
        tInt = Val(GetSetting(SPLicense.RegName, "DeliveryMemo", "SequenceNumber", "0"))
        If tInt <> 0 Then
            chkFields(0).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkFields(0).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        tInt = Val(GetSetting(SPLicense.RegName, "DeliveryMemo", "ImageName", "1"))
        If tInt <> 0 Then
            chkFields(1).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkFields(1).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        tInt = Val(GetSetting(SPLicense.RegName, "DeliveryMemo", "ImageDescription", "1"))
        If tInt <> 0 Then
            chkFields(2).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkFields(2).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        tInt = Val(GetSetting(SPLicense.RegName, "DeliveryMemo", "ImageCaption", "0"))
        If tInt <> 0 Then
            chkFields(3).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkFields(3).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If


        deliveryLoadBuyerList()
        ' The delivery's name and description boxes are bound to the new Delivery, so edits go
        ' straight into curDelivery. The default name is "Delivery for: " followed by the licensed
        ' user name.
        curDelivery = New Delivery(DP.DPDB.dbSession)
        curDelivery.DeliveryName = "Delivery for: " & SPLicense.UserName
        curDelivery.DeliveryDescription = ""
        Me.txtDeliveryNameDB.DataBindings.Add("Text", curDelivery, "DeliveryName")
        Me.txtDeliveryDescriptionDB.DataBindings.Add("Text", curDelivery, "DeliveryDescription")
    End Sub
	
    Private Sub txtAddress1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pbEdited = True
    End Sub

    Private Sub txtAddress2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pbEdited = True
    End Sub
	
    Private Sub txtCity_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pbEdited = True
    End Sub

    Private Sub txtStateAndCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pbEdited = True
    End Sub


    Private Sub btnSubmission_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmission.Click
        ' A relative template path and a Nothing customer are handed to dpOffice.officeSubmission.
        Const sTemplate As String = "memos\submission.doc"
        Dim dCust As Customer
        dCust = Nothing
        dpOffice.officeSubmission(sTemplate, dCust)
    End Sub


    Private Sub btnClientHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' The grids are matched by tab caption text. Each grid is bound to the customer's Events or
    ''' Sales only while its tab is selected and is cleared otherwise, so renaming a tab's text
    ''' stops its grid from loading.
    ''' </summary>
    Private Sub tabClient_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabClient.SelectedIndexChanged
        Dim sT As String
        Select Case tabClient.SelectedTab.Text


            Case "Delivery Log"
                If Not curCustomer Is Nothing Then
                    Me.curCustomer.Events.DisplayableProperties = "EventName;EventDate;EventDescription"
                    Me.gridDeliveriesControl.DataSource = Me.curCustomer.Events
                End If
            Case Else
                Me.gridDeliveriesControl.DataSource = Nothing
        End Select

        sT = tabClient.SelectedTab.Text
        Select Case sT
            Case "Sales"
                If Not curCustomer Is Nothing Then
                    Me.curCustomer.Sales.DisplayableProperties = "EventName;EventDate;Value"
                    Me.gridSalesControl.DataSource = Me.curCustomer.Sales
                End If
            Case Else
                Me.gridSalesControl.DataSource = Nothing
        End Select

    End Sub

    Private Sub lookOrganizationDB_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lookOrganizationDB.EditValueChanged

    End Sub

    Private Sub btnSaveOrg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' "(new customer)" acts as a placeholder name, and a customer still carrying it is not
        ' saved or added to the lookup.
        If curCustomer.OrganizationName = "(new customer)" Then
            XtraMessageBox.Show("Please change customer name before saving")

        Else

            curCustomer.Save()
            Me.CustomerCollection.Add(curCustomer)
            curCustomer = New Customer(DP.DPDB.dbSession)
        End If
    End Sub

    Private Sub cmbOrganizationDB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The dialog opens on the current template when that file exists. A chosen path goes to both
    ''' the label and the MemoLocation setting, which init reads on the next run. Any error jumps to
    ''' NoFile and leaves the sub silently.
    ''' </summary>
    Private Sub btnMemoLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMemoLocation.Click
        Dim OpenFileDialog1 As New OpenFileDialog
        On Error GoTo NoFile
        If System.IO.File.Exists(Me.lblMemoLocation.Text) Then
            OpenFileDialog1.FileName = Me.lblMemoLocation.Text
        End If
        OpenFileDialog1.Filter = "Word Documents (*.doc)|*.doc|All Files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 0
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            Me.lblMemoLocation.Text = OpenFileDialog1.FileName
            SaveSetting(SPLicense.RegName, "DeliveryMemo", "MemoLocation", OpenFileDialog1.FileName)
        End If
        Exit Sub
NoFile:
    End Sub

    ''' <summary>
    ''' The old customer's bindings are removed before the lookup runs. If no row matches the typed
    ''' name, curCustomer stays the previous customer and the edit boxes stay unbound.
    ''' </summary>
    Private Sub lookOrganizationDB_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lookOrganizationDB.EditValueChanged
        Try
            Dim lup As LookUpEdit = CType(sender, LookUpEdit)
            Dim cust As imageDB.Customer
            ' Because the display member is OrganizationName, the row is found by matching the
            ' organization name.
            cust = lup.Properties.GetDataSourceRowByDisplayValue(lup.EditValue)
            custBind(False)
            If Not cust Is Nothing Then
                curCustomer = cust
                custBind(True)
            End If
        Catch ex As Exception
            dpEx(ex, "Unable to bind Edit fields to new customer", True)
        End Try
    End Sub

    Private Sub lookOrganizationDB_ProcessNewValue(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles lookOrganizationDB.ProcessNewValue
        ' Only reports text typed that is not in the list. No customer is created and the event
        ' arguments are left unchanged.
        XtraMessageBox.Show("Got new value: " & e.DisplayValue.ToString)
    End Sub


    ''' <summary>
    ''' With False, the bindings of the eleven customer edit boxes are removed. With True, each box
    ''' is bound to its property on the current curCustomer. A call with True must follow a call
    ''' with False, because binding the same Text property twice throws in WinForms data binding.
    ''' </summary>
    Private Function custBind(ByVal bBind As Boolean) As Boolean
        Try
            If Not bBind Then 'going to a new customer....clear out data binding
                ' Mono's DataBindings.Clear leaves each binding on its box, still writing into the
                ' customer it was made for: the bindings are switched off first.
                For Each b As Binding In Me.BindingContext(curCustomer).Bindings
                    b.DataSourceUpdateMode = DataSourceUpdateMode.Never
                    b.ControlUpdateMode = ControlUpdateMode.Never
                Next
                Me.txtOrganizationNameDB.DataBindings.Clear()
                Me.txtContactNameDB.DataBindings.Clear()
                Me.txtAddress1DB.DataBindings.Clear()
                Me.txtAddress2DB.DataBindings.Clear()
                Me.txtCityDB.DataBindings.Clear()
                Me.txtStateDB.DataBindings.Clear()
                Me.txtCodeDB.DataBindings.Clear()
                Me.txtCountryDB.DataBindings.Clear()
                Me.txtPhoneDB.DataBindings.Clear()
                Me.txtFaxDB.DataBindings.Clear()
                Me.txtNotesDB.DataBindings.Clear()
            Else
                Me.txtOrganizationNameDB.DataBindings.Add("Text", curCustomer, "OrganizationName")
                Me.txtContactNameDB.DataBindings.Add("Text", curCustomer, "ContactName")
                Me.txtAddress1DB.DataBindings.Add("Text", curCustomer, "StreetAddress1")
                Me.txtAddress2DB.DataBindings.Add("Text", curCustomer, "StreetAddress2")
                Me.txtCityDB.DataBindings.Add("Text", curCustomer, "City")
                Me.txtStateDB.DataBindings.Add("Text", curCustomer, "State")
                Me.txtCodeDB.DataBindings.Add("Text", curCustomer, "Code")
                Me.txtCountryDB.DataBindings.Add("Text", curCustomer, "Country")
                Me.txtPhoneDB.DataBindings.Add("Text", curCustomer, "Telephone")
                Me.txtFaxDB.DataBindings.Add("Text", curCustomer, "Fax")
                Me.txtNotesDB.DataBindings.Add("Text", curCustomer, "Notes")
            End If

        Catch ex As Exception
            dpEx(ex, "Loading old Customer info into the editor.", True)
            custBind = False
            
        End Try
    End Function

    ''' <summary>
    ''' The current customer is saved before the fresh one is bound. The new customer reaches the
    ''' lookup only after btnSaveOrg_Click_1 saves it and reloads the collection.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        curCustomer.Save()
        custBind(False)
        curCustomer = New Customer(DP.DPDB.dbSession)
        custBind(True)
    End Sub

    ''' <summary>
    ''' The boxes are unbound first so they stop writing into the customer being deleted. Delete and
    ''' then Save commit the removal, and the customer is taken out of the lookup's collection
    ''' before a fresh one is bound.
    ''' </summary>
    Private Sub btnDelete_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        custBind(False)
        curCustomer.Delete()
        curCustomer.Save()
        CustomerCollection.Remove(curCustomer)
        curCustomer = New Customer(DP.DPDB.dbSession)
        custBind(True)
    End Sub

    Private Sub btnSaveOrg_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveOrg.Click
        curCustomer.Save()
        ' Reload re-reads the customers, so a newly saved one appears in the lookup after Refresh.
        CustomerCollection.Reload()
        lookOrganizationDB.Refresh()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "Delivery Memo")
    End Sub
End Class
End Namespace
