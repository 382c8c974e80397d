' Records an event or a sale against every image in the Images list that the caller supplies. The
' constructor creates a new DPEvent and binds the name and description boxes to it. After Images
' is set, init must run to bind the image list and load customers into the organization lookup.
' Picking an organization sets curCust, which the Create button passes to each image. The customer
' button opens the customer dialog and then reloads the lookup.
Namespace DigitalPro
Partial Friend Class frmEvent

    Dim pEvent As imageDB.DPEvent

    Dim CustomerList As DevExpress.Xpo.XPCollection, curCust As imageDB.Customer
    Friend Images As SortedList

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        pEvent = New imageDB.DPEvent(DP.DPDB.dbSession)
        txtEventName.DataBindings.Add("Text", pEvent, "EventName")
        txtEventDescription.DataBindings.Add("Text", pEvent, "EventDescription")
    End Sub

    Friend Sub init()
        ' Images must be assigned before this call, and each list entry shows the image's sTitle.
        lstImages.DataSource = Images.Values
        lstImages.DisplayMember = "sTitle"

        CustomerList = New DevExpress.Xpo.XPCollection(GetType(imageDB.Customer))
        CustomerList.DisplayableProperties = "OrganizationName;ContactName"

        lookOrganizationDB.Properties.DataSource = CustomerList
        lookOrganizationDB.Properties.DisplayMember = "OrganizationName"
        ' The value and the display are both the organization name, so the lookup's edit value is
        ' that name and not the customer object.
        lookOrganizationDB.Properties.ValueMember = "OrganizationName"

        lookOrganizationDB.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("OrganizationName", 25, "Organization Name"))
        lookOrganizationDB.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("ContactName", 35, "Contact Name"))
        lookOrganizationDB.Properties.PopulateColumns()       ''--make sure the columns work...
        dateEvent.Value = Now
    End Sub

    Private Sub btnCreate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        For Each cImage As clImage In Images.Values
            If cmbEventType.Text = "Sale" Then
                ' Val reads the leading number and CInt rounds it, so "12.7" becomes 13 and
                ' non-numeric text becomes 0.
                cImage.RecordSale(curCust, txtEventName.Text, txtEventDescription.Text, cmbEventType.Text, dateEvent.Value, CInt(Val(txtValue.Text)), txtRights.Text)
            Else
                cImage.RecordEvent(curCust, txtEventName.Text, txtEventDescription.Text, cmbEventType.Text, dateEvent.Value)
            End If
        Next
    End Sub

    Private Sub lookOrganizationDB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lookOrganizationDB.EditValueChanged
        Dim x As DevExpress.XtraEditors.LookUpEdit

        x = DirectCast(sender, DevExpress.XtraEditors.LookUpEdit)
        ' Maps the chosen organization name back to its Customer row, and curCust stays Nothing
        ' until an organization is picked.
        curCust = x.Properties.GetDataSourceRowByDisplayValue(x.EditValue)

    End Sub

    Private Sub btnCustomer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCustomer.Click
        Try
            Using x As New frmCustomer
                x.ShowDialog()
            End Using
            ' Reloading makes customers added in the dialog selectable in the lookup.
            CustomerList.Reload()
        Catch ex As Exception
            DP.dpEx(ex, "Error in new customer dialog", True)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Call dpUtil.dpHelp.ShowTopic(Me, "Event Logs")
    End Sub
End Class
End Namespace
