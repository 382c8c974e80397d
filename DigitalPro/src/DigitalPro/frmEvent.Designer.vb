Namespace DigitalPro
Partial Friend Class frmEvent
    Inherits DevExpress.XtraEditors.XtraForm

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lstImages As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbEventType As System.Windows.Forms.ComboBox
    Friend WithEvents btnCreate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtEventName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtEventDescription As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtRights As System.Windows.Forms.TextBox
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents dateEvent As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lookOrganizationDB As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnCustomer As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstImages = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbEventType = New System.Windows.Forms.ComboBox
        Me.btnCreate = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.txtEventName = New DevExpress.XtraEditors.TextEdit
        Me.txtEventDescription = New DevExpress.XtraEditors.TextEdit
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New DevExpress.XtraEditors.GroupControl
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.txtRights = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.dateEvent = New System.Windows.Forms.DateTimePicker
        Me.Label7 = New System.Windows.Forms.Label
        Me.lookOrganizationDB = New DevExpress.XtraEditors.LookUpEdit
        Me.Label8 = New System.Windows.Forms.Label
        Me.btnCustomer = New DevExpress.XtraEditors.SimpleButton
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        CType(Me.txtEventName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEventDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.lookOrganizationDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstImages
        '
        Me.lstImages.ItemHeight = 16
        Me.lstImages.Location = New System.Drawing.Point(19, 39)
        Me.lstImages.Name = "lstImages"
        Me.lstImages.Size = New System.Drawing.Size(192, 340)
        Me.lstImages.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(29, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(173, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Selected Images:"
        '
        'cmbEventType
        '
        Me.cmbEventType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEventType.Items.AddRange(New Object() {"Sale", "Printed", "Proofed", "Delivered to Client", "Sent to Editor", "Returned", "Other"})
        Me.cmbEventType.Location = New System.Drawing.Point(240, 109)
        Me.cmbEventType.Name = "cmbEventType"
        Me.cmbEventType.Size = New System.Drawing.Size(154, 24)
        Me.cmbEventType.TabIndex = 4
        '
        'btnCreate
        '
        Me.btnCreate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCreate.Location = New System.Drawing.Point(634, 39)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(90, 28)
        Me.btnCreate.TabIndex = 3
        Me.btnCreate.Text = "Create"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(634, 89)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 29)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'txtEventName
        '
        Me.txtEventName.Location = New System.Drawing.Point(240, 39)
        Me.txtEventName.Name = "txtEventName"
        Me.txtEventName.Size = New System.Drawing.Size(154, 22)
        Me.txtEventName.TabIndex = 2
        '
        'txtEventDescription
        '
        Me.txtEventDescription.Location = New System.Drawing.Point(422, 109)
        Me.txtEventDescription.Name = "txtEventDescription"
        Me.txtEventDescription.Size = New System.Drawing.Size(192, 22)
        Me.txtEventDescription.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(422, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(173, 19)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Event/Log Description:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(240, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(173, 19)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Event/Log Type:"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(240, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(173, 20)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Event/Log Name:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtValue)
        Me.GroupBox1.Controls.Add(Me.txtRights)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(240, 226)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(346, 128)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.Text = "Sale Information:"
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(96, 79)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(154, 22)
        Me.txtValue.TabIndex = 3
        Me.txtValue.Text = ""
        '
        'txtRights
        '
        Me.txtRights.Location = New System.Drawing.Point(96, 30)
        Me.txtRights.Name = "txtRights"
        Me.txtRights.Size = New System.Drawing.Size(154, 22)
        Me.txtRights.TabIndex = 1
        Me.txtRights.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(19, 79)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 19)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Value:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(19, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 19)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Rights:"
        '
        'dateEvent
        '
        Me.dateEvent.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dateEvent.Location = New System.Drawing.Point(422, 39)
        Me.dateEvent.MaxDate = New Date(2099, 12, 13, 0, 0, 0, 0)
        Me.dateEvent.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.dateEvent.Name = "dateEvent"
        Me.dateEvent.Size = New System.Drawing.Size(125, 22)
        Me.dateEvent.TabIndex = 11
        Me.dateEvent.Value = New Date(2003, 7, 28, 0, 0, 0, 0)
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(422, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(116, 20)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Date:"
        '
        'lookOrganizationDB
        '
        Me.lookOrganizationDB.CausesValidation = False
        Me.lookOrganizationDB.Location = New System.Drawing.Point(240, 177)
        Me.lookOrganizationDB.Name = "lookOrganizationDB"
        Me.lookOrganizationDB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lookOrganizationDB.Properties.NullText = "<type to find customer>"
        Me.lookOrganizationDB.Properties.PopupWidth = 280
        Me.lookOrganizationDB.Size = New System.Drawing.Size(278, 22)
        Me.lookOrganizationDB.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(240, 147)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(173, 20)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Customer:"
        '
        'btnCustomer
        '
        Me.btnCustomer.Location = New System.Drawing.Point(547, 177)
        Me.btnCustomer.Name = "btnCustomer"
        Me.btnCustomer.Size = New System.Drawing.Size(141, 36)
        Me.btnCustomer.TabIndex = 13
        Me.btnCustomer.Text = "Add/Edit Customer..."
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(632, 247)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(88, 29)
        Me.btnHelp.TabIndex = 24
        Me.btnHelp.Text = "Help"
        '
        'frmEvent
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.ClientSize = New System.Drawing.Size(744, 438)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCustomer)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lookOrganizationDB)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.dateEvent)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtEventDescription)
        Me.Controls.Add(Me.txtEventName)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.cmbEventType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstImages)
        Me.Name = "frmEvent"
        Me.Text = "Log an Event for Selected Images"
        CType(Me.txtEventName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEventDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.lookOrganizationDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
