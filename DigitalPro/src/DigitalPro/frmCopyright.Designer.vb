Namespace DigitalPro
Partial Class frmCopyright
    Inherits DevExpress.XtraEditors.XtraForm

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
	Public WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
	Public WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents grpSubmissionFolder As DevExpress.XtraEditors.GroupControl
	Public WithEvents btnCopyrightForm As DevExpress.XtraEditors.SimpleButton
	Public WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents grpCopyrightSubmission As DevExpress.XtraEditors.GroupControl
	Friend WithEvents dateSubmitSince As DevExpress.XtraEditors.DateEdit
	Friend WithEvents lblDateSince As DevExpress.XtraEditors.LabelControl
	Friend WithEvents spinFileSize As DevExpress.XtraEditors.SpinEdit
	Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
	Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
	Friend WithEvents txtSubmissionName As DevExpress.XtraEditors.TextEdit
	Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnEstimate As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents lblEstimate As DevExpress.XtraEditors.LabelControl
	Friend WithEvents chkLimitImages As DevExpress.XtraEditors.CheckEdit
	Friend WithEvents fileCopyrightSubmission As SkySoftware.FileViewControl.FileView
	Friend WithEvents lblProgress As DevExpress.XtraEditors.LabelControl
	Public WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
	Public WithEvents btnCopyrightShortForm As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCopyright))
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.btnOkay = New DevExpress.XtraEditors.SimpleButton
        Me.grpSubmissionFolder = New DevExpress.XtraEditors.GroupControl
        Me.fileCopyrightSubmission = New SkySoftware.FileViewControl.FileView(Me.components)
        Me.btnCopyrightForm = New DevExpress.XtraEditors.SimpleButton
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton
        Me.grpCopyrightSubmission = New DevExpress.XtraEditors.GroupControl
        Me.chkLimitImages = New DevExpress.XtraEditors.CheckEdit
        Me.lblEstimate = New DevExpress.XtraEditors.LabelControl
        Me.btnEstimate = New DevExpress.XtraEditors.SimpleButton
        Me.txtSubmissionName = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.spinFileSize = New DevExpress.XtraEditors.SpinEdit
        Me.lblDateSince = New DevExpress.XtraEditors.LabelControl
        Me.dateSubmitSince = New DevExpress.XtraEditors.DateEdit
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl
        Me.lblProgress = New DevExpress.XtraEditors.LabelControl
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        Me.btnCopyrightShortForm = New DevExpress.XtraEditors.SimpleButton
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        CType(Me.grpSubmissionFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSubmissionFolder.SuspendLayout()
        CType(Me.grpCopyrightSubmission, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCopyrightSubmission.SuspendLayout()
        CType(Me.chkLimitImages.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubmissionName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinFileSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateSubmitSince.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Appearance.Options.UseFont = True
        Me.btnCancel.Appearance.Options.UseForeColor = True
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(448, 72)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(122, 24)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Close"
        '
        'btnOkay
        '
        Me.btnOkay.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOkay.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOkay.Appearance.Options.UseFont = True
        Me.btnOkay.Appearance.Options.UseForeColor = True
        Me.btnOkay.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOkay.Location = New System.Drawing.Point(448, 17)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOkay.Size = New System.Drawing.Size(122, 41)
        Me.btnOkay.TabIndex = 5
        Me.btnOkay.Text = "Create Submission"
        '
        'grpSubmissionFolder
        '
        Me.grpSubmissionFolder.Controls.Add(Me.fileCopyrightSubmission)
        Me.grpSubmissionFolder.Location = New System.Drawing.Point(16, 256)
        Me.grpSubmissionFolder.Name = "grpSubmissionFolder"
        Me.grpSubmissionFolder.Size = New System.Drawing.Size(408, 213)
        Me.grpSubmissionFolder.TabIndex = 8
        Me.grpSubmissionFolder.Text = "Copyright Submission Folder"
        '
        'fileCopyrightSubmission
        '
        Me.fileCopyrightSubmission.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fileCopyrightSubmission.Location = New System.Drawing.Point(2, 22)
        Me.fileCopyrightSubmission.Name = "fileCopyrightSubmission"
        Me.fileCopyrightSubmission.Size = New System.Drawing.Size(404, 189)
        Me.fileCopyrightSubmission.TabIndex = 0
        Me.fileCopyrightSubmission.Text = "Copyright Upload Files"
        '
        'btnCopyrightForm
        '
        Me.btnCopyrightForm.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyrightForm.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCopyrightForm.Appearance.Options.UseFont = True
        Me.btnCopyrightForm.Appearance.Options.UseForeColor = True
        Me.btnCopyrightForm.Appearance.Options.UseTextOptions = True
        Me.btnCopyrightForm.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btnCopyrightForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCopyrightForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCopyrightForm.Location = New System.Drawing.Point(448, 272)
        Me.btnCopyrightForm.Name = "btnCopyrightForm"
        Me.btnCopyrightForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCopyrightForm.Size = New System.Drawing.Size(122, 56)
        Me.btnCopyrightForm.TabIndex = 9
        Me.btnCopyrightForm.Text = "View Copyright Registration Form"
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SimpleButton1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SimpleButton1.Appearance.Options.UseFont = True
        Me.SimpleButton1.Appearance.Options.UseForeColor = True
        Me.SimpleButton1.Appearance.Options.UseTextOptions = True
        Me.SimpleButton1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.SimpleButton1.Cursor = System.Windows.Forms.Cursors.Default
        Me.SimpleButton1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SimpleButton1.Location = New System.Drawing.Point(448, 392)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SimpleButton1.Size = New System.Drawing.Size(122, 75)
        Me.SimpleButton1.TabIndex = 10
        Me.SimpleButton1.Text = "Online Submission (register with Copyright Office)"
        '
        'grpCopyrightSubmission
        '
        Me.grpCopyrightSubmission.Controls.Add(Me.LabelControl2)
        Me.grpCopyrightSubmission.Controls.Add(Me.chkLimitImages)
        Me.grpCopyrightSubmission.Controls.Add(Me.lblEstimate)
        Me.grpCopyrightSubmission.Controls.Add(Me.btnEstimate)
        Me.grpCopyrightSubmission.Controls.Add(Me.txtSubmissionName)
        Me.grpCopyrightSubmission.Controls.Add(Me.LabelControl3)
        Me.grpCopyrightSubmission.Controls.Add(Me.LabelControl1)
        Me.grpCopyrightSubmission.Controls.Add(Me.spinFileSize)
        Me.grpCopyrightSubmission.Controls.Add(Me.lblDateSince)
        Me.grpCopyrightSubmission.Controls.Add(Me.dateSubmitSince)
        Me.grpCopyrightSubmission.Location = New System.Drawing.Point(16, 17)
        Me.grpCopyrightSubmission.Name = "grpCopyrightSubmission"
        Me.grpCopyrightSubmission.Size = New System.Drawing.Size(408, 222)
        Me.grpCopyrightSubmission.TabIndex = 11
        Me.grpCopyrightSubmission.Text = "Generate Copyright Submission:"
        '
        'chkLimitImages
        '
        Me.chkLimitImages.Location = New System.Drawing.Point(32, 120)
        Me.chkLimitImages.Name = "chkLimitImages"
        Me.chkLimitImages.Properties.Caption = "Limit to my images"
        Me.chkLimitImages.Size = New System.Drawing.Size(352, 21)
        Me.chkLimitImages.TabIndex = 10
        '
        'lblEstimate
        '
        Me.lblEstimate.Location = New System.Drawing.Point(168, 192)
        Me.lblEstimate.Name = "lblEstimate"
        Me.lblEstimate.Size = New System.Drawing.Size(224, 16)
        Me.lblEstimate.TabIndex = 9
        '
        'btnEstimate
        '
        Me.btnEstimate.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEstimate.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEstimate.Appearance.Options.UseFont = True
        Me.btnEstimate.Appearance.Options.UseForeColor = True
        Me.btnEstimate.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnEstimate.Location = New System.Drawing.Point(32, 192)
        Me.btnEstimate.Name = "btnEstimate"
        Me.btnEstimate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnEstimate.Size = New System.Drawing.Size(122, 24)
        Me.btnEstimate.TabIndex = 8
        Me.btnEstimate.Text = "Estimate:"
        '
        'txtSubmissionName
        '
        Me.txtSubmissionName.Location = New System.Drawing.Point(104, 154)
        Me.txtSubmissionName.Name = "txtSubmissionName"
        Me.txtSubmissionName.Size = New System.Drawing.Size(280, 22)
        Me.txtSubmissionName.TabIndex = 6
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Options.UseTextOptions = True
        Me.LabelControl3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelControl3.Location = New System.Drawing.Point(24, 154)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(64, 15)
        Me.LabelControl3.TabIndex = 5
        Me.LabelControl3.Text = "Title:"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Options.UseTextOptions = True
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelControl1.Location = New System.Drawing.Point(136, 77)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(152, 15)
        Me.LabelControl1.TabIndex = 3
        Me.LabelControl1.Text = "Limit ZIP Files to (in MB):"
        '
        'spinFileSize
        '
        Me.spinFileSize.EditValue = New Decimal(New Integer() {5, 0, 0, 0})
        Me.spinFileSize.Location = New System.Drawing.Point(296, 77)
        Me.spinFileSize.Name = "spinFileSize"
        Me.spinFileSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.spinFileSize.Properties.MaxValue = New Decimal(New Integer() {5500, 0, 0, 0})
        Me.spinFileSize.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spinFileSize.Size = New System.Drawing.Size(88, 22)
        Me.spinFileSize.TabIndex = 2
        '
        'lblDateSince
        '
        Me.lblDateSince.Appearance.Options.UseTextOptions = True
        Me.lblDateSince.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lblDateSince.Location = New System.Drawing.Point(120, 34)
        Me.lblDateSince.Name = "lblDateSince"
        Me.lblDateSince.Size = New System.Drawing.Size(168, 15)
        Me.lblDateSince.TabIndex = 1
        Me.lblDateSince.Text = "Limit to Images Taken Since:"
        '
        'dateSubmitSince
        '
        Me.dateSubmitSince.EditValue = Nothing
        Me.dateSubmitSince.Location = New System.Drawing.Point(296, 34)
        Me.dateSubmitSince.Name = "dateSubmitSince"
        Me.dateSubmitSince.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dateSubmitSince.Size = New System.Drawing.Size(88, 22)
        Me.dateSubmitSince.TabIndex = 0
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.lblProgress)
        Me.GroupControl1.Location = New System.Drawing.Point(16, 478)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(560, 60)
        Me.GroupControl1.TabIndex = 12
        Me.GroupControl1.Text = "Submission Progress:"
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(16, 32)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(528, 14)
        Me.lblProgress.TabIndex = 0
        Me.lblProgress.Text = "(Submission Creation Progress)"
        '
        'btnHelp
        '
        Me.btnHelp.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHelp.Appearance.Options.UseFont = True
        Me.btnHelp.Appearance.Options.UseForeColor = True
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnHelp.Location = New System.Drawing.Point(448, 112)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHelp.Size = New System.Drawing.Size(122, 24)
        Me.btnHelp.TabIndex = 13
        Me.btnHelp.Text = "Help..."
        '
        'btnCopyrightShortForm
        '
        Me.btnCopyrightShortForm.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyrightShortForm.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCopyrightShortForm.Appearance.Options.UseFont = True
        Me.btnCopyrightShortForm.Appearance.Options.UseForeColor = True
        Me.btnCopyrightShortForm.Appearance.Options.UseTextOptions = True
        Me.btnCopyrightShortForm.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btnCopyrightShortForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCopyrightShortForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCopyrightShortForm.Location = New System.Drawing.Point(448, 336)
        Me.btnCopyrightShortForm.Name = "btnCopyrightShortForm"
        Me.btnCopyrightShortForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCopyrightShortForm.Size = New System.Drawing.Size(122, 35)
        Me.btnCopyrightShortForm.TabIndex = 14
        Me.btnCopyrightShortForm.Text = "View Short Form"
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Tahoma", 36.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl2.Appearance.ForeColor = System.Drawing.Color.IndianRed
        Me.LabelControl2.Appearance.Options.UseFont = True
        Me.LabelControl2.Appearance.Options.UseForeColor = True
        Me.LabelControl2.Location = New System.Drawing.Point(24, 32)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(64, 64)
        Me.LabelControl2.TabIndex = 11
        Me.LabelControl2.Text = "©"
        '
        'frmCopyright
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.ClientSize = New System.Drawing.Size(584, 546)
        Me.Controls.Add(Me.btnCopyrightShortForm)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.GroupControl1)
        Me.Controls.Add(Me.grpCopyrightSubmission)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.btnCopyrightForm)
        Me.Controls.Add(Me.grpSubmissionFolder)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOkay)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCopyright"
        Me.Text = "Copyright Submission"
        CType(Me.grpSubmissionFolder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSubmissionFolder.ResumeLayout(False)
        CType(Me.grpCopyrightSubmission, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCopyrightSubmission.ResumeLayout(False)
        CType(Me.chkLimitImages.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubmissionName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinFileSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateSubmitSince.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
