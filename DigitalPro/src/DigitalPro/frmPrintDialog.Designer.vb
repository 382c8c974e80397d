Namespace DigitalPro
Partial Class frmPrintDialog
    Inherits DevExpress.XtraEditors.XtraForm

#Region " INIT "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Public WithEvents lstProfiles As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Frame2 As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnImageList As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents chkDraft As DevExpress.XtraEditors.CheckEdit
    Public WithEvents btnProperties As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lstPrinters As System.Windows.Forms.ComboBox
    Public WithEvents lblPrinterProfile As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents frmPrinter As DevExpress.XtraEditors.GroupControl
    Public WithEvents lstTemplates As System.Windows.Forms.ListBox
    Public WithEvents lblTemplate As System.Windows.Forms.Label
    Public WithEvents _Frame1_1 As DevExpress.XtraEditors.GroupControl
    Public WithEvents _optPrintScope_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optPrintScope_0 As System.Windows.Forms.RadioButton
    Public WithEvents lstPrintImages As System.Windows.Forms.ListBox
    Public WithEvents frmPrintImages As DevExpress.XtraEditors.GroupControl
    Public WithEvents CancelButton_Renamed As DevExpress.XtraEditors.SimpleButton
    Public WithEvents OKButton As DevExpress.XtraEditors.SimpleButton
    Public WithEvents optPrintScope As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Friend WithEvents ctlImagePrint As DigitalPro.dpWorkspace
    Friend WithEvents cPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Public WithEvents btnPrint As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents ctlProgress As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents chkPrintHeaderFooter As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkPrintImageNames As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkPrintImageDescription As DevExpress.XtraEditors.CheckEdit
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPrintDialog))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstPrintImages = New System.Windows.Forms.ListBox
        Me.Frame2 = New DevExpress.XtraEditors.GroupControl
        Me.lstProfiles = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnImageList = New DevExpress.XtraEditors.SimpleButton
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        Me.frmPrinter = New DevExpress.XtraEditors.GroupControl
        Me.chkDraft = New DevExpress.XtraEditors.CheckEdit
        Me.btnProperties = New DevExpress.XtraEditors.SimpleButton
        Me.lstPrinters = New System.Windows.Forms.ComboBox
        Me.lblPrinterProfile = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me._Frame1_1 = New DevExpress.XtraEditors.GroupControl
        Me.chkPrintHeaderFooter = New DevExpress.XtraEditors.CheckEdit
        Me.chkPrintImageDescription = New DevExpress.XtraEditors.CheckEdit
        Me.chkPrintImageNames = New DevExpress.XtraEditors.CheckEdit
        Me.lstTemplates = New System.Windows.Forms.ListBox
        Me.lblTemplate = New System.Windows.Forms.Label
        Me.frmPrintImages = New DevExpress.XtraEditors.GroupControl
        Me._optPrintScope_1 = New System.Windows.Forms.RadioButton
        Me._optPrintScope_0 = New System.Windows.Forms.RadioButton
        Me.CancelButton_Renamed = New DevExpress.XtraEditors.SimpleButton
        Me.OKButton = New DevExpress.XtraEditors.SimpleButton
        Me.optPrintScope = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.cPreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.btnPrint = New DevExpress.XtraEditors.SimpleButton
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.ctlProgress = New DevExpress.XtraEditors.ProgressBarControl
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.frmPrinter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmPrinter.SuspendLayout()
        CType(Me.chkDraft.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Frame1_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._Frame1_1.SuspendLayout()
        CType(Me.chkPrintHeaderFooter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPrintImageDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPrintImageNames.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frmPrintImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmPrintImages.SuspendLayout()
        CType(Me.optPrintScope, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlProgress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstPrintImages
        '
        Me.lstPrintImages.BackColor = System.Drawing.SystemColors.Window
        Me.lstPrintImages.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPrintImages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPrintImages.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPrintImages.ItemHeight = 16
        Me.lstPrintImages.Location = New System.Drawing.Point(16, 25)
        Me.lstPrintImages.Name = "lstPrintImages"
        Me.lstPrintImages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPrintImages.Size = New System.Drawing.Size(229, 100)
        Me.lstPrintImages.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.lstPrintImages, "Select items from Light Table")
        '
        'Frame2
        '
        Me.Frame2.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Appearance.Options.UseBackColor = True
        Me.Frame2.Appearance.Options.UseForeColor = True
        Me.Frame2.Controls.Add(Me.lstProfiles)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Location = New System.Drawing.Point(8, 144)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(616, 64)
        Me.Frame2.TabIndex = 22
        Me.Frame2.Text = "Convert images to Color Space before printing:"
        '
        'lstProfiles
        '
        Me.lstProfiles.BackColor = System.Drawing.SystemColors.Window
        Me.lstProfiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstProfiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstProfiles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstProfiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstProfiles.Location = New System.Drawing.Point(104, 32)
        Me.lstProfiles.Name = "lstProfiles"
        Me.lstProfiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstProfiles.Size = New System.Drawing.Size(504, 24)
        Me.lstProfiles.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(40, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(56, 21)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Profile:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnImageList
        '
        Me.btnImageList.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.btnImageList.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImageList.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnImageList.Appearance.Options.UseBackColor = True
        Me.btnImageList.Appearance.Options.UseFont = True
        Me.btnImageList.Appearance.Options.UseForeColor = True
        Me.btnImageList.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnImageList.Location = New System.Drawing.Point(640, 233)
        Me.btnImageList.Name = "btnImageList"
        Me.btnImageList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnImageList.Size = New System.Drawing.Size(142, 23)
        Me.btnImageList.TabIndex = 13
        Me.btnImageList.Text = "Image List..."
        '
        'btnHelp
        '
        Me.btnHelp.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.btnHelp.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHelp.Appearance.Options.UseBackColor = True
        Me.btnHelp.Appearance.Options.UseFont = True
        Me.btnHelp.Appearance.Options.UseForeColor = True
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHelp.Location = New System.Drawing.Point(640, 137)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHelp.Size = New System.Drawing.Size(142, 43)
        Me.btnHelp.TabIndex = 12
        Me.btnHelp.Text = "Help"
        '
        'frmPrinter
        '
        Me.frmPrinter.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.frmPrinter.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmPrinter.Appearance.Options.UseBackColor = True
        Me.frmPrinter.Appearance.Options.UseForeColor = True
        Me.frmPrinter.Controls.Add(Me.chkDraft)
        Me.frmPrinter.Controls.Add(Me.btnProperties)
        Me.frmPrinter.Controls.Add(Me.lstPrinters)
        Me.frmPrinter.Controls.Add(Me.lblPrinterProfile)
        Me.frmPrinter.Controls.Add(Me.Label2)
        Me.frmPrinter.Location = New System.Drawing.Point(680, 368)
        Me.frmPrinter.Name = "frmPrinter"
        Me.frmPrinter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmPrinter.Size = New System.Drawing.Size(614, 86)
        Me.frmPrinter.TabIndex = 19
        Me.frmPrinter.Text = "Printer Settings:"
        Me.frmPrinter.Visible = False
        '
        'chkDraft
        '
        Me.chkDraft.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDraft.Location = New System.Drawing.Point(96, 57)
        Me.chkDraft.Name = "chkDraft"
        Me.chkDraft.Properties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.chkDraft.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDraft.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDraft.Properties.Appearance.Options.UseBackColor = True
        Me.chkDraft.Properties.Appearance.Options.UseFont = True
        Me.chkDraft.Properties.Appearance.Options.UseForeColor = True
        Me.chkDraft.Properties.Caption = "Draft Mode"
        Me.chkDraft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDraft.Size = New System.Drawing.Size(128, 21)
        Me.chkDraft.TabIndex = 1
        '
        'btnProperties
        '
        Me.btnProperties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.btnProperties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProperties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnProperties.Appearance.Options.UseBackColor = True
        Me.btnProperties.Appearance.Options.UseFont = True
        Me.btnProperties.Appearance.Options.UseForeColor = True
        Me.btnProperties.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnProperties.Location = New System.Drawing.Point(504, 25)
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnProperties.Size = New System.Drawing.Size(96, 25)
        Me.btnProperties.TabIndex = 2
        Me.btnProperties.Text = "Properties"
        '
        'lstPrinters
        '
        Me.lstPrinters.BackColor = System.Drawing.SystemColors.Window
        Me.lstPrinters.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPrinters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstPrinters.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPrinters.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPrinters.Location = New System.Drawing.Point(96, 25)
        Me.lstPrinters.Name = "lstPrinters"
        Me.lstPrinters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPrinters.Size = New System.Drawing.Size(392, 24)
        Me.lstPrinters.TabIndex = 0
        '
        'lblPrinterProfile
        '
        Me.lblPrinterProfile.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrinterProfile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrinterProfile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinterProfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinterProfile.Location = New System.Drawing.Point(293, 114)
        Me.lblPrinterProfile.Name = "lblPrinterProfile"
        Me.lblPrinterProfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrinterProfile.Size = New System.Drawing.Size(325, 32)
        Me.lblPrinterProfile.TabIndex = 21
        Me.lblPrinterProfile.Text = "(no Windows default profile)"
        Me.lblPrinterProfile.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(40, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(48, 18)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Printer:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Frame1_1
        '
        Me._Frame1_1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me._Frame1_1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame1_1.Appearance.Options.UseBackColor = True
        Me._Frame1_1.Appearance.Options.UseForeColor = True
        Me._Frame1_1.Controls.Add(Me.chkPrintHeaderFooter)
        Me._Frame1_1.Controls.Add(Me.chkPrintImageDescription)
        Me._Frame1_1.Controls.Add(Me.chkPrintImageNames)
        Me._Frame1_1.Controls.Add(Me.lstTemplates)
        Me._Frame1_1.Controls.Add(Me.lblTemplate)
        Me._Frame1_1.Location = New System.Drawing.Point(8, 217)
        Me._Frame1_1.Name = "_Frame1_1"
        Me._Frame1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame1_1.Size = New System.Drawing.Size(616, 215)
        Me._Frame1_1.TabIndex = 15
        Me._Frame1_1.Text = "Print Options"
        '
        'chkPrintHeaderFooter
        '
        Me.chkPrintHeaderFooter.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrintHeaderFooter.Location = New System.Drawing.Point(120, 120)
        Me.chkPrintHeaderFooter.Name = "chkPrintHeaderFooter"
        Me.chkPrintHeaderFooter.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkPrintHeaderFooter.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrintHeaderFooter.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrintHeaderFooter.Properties.Appearance.Options.UseBackColor = True
        Me.chkPrintHeaderFooter.Properties.Appearance.Options.UseFont = True
        Me.chkPrintHeaderFooter.Properties.Appearance.Options.UseForeColor = True
        Me.chkPrintHeaderFooter.Properties.Caption = "Include Header && Footer"
        Me.chkPrintHeaderFooter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrintHeaderFooter.Size = New System.Drawing.Size(266, 21)
        Me.chkPrintHeaderFooter.TabIndex = 7
        '
        'chkPrintImageDescription
        '
        Me.chkPrintImageDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrintImageDescription.Location = New System.Drawing.Point(120, 176)
        Me.chkPrintImageDescription.Name = "chkPrintImageDescription"
        Me.chkPrintImageDescription.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkPrintImageDescription.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrintImageDescription.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrintImageDescription.Properties.Appearance.Options.UseBackColor = True
        Me.chkPrintImageDescription.Properties.Appearance.Options.UseFont = True
        Me.chkPrintImageDescription.Properties.Appearance.Options.UseForeColor = True
        Me.chkPrintImageDescription.Properties.Caption = "Include IPTC Caption"
        Me.chkPrintImageDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrintImageDescription.Size = New System.Drawing.Size(266, 21)
        Me.chkPrintImageDescription.TabIndex = 8
        '
        'chkPrintImageNames
        '
        Me.chkPrintImageNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrintImageNames.Location = New System.Drawing.Point(120, 152)
        Me.chkPrintImageNames.Name = "chkPrintImageNames"
        Me.chkPrintImageNames.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkPrintImageNames.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrintImageNames.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrintImageNames.Properties.Appearance.Options.UseBackColor = True
        Me.chkPrintImageNames.Properties.Appearance.Options.UseFont = True
        Me.chkPrintImageNames.Properties.Appearance.Options.UseForeColor = True
        Me.chkPrintImageNames.Properties.Caption = "Include Image (file) Name"
        Me.chkPrintImageNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrintImageNames.Size = New System.Drawing.Size(266, 21)
        Me.chkPrintImageNames.TabIndex = 6
        '
        'lstTemplates
        '
        Me.lstTemplates.BackColor = System.Drawing.SystemColors.Window
        Me.lstTemplates.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstTemplates.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTemplates.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstTemplates.ItemHeight = 16
        Me.lstTemplates.Location = New System.Drawing.Point(120, 32)
        Me.lstTemplates.Name = "lstTemplates"
        Me.lstTemplates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstTemplates.Size = New System.Drawing.Size(392, 68)
        Me.lstTemplates.TabIndex = 5
        '
        'lblTemplate
        '
        Me.lblTemplate.BackColor = System.Drawing.Color.Transparent
        Me.lblTemplate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTemplate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemplate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTemplate.Location = New System.Drawing.Point(24, 32)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTemplate.Size = New System.Drawing.Size(80, 37)
        Me.lblTemplate.TabIndex = 16
        Me.lblTemplate.Text = "Use Template:"
        Me.lblTemplate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPrintImages
        '
        Me.frmPrintImages.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.frmPrintImages.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmPrintImages.Appearance.Options.UseBackColor = True
        Me.frmPrintImages.Appearance.Options.UseForeColor = True
        Me.frmPrintImages.Controls.Add(Me._optPrintScope_1)
        Me.frmPrintImages.Controls.Add(Me._optPrintScope_0)
        Me.frmPrintImages.Controls.Add(Me.lstPrintImages)
        Me.frmPrintImages.Location = New System.Drawing.Point(8, 9)
        Me.frmPrintImages.Name = "frmPrintImages"
        Me.frmPrintImages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmPrintImages.Size = New System.Drawing.Size(616, 127)
        Me.frmPrintImages.TabIndex = 14
        Me.frmPrintImages.Text = "Images to be Printed:"
        '
        '_optPrintScope_1
        '
        Me._optPrintScope_1.BackColor = System.Drawing.Color.Transparent
        Me._optPrintScope_1.CausesValidation = False
        Me._optPrintScope_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPrintScope_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPrintScope_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrintScope.SetIndex(Me._optPrintScope_1, CType(1, Short))
        Me._optPrintScope_1.Location = New System.Drawing.Point(264, 57)
        Me._optPrintScope_1.Name = "_optPrintScope_1"
        Me._optPrintScope_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPrintScope_1.Size = New System.Drawing.Size(235, 16)
        Me._optPrintScope_1.TabIndex = 4
        Me._optPrintScope_1.TabStop = True
        Me._optPrintScope_1.Text = "Print All Images in Folder or Shoot"
        '
        '_optPrintScope_0
        '
        Me._optPrintScope_0.BackColor = System.Drawing.Color.Transparent
        Me._optPrintScope_0.CausesValidation = False
        Me._optPrintScope_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPrintScope_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPrintScope_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrintScope.SetIndex(Me._optPrintScope_0, CType(0, Short))
        Me._optPrintScope_0.Location = New System.Drawing.Point(264, 30)
        Me._optPrintScope_0.Name = "_optPrintScope_0"
        Me._optPrintScope_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPrintScope_0.Size = New System.Drawing.Size(275, 18)
        Me._optPrintScope_0.TabIndex = 3
        Me._optPrintScope_0.TabStop = True
        Me._optPrintScope_0.Text = "Print Selected Images from Light Table"
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Appearance.Options.UseBackColor = True
        Me.CancelButton_Renamed.Appearance.Options.UseFont = True
        Me.CancelButton_Renamed.Appearance.Options.UseForeColor = True
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(640, 80)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(142, 32)
        Me.CancelButton_Renamed.TabIndex = 11
        Me.CancelButton_Renamed.Text = "Cancel"
        '
        'OKButton
        '
        Me.OKButton.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Appearance.Options.UseBackColor = True
        Me.OKButton.Appearance.Options.UseFont = True
        Me.OKButton.Appearance.Options.UseForeColor = True
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Location = New System.Drawing.Point(640, 16)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(142, 25)
        Me.OKButton.TabIndex = 10
        Me.OKButton.Text = "Print w. Preview..."
        '
        'optPrintScope
        '
        '
        'cPreview
        '
        Me.cPreview.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.ReductionOnly
        Me.cPreview.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
        Me.cPreview.DisplayProfile = Nothing
        Me.cPreview.Location = New System.Drawing.Point(640, 265)
        Me.cPreview.Magnifier.BackColor = System.Drawing.Color.White
        Me.cPreview.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.cPreview.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.cPreview.Name = "cPreview"
        Me.cPreview.OutputProfile = Nothing
        Me.cPreview.Selection = Nothing
        Me.cPreview.Size = New System.Drawing.Size(144, 163)
        Me.cPreview.TabIndex = 25
        Me.cPreview.Text = "PictureBox1"
        '
        'btnPrint
        '
        Me.btnPrint.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.btnPrint.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPrint.Appearance.Options.UseBackColor = True
        Me.btnPrint.Appearance.Options.UseFont = True
        Me.btnPrint.Appearance.Options.UseForeColor = True
        Me.btnPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPrint.Location = New System.Drawing.Point(640, 48)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPrint.Size = New System.Drawing.Size(142, 25)
        Me.btnPrint.TabIndex = 26
        Me.btnPrint.Text = "Print"
        '
        'ctlProgress
        '
        Me.ctlProgress.Location = New System.Drawing.Point(152, 441)
        Me.ctlProgress.Name = "ctlProgress"
        Me.ctlProgress.Size = New System.Drawing.Size(472, 16)
        Me.ctlProgress.TabIndex = 27
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 441)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Progress"
        '
        'frmPrintDialog
        '
        Me.AcceptButton = Me.OKButton
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.CancelButton = Me.CancelButton_Renamed
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(802, 472)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ctlProgress)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.cPreview)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.btnImageList)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.frmPrinter)
        Me.Controls.Add(Me._Frame1_1)
        Me.Controls.Add(Me.frmPrintImages)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(184, 251)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1600, 1200)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "frmPrintDialog"
        Me.Text = "DigitalPro: Print Proof Sheets from images: ..."
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.frmPrinter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmPrinter.ResumeLayout(False)
        CType(Me.chkDraft.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Frame1_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._Frame1_1.ResumeLayout(False)
        CType(Me.chkPrintHeaderFooter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPrintImageDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPrintImageNames.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frmPrintImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmPrintImages.ResumeLayout(False)
        CType(Me.optPrintScope, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlProgress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
End Namespace
