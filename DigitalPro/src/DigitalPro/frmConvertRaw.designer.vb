Namespace DigitalPro
Partial Class frmConvertRaw
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents wizConvertRaw As ActiproSoftware.Wizard.Wizard
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pgWelcome As ActiproSoftware.Wizard.WizardWelcomePage
    Friend WithEvents pgImages As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents lstImages As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pgOptions As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkUsePS As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkUseDP As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents pgGo As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents pgEnd As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkTIFFLZW As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtJPEGQuality As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblJPEGQuality As System.Windows.Forms.Label
    Friend WithEvents chkResize As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkFirstImage As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtDPI As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkTIFF As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ctlProgress As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents chkJPEG As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupBox2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cmbUnits As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents GroupBox7 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblSummaryMisc As System.Windows.Forms.Label
    Friend WithEvents lblSummaryOptions As System.Windows.Forms.Label
    Friend WithEvents lblSummaryEngine As System.Windows.Forms.Label
    Friend WithEvents lblDest As System.Windows.Forms.Label
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkSampleImage As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupBox4 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtOtherFolder As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkOtherFolder As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtSubFolder As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkSubFolder As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupBox5 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblImageSource As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtWidth As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtHeight As DevExpress.XtraEditors.TextEdit

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim WindowsClassicWizardRenderer1 As ActiproSoftware.Wizard.WindowsClassicWizardRenderer = New ActiproSoftware.Wizard.WindowsClassicWizardRenderer()
        Me.wizConvertRaw = New ActiproSoftware.Wizard.Wizard()
        Me.pgWelcome = New ActiproSoftware.Wizard.WizardWelcomePage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pgOptions = New ActiproSoftware.Wizard.WizardPage()
        Me.GroupBox3 = New DevExpress.XtraEditors.GroupControl()
        Me.chkFirstImage = New DevExpress.XtraEditors.CheckEdit()
        Me.chkSampleImage = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupBox2 = New DevExpress.XtraEditors.GroupControl()
        Me.cmbUnits = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtDPI = New DevExpress.XtraEditors.TextEdit()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtHeight = New DevExpress.XtraEditors.TextEdit()
        Me.txtWidth = New DevExpress.XtraEditors.TextEdit()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkResize = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupBox1 = New DevExpress.XtraEditors.GroupControl()
        Me.chkTIFFLZW = New DevExpress.XtraEditors.CheckEdit()
        Me.txtJPEGQuality = New DevExpress.XtraEditors.TextEdit()
        Me.lblJPEGQuality = New System.Windows.Forms.Label()
        Me.chkTIFF = New DevExpress.XtraEditors.CheckEdit()
        Me.chkJPEG = New DevExpress.XtraEditors.CheckEdit()
        Me.chkUsePS = New DevExpress.XtraEditors.CheckEdit()
        Me.chkUseDP = New DevExpress.XtraEditors.CheckEdit()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pgImages = New ActiproSoftware.Wizard.WizardPage()
        Me.GroupBox5 = New DevExpress.XtraEditors.GroupControl()
        Me.lblImageSource = New System.Windows.Forms.Label()
        Me.GroupBox4 = New DevExpress.XtraEditors.GroupControl()
        Me.txtOtherFolder = New DevExpress.XtraEditors.TextEdit()
        Me.chkOtherFolder = New DevExpress.XtraEditors.CheckEdit()
        Me.txtSubFolder = New DevExpress.XtraEditors.TextEdit()
        Me.chkSubFolder = New DevExpress.XtraEditors.CheckEdit()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lstImages = New DevExpress.XtraEditors.ListBoxControl()
        Me.pgGo = New ActiproSoftware.Wizard.WizardPage()
        Me.GroupBox7 = New DevExpress.XtraEditors.GroupControl()
        Me.lblSummaryMisc = New System.Windows.Forms.Label()
        Me.lblSummaryOptions = New System.Windows.Forms.Label()
        Me.lblSummaryEngine = New System.Windows.Forms.Label()
        Me.GroupBox6 = New DevExpress.XtraEditors.GroupControl()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.ctlProgress = New DevExpress.XtraEditors.ProgressBarControl()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.pgEnd = New ActiproSoftware.Wizard.WizardPage()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.lblDest = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        CType(Me.wizConvertRaw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgWelcome.SuspendLayout()
        Me.pgOptions.SuspendLayout()
        CType(Me.GroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.chkFirstImage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSampleImage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.cmbUnits.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDPI.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWidth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkResize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.chkTIFFLZW.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJPEGQuality.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkTIFF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkJPEG.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUsePS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUseDP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgImages.SuspendLayout()
        CType(Me.GroupBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.GroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.txtOtherFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkOtherFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSubFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgGo.SuspendLayout()
        CType(Me.GroupBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.GroupBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.ctlProgress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgEnd.SuspendLayout()
        Me.SuspendLayout()
        '
        'wizConvertRaw
        '
        Me.wizConvertRaw.BackButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizConvertRaw.BackButtonWidth = 62
        Me.wizConvertRaw.ButtonFlatStyle = System.Windows.Forms.FlatStyle.System
        Me.wizConvertRaw.CancelButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizConvertRaw.CancelButtonWidth = 63
        Me.wizConvertRaw.CausesValidation = False
        Me.wizConvertRaw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wizConvertRaw.FinishButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizConvertRaw.FinishButtonWidth = 63
        Me.wizConvertRaw.FormAcceptButton = ActiproSoftware.Wizard.WizardAcceptButtonDefault.Finish
        Me.wizConvertRaw.FormCancelButton = ActiproSoftware.Wizard.WizardCancelButtonDefault.Cancel
        Me.wizConvertRaw.HelpButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizConvertRaw.HelpButtonWidth = 62
        Me.wizConvertRaw.Location = New System.Drawing.Point(0, 0)
        Me.wizConvertRaw.Name = "wizConvertRaw"
        Me.wizConvertRaw.NextButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizConvertRaw.NextButtonWidth = 63
        Me.wizConvertRaw.Pages.AddRange(New ActiproSoftware.Wizard.WizardPage() {Me.pgWelcome, Me.pgOptions, Me.pgImages, Me.pgGo, Me.pgEnd})
        WindowsClassicWizardRenderer1.WizardButtonContainerDefaultBackgroundFill = New ActiproSoftware.Drawing.TwoColorLinearGradient(System.Drawing.SystemColors.Control, System.Drawing.SystemColors.ControlDark, 0.0!, ActiproSoftware.Drawing.TwoColorLinearGradientStyle.Horizontal, ActiproSoftware.Drawing.BackgroundFillRotationType.Default)
        WindowsClassicWizardRenderer1.WizardExteriorPageDefaultBackgroundFill = New ActiproSoftware.Drawing.TwoColorLinearGradient(System.Drawing.SystemColors.Window, System.Drawing.SystemColors.ControlDark, 0.0!, ActiproSoftware.Drawing.TwoColorLinearGradientStyle.Horizontal, ActiproSoftware.Drawing.BackgroundFillRotationType.Default)
        WindowsClassicWizardRenderer1.WizardInteriorPageDefaultBackgroundFill = New ActiproSoftware.Drawing.TwoColorLinearGradient(System.Drawing.SystemColors.Control, System.Drawing.SystemColors.ControlDark, 0.0!, ActiproSoftware.Drawing.TwoColorLinearGradientStyle.Horizontal, ActiproSoftware.Drawing.BackgroundFillRotationType.Default)
        WindowsClassicWizardRenderer1.WizardInteriorPageHeaderDefaultBackgroundFill = New ActiproSoftware.Drawing.SolidColorBackgroundFill(System.Drawing.Color.AntiqueWhite)
        Me.wizConvertRaw.Renderer = WindowsClassicWizardRenderer1
        Me.wizConvertRaw.Size = New System.Drawing.Size(526, 410)
        Me.wizConvertRaw.TabIndex = 0
        '
        'pgWelcome
        '
        Me.pgWelcome.BackColor = System.Drawing.SystemColors.Window
        Me.pgWelcome.Controls.Add(Me.Label10)
        Me.pgWelcome.Controls.Add(Me.Label3)
        Me.pgWelcome.Controls.Add(Me.Label2)
        Me.pgWelcome.Controls.Add(Me.Label1)
        Me.pgWelcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgWelcome.IsInteriorPage = False
        Me.pgWelcome.Location = New System.Drawing.Point(0, 0)
        Me.pgWelcome.Name = "pgWelcome"
        Me.pgWelcome.PageCaption = ""
        Me.pgWelcome.PageDescription = ""
        Me.pgWelcome.Size = New System.Drawing.Size(526, 371)
        Me.pgWelcome.TabIndex = 13
        Me.pgWelcome.WatermarkBackgroundFill = New ActiproSoftware.Drawing.SolidColorBackgroundFill(System.Drawing.Color.BurlyWood)
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(176, 176)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(273, 60)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "If you need more conversion/submission options or do not have Photoshop CS instal" & _
            "led, use the Publish command from the main toolbar or File menu to convert your " & _
            "images."
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(184, 336)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To continue, click Next."
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(176, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(279, 45)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "RalroMex can quickly and easily convert your image files by Automating Photosho" & _
            "p CS using its Raw file support."
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(176, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(257, 85)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Welcome to the RalroMex Batch Raw Image Conversion Wizard"
        '
        'pgOptions
        '
        Me.pgOptions.Controls.Add(Me.GroupBox3)
        Me.pgOptions.Controls.Add(Me.GroupBox2)
        Me.pgOptions.Controls.Add(Me.GroupBox1)
        Me.pgOptions.Controls.Add(Me.chkUsePS)
        Me.pgOptions.Controls.Add(Me.chkUseDP)
        Me.pgOptions.Controls.Add(Me.Label6)
        Me.pgOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgOptions.Location = New System.Drawing.Point(16, 76)
        Me.pgOptions.Name = "pgOptions"
        Me.pgOptions.PageCaption = "Select Conversion Options"
        Me.pgOptions.PageDescription = "Choose the options for your conversions"
        Me.pgOptions.Size = New System.Drawing.Size(494, 279)
        Me.pgOptions.TabIndex = 15
        '
        'GroupBox3
        '
        Me.GroupBox3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Appearance.Options.UseBackColor = True
        Me.GroupBox3.Controls.Add(Me.chkFirstImage)
        Me.GroupBox3.Controls.Add(Me.chkSampleImage)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 194)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(400, 89)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.Text = "Use a ""master"" image for conversion settings"
        '
        'chkFirstImage
        '
        Me.chkFirstImage.Location = New System.Drawing.Point(13, 30)
        Me.chkFirstImage.Name = "chkFirstImage"
        Me.chkFirstImage.Properties.Caption = "Set options for the first image, which will be applied to all images"
        Me.chkFirstImage.Size = New System.Drawing.Size(367, 19)
        Me.chkFirstImage.TabIndex = 15
        Me.chkFirstImage.ToolTip = "Select to use the first image in your batch for all images. Clear to have Photosh" & _
            "op prompt you for an image to use."
        '
        'chkSampleImage
        '
        Me.chkSampleImage.Location = New System.Drawing.Point(13, 59)
        Me.chkSampleImage.Name = "chkSampleImage"
        Me.chkSampleImage.Properties.Caption = "Browse for a Sample Image"
        Me.chkSampleImage.Properties.RadioGroupIndex = 1
        Me.chkSampleImage.Size = New System.Drawing.Size(300, 19)
        Me.chkSampleImage.TabIndex = 13
        Me.chkSampleImage.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Appearance.Options.UseBackColor = True
        Me.GroupBox2.Controls.Add(Me.cmbUnits)
        Me.GroupBox2.Controls.Add(Me.txtDPI)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.txtHeight)
        Me.GroupBox2.Controls.Add(Me.txtWidth)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.chkResize)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 97)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(400, 89)
        Me.GroupBox2.TabIndex = 28
        '
        'cmbUnits
        '
        Me.cmbUnits.EditValue = ""
        Me.cmbUnits.Location = New System.Drawing.Point(260, 30)
        Me.cmbUnits.Name = "cmbUnits"
        Me.cmbUnits.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.cmbUnits.Properties.Appearance.Options.UseBackColor = True
        Me.cmbUnits.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbUnits.Properties.Items.AddRange(New Object() {"Pixels", "Inches", "Centimeters"})
        Me.cmbUnits.Properties.ReadOnly = True
        Me.cmbUnits.Size = New System.Drawing.Size(80, 20)
        Me.cmbUnits.TabIndex = 34
        '
        'txtDPI
        '
        Me.txtDPI.EditValue = "300"
        Me.txtDPI.Location = New System.Drawing.Point(93, 59)
        Me.txtDPI.Name = "txtDPI"
        Me.txtDPI.Size = New System.Drawing.Size(47, 20)
        Me.txtDPI.TabIndex = 33
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(33, 59)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 15)
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "DPI:"
        '
        'txtHeight
        '
        Me.txtHeight.EditValue = "2000"
        Me.txtHeight.Location = New System.Drawing.Point(93, 30)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtHeight.Properties.Appearance.Options.UseBackColor = True
        Me.txtHeight.Size = New System.Drawing.Size(47, 20)
        Me.txtHeight.TabIndex = 31
        '
        'txtWidth
        '
        Me.txtWidth.EditValue = "2000"
        Me.txtWidth.Location = New System.Drawing.Point(200, 30)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(47, 20)
        Me.txtWidth.TabIndex = 30
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(33, 30)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(47, 15)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "Height:"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(153, 30)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 15)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "Width:"
        '
        'chkResize
        '
        Me.chkResize.Location = New System.Drawing.Point(16, 0)
        Me.chkResize.Name = "chkResize"
        Me.chkResize.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkResize.Properties.Appearance.Options.UseBackColor = True
        Me.chkResize.Properties.Caption = "Resize to fit in:"
        Me.chkResize.Size = New System.Drawing.Size(100, 19)
        Me.chkResize.TabIndex = 29
        '
        'GroupBox1
        '
        Me.GroupBox1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Appearance.Options.UseBackColor = True
        Me.GroupBox1.Controls.Add(Me.chkTIFFLZW)
        Me.GroupBox1.Controls.Add(Me.txtJPEGQuality)
        Me.GroupBox1.Controls.Add(Me.lblJPEGQuality)
        Me.GroupBox1.Controls.Add(Me.chkTIFF)
        Me.GroupBox1.Controls.Add(Me.chkJPEG)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 81)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.Text = "Select Output Format:"
        '
        'chkTIFFLZW
        '
        Me.chkTIFFLZW.Location = New System.Drawing.Point(113, 53)
        Me.chkTIFFLZW.Name = "chkTIFFLZW"
        Me.chkTIFFLZW.Properties.Caption = "Compressed TIFF (LZW)"
        Me.chkTIFFLZW.Size = New System.Drawing.Size(154, 19)
        Me.chkTIFFLZW.TabIndex = 20
        '
        'txtJPEGQuality
        '
        Me.txtJPEGQuality.EditValue = "10"
        Me.txtJPEGQuality.Location = New System.Drawing.Point(200, 23)
        Me.txtJPEGQuality.Name = "txtJPEGQuality"
        Me.txtJPEGQuality.Size = New System.Drawing.Size(47, 20)
        Me.txtJPEGQuality.TabIndex = 19
        '
        'lblJPEGQuality
        '
        Me.lblJPEGQuality.Location = New System.Drawing.Point(113, 30)
        Me.lblJPEGQuality.Name = "lblJPEGQuality"
        Me.lblJPEGQuality.Size = New System.Drawing.Size(80, 15)
        Me.lblJPEGQuality.TabIndex = 18
        Me.lblJPEGQuality.Text = "Quality (1-12):"
        '
        'chkTIFF
        '
        Me.chkTIFF.Location = New System.Drawing.Point(27, 53)
        Me.chkTIFF.Name = "chkTIFF"
        Me.chkTIFF.Properties.Caption = "TIFF"
        Me.chkTIFF.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.chkTIFF.Properties.RadioGroupIndex = 1
        Me.chkTIFF.Size = New System.Drawing.Size(80, 19)
        Me.chkTIFF.TabIndex = 17
        '
        'chkJPEG
        '
        Me.chkJPEG.Location = New System.Drawing.Point(27, 23)
        Me.chkJPEG.Name = "chkJPEG"
        Me.chkJPEG.Properties.Caption = "JPEG"
        Me.chkJPEG.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.chkJPEG.Properties.RadioGroupIndex = 1
        Me.chkJPEG.Size = New System.Drawing.Size(80, 19)
        Me.chkJPEG.TabIndex = 16
        '
        'chkUsePS
        '
        Me.chkUsePS.Location = New System.Drawing.Point(427, 157)
        Me.chkUsePS.Name = "chkUsePS"
        Me.chkUsePS.Properties.Caption = "Use Photoshop CS for Conversion"
        Me.chkUsePS.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.chkUsePS.Properties.RadioGroupIndex = 2
        Me.chkUsePS.Size = New System.Drawing.Size(240, 19)
        Me.chkUsePS.TabIndex = 6
        Me.chkUsePS.Visible = False
        '
        'chkUseDP
        '
        Me.chkUseDP.Location = New System.Drawing.Point(427, 135)
        Me.chkUseDP.Name = "chkUseDP"
        Me.chkUseDP.Properties.Caption = "Use RalroMex for Conversion"
        Me.chkUseDP.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.chkUseDP.Properties.Enabled = False
        Me.chkUseDP.Properties.RadioGroupIndex = 2
        Me.chkUseDP.Size = New System.Drawing.Size(240, 19)
        Me.chkUseDP.TabIndex = 5
        Me.chkUseDP.Visible = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(427, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(206, 15)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Choose Conversion Engine"
        Me.Label6.Visible = False
        '
        'pgImages
        '
        Me.pgImages.Controls.Add(Me.GroupBox5)
        Me.pgImages.Controls.Add(Me.GroupBox4)
        Me.pgImages.Controls.Add(Me.Label4)
        Me.pgImages.Controls.Add(Me.lstImages)
        Me.pgImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgImages.Location = New System.Drawing.Point(16, 76)
        Me.pgImages.Name = "pgImages"
        Me.pgImages.PageCaption = "Choose Image Destination"
        Me.pgImages.PageDescription = "Select folder for placing converted images"
        Me.pgImages.Size = New System.Drawing.Size(494, 279)
        Me.pgImages.TabIndex = 14
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblImageSource)
        Me.GroupBox5.Location = New System.Drawing.Point(153, 38)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(300, 82)
        Me.GroupBox5.TabIndex = 103
        Me.GroupBox5.Text = "Source image folder:"
        '
        'lblImageSource
        '
        Me.lblImageSource.Location = New System.Drawing.Point(17, 38)
        Me.lblImageSource.Name = "lblImageSource"
        Me.lblImageSource.Size = New System.Drawing.Size(266, 15)
        Me.lblImageSource.TabIndex = 98
        Me.lblImageSource.Text = "(image source)"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtOtherFolder)
        Me.GroupBox4.Controls.Add(Me.chkOtherFolder)
        Me.GroupBox4.Controls.Add(Me.txtSubFolder)
        Me.GroupBox4.Controls.Add(Me.chkSubFolder)
        Me.GroupBox4.Location = New System.Drawing.Point(153, 127)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(300, 150)
        Me.GroupBox4.TabIndex = 102
        Me.GroupBox4.Text = "Place converted images in:"
        '
        'txtOtherFolder
        '
        Me.txtOtherFolder.EditValue = "(other folder)"
        Me.txtOtherFolder.Location = New System.Drawing.Point(33, 98)
        Me.txtOtherFolder.Name = "txtOtherFolder"
        Me.txtOtherFolder.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtOtherFolder.Properties.Appearance.Options.UseBackColor = True
        Me.txtOtherFolder.Size = New System.Drawing.Size(247, 20)
        Me.txtOtherFolder.TabIndex = 105
        '
        'chkOtherFolder
        '
        Me.chkOtherFolder.Location = New System.Drawing.Point(20, 68)
        Me.chkOtherFolder.Name = "chkOtherFolder"
        Me.chkOtherFolder.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkOtherFolder.Properties.Appearance.Options.UseBackColor = True
        Me.chkOtherFolder.Properties.Caption = "Other Folder:"
        Me.chkOtherFolder.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.chkOtherFolder.Properties.RadioGroupIndex = 3
        Me.chkOtherFolder.Size = New System.Drawing.Size(260, 19)
        Me.chkOtherFolder.TabIndex = 104
        '
        'txtSubFolder
        '
        Me.txtSubFolder.EditValue = "(subfolder)"
        Me.txtSubFolder.Location = New System.Drawing.Point(113, 31)
        Me.txtSubFolder.Name = "txtSubFolder"
        Me.txtSubFolder.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtSubFolder.Properties.Appearance.Options.UseBackColor = True
        Me.txtSubFolder.Size = New System.Drawing.Size(167, 20)
        Me.txtSubFolder.TabIndex = 103
        '
        'chkSubFolder
        '
        Me.chkSubFolder.Location = New System.Drawing.Point(20, 31)
        Me.chkSubFolder.Name = "chkSubFolder"
        Me.chkSubFolder.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkSubFolder.Properties.Appearance.Options.UseBackColor = True
        Me.chkSubFolder.Properties.Caption = "Sub-folder:"
        Me.chkSubFolder.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.chkSubFolder.Properties.RadioGroupIndex = 3
        Me.chkSubFolder.Size = New System.Drawing.Size(93, 19)
        Me.chkSubFolder.TabIndex = 102
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(13, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 15)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Images to Convert:"
        '
        'lstImages
        '
        Me.lstImages.ItemHeight = 18
        Me.lstImages.Location = New System.Drawing.Point(13, 38)
        Me.lstImages.Name = "lstImages"
        Me.lstImages.Size = New System.Drawing.Size(120, 239)
        Me.lstImages.TabIndex = 0
        '
        'pgGo
        '
        Me.pgGo.BackColor = System.Drawing.SystemColors.Control
        Me.pgGo.Controls.Add(Me.GroupBox7)
        Me.pgGo.Controls.Add(Me.GroupBox6)
        Me.pgGo.Controls.Add(Me.Label11)
        Me.pgGo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgGo.Location = New System.Drawing.Point(16, 76)
        Me.pgGo.Name = "pgGo"
        Me.pgGo.PageCaption = "Conversion Confirmation"
        Me.pgGo.PageDescription = "Verify your selections and convert your images"
        Me.pgGo.PageTitleBarText = "Convert Images"
        Me.pgGo.Size = New System.Drawing.Size(494, 279)
        Me.pgGo.TabIndex = 16
        '
        'GroupBox7
        '
        Me.GroupBox7.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox7.Appearance.Options.UseBackColor = True
        Me.GroupBox7.Controls.Add(Me.lblSummaryMisc)
        Me.GroupBox7.Controls.Add(Me.lblSummaryOptions)
        Me.GroupBox7.Controls.Add(Me.lblSummaryEngine)
        Me.GroupBox7.Location = New System.Drawing.Point(27, 67)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(440, 104)
        Me.GroupBox7.TabIndex = 7
        Me.GroupBox7.Text = "Options Chosen:"
        '
        'lblSummaryMisc
        '
        Me.lblSummaryMisc.BackColor = System.Drawing.Color.Transparent
        Me.lblSummaryMisc.Location = New System.Drawing.Point(27, 67)
        Me.lblSummaryMisc.Name = "lblSummaryMisc"
        Me.lblSummaryMisc.Size = New System.Drawing.Size(373, 15)
        Me.lblSummaryMisc.TabIndex = 6
        Me.lblSummaryMisc.Text = "(misc)"
        '
        'lblSummaryOptions
        '
        Me.lblSummaryOptions.BackColor = System.Drawing.Color.Transparent
        Me.lblSummaryOptions.Location = New System.Drawing.Point(27, 45)
        Me.lblSummaryOptions.Name = "lblSummaryOptions"
        Me.lblSummaryOptions.Size = New System.Drawing.Size(386, 22)
        Me.lblSummaryOptions.TabIndex = 5
        Me.lblSummaryOptions.Text = "(options)"
        '
        'lblSummaryEngine
        '
        Me.lblSummaryEngine.BackColor = System.Drawing.Color.Transparent
        Me.lblSummaryEngine.Location = New System.Drawing.Point(27, 23)
        Me.lblSummaryEngine.Name = "lblSummaryEngine"
        Me.lblSummaryEngine.Size = New System.Drawing.Size(386, 22)
        Me.lblSummaryEngine.TabIndex = 4
        Me.lblSummaryEngine.Text = "(engine to use)"
        '
        'GroupBox6
        '
        Me.GroupBox6.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Appearance.Options.UseBackColor = True
        Me.GroupBox6.Controls.Add(Me.lblProgress)
        Me.GroupBox6.Controls.Add(Me.ctlProgress)
        Me.GroupBox6.Location = New System.Drawing.Point(27, 179)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(440, 98)
        Me.GroupBox6.TabIndex = 6
        Me.GroupBox6.Text = "Conversion Progress"
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(13, 30)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(414, 15)
        Me.lblProgress.TabIndex = 7
        Me.lblProgress.Text = "(image conversion progress)"
        '
        'ctlProgress
        '
        Me.ctlProgress.Location = New System.Drawing.Point(13, 59)
        Me.ctlProgress.Name = "ctlProgress"
        Me.ctlProgress.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ctlProgress.Properties.Appearance.Options.UseBackColor = True
        Me.ctlProgress.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.ctlProgress.Size = New System.Drawing.Size(407, 23)
        Me.ctlProgress.TabIndex = 6
        Me.ctlProgress.TabStop = False
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(33, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(334, 38)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "You are ready to batch convert your images. Please double-check the settings below" & _
            " and then press ""Next"" to start the conversion."
        '
        'pgEnd
        '
        Me.pgEnd.BackColor = System.Drawing.Color.LightSkyBlue
        Me.pgEnd.Controls.Add(Me.lblCount)
        Me.pgEnd.Controls.Add(Me.lblDest)
        Me.pgEnd.Controls.Add(Me.Label12)
        Me.pgEnd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgEnd.IsInteriorPage = False
        Me.pgEnd.Location = New System.Drawing.Point(0, 0)
        Me.pgEnd.Name = "pgEnd"
        Me.pgEnd.Size = New System.Drawing.Size(526, 371)
        Me.pgEnd.TabIndex = 17
        '
        'lblCount
        '
        Me.lblCount.BackColor = System.Drawing.Color.Transparent
        Me.lblCount.Location = New System.Drawing.Point(60, 150)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(320, 21)
        Me.lblCount.TabIndex = 2
        Me.lblCount.Text = "(Count)"
        '
        'lblDest
        '
        Me.lblDest.BackColor = System.Drawing.Color.Transparent
        Me.lblDest.Location = New System.Drawing.Point(60, 194)
        Me.lblDest.Name = "lblDest"
        Me.lblDest.Size = New System.Drawing.Size(320, 38)
        Me.lblDest.TabIndex = 1
        Me.lblDest.Text = "(Destination)"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(60, 38)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(347, 66)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Congratulations, your images have been successfully converted!"
        '
        'frmConvertRaw
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(526, 410)
        Me.Controls.Add(Me.wizConvertRaw)
        Me.Name = "frmConvertRaw"
        Me.Text = "Batch Convert Raw Images"
        CType(Me.wizConvertRaw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgWelcome.ResumeLayout(False)
        Me.pgOptions.ResumeLayout(False)
        CType(Me.GroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.chkFirstImage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSampleImage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.cmbUnits.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDPI.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWidth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkResize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.chkTIFFLZW.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJPEGQuality.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkTIFF.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkJPEG.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUsePS.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUseDP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgImages.ResumeLayout(False)
        CType(Me.GroupBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.GroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.txtOtherFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkOtherFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSubFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgGo.ResumeLayout(False)
        CType(Me.GroupBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.GroupBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.ctlProgress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgEnd.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
