Imports Microsoft
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime
Imports Microsoft.Win32
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Namespace DigitalPro
Partial Friend Class frmSplash
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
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
	Public WithEvents ctlTimer As System.Windows.Forms.Timer
    Public WithEvents cmdDemo As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnSerialNumber As DevExpress.XtraEditors.SimpleButton
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents btnBuy As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lblDaysLeft As System.Windows.Forms.Label
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents lblLicenseTo As System.Windows.Forms.Label
    Public WithEvents lblCompanyProduct As System.Windows.Forms.Label
    Public WithEvents lblPlatform As System.Windows.Forms.Label
    Public WithEvents lblVersion As System.Windows.Forms.Label
    Public WithEvents lblCompany As System.Windows.Forms.Label
    Public WithEvents lblCopyright As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSplash))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctlTimer = New System.Windows.Forms.Timer(Me.components)
        Me.cmdDemo = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSerialNumber = New DevExpress.XtraEditors.SimpleButton()
        Me.btnBuy = New DevExpress.XtraEditors.SimpleButton()
        Me.lblDaysLeft = New System.Windows.Forms.Label()
        Me._Label1_1 = New System.Windows.Forms.Label()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.lblLicenseTo = New System.Windows.Forms.Label()
        Me.lblCompanyProduct = New System.Windows.Forms.Label()
        Me.lblPlatform = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.boxMoose = New System.Windows.Forms.PictureBox()
        Me.viewDPLogo = New Atalasoft.Imaging.WinControls.WorkspaceViewer()
        Me.SuspendLayout()
        '
        'ctlTimer
        '
        Me.ctlTimer.Interval = 2000
        '
        'cmdDemo
        '
        Me.cmdDemo.Appearance.BackColor = System.Drawing.SystemColors.Desktop
        Me.cmdDemo.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDemo.Appearance.ForeColor = System.Drawing.Color.Black
        Me.cmdDemo.Appearance.Options.UseBackColor = True
        Me.cmdDemo.Appearance.Options.UseFont = True
        Me.cmdDemo.Appearance.Options.UseForeColor = True
        Me.cmdDemo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDemo.Location = New System.Drawing.Point(48, 325)
        Me.cmdDemo.Name = "cmdDemo"
        Me.cmdDemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDemo.Size = New System.Drawing.Size(160, 48)
        Me.cmdDemo.TabIndex = 29
        Me.cmdDemo.Text = "Try it out..."
        '
        'btnSerialNumber
        '
        Me.btnSerialNumber.Appearance.BackColor = System.Drawing.SystemColors.Desktop
        Me.btnSerialNumber.Appearance.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSerialNumber.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnSerialNumber.Appearance.Options.UseBackColor = True
        Me.btnSerialNumber.Appearance.Options.UseFont = True
        Me.btnSerialNumber.Appearance.Options.UseForeColor = True
        Me.btnSerialNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSerialNumber.Location = New System.Drawing.Point(451, 325)
        Me.btnSerialNumber.Name = "btnSerialNumber"
        Me.btnSerialNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSerialNumber.Size = New System.Drawing.Size(184, 48)
        Me.btnSerialNumber.TabIndex = 28
        Me.btnSerialNumber.Text = "Enter License..."
        '
        'btnBuy
        '
        Me.btnBuy.Appearance.BackColor = System.Drawing.SystemColors.Desktop
        Me.btnBuy.Appearance.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuy.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnBuy.Appearance.Options.UseBackColor = True
        Me.btnBuy.Appearance.Options.UseFont = True
        Me.btnBuy.Appearance.Options.UseForeColor = True
        Me.btnBuy.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBuy.Location = New System.Drawing.Point(230, 325)
        Me.btnBuy.Name = "btnBuy"
        Me.btnBuy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBuy.Size = New System.Drawing.Size(203, 48)
        Me.btnBuy.TabIndex = 27
        Me.btnBuy.Text = "Purchase..."
        '
        'lblDaysLeft
        '
        Me.lblDaysLeft.BackColor = System.Drawing.Color.Transparent
        Me.lblDaysLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDaysLeft.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDaysLeft.ForeColor = System.Drawing.Color.White
        Me.lblDaysLeft.Location = New System.Drawing.Point(80, 48)
        Me.lblDaysLeft.Name = "lblDaysLeft"
        Me.lblDaysLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDaysLeft.Size = New System.Drawing.Size(546, 25)
        Me.lblDaysLeft.TabIndex = 26
        Me.lblDaysLeft.Text = "(trial days left)"
        Me.lblDaysLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.Color.Transparent
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._Label1_1.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_1.ForeColor = System.Drawing.Color.MistyRose
        Me._Label1_1.Location = New System.Drawing.Point(336, 443)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(319, 33)
        Me._Label1_1.TabIndex = 24
        Me._Label1_1.Text = "                   -- R. Example Lensman"
        Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.Color.Transparent
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.Color.MistyRose
        Me._Label1_0.Location = New System.Drawing.Point(182, 384)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(476, 55)
        Me._Label1_0.TabIndex = 23
        Me._Label1_0.Text = """The only time you make money is when you're behind the camera."""
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLicenseTo
        '
        Me.lblLicenseTo.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenseTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicenseTo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenseTo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblLicenseTo.Location = New System.Drawing.Point(14, 17)
        Me.lblLicenseTo.Name = "lblLicenseTo"
        Me.lblLicenseTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicenseTo.Size = New System.Drawing.Size(684, 24)
        Me.lblLicenseTo.TabIndex = 17
        Me.lblLicenseTo.Text = "Licensed To"
        Me.lblLicenseTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCompanyProduct
        '
        Me.lblCompanyProduct.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblCompanyProduct.AutoSize = True
        Me.lblCompanyProduct.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyProduct.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompanyProduct.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyProduct.ForeColor = System.Drawing.Color.White
        Me.lblCompanyProduct.Location = New System.Drawing.Point(80, 281)
        Me.lblCompanyProduct.Name = "lblCompanyProduct"
        Me.lblCompanyProduct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompanyProduct.Size = New System.Drawing.Size(304, 23)
        Me.lblCompanyProduct.TabIndex = 22
        Me.lblCompanyProduct.Text = "-- Jane Example, Example Imaging LLC"
        Me.lblCompanyProduct.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlatform
        '
        Me.lblPlatform.AutoSize = True
        Me.lblPlatform.BackColor = System.Drawing.Color.Transparent
        Me.lblPlatform.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPlatform.Font = New System.Drawing.Font("Arial", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlatform.ForeColor = System.Drawing.Color.MistyRose
        Me.lblPlatform.Location = New System.Drawing.Point(40, 384)
        Me.lblPlatform.Name = "lblPlatform"
        Me.lblPlatform.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlatform.Size = New System.Drawing.Size(112, 30)
        Me.lblPlatform.TabIndex = 21
        Me.lblPlatform.Text = "Windows"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.MistyRose
        Me.lblVersion.Location = New System.Drawing.Point(40, 416)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVersion.Size = New System.Drawing.Size(143, 26)
        Me.lblVersion.TabIndex = 20
        Me.lblVersion.Text = "(version here)"
        '
        'lblCompany
        '
        Me.lblCompany.BackColor = System.Drawing.Color.Transparent
        Me.lblCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompany.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.ForeColor = System.Drawing.Color.MistyRose
        Me.lblCompany.Location = New System.Drawing.Point(16, 473)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompany.Size = New System.Drawing.Size(314, 19)
        Me.lblCompany.TabIndex = 19
        Me.lblCompany.Text = "Example Imaging LLC. 2000-2007"
        '
        'lblCopyright
        '
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyright.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.ForeColor = System.Drawing.Color.MistyRose
        Me.lblCopyright.Location = New System.Drawing.Point(16, 448)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyright.Size = New System.Drawing.Size(314, 18)
        Me.lblCopyright.TabIndex = 18
        Me.lblCopyright.Text = "Copyright.  All right reserved."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.GhostWhite
        Me.Label3.Location = New System.Drawing.Point(29, 246)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(626, 25)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = """Saving you mouse clicks to give you more time for shutter clicks."""
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'boxMoose
        '
        Me.boxMoose.BackColor = System.Drawing.Color.DarkGray
        Me.boxMoose.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.boxMoose.Image = CType(resources.GetObject("boxMoose.Image"), System.Drawing.Image)
        Me.boxMoose.Location = New System.Drawing.Point(672, 394)
        Me.boxMoose.Name = "boxMoose"
        Me.boxMoose.Size = New System.Drawing.Size(77, 86)
        Me.boxMoose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.boxMoose.TabIndex = 33
        Me.boxMoose.TabStop = False
        '
        'viewDPLogo
        '
        Me.viewDPLogo.AntialiasDisplay = CType(1, Atalasoft.Imaging.WinControls.AntialiasDisplayMode)
        Me.viewDPLogo.AutoZoom = CType(2, Atalasoft.Imaging.WinControls.AutoZoomMode)
        Me.viewDPLogo.Centered = True
        Me.viewDPLogo.DisplayProfile = Nothing
        Me.viewDPLogo.Image = CType(resources.GetObject("viewDPLogo.Image"), Atalasoft.Imaging.AtalaImage)
        Me.viewDPLogo.Location = New System.Drawing.Point(184, 96)
        Me.viewDPLogo.Magnifier.BackColor = System.Drawing.Color.White
        Me.viewDPLogo.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.viewDPLogo.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.viewDPLogo.Name = "viewDPLogo"
        Me.viewDPLogo.OutputProfile = Nothing
        Me.viewDPLogo.Selection = Nothing
        Me.viewDPLogo.Size = New System.Drawing.Size(344, 136)
        Me.viewDPLogo.TabIndex = 34
        Me.viewDPLogo.Text = "WorkspaceViewer1"
        Me.viewDPLogo.Zoom = 0.68R
        '
        'frmSplash
        '
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(784, 521)
        Me.ControlBox = False
        Me.Controls.Add(Me.viewDPLogo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblCompanyProduct)
        Me.Controls.Add(Me.lblPlatform)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.boxMoose)
        Me.Controls.Add(Me.cmdDemo)
        Me.Controls.Add(Me.btnSerialNumber)
        Me.Controls.Add(Me.btnBuy)
        Me.Controls.Add(Me.lblDaysLeft)
        Me.Controls.Add(Me._Label1_1)
        Me.Controls.Add(Me._Label1_0)
        Me.Controls.Add(Me.lblLicenseTo)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.lblCopyright)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents boxMoose As System.Windows.Forms.PictureBox
    Friend WithEvents viewDPLogo As Atalasoft.Imaging.WinControls.WorkspaceViewer
#End Region 
End Class
End Namespace
