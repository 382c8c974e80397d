Namespace DigitalPro
''' <summary>
''' Creates a customer in the catalog; frmEvent reloads its customer list afterwards.
''' </summary>
Partial Friend Class frmCustomer

    ''' <summary>
    ''' This is the one Customer the form edits. It is written only when btnCreate passes its name
    ''' check.
    ''' </summary>
    Dim pCustomer As imageDB.Customer

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        pCustomer = New imageDB.Customer(DP.DPDB.dbSession)
        ' Properties are bound by name string, so renaming a Customer property means changing the
        ' matching line here.
        txtOrganizationName.DataBindings.Add("Text", pCustomer, "OrganizationName")
        txtContactName.DataBindings.Add("Text", pCustomer, "ContactName")
        txtStreetAddress1.DataBindings.Add("Text", pCustomer, "StreetAddress1")
        txtStreetAddress2.DataBindings.Add("Text", pCustomer, "StreetAddress2")
        txtCity.DataBindings.Add("Text", pCustomer, "City")
        txtState.DataBindings.Add("Text", pCustomer, "State")
        txtCountry.DataBindings.Add("Text", pCustomer, "Country")
        txtCode.DataBindings.Add("Text", pCustomer, "Code")
        txtTelephone.DataBindings.Add("Text", pCustomer, "Telephone")
        txtFax.DataBindings.Add("Text", pCustomer, "Fax")
        txtNotes.DataBindings.Add("Text", pCustomer, "Notes")
    End Sub

    ''' <summary>
    ''' A customer needs an organization or a contact name; nothing is stored otherwise.
    ''' </summary>
    Private Sub btnCreate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        Try
            ' Validate pushes the focused text box's value into pCustomer; without it, a name
            ' typed just before clicking would be missed by the check.
            Me.Validate()
            ' Trim makes whitespace-only names count as empty, so one non-blank name of either
            ' kind is enough.
            If Trim(pCustomer.OrganizationName) = "" AndAlso Trim(pCustomer.ContactName) = "" Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Please enter an organization or a contact name.")
                Exit Sub
            End If
            pCustomer.Save()
            ' A failed save skips this, so the form stays open after the error is reported.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            DP.dpEx(ex, "Error saving the customer", True)
        End Try
    End Sub
End Class
End Namespace
