Option Strict Off
Option Explicit On
Namespace DigitalPro
Partial Friend Class frmSubmission
	Inherits DevExpress.XtraEditors.XtraForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSubmission))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.chkPortraitMagic = New DevExpress.XtraEditors.CheckEdit()
		Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(components)
		Me.Frame6 = New DevExpress.XtraEditors.GroupControl()
		Me.btnStop = New DevExpress.XtraEditors.SimpleButton()
		Me.lblProgress = New System.Windows.Forms.Label()
		Me.Frame5 = New DevExpress.XtraEditors.GroupControl()
		Me.btnSaveSubmission = New DevExpress.XtraEditors.SimpleButton()
		Me.cmbSubmissions = New System.Windows.Forms.ComboBox()
		Me.Frame4 = New DevExpress.XtraEditors.GroupControl()
		Me.btnWebAdvanced = New DevExpress.XtraEditors.SimpleButton()
		Me.lstWebTemplates = New System.Windows.Forms.ComboBox()
		Me.txtColumns = New System.Windows.Forms.TextBox()
		Me.txtRows = New System.Windows.Forms.TextBox()
		Me.chkPreview = New DevExpress.XtraEditors.CheckEdit()
		Me.txtThumbnailSize = New System.Windows.Forms.TextBox()
		Me._btnFolderLocation_2 = New DevExpress.XtraEditors.SimpleButton()
		Me.chkWebPages = New DevExpress.XtraEditors.CheckEdit()
		Me.lblColumns = New System.Windows.Forms.Label()
		Me.lblRows = New System.Windows.Forms.Label()
		Me.lblThumbnailSize = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Frame3 = New DevExpress.XtraEditors.GroupControl()
		Me.cmbRawSubmit = New DevExpress.XtraEditors.ComboBoxEdit()
		Me._optDest_1 = New System.Windows.Forms.RadioButton
		Me._optDest_2 = New System.Windows.Forms.RadioButton
		Me.ctlSubmissions = New System.Windows.Forms.ComboBox()
		Me._txtDestFolder_1 = New System.Windows.Forms.TextBox()
		Me._btnFolderLocation_1 = New DevExpress.XtraEditors.SimpleButton()
		Me.Frame2 = New DevExpress.XtraEditors.GroupControl()
		Me.chkMagicColor = New DevExpress.XtraEditors.CheckEdit()
		Me.chkDropShadow = New DevExpress.XtraEditors.CheckEdit()
		Me.chkAutoLevel = New DevExpress.XtraEditors.CheckEdit()
		Me.chkInterpolateLanczos = New DevExpress.XtraEditors.CheckEdit()
		Me.chkSharpenAdaptive = New DevExpress.XtraEditors.CheckEdit()
		Me.lblWatermarkFont = New System.Windows.Forms.Label()
		Me.btnWatermarkFont = New DevExpress.XtraEditors.SimpleButton()
		Me.txtWatermark = New System.Windows.Forms.TextBox()
		Me.chkConvertsRGB = New DevExpress.XtraEditors.CheckEdit()
		Me.txtSharpenThreshhold = New System.Windows.Forms.TextBox()
		Me.txtSharpenRadius = New System.Windows.Forms.TextBox()
		Me.chkConvertFormat = New DevExpress.XtraEditors.CheckEdit()
		Me.chkDPI = New DevExpress.XtraEditors.CheckEdit()
		Me.txtMaxSize = New System.Windows.Forms.TextBox()
		Me.chkResize = New DevExpress.XtraEditors.CheckEdit()
		Me.lstFileFormats = New System.Windows.Forms.ListBox()
		Me.txtDPI = New System.Windows.Forms.TextBox()
		Me.chkConvert = New DevExpress.XtraEditors.CheckEdit()
		Me.txtSharpenAmount = New System.Windows.Forms.TextBox()
		Me.chkPhotoInfo = New DevExpress.XtraEditors.CheckEdit()
		Me.lblWatermark = New System.Windows.Forms.Label()
		Me.lblSharpening = New System.Windows.Forms.Label()
		Me.lblThreshhold = New System.Windows.Forms.Label()
		Me.lblRadius = New System.Windows.Forms.Label()
		Me.lblAmount = New System.Windows.Forms.Label()
		Me.lblPixels = New System.Windows.Forms.Label()
		Me.Frame1 = New DevExpress.XtraEditors.GroupControl()
		Me.lstImages = New System.Windows.Forms.ListBox()
		Me.ctlWeb = New AxDPWEBLib.AxDPWeb
		Me.ctlImagePreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
		Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
		Me.chkZIPEmail = New DevExpress.XtraEditors.CheckEdit()
		Me.chkRemoveWhenZipped = New DevExpress.XtraEditors.CheckEdit()
		Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
		Me.txtPassword = New DevExpress.XtraEditors.TextEdit()
		Me.chkZIPIncludeWeb = New DevExpress.XtraEditors.CheckEdit()
		Me.chkZIPFile = New DevExpress.XtraEditors.CheckEdit()
		Me.btnImageList = New DevExpress.XtraEditors.SimpleButton
		Me.btnHelp = New DevExpress.XtraEditors.SimpleButton()
		Me.CancelButton_Renamed = New DevExpress.XtraEditors.SimpleButton()
		Me.OKButton = New DevExpress.XtraEditors.SimpleButton()
		Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.optDest = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(components)
		CType(Me.chkPortraitMagic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Frame6, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame6.SuspendLayout()
		CType(Me.Frame5, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame5.SuspendLayout()
		CType(Me.Frame4, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame4.SuspendLayout()
		CType(Me.chkPreview.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkWebPages.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Frame3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3.SuspendLayout()
		CType(Me.cmbRawSubmit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Frame2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame2.SuspendLayout()
		CType(Me.chkMagicColor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkDropShadow.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkAutoLevel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkInterpolateLanczos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkSharpenAdaptive.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkConvertsRGB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkConvertFormat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkDPI.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkResize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkConvert.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkPhotoInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame1.SuspendLayout()
		CType(Me.ctlWeb, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ctlImagePreview.SuspendLayout()
		CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupControl1.SuspendLayout()
		CType(Me.chkZIPEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkRemoveWhenZipped.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkZIPIncludeWeb.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkZIPFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optDest, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'chkPortraitMagic
		'
		Me.chkPortraitMagic.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPortraitMagic.Location = New System.Drawing.Point(384, 224)
		Me.chkPortraitMagic.Name = "chkPortraitMagic"
		Me.chkPortraitMagic.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkPortraitMagic.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPortraitMagic.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPortraitMagic.Properties.Appearance.Options.UseBackColor = True
		Me.chkPortraitMagic.Properties.Appearance.Options.UseFont = True
		Me.chkPortraitMagic.Properties.Appearance.Options.UseForeColor = True
		Me.chkPortraitMagic.Properties.Caption = "Portrait Magic (tm)"
		Me.chkPortraitMagic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPortraitMagic.Size = New System.Drawing.Size(160, 21)
		Me.chkPortraitMagic.TabIndex = 63
		Me.ToolTip1.SetToolTip(Me.chkPortraitMagic, "Automatically Enhance portraits by improving skintones and focus on the subject(s" & _
				")")
		Me.chkPortraitMagic.ToolTipController = Me.ToolTipController1
		Me.chkPortraitMagic.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
		Me.chkPortraitMagic.ToolTipTitle = "1-Click Portrait Enchancement"
		'
		'Frame6
		'
		Me.Frame6.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Appearance.Options.UseBackColor = True
		Me.Frame6.Appearance.Options.UseForeColor = True
		Me.Frame6.Controls.Add(Me.btnStop)
		Me.Frame6.Controls.Add(Me.lblProgress)
		Me.Frame6.Location = New System.Drawing.Point(240, 608)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Size = New System.Drawing.Size(584, 87)
		Me.ToolTipController1.SetSuperTip(Me.Frame6, Nothing)
		Me.Frame6.TabIndex = 43
		Me.Frame6.Text = "Progress"
		'
		'btnStop
		'
		Me.btnStop.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnStop.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnStop.Appearance.Options.UseFont = True
		Me.btnStop.Appearance.Options.UseForeColor = True
		Me.btnStop.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnStop.Location = New System.Drawing.Point(488, 30)
		Me.btnStop.Name = "btnStop"
		Me.btnStop.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnStop.Size = New System.Drawing.Size(72, 27)
		Me.btnStop.TabIndex = 30
		Me.btnStop.Text = "Stop"
		Me.btnStop.Visible = False
		'
		'lblProgress
		'
		Me.lblProgress.BackColor = System.Drawing.Color.Transparent
		Me.lblProgress.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblProgress.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProgress.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblProgress.Location = New System.Drawing.Point(16, 30)
		Me.lblProgress.Name = "lblProgress"
		Me.lblProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblProgress.Size = New System.Drawing.Size(464, 50)
		Me.ToolTipController1.SetSuperTip(Me.lblProgress, Nothing)
		Me.lblProgress.TabIndex = 44
		'
		'Frame5
		'
		Me.Frame5.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Appearance.Options.UseBackColor = True
		Me.Frame5.Appearance.Options.UseForeColor = True
		Me.Frame5.Controls.Add(Me.btnSaveSubmission)
		Me.Frame5.Controls.Add(Me.cmbSubmissions)
		Me.Frame5.Location = New System.Drawing.Point(240, 112)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(584, 64)
		Me.ToolTipController1.SetSuperTip(Me.Frame5, Nothing)
		Me.Frame5.TabIndex = 39
		Me.Frame5.Text = "Pre-defined Submission types:"
		'
		'btnSaveSubmission
		'
		Me.btnSaveSubmission.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnSaveSubmission.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnSaveSubmission.Appearance.Options.UseFont = True
		Me.btnSaveSubmission.Appearance.Options.UseForeColor = True
		Me.btnSaveSubmission.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnSaveSubmission.Location = New System.Drawing.Point(432, 30)
		Me.btnSaveSubmission.Name = "btnSaveSubmission"
		Me.btnSaveSubmission.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnSaveSubmission.Size = New System.Drawing.Size(112, 27)
		Me.btnSaveSubmission.TabIndex = 6
		Me.btnSaveSubmission.Text = "Save As..."
		'
		'cmbSubmissions
		'
		Me.cmbSubmissions.BackColor = System.Drawing.SystemColors.Window
		Me.cmbSubmissions.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbSubmissions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbSubmissions.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbSubmissions.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbSubmissions.Location = New System.Drawing.Point(42, 30)
		Me.cmbSubmissions.Name = "cmbSubmissions"
		Me.cmbSubmissions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbSubmissions.Size = New System.Drawing.Size(379, 24)
		Me.ToolTipController1.SetSuperTip(Me.cmbSubmissions, Nothing)
		Me.cmbSubmissions.TabIndex = 5
		'
		'Frame4
		'
		Me.Frame4.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Appearance.Options.UseBackColor = True
		Me.Frame4.Appearance.Options.UseForeColor = True
		Me.Frame4.Controls.Add(Me.btnWebAdvanced)
		Me.Frame4.Controls.Add(Me.lstWebTemplates)
		Me.Frame4.Controls.Add(Me.txtColumns)
		Me.Frame4.Controls.Add(Me.txtRows)
		Me.Frame4.Controls.Add(Me.chkPreview)
		Me.Frame4.Controls.Add(Me.txtThumbnailSize)
		Me.Frame4.Controls.Add(Me._btnFolderLocation_2)
		Me.Frame4.Controls.Add(Me.chkWebPages)
		Me.Frame4.Controls.Add(Me.lblColumns)
		Me.Frame4.Controls.Add(Me.lblRows)
		Me.Frame4.Controls.Add(Me.lblThumbnailSize)
		Me.Frame4.Controls.Add(Me.Label3)
		Me.Frame4.Location = New System.Drawing.Point(240, 464)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(384, 136)
		Me.ToolTipController1.SetSuperTip(Me.Frame4, Nothing)
		Me.Frame4.TabIndex = 34
		'
		'btnWebAdvanced
		'
		Me.btnWebAdvanced.Location = New System.Drawing.Point(296, 32)
		Me.btnWebAdvanced.Name = "btnWebAdvanced"
		Me.btnWebAdvanced.Size = New System.Drawing.Size(80, 27)
		Me.btnWebAdvanced.TabIndex = 43
		Me.btnWebAdvanced.Text = "Advanced ..."
		'
		'lstWebTemplates
		'
		Me.lstWebTemplates.BackColor = System.Drawing.SystemColors.Window
		Me.lstWebTemplates.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstWebTemplates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.lstWebTemplates.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstWebTemplates.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstWebTemplates.Location = New System.Drawing.Point(136, 105)
		Me.lstWebTemplates.Name = "lstWebTemplates"
		Me.lstWebTemplates.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstWebTemplates.Size = New System.Drawing.Size(176, 24)
		Me.ToolTipController1.SetSuperTip(Me.lstWebTemplates, Nothing)
		Me.lstWebTemplates.TabIndex = 23
		'
		'txtColumns
		'
		Me.txtColumns.AcceptsReturn = True
		Me.txtColumns.AutoSize = False
		Me.txtColumns.BackColor = System.Drawing.SystemColors.Window
		Me.txtColumns.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtColumns.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtColumns.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtColumns.Location = New System.Drawing.Point(240, 72)
		Me.txtColumns.MaxLength = 0
		Me.txtColumns.Name = "txtColumns"
		Me.txtColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtColumns.Size = New System.Drawing.Size(42, 23)
		Me.ToolTipController1.SetSuperTip(Me.txtColumns, Nothing)
		Me.txtColumns.TabIndex = 22
		Me.txtColumns.Text = ""
		'
		'txtRows
		'
		Me.txtRows.AcceptsReturn = True
		Me.txtRows.AutoSize = False
		Me.txtRows.BackColor = System.Drawing.SystemColors.Window
		Me.txtRows.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRows.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRows.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRows.Location = New System.Drawing.Point(240, 32)
		Me.txtRows.MaxLength = 0
		Me.txtRows.Name = "txtRows"
		Me.txtRows.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRows.Size = New System.Drawing.Size(42, 23)
		Me.ToolTipController1.SetSuperTip(Me.txtRows, Nothing)
		Me.txtRows.TabIndex = 21
		Me.txtRows.Text = ""
		'
		'chkPreview
		'
		Me.chkPreview.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPreview.Location = New System.Drawing.Point(24, 64)
		Me.chkPreview.Name = "chkPreview"
		Me.chkPreview.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkPreview.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPreview.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPreview.Properties.Appearance.Options.UseBackColor = True
		Me.chkPreview.Properties.Appearance.Options.UseFont = True
		Me.chkPreview.Properties.Appearance.Options.UseForeColor = True
		Me.chkPreview.Properties.Caption = "Preview in Browser"
		Me.chkPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPreview.Size = New System.Drawing.Size(136, 21)
		Me.chkPreview.TabIndex = 20
		'
		'txtThumbnailSize
		'
		Me.txtThumbnailSize.AcceptsReturn = True
		Me.txtThumbnailSize.AutoSize = False
		Me.txtThumbnailSize.BackColor = System.Drawing.SystemColors.Window
		Me.txtThumbnailSize.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtThumbnailSize.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtThumbnailSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtThumbnailSize.Location = New System.Drawing.Point(120, 32)
		Me.txtThumbnailSize.MaxLength = 0
		Me.txtThumbnailSize.Name = "txtThumbnailSize"
		Me.txtThumbnailSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtThumbnailSize.Size = New System.Drawing.Size(48, 23)
		Me.ToolTipController1.SetSuperTip(Me.txtThumbnailSize, Nothing)
		Me.txtThumbnailSize.TabIndex = 19
		Me.txtThumbnailSize.Text = "200"
		'
		'_btnFolderLocation_2
		'
		Me._btnFolderLocation_2.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._btnFolderLocation_2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me._btnFolderLocation_2.Appearance.Options.UseFont = True
		Me._btnFolderLocation_2.Appearance.Options.UseForeColor = True
		Me._btnFolderLocation_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._btnFolderLocation_2.Image = CType(resources.GetObject("_btnFolderLocation_2.Image"), System.Drawing.Image)
		Me._btnFolderLocation_2.Location = New System.Drawing.Point(320, 96)
		Me._btnFolderLocation_2.Name = "_btnFolderLocation_2"
		Me._btnFolderLocation_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._btnFolderLocation_2.Size = New System.Drawing.Size(32, 32)
		Me._btnFolderLocation_2.TabIndex = 24
		Me._btnFolderLocation_2.Tag = "2"
		Me._btnFolderLocation_2.Visible = False
		'
		'chkWebPages
		'
		Me.chkWebPages.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkWebPages.Location = New System.Drawing.Point(8, 0)
		Me.chkWebPages.Name = "chkWebPages"
		Me.chkWebPages.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkWebPages.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkWebPages.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkWebPages.Properties.Appearance.Options.UseBackColor = True
		Me.chkWebPages.Properties.Appearance.Options.UseFont = True
		Me.chkWebPages.Properties.Appearance.Options.UseForeColor = True
		Me.chkWebPages.Properties.Caption = "Create HTML pages and thumbnails for Web viewing"
		Me.chkWebPages.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkWebPages.Size = New System.Drawing.Size(328, 21)
		Me.chkWebPages.TabIndex = 18
		'
		'lblColumns
		'
		Me.lblColumns.BackColor = System.Drawing.Color.Transparent
		Me.lblColumns.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblColumns.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblColumns.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblColumns.Location = New System.Drawing.Point(168, 72)
		Me.lblColumns.Name = "lblColumns"
		Me.lblColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblColumns.Size = New System.Drawing.Size(64, 24)
		Me.ToolTipController1.SetSuperTip(Me.lblColumns, Nothing)
		Me.lblColumns.TabIndex = 42
		Me.lblColumns.Text = "Columns:"
		Me.lblColumns.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblRows
		'
		Me.lblRows.BackColor = System.Drawing.Color.Transparent
		Me.lblRows.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRows.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRows.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRows.Location = New System.Drawing.Point(176, 32)
		Me.lblRows.Name = "lblRows"
		Me.lblRows.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRows.Size = New System.Drawing.Size(57, 23)
		Me.ToolTipController1.SetSuperTip(Me.lblRows, Nothing)
		Me.lblRows.TabIndex = 41
		Me.lblRows.Text = "Rows:"
		Me.lblRows.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblThumbnailSize
		'
		Me.lblThumbnailSize.BackColor = System.Drawing.Color.Transparent
		Me.lblThumbnailSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblThumbnailSize.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblThumbnailSize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblThumbnailSize.Location = New System.Drawing.Point(8, 32)
		Me.lblThumbnailSize.Name = "lblThumbnailSize"
		Me.lblThumbnailSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblThumbnailSize.Size = New System.Drawing.Size(104, 23)
		Me.ToolTipController1.SetSuperTip(Me.lblThumbnailSize, Nothing)
		Me.lblThumbnailSize.TabIndex = 38
		Me.lblThumbnailSize.Text = "Thumbnail Size:"
		Me.lblThumbnailSize.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(16, 104)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(112, 24)
		Me.ToolTipController1.SetSuperTip(Me.Label3, Nothing)
		Me.Label3.TabIndex = 37
		Me.Label3.Text = "Web Template:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Frame3
		'
		Me.Frame3.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Appearance.Options.UseBackColor = True
		Me.Frame3.Appearance.Options.UseForeColor = True
		Me.Frame3.Controls.Add(Me.cmbRawSubmit)
		Me.Frame3.Controls.Add(Me._optDest_1)
		Me.Frame3.Controls.Add(Me._optDest_2)
		Me.Frame3.Controls.Add(Me.ctlSubmissions)
		Me.Frame3.Controls.Add(Me._txtDestFolder_1)
		Me.Frame3.Controls.Add(Me._btnFolderLocation_1)
		Me.Frame3.Location = New System.Drawing.Point(240, 16)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(584, 89)
		Me.ToolTipController1.SetSuperTip(Me.Frame3, Nothing)
		Me.Frame3.TabIndex = 32
		Me.Frame3.Text = "Destination:"
		'
		'cmbRawSubmit
		'
		Me.cmbRawSubmit.EditValue = "Submit Raw also?"
		Me.cmbRawSubmit.Location = New System.Drawing.Point(392, 25)
		Me.cmbRawSubmit.Name = "cmbRawSubmit"
		Me.cmbRawSubmit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
		Me.cmbRawSubmit.Properties.DropDownRows = 3
		Me.cmbRawSubmit.Properties.Items.AddRange(New Object() {"Submit selected images", "Submit companion Raw images also", "Submit only Raw images"})
		Me.cmbRawSubmit.Size = New System.Drawing.Size(160, 22)
		Me.cmbRawSubmit.TabIndex = 63
		'
		'_optDest_1
		'
		Me._optDest_1.BackColor = System.Drawing.Color.Transparent
		Me._optDest_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optDest_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optDest_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDest.SetIndex(Me._optDest_1, CType(1, Short))
		Me._optDest_1.Location = New System.Drawing.Point(24, 57)
		Me._optDest_1.Name = "_optDest_1"
		Me._optDest_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optDest_1.Size = New System.Drawing.Size(96, 16)
		Me.ToolTipController1.SetSuperTip(Me._optDest_1, Nothing)
		Me._optDest_1.TabIndex = 2
		Me._optDest_1.TabStop = True
		Me._optDest_1.Text = "Folder:"
		'
		'_optDest_2
		'
		Me._optDest_2.BackColor = System.Drawing.Color.Transparent
		Me._optDest_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optDest_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optDest_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDest.SetIndex(Me._optDest_2, CType(2, Short))
		Me._optDest_2.Location = New System.Drawing.Point(24, 32)
		Me._optDest_2.Name = "_optDest_2"
		Me._optDest_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optDest_2.Size = New System.Drawing.Size(96, 16)
		Me.ToolTipController1.SetSuperTip(Me._optDest_2, Nothing)
		Me._optDest_2.TabIndex = 0
		Me._optDest_2.TabStop = True
		Me._optDest_2.Text = "Submission:"
		'
		'ctlSubmissions
		'
		Me.ctlSubmissions.BackColor = System.Drawing.SystemColors.Window
		Me.ctlSubmissions.Cursor = System.Windows.Forms.Cursors.Default
		Me.ctlSubmissions.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ctlSubmissions.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ctlSubmissions.Location = New System.Drawing.Point(128, 25)
		Me.ctlSubmissions.Name = "ctlSubmissions"
		Me.ctlSubmissions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ctlSubmissions.Size = New System.Drawing.Size(248, 24)
		Me.ToolTipController1.SetSuperTip(Me.ctlSubmissions, Nothing)
		Me.ctlSubmissions.TabIndex = 1
		'
		'_txtDestFolder_1
		'
		Me._txtDestFolder_1.AcceptsReturn = True
		Me._txtDestFolder_1.AutoSize = False
		Me._txtDestFolder_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtDestFolder_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtDestFolder_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtDestFolder_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtDestFolder_1.Location = New System.Drawing.Point(128, 57)
		Me._txtDestFolder_1.MaxLength = 0
		Me._txtDestFolder_1.Name = "_txtDestFolder_1"
		Me._txtDestFolder_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtDestFolder_1.Size = New System.Drawing.Size(376, 23)
		Me.ToolTipController1.SetSuperTip(Me._txtDestFolder_1, Nothing)
		Me._txtDestFolder_1.TabIndex = 3
		Me._txtDestFolder_1.Text = ""
		'
		'_btnFolderLocation_1
		'
		Me._btnFolderLocation_1.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._btnFolderLocation_1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me._btnFolderLocation_1.Appearance.Options.UseFont = True
		Me._btnFolderLocation_1.Appearance.Options.UseForeColor = True
		Me._btnFolderLocation_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._btnFolderLocation_1.Image = CType(resources.GetObject("_btnFolderLocation_1.Image"), System.Drawing.Image)
		Me._btnFolderLocation_1.Location = New System.Drawing.Point(520, 57)
		Me._btnFolderLocation_1.Name = "_btnFolderLocation_1"
		Me._btnFolderLocation_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._btnFolderLocation_1.Size = New System.Drawing.Size(32, 22)
		Me._btnFolderLocation_1.TabIndex = 4
		Me._btnFolderLocation_1.Tag = "1"
		'
		'Frame2
		'
		Me.Frame2.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Appearance.Options.UseBackColor = True
		Me.Frame2.Appearance.Options.UseForeColor = True
		Me.Frame2.Controls.Add(Me.chkPortraitMagic)
		Me.Frame2.Controls.Add(Me.chkMagicColor)
		Me.Frame2.Controls.Add(Me.chkDropShadow)
		Me.Frame2.Controls.Add(Me.chkAutoLevel)
		Me.Frame2.Controls.Add(Me.chkInterpolateLanczos)
		Me.Frame2.Controls.Add(Me.chkSharpenAdaptive)
		Me.Frame2.Controls.Add(Me.lblWatermarkFont)
		Me.Frame2.Controls.Add(Me.btnWatermarkFont)
		Me.Frame2.Controls.Add(Me.txtWatermark)
		Me.Frame2.Controls.Add(Me.chkConvertsRGB)
		Me.Frame2.Controls.Add(Me.txtSharpenThreshhold)
		Me.Frame2.Controls.Add(Me.txtSharpenRadius)
		Me.Frame2.Controls.Add(Me.chkConvertFormat)
		Me.Frame2.Controls.Add(Me.chkDPI)
		Me.Frame2.Controls.Add(Me.txtMaxSize)
		Me.Frame2.Controls.Add(Me.chkResize)
		Me.Frame2.Controls.Add(Me.lstFileFormats)
		Me.Frame2.Controls.Add(Me.txtDPI)
		Me.Frame2.Controls.Add(Me.chkConvert)
		Me.Frame2.Controls.Add(Me.txtSharpenAmount)
		Me.Frame2.Controls.Add(Me.chkPhotoInfo)
		Me.Frame2.Controls.Add(Me.lblWatermark)
		Me.Frame2.Controls.Add(Me.lblSharpening)
		Me.Frame2.Controls.Add(Me.lblThreshhold)
		Me.Frame2.Controls.Add(Me.lblRadius)
		Me.Frame2.Controls.Add(Me.lblAmount)
		Me.Frame2.Controls.Add(Me.lblPixels)
		Me.Frame2.Location = New System.Drawing.Point(240, 185)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(584, 272)
		Me.ToolTipController1.SetSuperTip(Me.Frame2, Nothing)
		Me.Frame2.TabIndex = 31
		'
		'chkMagicColor
		'
		Me.chkMagicColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkMagicColor.Location = New System.Drawing.Point(384, 200)
		Me.chkMagicColor.Name = "chkMagicColor"
		Me.chkMagicColor.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkMagicColor.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkMagicColor.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMagicColor.Properties.Appearance.Options.UseBackColor = True
		Me.chkMagicColor.Properties.Appearance.Options.UseFont = True
		Me.chkMagicColor.Properties.Appearance.Options.UseForeColor = True
		Me.chkMagicColor.Properties.Caption = "Color Magic (tm)"
		Me.chkMagicColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkMagicColor.Size = New System.Drawing.Size(160, 21)
		Me.chkMagicColor.TabIndex = 62
		'
		'chkDropShadow
		'
		Me.chkDropShadow.Location = New System.Drawing.Point(80, 208)
		Me.chkDropShadow.Name = "chkDropShadow"
		Me.chkDropShadow.Properties.Caption = "Add Drop Shadow"
		Me.chkDropShadow.Size = New System.Drawing.Size(240, 21)
		Me.chkDropShadow.TabIndex = 61
		'
		'chkAutoLevel
		'
		Me.chkAutoLevel.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAutoLevel.Location = New System.Drawing.Point(384, 128)
		Me.chkAutoLevel.Name = "chkAutoLevel"
		Me.chkAutoLevel.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkAutoLevel.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAutoLevel.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAutoLevel.Properties.Appearance.Options.UseBackColor = True
		Me.chkAutoLevel.Properties.Appearance.Options.UseFont = True
		Me.chkAutoLevel.Properties.Appearance.Options.UseForeColor = True
		Me.chkAutoLevel.Properties.Caption = "Auto-Level Images"
		Me.chkAutoLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAutoLevel.Size = New System.Drawing.Size(160, 21)
		Me.chkAutoLevel.TabIndex = 60
		Me.chkAutoLevel.Visible = False
		'
		'chkInterpolateLanczos
		'
		Me.chkInterpolateLanczos.Location = New System.Drawing.Point(80, 152)
		Me.chkInterpolateLanczos.Name = "chkInterpolateLanczos"
		Me.chkInterpolateLanczos.Properties.Caption = "Use Lanczos Interpolation (Slow)"
		Me.chkInterpolateLanczos.Size = New System.Drawing.Size(240, 21)
		Me.chkInterpolateLanczos.TabIndex = 59
		'
		'chkSharpenAdaptive
		'
		Me.chkSharpenAdaptive.Location = New System.Drawing.Point(80, 128)
		Me.chkSharpenAdaptive.Name = "chkSharpenAdaptive"
		Me.chkSharpenAdaptive.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSharpenAdaptive.Properties.Appearance.Options.UseForeColor = True
		Me.chkSharpenAdaptive.Properties.Caption = "Use Adaptive Sharpening (Slow)"
		Me.chkSharpenAdaptive.Size = New System.Drawing.Size(240, 21)
		Me.chkSharpenAdaptive.TabIndex = 58
		'
		'lblWatermarkFont
		'
		Me.lblWatermarkFont.BackColor = System.Drawing.Color.Transparent
		Me.lblWatermarkFont.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWatermarkFont.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWatermarkFont.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWatermarkFont.Location = New System.Drawing.Point(384, 249)
		Me.lblWatermarkFont.Name = "lblWatermarkFont"
		Me.lblWatermarkFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWatermarkFont.Size = New System.Drawing.Size(163, 16)
		Me.ToolTipController1.SetSuperTip(Me.lblWatermarkFont, Nothing)
		Me.lblWatermarkFont.TabIndex = 57
		'
		'btnWatermarkFont
		'
		Me.btnWatermarkFont.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnWatermarkFont.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnWatermarkFont.Appearance.Options.UseFont = True
		Me.btnWatermarkFont.Appearance.Options.UseForeColor = True
		Me.btnWatermarkFont.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnWatermarkFont.Location = New System.Drawing.Point(312, 240)
		Me.btnWatermarkFont.Name = "btnWatermarkFont"
		Me.btnWatermarkFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnWatermarkFont.Size = New System.Drawing.Size(53, 25)
		Me.btnWatermarkFont.TabIndex = 56
		Me.btnWatermarkFont.Text = "Font..."
		'
		'txtWatermark
		'
		Me.txtWatermark.AcceptsReturn = True
		Me.txtWatermark.AutoSize = False
		Me.txtWatermark.BackColor = System.Drawing.SystemColors.Window
		Me.txtWatermark.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtWatermark.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtWatermark.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtWatermark.Location = New System.Drawing.Point(88, 240)
		Me.txtWatermark.MaxLength = 0
		Me.txtWatermark.Name = "txtWatermark"
		Me.txtWatermark.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtWatermark.Size = New System.Drawing.Size(208, 25)
		Me.ToolTipController1.SetSuperTip(Me.txtWatermark, Nothing)
		Me.txtWatermark.TabIndex = 53
		Me.txtWatermark.Text = ""
		'
		'chkConvertsRGB
		'
		Me.chkConvertsRGB.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkConvertsRGB.Location = New System.Drawing.Point(384, 176)
		Me.chkConvertsRGB.Name = "chkConvertsRGB"
		Me.chkConvertsRGB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkConvertsRGB.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkConvertsRGB.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkConvertsRGB.Properties.Appearance.Options.UseBackColor = True
		Me.chkConvertsRGB.Properties.Appearance.Options.UseFont = True
		Me.chkConvertsRGB.Properties.Appearance.Options.UseForeColor = True
		Me.chkConvertsRGB.Properties.Caption = "Convert to sRGB / Web"
		Me.chkConvertsRGB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkConvertsRGB.Size = New System.Drawing.Size(189, 21)
		Me.chkConvertsRGB.TabIndex = 51
		'
		'txtSharpenThreshhold
		'
		Me.txtSharpenThreshhold.AcceptsReturn = True
		Me.txtSharpenThreshhold.AutoSize = False
		Me.txtSharpenThreshhold.BackColor = System.Drawing.SystemColors.Window
		Me.txtSharpenThreshhold.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSharpenThreshhold.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSharpenThreshhold.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSharpenThreshhold.Location = New System.Drawing.Point(240, 96)
		Me.txtSharpenThreshhold.MaxLength = 0
		Me.txtSharpenThreshhold.Name = "txtSharpenThreshhold"
		Me.txtSharpenThreshhold.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSharpenThreshhold.Size = New System.Drawing.Size(32, 25)
		Me.ToolTipController1.SetSuperTip(Me.txtSharpenThreshhold, Nothing)
		Me.txtSharpenThreshhold.TabIndex = 14
		Me.txtSharpenThreshhold.Text = "0"
		Me.txtSharpenThreshhold.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtSharpenRadius
		'
		Me.txtSharpenRadius.AcceptsReturn = True
		Me.txtSharpenRadius.AutoSize = False
		Me.txtSharpenRadius.BackColor = System.Drawing.SystemColors.Window
		Me.txtSharpenRadius.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSharpenRadius.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSharpenRadius.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSharpenRadius.Location = New System.Drawing.Point(152, 96)
		Me.txtSharpenRadius.MaxLength = 0
		Me.txtSharpenRadius.Name = "txtSharpenRadius"
		Me.txtSharpenRadius.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSharpenRadius.Size = New System.Drawing.Size(32, 25)
		Me.ToolTipController1.SetSuperTip(Me.txtSharpenRadius, Nothing)
		Me.txtSharpenRadius.TabIndex = 13
		Me.txtSharpenRadius.Text = "0"
		Me.txtSharpenRadius.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'chkConvertFormat
		'
		Me.chkConvertFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkConvertFormat.Location = New System.Drawing.Point(360, 25)
		Me.chkConvertFormat.Name = "chkConvertFormat"
		Me.chkConvertFormat.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkConvertFormat.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkConvertFormat.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkConvertFormat.Properties.Appearance.Options.UseBackColor = True
		Me.chkConvertFormat.Properties.Appearance.Options.UseFont = True
		Me.chkConvertFormat.Properties.Appearance.Options.UseForeColor = True
		Me.chkConvertFormat.Properties.Caption = "Convert to Format:"
		Me.chkConvertFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkConvertFormat.Size = New System.Drawing.Size(200, 21)
		Me.chkConvertFormat.TabIndex = 15
		'
		'chkDPI
		'
		Me.chkDPI.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDPI.Location = New System.Drawing.Point(26, 64)
		Me.chkDPI.Name = "chkDPI"
		Me.chkDPI.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkDPI.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDPI.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDPI.Properties.Appearance.Options.UseBackColor = True
		Me.chkDPI.Properties.Appearance.Options.UseFont = True
		Me.chkDPI.Properties.Appearance.Options.UseForeColor = True
		Me.chkDPI.Properties.Caption = "EXIF DPI:"
		Me.chkDPI.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDPI.Size = New System.Drawing.Size(110, 21)
		Me.chkDPI.TabIndex = 10
		'
		'txtMaxSize
		'
		Me.txtMaxSize.AcceptsReturn = True
		Me.txtMaxSize.AutoSize = False
		Me.txtMaxSize.BackColor = System.Drawing.SystemColors.Window
		Me.txtMaxSize.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMaxSize.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMaxSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMaxSize.Location = New System.Drawing.Point(168, 25)
		Me.txtMaxSize.MaxLength = 0
		Me.txtMaxSize.Name = "txtMaxSize"
		Me.txtMaxSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMaxSize.Size = New System.Drawing.Size(56, 23)
		Me.ToolTipController1.SetSuperTip(Me.txtMaxSize, Nothing)
		Me.txtMaxSize.TabIndex = 9
		Me.txtMaxSize.Text = ""
		Me.txtMaxSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'chkResize
		'
		Me.chkResize.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkResize.Location = New System.Drawing.Point(26, 25)
		Me.chkResize.Name = "chkResize"
		Me.chkResize.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkResize.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkResize.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkResize.Properties.Appearance.Options.UseBackColor = True
		Me.chkResize.Properties.Appearance.Options.UseFont = True
		Me.chkResize.Properties.Appearance.Options.UseForeColor = True
		Me.chkResize.Properties.Caption = "Resize to:"
		Me.chkResize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkResize.Size = New System.Drawing.Size(129, 21)
		Me.chkResize.TabIndex = 8
		'
		'lstFileFormats
		'
		Me.lstFileFormats.BackColor = System.Drawing.SystemColors.Window
		Me.lstFileFormats.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstFileFormats.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstFileFormats.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstFileFormats.ItemHeight = 16
		Me.lstFileFormats.Location = New System.Drawing.Point(360, 48)
		Me.lstFileFormats.Name = "lstFileFormats"
		Me.lstFileFormats.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstFileFormats.Size = New System.Drawing.Size(208, 68)
		Me.ToolTipController1.SetSuperTip(Me.lstFileFormats, Nothing)
		Me.lstFileFormats.TabIndex = 16
		'
		'txtDPI
		'
		Me.txtDPI.AcceptsReturn = True
		Me.txtDPI.AutoSize = False
		Me.txtDPI.BackColor = System.Drawing.SystemColors.Window
		Me.txtDPI.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDPI.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDPI.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDPI.Location = New System.Drawing.Point(168, 64)
		Me.txtDPI.MaxLength = 0
		Me.txtDPI.Name = "txtDPI"
		Me.txtDPI.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDPI.Size = New System.Drawing.Size(56, 23)
		Me.ToolTipController1.SetSuperTip(Me.txtDPI, Nothing)
		Me.txtDPI.TabIndex = 11
		Me.txtDPI.Text = "300"
		Me.txtDPI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'chkConvert
		'
		Me.chkConvert.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkConvert.Location = New System.Drawing.Point(8, 0)
		Me.chkConvert.Name = "chkConvert"
		Me.chkConvert.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkConvert.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkConvert.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkConvert.Properties.Appearance.Options.UseBackColor = True
		Me.chkConvert.Properties.Appearance.Options.UseFont = True
		Me.chkConvert.Properties.Appearance.Options.UseForeColor = True
		Me.chkConvert.Properties.Caption = "Batch process images while copying"
		Me.chkConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkConvert.Size = New System.Drawing.Size(258, 21)
		Me.chkConvert.TabIndex = 7
		'
		'txtSharpenAmount
		'
		Me.txtSharpenAmount.AcceptsReturn = True
		Me.txtSharpenAmount.AutoSize = False
		Me.txtSharpenAmount.BackColor = System.Drawing.SystemColors.Window
		Me.txtSharpenAmount.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSharpenAmount.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSharpenAmount.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSharpenAmount.Location = New System.Drawing.Point(80, 96)
		Me.txtSharpenAmount.MaxLength = 0
		Me.txtSharpenAmount.Name = "txtSharpenAmount"
		Me.txtSharpenAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSharpenAmount.Size = New System.Drawing.Size(40, 25)
		Me.ToolTipController1.SetSuperTip(Me.txtSharpenAmount, Nothing)
		Me.txtSharpenAmount.TabIndex = 12
		Me.txtSharpenAmount.Text = "0"
		Me.txtSharpenAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'chkPhotoInfo
		'
		Me.chkPhotoInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPhotoInfo.Location = New System.Drawing.Point(384, 152)
		Me.chkPhotoInfo.Name = "chkPhotoInfo"
		Me.chkPhotoInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkPhotoInfo.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPhotoInfo.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPhotoInfo.Properties.Appearance.Options.UseBackColor = True
		Me.chkPhotoInfo.Properties.Appearance.Options.UseFont = True
		Me.chkPhotoInfo.Properties.Appearance.Options.UseForeColor = True
		Me.chkPhotoInfo.Properties.Caption = "Add EXIF info as IPTC"
		Me.chkPhotoInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPhotoInfo.Size = New System.Drawing.Size(160, 21)
		Me.chkPhotoInfo.TabIndex = 17
		'
		'lblWatermark
		'
		Me.lblWatermark.BackColor = System.Drawing.Color.Transparent
		Me.lblWatermark.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWatermark.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWatermark.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWatermark.Location = New System.Drawing.Point(8, 249)
		Me.lblWatermark.Name = "lblWatermark"
		Me.lblWatermark.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWatermark.Size = New System.Drawing.Size(72, 16)
		Me.ToolTipController1.SetSuperTip(Me.lblWatermark, Nothing)
		Me.lblWatermark.TabIndex = 52
		Me.lblWatermark.Text = "Watermark:"
		'
		'lblSharpening
		'
		Me.lblSharpening.BackColor = System.Drawing.Color.Transparent
		Me.lblSharpening.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSharpening.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSharpening.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSharpening.Location = New System.Drawing.Point(16, 96)
		Me.lblSharpening.Name = "lblSharpening"
		Me.lblSharpening.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSharpening.Size = New System.Drawing.Size(64, 16)
		Me.ToolTipController1.SetSuperTip(Me.lblSharpening, Nothing)
		Me.lblSharpening.TabIndex = 49
		Me.lblSharpening.Text = "Sharpen:"
		Me.lblSharpening.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblThreshhold
		'
		Me.lblThreshhold.BackColor = System.Drawing.Color.Transparent
		Me.lblThreshhold.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblThreshhold.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblThreshhold.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblThreshhold.Location = New System.Drawing.Point(280, 96)
		Me.lblThreshhold.Name = "lblThreshhold"
		Me.lblThreshhold.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblThreshhold.Size = New System.Drawing.Size(80, 25)
		Me.ToolTipController1.SetSuperTip(Me.lblThreshhold, Nothing)
		Me.lblThreshhold.TabIndex = 47
		Me.lblThreshhold.Text = "Threshhold"
		'
		'lblRadius
		'
		Me.lblRadius.BackColor = System.Drawing.Color.Transparent
		Me.lblRadius.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRadius.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRadius.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRadius.Location = New System.Drawing.Point(192, 96)
		Me.lblRadius.Name = "lblRadius"
		Me.lblRadius.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRadius.Size = New System.Drawing.Size(48, 16)
		Me.ToolTipController1.SetSuperTip(Me.lblRadius, Nothing)
		Me.lblRadius.TabIndex = 46
		Me.lblRadius.Text = "Radius"
		'
		'lblAmount
		'
		Me.lblAmount.BackColor = System.Drawing.Color.Transparent
		Me.lblAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAmount.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAmount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAmount.Location = New System.Drawing.Point(128, 105)
		Me.lblAmount.Name = "lblAmount"
		Me.lblAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAmount.Size = New System.Drawing.Size(16, 22)
		Me.ToolTipController1.SetSuperTip(Me.lblAmount, Nothing)
		Me.lblAmount.TabIndex = 45
		Me.lblAmount.Text = "%"
		'
		'lblPixels
		'
		Me.lblPixels.BackColor = System.Drawing.Color.Transparent
		Me.lblPixels.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPixels.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPixels.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPixels.Location = New System.Drawing.Point(238, 25)
		Me.lblPixels.Name = "lblPixels"
		Me.lblPixels.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPixels.Size = New System.Drawing.Size(56, 24)
		Me.ToolTipController1.SetSuperTip(Me.lblPixels, Nothing)
		Me.lblPixels.TabIndex = 33
		Me.lblPixels.Text = "pixels."
		'
		'Frame1
		'
		Me.Frame1.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Appearance.Options.UseBackColor = True
		Me.Frame1.Appearance.Options.UseForeColor = True
		Me.Frame1.Controls.Add(Me.lstImages)
		Me.Frame1.Location = New System.Drawing.Point(10, 10)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(214, 446)
		Me.ToolTipController1.SetSuperTip(Me.Frame1, Nothing)
		Me.Frame1.TabIndex = 26
		Me.Frame1.Text = "Images to be submitted:"
		'
		'lstImages
		'
		Me.lstImages.BackColor = System.Drawing.SystemColors.Window
		Me.lstImages.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstImages.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstImages.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstImages.ItemHeight = 16
		Me.lstImages.Location = New System.Drawing.Point(8, 40)
		Me.lstImages.Name = "lstImages"
		Me.lstImages.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstImages.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.lstImages.Size = New System.Drawing.Size(194, 388)
		Me.ToolTipController1.SetSuperTip(Me.lstImages, Nothing)
		Me.lstImages.TabIndex = 35
		'
		'ctlWeb
		'
		Me.ctlWeb.ContainingControl = Me
		Me.ctlWeb.Enabled = True
		Me.ctlWeb.Location = New System.Drawing.Point(0, 0)
		Me.ctlWeb.Name = "ctlWeb"
		Me.ctlWeb.OcxState = CType(resources.GetObject("ctlWeb.OcxState"), System.Windows.Forms.AxHost.State)
		Me.ctlWeb.Size = New System.Drawing.Size(62, 49)
		Me.ToolTipController1.SetSuperTip(Me.ctlWeb, Nothing)
		Me.ctlWeb.TabIndex = 52
		'
		'ctlImagePreview
		'
		Me.ctlImagePreview.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.ReductionOnly
		Me.ctlImagePreview.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
		Me.ctlImagePreview.Controls.Add(Me.ctlWeb)
		Me.ctlImagePreview.DisplayProfile = Nothing
		Me.ctlImagePreview.Location = New System.Drawing.Point(856, 272)
		Me.ctlImagePreview.Magnifier.BackColor = System.Drawing.Color.White
		Me.ctlImagePreview.Magnifier.BorderColor = System.Drawing.Color.Black
		Me.ctlImagePreview.Magnifier.Size = New System.Drawing.Size(100, 100)
		Me.ctlImagePreview.Name = "ctlImagePreview"
		Me.ctlImagePreview.OutputProfile = Nothing
		Me.ctlImagePreview.Selection = Nothing
		Me.ctlImagePreview.Size = New System.Drawing.Size(104, 137)
		Me.ToolTipController1.SetSuperTip(Me.ctlImagePreview, Nothing)
		Me.ctlImagePreview.TabIndex = 54
		Me.ctlImagePreview.Text = "Preview"
		'
		'GroupControl1
		'
		Me.GroupControl1.Controls.Add(Me.chkZIPEmail)
		Me.GroupControl1.Controls.Add(Me.chkRemoveWhenZipped)
		Me.GroupControl1.Controls.Add(Me.LabelControl1)
		Me.GroupControl1.Controls.Add(Me.txtPassword)
		Me.GroupControl1.Controls.Add(Me.chkZIPIncludeWeb)
		Me.GroupControl1.Controls.Add(Me.chkZIPFile)
		Me.GroupControl1.Location = New System.Drawing.Point(632, 464)
		Me.GroupControl1.Name = "GroupControl1"
		Me.GroupControl1.Size = New System.Drawing.Size(192, 136)
		Me.ToolTipController1.SetSuperTip(Me.GroupControl1, Nothing)
		Me.GroupControl1.TabIndex = 55
		'
		'chkZIPEmail
		'
		Me.chkZIPEmail.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkZIPEmail.Location = New System.Drawing.Point(24, 88)
		Me.chkZIPEmail.Name = "chkZIPEmail"
		Me.chkZIPEmail.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkZIPEmail.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkZIPEmail.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkZIPEmail.Properties.Appearance.Options.UseBackColor = True
		Me.chkZIPEmail.Properties.Appearance.Options.UseFont = True
		Me.chkZIPEmail.Properties.Appearance.Options.UseForeColor = True
		Me.chkZIPEmail.Properties.Caption = "E-Mail ZIP file"
		Me.chkZIPEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkZIPEmail.Size = New System.Drawing.Size(144, 21)
		Me.chkZIPEmail.TabIndex = 25
		Me.ToolTip1.SetToolTip(Me.chkZIPEmail, "Check this box to remove the submitted files once they are successfully added to " & _
				"the ZIP archive. This does not affect the original images, only the submitted ver" & _
				"sion.")
		Me.chkZIPEmail.ToolTipController = Me.ToolTipController1
		Me.chkZIPEmail.ToolTipTitle = "ZIP-file only submission"
		'
		'chkRemoveWhenZipped
		'
		Me.chkRemoveWhenZipped.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRemoveWhenZipped.Location = New System.Drawing.Point(24, 64)
		Me.chkRemoveWhenZipped.Name = "chkRemoveWhenZipped"
		Me.chkRemoveWhenZipped.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkRemoveWhenZipped.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRemoveWhenZipped.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRemoveWhenZipped.Properties.Appearance.Options.UseBackColor = True
		Me.chkRemoveWhenZipped.Properties.Appearance.Options.UseFont = True
		Me.chkRemoveWhenZipped.Properties.Appearance.Options.UseForeColor = True
		Me.chkRemoveWhenZipped.Properties.Caption = "Remove when Zipped"
		Me.chkRemoveWhenZipped.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRemoveWhenZipped.Size = New System.Drawing.Size(144, 21)
		Me.chkRemoveWhenZipped.TabIndex = 24
		Me.ToolTip1.SetToolTip(Me.chkRemoveWhenZipped, "Check this box to remove the submitted files once they are successfully added to " & _
				"the ZIP archive. This does not affect the original images, only the submitted ver" & _
				"sion.")
		Me.chkRemoveWhenZipped.ToolTipController = Me.ToolTipController1
		Me.chkRemoveWhenZipped.ToolTipTitle = "ZIP-file only submission"
		'
		'LabelControl1
		'
		Me.LabelControl1.Appearance.Options.UseTextOptions = True
		Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
		Me.LabelControl1.Location = New System.Drawing.Point(8, 32)
		Me.LabelControl1.Name = "LabelControl1"
		Me.LabelControl1.Size = New System.Drawing.Size(64, 14)
		Me.LabelControl1.TabIndex = 23
		Me.LabelControl1.Text = "Password:"
		'
		'txtPassword
		'
		Me.txtPassword.Location = New System.Drawing.Point(80, 32)
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.Size = New System.Drawing.Size(100, 22)
		Me.txtPassword.TabIndex = 22
		Me.ToolTip1.SetToolTip(Me.txtPassword, "Enter the (optional) password with which to encrypt the ZIP file")
		Me.txtPassword.ToolTipController = Me.ToolTipController1
		Me.txtPassword.ToolTipTitle = "ZIP File Password"
		'
		'chkZIPIncludeWeb
		'
		Me.chkZIPIncludeWeb.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkZIPIncludeWeb.Location = New System.Drawing.Point(24, 112)
		Me.chkZIPIncludeWeb.Name = "chkZIPIncludeWeb"
		Me.chkZIPIncludeWeb.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkZIPIncludeWeb.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkZIPIncludeWeb.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkZIPIncludeWeb.Properties.Appearance.Options.UseBackColor = True
		Me.chkZIPIncludeWeb.Properties.Appearance.Options.UseFont = True
		Me.chkZIPIncludeWeb.Properties.Appearance.Options.UseForeColor = True
		Me.chkZIPIncludeWeb.Properties.Caption = "Include Web Pages"
		Me.chkZIPIncludeWeb.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkZIPIncludeWeb.Size = New System.Drawing.Size(144, 21)
		Me.chkZIPIncludeWeb.TabIndex = 21
		Me.chkZIPIncludeWeb.Visible = False
		'
		'chkZIPFile
		'
		Me.chkZIPFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkZIPFile.Location = New System.Drawing.Point(8, 0)
		Me.chkZIPFile.Name = "chkZIPFile"
		Me.chkZIPFile.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkZIPFile.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkZIPFile.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkZIPFile.Properties.Appearance.Options.UseBackColor = True
		Me.chkZIPFile.Properties.Appearance.Options.UseFont = True
		Me.chkZIPFile.Properties.Appearance.Options.UseForeColor = True
		Me.chkZIPFile.Properties.Caption = "Create ZIP File"
		Me.chkZIPFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkZIPFile.Size = New System.Drawing.Size(168, 21)
		Me.chkZIPFile.TabIndex = 20
		Me.ToolTip1.SetToolTip(Me.chkZIPFile, "Create a ZIP file archive of the submitted images with the Photographers Name in " & _
				"the Submission folder")
		Me.chkZIPFile.ToolTipController = Me.ToolTipController1
		Me.chkZIPFile.ToolTipTitle = "Create ZIP Archive of Submission"
		'
		'btnImageList
		'
		Me.btnImageList.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnImageList.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnImageList.Appearance.Options.UseFont = True
		Me.btnImageList.Appearance.Options.UseForeColor = True
		Me.btnImageList.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnImageList.Location = New System.Drawing.Point(854, 201)
		Me.btnImageList.Name = "btnImageList"
		Me.btnImageList.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnImageList.Size = New System.Drawing.Size(106, 39)
		Me.btnImageList.TabIndex = 29
		Me.btnImageList.Text = "Image List..."
		'
		'btnHelp
		'
		Me.btnHelp.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnHelp.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnHelp.Appearance.Options.UseFont = True
		Me.btnHelp.Appearance.Options.UseForeColor = True
		Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnHelp.Location = New System.Drawing.Point(848, 144)
		Me.btnHelp.Name = "btnHelp"
		Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnHelp.Size = New System.Drawing.Size(112, 32)
		Me.btnHelp.TabIndex = 28
		Me.btnHelp.Text = "Help"
		'
		'CancelButton_Renamed
		'
		Me.CancelButton_Renamed.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CancelButton_Renamed.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelButton_Renamed.Appearance.Options.UseFont = True
		Me.CancelButton_Renamed.Appearance.Options.UseForeColor = True
		Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelButton_Renamed.Location = New System.Drawing.Point(848, 73)
		Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
		Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelButton_Renamed.Size = New System.Drawing.Size(112, 32)
		Me.CancelButton_Renamed.TabIndex = 27
		Me.CancelButton_Renamed.Text = "Cancel"
		'
		'OKButton
		'
		Me.OKButton.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OKButton.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OKButton.Appearance.Options.UseFont = True
		Me.OKButton.Appearance.Options.UseForeColor = True
		Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OKButton.Location = New System.Drawing.Point(848, 25)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OKButton.Size = New System.Drawing.Size(112, 32)
		Me.OKButton.TabIndex = 25
		Me.OKButton.Text = "OK"
		'
		'frmSubmission
		'
		Me.Appearance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Appearance.Options.UseFont = True
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.AutoScroll = True
		Me.ClientSize = New System.Drawing.Size(991, 713)
		Me.Controls.Add(Me.GroupControl1)
		Me.Controls.Add(Me.ctlImagePreview)
		Me.Controls.Add(Me.btnImageList)
		Me.Controls.Add(Me.Frame6)
		Me.Controls.Add(Me.Frame5)
		Me.Controls.Add(Me.btnHelp)
		Me.Controls.Add(Me.Frame4)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.CancelButton_Renamed)
		Me.Controls.Add(Me.OKButton)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(184, 251)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSubmission"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.ToolTipController1.SetSuperTip(Me, Nothing)
		Me.Text = "DigitalPro: Create an Image Submission"
		CType(Me.chkPortraitMagic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Frame6, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame6.ResumeLayout(False)
		CType(Me.Frame5, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame5.ResumeLayout(False)
		CType(Me.Frame4, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame4.ResumeLayout(False)
		CType(Me.chkPreview.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkWebPages.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Frame3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3.ResumeLayout(False)
		CType(Me.cmbRawSubmit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Frame2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame2.ResumeLayout(False)
		CType(Me.chkMagicColor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkDropShadow.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkAutoLevel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkInterpolateLanczos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkSharpenAdaptive.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkConvertsRGB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkConvertFormat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkDPI.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkResize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkConvert.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkPhotoInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame1.ResumeLayout(False)
		CType(Me.ctlWeb, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ctlImagePreview.ResumeLayout(False)
		CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupControl1.ResumeLayout(False)
		CType(Me.chkZIPEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkRemoveWhenZipped.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkZIPIncludeWeb.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkZIPFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optDest, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
End Namespace
