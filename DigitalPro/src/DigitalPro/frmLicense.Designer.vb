Namespace DigitalPro
Partial Class frmLicense
#Region "Windows Form Designer generated code "
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtUserName As System.Windows.Forms.TextBox
	Public WithEvents _txtSN_0 As System.Windows.Forms.TextBox
	Public WithEvents _txtSN_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtSN_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtSN_3 As System.Windows.Forms.TextBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As DevExpress.XtraEditors.GroupControl
	Public WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
	Public WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
	Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents txtSN As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
	Public WithEvents btnBuy As DevExpress.XtraEditors.SimpleButton
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame1 = New DevExpress.XtraEditors.GroupControl
		Me.txtUserName = New System.Windows.Forms.TextBox
		Me._txtSN_0 = New System.Windows.Forms.TextBox
		Me._txtSN_1 = New System.Windows.Forms.TextBox
		Me._txtSN_2 = New System.Windows.Forms.TextBox
		Me._txtSN_3 = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me._Label1_0 = New System.Windows.Forms.Label
		Me._Label1_1 = New System.Windows.Forms.Label
		Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
		Me.btnOkay = New DevExpress.XtraEditors.SimpleButton
		Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.txtSN = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(components)
		Me.btnBuy = New DevExpress.XtraEditors.SimpleButton
		CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame1.SuspendLayout()
		CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtSN, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.Frame1.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Appearance.Options.UseBackColor = True
		Me.Frame1.Appearance.Options.UseForeColor = True
		Me.Frame1.Controls.Add(txtUserName)
		Me.Frame1.Controls.Add(_txtSN_0)
		Me.Frame1.Controls.Add(_txtSN_1)
		Me.Frame1.Controls.Add(_txtSN_2)
		Me.Frame1.Controls.Add(_txtSN_3)
		Me.Frame1.Controls.Add(Label3)
		Me.Frame1.Controls.Add(Label2)
		Me.Frame1.Controls.Add(_Label1_0)
		Me.Frame1.Controls.Add(_Label1_1)
		Me.Frame1.Location = New System.Drawing.Point(10, 10)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(462, 230)
		Me.Frame1.TabIndex = 7
		Me.Frame1.Text = "User license information"
		Me.txtUserName.AcceptsReturn = True
		Me.txtUserName.AutoSize = False
		Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
		Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtUserName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtUserName.Location = New System.Drawing.Point(154, 73)
		Me.txtUserName.MaxLength = 0
		Me.txtUserName.Name = "txtUserName"
		Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtUserName.Size = New System.Drawing.Size(288, 33)
		Me.txtUserName.TabIndex = 0
		Me.txtUserName.Text = ""
		Me._txtSN_0.AcceptsReturn = True
		Me._txtSN_0.AutoSize = False
		Me._txtSN_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtSN_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtSN_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtSN_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSN.SetIndex(Me._txtSN_0, CType(0, Short))
		Me._txtSN_0.Location = New System.Drawing.Point(154, 114)
		Me._txtSN_0.MaxLength = 128
		Me._txtSN_0.Name = "_txtSN_0"
		Me._txtSN_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtSN_0.Size = New System.Drawing.Size(288, 34)
		Me._txtSN_0.TabIndex = 1
		Me._txtSN_0.Text = ""
		Me._txtSN_1.AcceptsReturn = True
		Me._txtSN_1.AutoSize = False
		Me._txtSN_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtSN_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtSN_1.Enabled = False
		Me._txtSN_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtSN_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSN.SetIndex(Me._txtSN_1, CType(1, Short))
		Me._txtSN_1.Location = New System.Drawing.Point(224, 249)
		Me._txtSN_1.MaxLength = 3
		Me._txtSN_1.Name = "_txtSN_1"
		Me._txtSN_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtSN_1.Size = New System.Drawing.Size(63, 32)
		Me._txtSN_1.TabIndex = 2
		Me._txtSN_1.Text = ""
		Me._txtSN_1.Visible = False
		Me._txtSN_2.AcceptsReturn = True
		Me._txtSN_2.AutoSize = False
		Me._txtSN_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtSN_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtSN_2.Enabled = False
		Me._txtSN_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtSN_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSN.SetIndex(Me._txtSN_2, CType(2, Short))
		Me._txtSN_2.Location = New System.Drawing.Point(296, 249)
		Me._txtSN_2.MaxLength = 8
		Me._txtSN_2.Name = "_txtSN_2"
		Me._txtSN_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtSN_2.Size = New System.Drawing.Size(104, 32)
		Me._txtSN_2.TabIndex = 3
		Me._txtSN_2.Text = ""
		Me._txtSN_2.Visible = False
		Me._txtSN_3.AcceptsReturn = True
		Me._txtSN_3.AutoSize = False
		Me._txtSN_3.BackColor = System.Drawing.SystemColors.Window
		Me._txtSN_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtSN_3.Enabled = False
		Me._txtSN_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtSN_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSN.SetIndex(Me._txtSN_3, CType(3, Short))
		Me._txtSN_3.Location = New System.Drawing.Point(408, 249)
		Me._txtSN_3.MaxLength = 2
		Me._txtSN_3.Name = "_txtSN_3"
		Me._txtSN_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtSN_3.Size = New System.Drawing.Size(32, 32)
		Me._txtSN_3.TabIndex = 4
		Me._txtSN_3.Text = ""
		Me._txtSN_3.Visible = False
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(31, 31)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(411, 33)
		Me.Label3.TabIndex = 11
		Me.Label3.Text = "Current User Name and Serial Number:"
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(41, 169)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(401, 55)
		Me.Label2.TabIndex = 10
		Me.Label2.Text = "Enter the new User Name and Serial Number exactly as you received them when you " & _
		"received your license. If you do not have a serial number, please purchase one b" & _
		"efore continuing."
		Me._Label1_0.BackColor = System.Drawing.Color.Transparent
		Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label1_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.SetIndex(Me._Label1_0, CType(0, Short))
		Me._Label1_0.Location = New System.Drawing.Point(10, 73)
		Me._Label1_0.Name = "_Label1_0"
		Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label1_0.Size = New System.Drawing.Size(124, 23)
		Me._Label1_0.TabIndex = 9
		Me._Label1_0.Text = "User Name:"
		Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._Label1_1.BackColor = System.Drawing.Color.Transparent
		Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label1_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.SetIndex(Me._Label1_1, CType(1, Short))
		Me._Label1_1.Location = New System.Drawing.Point(10, 114)
		Me._Label1_1.Name = "_Label1_1"
		Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label1_1.Size = New System.Drawing.Size(124, 24)
		Me._Label1_1.TabIndex = 8
		Me._Label1_1.Text = "Serial Number:"
		Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.btnCancel.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCancel.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Appearance.Options.UseFont = True
		Me.btnCancel.Appearance.Options.UseForeColor = True
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(492, 52)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(113, 33)
		Me.btnCancel.TabIndex = 6
		Me.btnCancel.Text = "Cancel"
		Me.btnOkay.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnOkay.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnOkay.Appearance.Options.UseFont = True
		Me.btnOkay.Appearance.Options.UseForeColor = True
		Me.btnOkay.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnOkay.Location = New System.Drawing.Point(492, 10)
		Me.btnOkay.Name = "btnOkay"
		Me.btnOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnOkay.Size = New System.Drawing.Size(113, 33)
		Me.btnOkay.TabIndex = 5
		Me.btnOkay.Text = "Okay"
		Me.btnBuy.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnBuy.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnBuy.Appearance.Options.UseFont = True
		Me.btnBuy.Appearance.Options.UseForeColor = True
		Me.btnBuy.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnBuy.Location = New System.Drawing.Point(490, 148)
		Me.btnBuy.Name = "btnBuy"
		Me.btnBuy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnBuy.Size = New System.Drawing.Size(112, 33)
		Me.btnBuy.TabIndex = 8
		Me.btnBuy.Text = "Buy"
		Me.AcceptButton = Me.btnOkay
		Me.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Appearance.Options.UseBackColor = True
		Me.Appearance.Options.UseFont = True
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(622, 256)
		Me.Controls.Add(btnBuy)
		Me.Controls.Add(Frame1)
		Me.Controls.Add(btnCancel)
		Me.Controls.Add(btnOkay)
		Me.Location = New System.Drawing.Point(4, 23)
		Me.Name = "frmLicense"
		Me.Text = "DigitalPro: License Information"
		CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame1.ResumeLayout(False)
		CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtSN, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
#End Region
	
End Class
End Namespace
