Namespace DigitalPro
Partial Friend Class frmCustomer
    Inherits DevExpress.XtraEditors.XtraForm

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents txtOrganizationName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblOrganizationName As System.Windows.Forms.Label
    Friend WithEvents txtContactName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblContactName As System.Windows.Forms.Label
    Friend WithEvents txtStreetAddress1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblStreetAddress1 As System.Windows.Forms.Label
    Friend WithEvents txtStreetAddress2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblStreetAddress2 As System.Windows.Forms.Label
    Friend WithEvents txtCity As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents txtState As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents txtCountry As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents txtCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtTelephone As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblTelephone As System.Windows.Forms.Label
    Friend WithEvents txtFax As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents txtNotes As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents btnCreate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtOrganizationName = New DevExpress.XtraEditors.TextEdit
        Me.lblOrganizationName = New System.Windows.Forms.Label
        Me.txtContactName = New DevExpress.XtraEditors.TextEdit
        Me.lblContactName = New System.Windows.Forms.Label
        Me.txtStreetAddress1 = New DevExpress.XtraEditors.TextEdit
        Me.lblStreetAddress1 = New System.Windows.Forms.Label
        Me.txtStreetAddress2 = New DevExpress.XtraEditors.TextEdit
        Me.lblStreetAddress2 = New System.Windows.Forms.Label
        Me.txtCity = New DevExpress.XtraEditors.TextEdit
        Me.lblCity = New System.Windows.Forms.Label
        Me.txtState = New DevExpress.XtraEditors.TextEdit
        Me.lblState = New System.Windows.Forms.Label
        Me.txtCountry = New DevExpress.XtraEditors.TextEdit
        Me.lblCountry = New System.Windows.Forms.Label
        Me.txtCode = New DevExpress.XtraEditors.TextEdit
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtTelephone = New DevExpress.XtraEditors.TextEdit
        Me.lblTelephone = New System.Windows.Forms.Label
        Me.txtFax = New DevExpress.XtraEditors.TextEdit
        Me.lblFax = New System.Windows.Forms.Label
        Me.txtNotes = New DevExpress.XtraEditors.TextEdit
        Me.lblNotes = New System.Windows.Forms.Label
        Me.btnCreate = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.SuspendLayout()
        '
        'lblOrganizationName
        '
        Me.lblOrganizationName.Location = New System.Drawing.Point(12, 15)
        Me.lblOrganizationName.Name = "lblOrganizationName"
        Me.lblOrganizationName.Size = New System.Drawing.Size(90, 20)
        Me.lblOrganizationName.Text = "Organization"
        '
        'txtOrganizationName
        '
        Me.txtOrganizationName.Location = New System.Drawing.Point(108, 12)
        Me.txtOrganizationName.Name = "txtOrganizationName"
        Me.txtOrganizationName.MaxLength = 32
        Me.txtOrganizationName.Size = New System.Drawing.Size(300, 20)
        Me.txtOrganizationName.TabIndex = 0
        '
        'lblContactName
        '
        Me.lblContactName.Location = New System.Drawing.Point(12, 43)
        Me.lblContactName.Name = "lblContactName"
        Me.lblContactName.Size = New System.Drawing.Size(90, 20)
        Me.lblContactName.Text = "Contact"
        '
        'txtContactName
        '
        Me.txtContactName.Location = New System.Drawing.Point(108, 40)
        Me.txtContactName.Name = "txtContactName"
        Me.txtContactName.MaxLength = 32
        Me.txtContactName.Size = New System.Drawing.Size(300, 20)
        Me.txtContactName.TabIndex = 1
        '
        'lblStreetAddress1
        '
        Me.lblStreetAddress1.Location = New System.Drawing.Point(12, 71)
        Me.lblStreetAddress1.Name = "lblStreetAddress1"
        Me.lblStreetAddress1.Size = New System.Drawing.Size(90, 20)
        Me.lblStreetAddress1.Text = "Address"
        '
        'txtStreetAddress1
        '
        Me.txtStreetAddress1.Location = New System.Drawing.Point(108, 68)
        Me.txtStreetAddress1.Name = "txtStreetAddress1"
        Me.txtStreetAddress1.MaxLength = 32
        Me.txtStreetAddress1.Size = New System.Drawing.Size(300, 20)
        Me.txtStreetAddress1.TabIndex = 2
        '
        'lblStreetAddress2
        '
        Me.lblStreetAddress2.Location = New System.Drawing.Point(12, 99)
        Me.lblStreetAddress2.Name = "lblStreetAddress2"
        Me.lblStreetAddress2.Size = New System.Drawing.Size(90, 20)
        Me.lblStreetAddress2.Text = ""
        '
        'txtStreetAddress2
        '
        Me.txtStreetAddress2.Location = New System.Drawing.Point(108, 96)
        Me.txtStreetAddress2.Name = "txtStreetAddress2"
        Me.txtStreetAddress2.MaxLength = 32
        Me.txtStreetAddress2.Size = New System.Drawing.Size(300, 20)
        Me.txtStreetAddress2.TabIndex = 3
        '
        'lblCity
        '
        Me.lblCity.Location = New System.Drawing.Point(12, 127)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(90, 20)
        Me.lblCity.Text = "City"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(108, 124)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.MaxLength = 32
        Me.txtCity.Size = New System.Drawing.Size(300, 20)
        Me.txtCity.TabIndex = 4
        '
        'lblState
        '
        Me.lblState.Location = New System.Drawing.Point(12, 155)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(90, 20)
        Me.lblState.Text = "State"
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(108, 152)
        Me.txtState.Name = "txtState"
        Me.txtState.MaxLength = 32
        Me.txtState.Size = New System.Drawing.Size(300, 20)
        Me.txtState.TabIndex = 5
        '
        'lblCountry
        '
        Me.lblCountry.Location = New System.Drawing.Point(12, 183)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(90, 20)
        Me.lblCountry.Text = "Country"
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(108, 180)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.MaxLength = 32
        Me.txtCountry.Size = New System.Drawing.Size(300, 20)
        Me.txtCountry.TabIndex = 6
        '
        'lblCode
        '
        Me.lblCode.Location = New System.Drawing.Point(12, 211)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(90, 20)
        Me.lblCode.Text = "Postal Code"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(108, 208)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.MaxLength = 32
        Me.txtCode.Size = New System.Drawing.Size(300, 20)
        Me.txtCode.TabIndex = 7
        '
        'lblTelephone
        '
        Me.lblTelephone.Location = New System.Drawing.Point(12, 239)
        Me.lblTelephone.Name = "lblTelephone"
        Me.lblTelephone.Size = New System.Drawing.Size(90, 20)
        Me.lblTelephone.Text = "Telephone"
        '
        'txtTelephone
        '
        Me.txtTelephone.Location = New System.Drawing.Point(108, 236)
        Me.txtTelephone.Name = "txtTelephone"
        Me.txtTelephone.MaxLength = 32
        Me.txtTelephone.Size = New System.Drawing.Size(300, 20)
        Me.txtTelephone.TabIndex = 8
        '
        'lblFax
        '
        Me.lblFax.Location = New System.Drawing.Point(12, 267)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(90, 20)
        Me.lblFax.Text = "Fax"
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(108, 264)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.MaxLength = 32
        Me.txtFax.Size = New System.Drawing.Size(300, 20)
        Me.txtFax.TabIndex = 9
        '
        'lblNotes
        '
        Me.lblNotes.Location = New System.Drawing.Point(12, 295)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(90, 20)
        Me.lblNotes.Text = "Notes"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(108, 292)
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.MaxLength = 128
        Me.txtNotes.Size = New System.Drawing.Size(300, 20)
        Me.txtNotes.TabIndex = 10
        '
        'btnCreate
        '
        Me.btnCreate.Location = New System.Drawing.Point(226, 328)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(86, 29)
        Me.btnCreate.TabIndex = 11
        Me.btnCreate.Text = "Create"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(322, 328)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 29)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        '
        'frmCustomer
        '
        Me.AcceptButton = Me.btnCreate
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(422, 369)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.txtOrganizationName)
        Me.Controls.Add(Me.lblOrganizationName)
        Me.Controls.Add(Me.txtContactName)
        Me.Controls.Add(Me.lblContactName)
        Me.Controls.Add(Me.txtStreetAddress1)
        Me.Controls.Add(Me.lblStreetAddress1)
        Me.Controls.Add(Me.txtStreetAddress2)
        Me.Controls.Add(Me.lblStreetAddress2)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.lblCity)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.txtCountry)
        Me.Controls.Add(Me.lblCountry)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.txtTelephone)
        Me.Controls.Add(Me.lblTelephone)
        Me.Controls.Add(Me.txtFax)
        Me.Controls.Add(Me.lblFax)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.lblNotes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCustomer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Customer"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
