Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System
Namespace DigitalPro
    Partial Friend Class frmAbout
        Inherits DevExpress.XtraEditors.XtraForm
        Private components As System.ComponentModel.IContainer
        Public ToolTip1 As System.Windows.Forms.ToolTip
        'Form overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(Disposing)
        End Sub
        Public WithEvents picLogo As System.Windows.Forms.PictureBox
        Public WithEvents btnLicense As DevExpress.XtraEditors.SimpleButton
        Public WithEvents picIcon As System.Windows.Forms.PictureBox
        Public WithEvents cmdOK As DevExpress.XtraEditors.SimpleButton
        Public WithEvents cmdSysInfo As DevExpress.XtraEditors.SimpleButton
        Public WithEvents lblCompanyProduct As System.Windows.Forms.Label
        Public WithEvents lblSerialNumber As System.Windows.Forms.Label
        Public WithEvents lblLicensee As System.Windows.Forms.Label
        Public WithEvents lblDescription As System.Windows.Forms.Label
        Public WithEvents lblTitle As System.Windows.Forms.Label
        Public WithEvents _Line1_1 As System.Windows.Forms.Label
        Public WithEvents _Line1_0 As System.Windows.Forms.Label
        Public WithEvents lblVersion As System.Windows.Forms.Label
        Public WithEvents lblDisclaimer As System.Windows.Forms.Label
        Public WithEvents Line1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.
        'Do not modify it using the code editor.
        Friend WithEvents btnCredits As DevExpress.XtraEditors.SimpleButton
        Public WithEvents lblDistributor As System.Windows.Forms.Label
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
            Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
            Me.picLogo = New System.Windows.Forms.PictureBox
            Me.btnLicense = New DevExpress.XtraEditors.SimpleButton
            Me.picIcon = New System.Windows.Forms.PictureBox
            Me.cmdOK = New DevExpress.XtraEditors.SimpleButton
            Me.cmdSysInfo = New DevExpress.XtraEditors.SimpleButton
            Me.lblCompanyProduct = New System.Windows.Forms.Label
            Me.lblSerialNumber = New System.Windows.Forms.Label
            Me.lblLicensee = New System.Windows.Forms.Label
            Me.lblDescription = New System.Windows.Forms.Label
            Me.lblTitle = New System.Windows.Forms.Label
            Me._Line1_1 = New System.Windows.Forms.Label
            Me._Line1_0 = New System.Windows.Forms.Label
            Me.lblVersion = New System.Windows.Forms.Label
            Me.lblDisclaimer = New System.Windows.Forms.Label
            Me.Line1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
            Me.btnCredits = New DevExpress.XtraEditors.SimpleButton
            Me.lblDistributor = New System.Windows.Forms.Label
            CType(Me.Line1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'picLogo
            '
            Me.picLogo.BackColor = System.Drawing.SystemColors.Control
            Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.picLogo.Cursor = System.Windows.Forms.Cursors.Default
            Me.picLogo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.picLogo.ForeColor = System.Drawing.SystemColors.ControlText
            Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
            Me.picLogo.Location = New System.Drawing.Point(145, 14)
            Me.picLogo.Name = "picLogo"
            Me.picLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.picLogo.Size = New System.Drawing.Size(499, 124)
            Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
            Me.picLogo.TabIndex = 10
            Me.picLogo.TabStop = False
            '
            'btnLicense
            '
            Me.btnLicense.Appearance.BackColor = System.Drawing.Color.LightSkyBlue
            Me.btnLicense.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.btnLicense.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
            Me.btnLicense.Appearance.Options.UseBackColor = True
            Me.btnLicense.Appearance.Options.UseFont = True
            Me.btnLicense.Appearance.Options.UseForeColor = True
            Me.btnLicense.Cursor = System.Windows.Forms.Cursors.Default
            Me.btnLicense.Location = New System.Drawing.Point(517, 202)
            Me.btnLicense.Name = "btnLicense"
            Me.btnLicense.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.btnLicense.Size = New System.Drawing.Size(141, 53)
            Me.btnLicense.TabIndex = 9
            Me.btnLicense.Text = "License or Upgrade..."
            '
            'picIcon
            '
            Me.picIcon.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.picIcon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.picIcon.Cursor = System.Windows.Forms.Cursors.Default
            Me.picIcon.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.picIcon.ForeColor = System.Drawing.SystemColors.ControlText
            Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
            Me.picIcon.Location = New System.Drawing.Point(40, 14)
            Me.picIcon.Name = "picIcon"
            Me.picIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.picIcon.Size = New System.Drawing.Size(32, 32)
            Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
            Me.picIcon.TabIndex = 2
            Me.picIcon.TabStop = False
            '
            'cmdOK
            '
            Me.cmdOK.Appearance.BackColor = System.Drawing.Color.LightSkyBlue
            Me.cmdOK.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdOK.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
            Me.cmdOK.Appearance.Options.UseBackColor = True
            Me.cmdOK.Appearance.Options.UseFont = True
            Me.cmdOK.Appearance.Options.UseForeColor = True
            Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
            Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.cmdOK.Location = New System.Drawing.Point(517, 335)
            Me.cmdOK.Name = "cmdOK"
            Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.cmdOK.Size = New System.Drawing.Size(141, 39)
            Me.cmdOK.TabIndex = 0
            Me.cmdOK.Tag = "1070"
            Me.cmdOK.Text = "Close"
            '
            'cmdSysInfo
            '
            Me.cmdSysInfo.Appearance.BackColor = System.Drawing.Color.LightSkyBlue
            Me.cmdSysInfo.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdSysInfo.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
            Me.cmdSysInfo.Appearance.Options.UseBackColor = True
            Me.cmdSysInfo.Appearance.Options.UseFont = True
            Me.cmdSysInfo.Appearance.Options.UseForeColor = True
            Me.cmdSysInfo.Cursor = System.Windows.Forms.Cursors.Default
            Me.cmdSysInfo.Location = New System.Drawing.Point(517, 385)
            Me.cmdSysInfo.Name = "cmdSysInfo"
            Me.cmdSysInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.cmdSysInfo.Size = New System.Drawing.Size(141, 40)
            Me.cmdSysInfo.TabIndex = 1
            Me.cmdSysInfo.Tag = "1069"
            Me.cmdSysInfo.Text = "&System Info..."
            '
            'lblCompanyProduct
            '
            Me.lblCompanyProduct.AutoSize = True
            Me.lblCompanyProduct.BackColor = System.Drawing.Color.Transparent
            Me.lblCompanyProduct.Cursor = System.Windows.Forms.Cursors.Default
            Me.lblCompanyProduct.Font = New System.Drawing.Font("Arial", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblCompanyProduct.ForeColor = System.Drawing.SystemColors.ControlText
            Me.lblCompanyProduct.Location = New System.Drawing.Point(302, 148)
            Me.lblCompanyProduct.Name = "lblCompanyProduct"
            Me.lblCompanyProduct.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.lblCompanyProduct.Size = New System.Drawing.Size(269, 30)
            Me.lblCompanyProduct.TabIndex = 11
            Me.lblCompanyProduct.Text = "from Northwind Imaging Company"
            '
            'lblSerialNumber
            '
            Me.lblSerialNumber.BackColor = System.Drawing.Color.Transparent
            Me.lblSerialNumber.Cursor = System.Windows.Forms.Cursors.Default
            Me.lblSerialNumber.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblSerialNumber.ForeColor = System.Drawing.SystemColors.ControlText
            Me.lblSerialNumber.Location = New System.Drawing.Point(72, 298)
            Me.lblSerialNumber.Name = "lblSerialNumber"
            Me.lblSerialNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.lblSerialNumber.Size = New System.Drawing.Size(424, 22)
            Me.lblSerialNumber.TabIndex = 8
            Me.lblSerialNumber.Text = "Serial Number"
            Me.lblSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'lblLicensee
            '
            Me.lblLicensee.BackColor = System.Drawing.Color.Transparent
            Me.lblLicensee.Cursor = System.Windows.Forms.Cursors.Default
            Me.lblLicensee.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblLicensee.ForeColor = System.Drawing.SystemColors.ControlText
            Me.lblLicensee.Location = New System.Drawing.Point(155, 246)
            Me.lblLicensee.Name = "lblLicensee"
            Me.lblLicensee.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.lblLicensee.Size = New System.Drawing.Size(356, 18)
            Me.lblLicensee.TabIndex = 7
            Me.lblLicensee.Text = "Licensed to:"
            '
            'lblDescription
            '
            Me.lblDescription.BackColor = System.Drawing.Color.Transparent
            Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
            Me.lblDescription.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblDescription.ForeColor = System.Drawing.Color.Black
            Me.lblDescription.Location = New System.Drawing.Point(155, 206)
            Me.lblDescription.Name = "lblDescription"
            Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.lblDescription.Size = New System.Drawing.Size(347, 38)
            Me.lblDescription.TabIndex = 6
            Me.lblDescription.Tag = "1074"
            Me.lblDescription.Text = "App Description"
            '
            'lblTitle
            '
            Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
            Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
            Me.lblTitle.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblTitle.ForeColor = System.Drawing.Color.Black
            Me.lblTitle.Location = New System.Drawing.Point(210, 27)
            Me.lblTitle.Name = "lblTitle"
            Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.lblTitle.Size = New System.Drawing.Size(379, 53)
            Me.lblTitle.TabIndex = 5
            Me.lblTitle.Tag = "1073"
            Me.lblTitle.Text = "Application Title"
            Me.lblTitle.Visible = False
            '
            '_Line1_1
            '
            Me._Line1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
            Me.Line1.SetIndex(Me._Line1_1, CType(1, Short))
            Me._Line1_1.Location = New System.Drawing.Point(52, 329)
            Me._Line1_1.Name = "_Line1_1"
            Me._Line1_1.Size = New System.Drawing.Size(595, 1)
            Me._Line1_1.TabIndex = 12
            '
            '_Line1_0
            '
            Me._Line1_0.BackColor = System.Drawing.Color.White
            Me.Line1.SetIndex(Me._Line1_0, CType(0, Short))
            Me._Line1_0.Location = New System.Drawing.Point(61, 329)
            Me._Line1_0.Name = "_Line1_0"
            Me._Line1_0.Size = New System.Drawing.Size(595, 1)
            Me._Line1_0.TabIndex = 13
            '
            'lblVersion
            '
            Me.lblVersion.BackColor = System.Drawing.Color.Transparent
            Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
            Me.lblVersion.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
            Me.lblVersion.Location = New System.Drawing.Point(44, 161)
            Me.lblVersion.Name = "lblVersion"
            Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.lblVersion.Size = New System.Drawing.Size(237, 25)
            Me.lblVersion.TabIndex = 4
            Me.lblVersion.Tag = "1072"
            Me.lblVersion.Text = "Version"
            Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'lblDisclaimer
            '
            Me.lblDisclaimer.BackColor = System.Drawing.Color.Transparent
            Me.lblDisclaimer.Cursor = System.Windows.Forms.Cursors.Default
            Me.lblDisclaimer.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblDisclaimer.ForeColor = System.Drawing.Color.Black
            Me.lblDisclaimer.Location = New System.Drawing.Point(145, 344)
            Me.lblDisclaimer.Name = "lblDisclaimer"
            Me.lblDisclaimer.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.lblDisclaimer.Size = New System.Drawing.Size(346, 80)
            Me.lblDisclaimer.TabIndex = 3
            Me.lblDisclaimer.Tag = "1071"
            '
            'btnCredits
            '
            Me.btnCredits.Appearance.BackColor = System.Drawing.Color.LightSkyBlue
            Me.btnCredits.Appearance.Options.UseBackColor = True
            Me.btnCredits.Location = New System.Drawing.Point(517, 272)
            Me.btnCredits.Name = "btnCredits"
            Me.btnCredits.Size = New System.Drawing.Size(141, 26)
            Me.btnCredits.TabIndex = 14
            Me.btnCredits.Text = "Credits..."
            '
            'lblDistributor
            '
            Me.lblDistributor.BackColor = System.Drawing.Color.Transparent
            Me.lblDistributor.Cursor = System.Windows.Forms.Cursors.Default
            Me.lblDistributor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblDistributor.ForeColor = System.Drawing.SystemColors.ControlText
            Me.lblDistributor.Location = New System.Drawing.Point(240, 272)
            Me.lblDistributor.Name = "lblDistributor"
            Me.lblDistributor.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.lblDistributor.Size = New System.Drawing.Size(256, 18)
            Me.lblDistributor.TabIndex = 15
            '
            'frmAbout
            '
            Me.AcceptButton = Me.cmdOK
            Me.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Appearance.Options.UseFont = True
            Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
            Me.AutoScroll = True
            Me.CancelButton = Me.cmdOK
            Me.ClientSize = New System.Drawing.Size(691, 450)
            Me.Controls.Add(Me.lblDistributor)
            Me.Controls.Add(Me.btnCredits)
            Me.Controls.Add(Me.picLogo)
            Me.Controls.Add(Me.btnLicense)
            Me.Controls.Add(Me.picIcon)
            Me.Controls.Add(Me.cmdOK)
            Me.Controls.Add(Me.cmdSysInfo)
            Me.Controls.Add(Me.lblCompanyProduct)
            Me.Controls.Add(Me.lblSerialNumber)
            Me.Controls.Add(Me.lblLicensee)
            Me.Controls.Add(Me.lblDescription)
            Me.Controls.Add(Me.lblTitle)
            Me.Controls.Add(Me._Line1_1)
            Me.Controls.Add(Me._Line1_0)
            Me.Controls.Add(Me.lblVersion)
            Me.Controls.Add(Me.lblDisclaimer)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.Location = New System.Drawing.Point(4, 23)
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmAbout"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Tag = "1068"
            Me.Text = "About Digital_Pro"
            CType(Me.Line1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub
    End Class
End Namespace
