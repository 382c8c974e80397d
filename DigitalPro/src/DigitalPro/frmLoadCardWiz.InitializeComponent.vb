Imports System.IO.Path
Imports System.ComponentModel
Imports System.Management
Imports SkySoftware.ShellObjects
Imports Atalasoft.Imaging
Imports ActiproSoftware.Wizard
Imports DigitalProUDT
Imports DevExpress.XtraEditors

Namespace DigitalPro
Partial Friend Class frmLoadCardWiz
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLoadCardWiz))
        Dim wriWindowsClassic As ActiproSoftware.Wizard.WindowsClassicWizardRenderer = New ActiproSoftware.Wizard.WindowsClassicWizardRenderer
        Me.wizLoadCard = New ActiproSoftware.Wizard.Wizard
        Me.pgCardLocation = New ActiproSoftware.Wizard.WizardPage
        Me.SystemDrives = New SkySoftware.ShComboBoxControl.ShComboBox
        Me.DeviceFolders = New SkySoftware.FolderViewControl.FolderView
        Me.btnSelectFolders = New DevExpress.XtraEditors.SimpleButton
        Me.btnBackupFolder = New DevExpress.XtraEditors.SimpleButton
        Me.chkBackupFolder = New DevExpress.XtraEditors.CheckEdit
        Me.lblBackupFolder = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkCopyImages = New DevExpress.XtraEditors.CheckEdit
        Me._lblCard_0 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pgGetDestination = New ActiproSoftware.Wizard.WizardPage
        Me.Frame2 = New DevExpress.XtraEditors.GroupControl
        Me.btnPatternHelpImage = New DevExpress.XtraEditors.SimpleButton
        Me.txtImageRename = New System.Windows.Forms.TextBox
        Me.chkImageRename = New DevExpress.XtraEditors.CheckEdit
        Me.Label4 = New System.Windows.Forms.Label
        Me.frameImportOptions = New DevExpress.XtraEditors.GroupControl
        Me.optUseFolderNames = New System.Windows.Forms.RadioButton
        Me.btnPatternHelp = New DevExpress.XtraEditors.SimpleButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSubFolder = New System.Windows.Forms.TextBox
        Me.btnFilingLocation = New DevExpress.XtraEditors.SimpleButton
        Me.chkSubFolder = New DevExpress.XtraEditors.CheckEdit
        Me._optAddToShoot_2 = New System.Windows.Forms.RadioButton
        Me.txtNewShootName = New System.Windows.Forms.TextBox
        Me.ctlShootCombo = New System.Windows.Forms.ComboBox
        Me._optAddToShoot_1 = New System.Windows.Forms.RadioButton
        Me._optAddToShoot_0 = New System.Windows.Forms.RadioButton
        Me.lblFilingLocation = New System.Windows.Forms.Label
        Me.pgCaption = New ActiproSoftware.Wizard.WizardPage
        Me.frmTag = New DevExpress.XtraEditors.GroupControl
        Me.lblLexar = New System.Windows.Forms.Label
        Me.btnSetActiveMemory = New DevExpress.XtraEditors.SimpleButton
        Me.txtCopyrightCredit = New DevExpress.XtraEditors.TextEdit
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.txtImageCaption = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.pgTransfer = New ActiproSoftware.Wizard.WizardPage
        Me.chkFoundCards = New DevExpress.XtraEditors.CheckedListBoxControl
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkLoadAdditionalReaders = New DevExpress.XtraEditors.CheckEdit
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblLoadAction = New System.Windows.Forms.Label
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.lblProgress = New System.Windows.Forms.Label
        Me.ctlProgress = New DevExpress.XtraEditors.ProgressBarControl
        Me.pgComplete = New ActiproSoftware.Wizard.WizardPage
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblStats = New System.Windows.Forms.Label
        Me.lblResults = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.pictureSuccess = New System.Windows.Forms.PictureBox
        Me.pgOtherOptions = New ActiproSoftware.Wizard.WizardPage
        Me.WizardPage1 = New ActiproSoftware.Wizard.WizardPage
        Me.btnUseActiveMemory = New DevExpress.XtraEditors.SimpleButton
        Me.chkEXIFInfo = New DevExpress.XtraEditors.CheckEdit
        Me.btnCustomCaption = New DevExpress.XtraEditors.SimpleButton
        Me.chkICCProfile = New DevExpress.XtraEditors.CheckEdit
        Me.chkPhotoInfo = New DevExpress.XtraEditors.CheckEdit
        Me.ShellNotifyIcon1 = New SkySoftware.ShellObjects.ShellNotifyIcon(Me.components)
        CType(Me.wizLoadCard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgCardLocation.SuspendLayout()
        CType(Me.chkBackupFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCopyImages.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgGetDestination.SuspendLayout()
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.chkImageRename.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frameImportOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frameImportOptions.SuspendLayout()
        CType(Me.chkSubFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgCaption.SuspendLayout()
        CType(Me.frmTag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmTag.SuspendLayout()
        CType(Me.txtCopyrightCredit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgTransfer.SuspendLayout()
        CType(Me.chkFoundCards, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkLoadAdditionalReaders.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlProgress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgComplete.SuspendLayout()
        CType(Me.chkEXIFInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkICCProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPhotoInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShellNotifyIcon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'wizLoadCard
        '
        Me.wizLoadCard.BackButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizLoadCard.BackButtonWidth = 76
        Me.wizLoadCard.ButtonFlatStyle = System.Windows.Forms.FlatStyle.System
        Me.wizLoadCard.CancelButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizLoadCard.CancelButtonWidth = 77
        Me.wizLoadCard.CausesValidation = False
        Me.wizLoadCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wizLoadCard.FinishButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizLoadCard.FinishButtonText = "Close"
        Me.wizLoadCard.FormAcceptButton = ActiproSoftware.Wizard.WizardAcceptButtonDefault.Next
        Me.wizLoadCard.FormCancelButton = ActiproSoftware.Wizard.WizardCancelButtonDefault.Cancel
        Me.wizLoadCard.HelpButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizLoadCard.HelpButtonWidth = 73
        Me.wizLoadCard.Location = New System.Drawing.Point(0, 0)
        Me.wizLoadCard.Name = "wizLoadCard"
        Me.wizLoadCard.NextButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizLoadCard.Pages.AddRange(New ActiproSoftware.Wizard.WizardPage() {Me.pgCardLocation, Me.pgGetDestination, Me.pgCaption, Me.pgTransfer, Me.pgComplete})
        Me.wizLoadCard.Renderer = wriWindowsClassic
        Me.wizLoadCard.Size = New System.Drawing.Size(627, 465)
        Me.ToolTipController1.SetSuperTip(Me.wizLoadCard, Nothing)
        Me.wizLoadCard.TabIndex = 0
        '
        'pgCardLocation
        '
        Me.pgCardLocation.BackgroundFill = New ActiproSoftware.Drawing.SolidColorBackgroundFill(System.Drawing.Color.LightSteelBlue)
        Me.pgCardLocation.Controls.Add(Me.SystemDrives)
        Me.pgCardLocation.Controls.Add(Me.DeviceFolders)
        Me.pgCardLocation.Controls.Add(Me.btnSelectFolders)
        Me.pgCardLocation.Controls.Add(Me.btnBackupFolder)
        Me.pgCardLocation.Controls.Add(Me.chkBackupFolder)
        Me.pgCardLocation.Controls.Add(Me.lblBackupFolder)
        Me.pgCardLocation.Controls.Add(Me.Label2)
        Me.pgCardLocation.Controls.Add(Me.chkCopyImages)
        Me.pgCardLocation.Controls.Add(Me._lblCard_0)
        Me.pgCardLocation.Controls.Add(Me.Label1)
        Me.pgCardLocation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgCardLocation.InteriorPageHeaderImage = CType(resources.GetObject("pgCardLocation.InteriorPageHeaderImage"), System.Drawing.Image)
        Me.pgCardLocation.Location = New System.Drawing.Point(16, 76)
        Me.pgCardLocation.Name = "pgCardLocation"
        Me.pgCardLocation.PageCaption = "Digital Film Location"
        Me.pgCardLocation.PageDescription = "Select the location of your images to be transferred"
        Me.pgCardLocation.Size = New System.Drawing.Size(595, 334)
        Me.ToolTipController1.SetSuperTip(Me.pgCardLocation, Nothing)
        Me.pgCardLocation.TabIndex = 37
        '
        'SystemDrives
        '
        Me.SystemDrives.IncludeUrls = False
        Me.SystemDrives.Location = New System.Drawing.Point(163, 98)
        Me.SystemDrives.Name = "SystemDrives"
        Me.SystemDrives.Size = New System.Drawing.Size(333, 25)
        Me.ToolTipController1.SetSuperTip(Me.SystemDrives, Nothing)
        Me.SystemDrives.TabIndex = 54
        Me.SystemDrives.Text = "System Drives"
        '
        'DeviceFolders
        '
        Me.DeviceFolders.Location = New System.Drawing.Point(163, 138)
        Me.DeviceFolders.Name = "DeviceFolders"
        Me.DeviceFolders.ShowCheckBoxes = True
        Me.DeviceFolders.Size = New System.Drawing.Size(336, 108)
        Me.ToolTipController1.SetSuperTip(Me.DeviceFolders, Nothing)
        Me.DeviceFolders.TabIndex = 53
        Me.DeviceFolders.Text = "Device Folders"
        Me.DeviceFolders.Visible = False
        '
        'btnSelectFolders
        '
        Me.btnSelectFolders.Appearance.Options.UseTextOptions = True
        Me.btnSelectFolders.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btnSelectFolders.Location = New System.Drawing.Point(80, 138)
        Me.btnSelectFolders.Name = "btnSelectFolders"
        Me.btnSelectFolders.Size = New System.Drawing.Size(75, 81)
        Me.btnSelectFolders.TabIndex = 52
        Me.btnSelectFolders.Text = "Select Individual Folders or Readers"
        '
        'btnBackupFolder
        '
        Me.btnBackupFolder.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupFolder.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBackupFolder.Appearance.Options.UseFont = True
        Me.btnBackupFolder.Appearance.Options.UseForeColor = True
        Me.btnBackupFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBackupFolder.Image = CType(resources.GetObject("btnBackupFolder.Image"), System.Drawing.Image)
        Me.btnBackupFolder.Location = New System.Drawing.Point(509, 283)
        Me.btnBackupFolder.Name = "btnBackupFolder"
        Me.btnBackupFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBackupFolder.Size = New System.Drawing.Size(38, 30)
        Me.btnBackupFolder.TabIndex = 49
        '
        'chkBackupFolder
        '
        Me.chkBackupFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBackupFolder.Location = New System.Drawing.Point(96, 256)
        Me.chkBackupFolder.Name = "chkBackupFolder"
        Me.chkBackupFolder.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkBackupFolder.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBackupFolder.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBackupFolder.Properties.Appearance.Options.UseBackColor = True
        Me.chkBackupFolder.Properties.Appearance.Options.UseFont = True
        Me.chkBackupFolder.Properties.Appearance.Options.UseForeColor = True
        Me.chkBackupFolder.Properties.Caption = "Create a Backup copy in:"
        Me.chkBackupFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBackupFolder.Size = New System.Drawing.Size(208, 21)
        Me.chkBackupFolder.TabIndex = 48
        '
        'lblBackupFolder
        '
        Me.lblBackupFolder.BackColor = System.Drawing.Color.Transparent
        Me.lblBackupFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBackupFolder.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBackupFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBackupFolder.Location = New System.Drawing.Point(96, 283)
        Me.lblBackupFolder.Name = "lblBackupFolder"
        Me.lblBackupFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBackupFolder.Size = New System.Drawing.Size(403, 18)
        Me.ToolTipController1.SetSuperTip(Me.lblBackupFolder, Nothing)
        Me.lblBackupFolder.TabIndex = 50
        Me.lblBackupFolder.Text = "(backup folder)"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(80, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(472, 34)
        Me.ToolTipController1.SetSuperTip(Me.Label2, Nothing)
        Me.Label2.TabIndex = 47
        Me.Label2.Text = "First: Select the digital film or other media with your images. By default images" & _
            " in all sub-folders are also transferred."
        '
        'chkCopyImages
        '
        Me.chkCopyImages.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCopyImages.Location = New System.Drawing.Point(317, 256)
        Me.chkCopyImages.Name = "chkCopyImages"
        Me.chkCopyImages.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkCopyImages.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCopyImages.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCopyImages.Properties.Appearance.Options.UseBackColor = True
        Me.chkCopyImages.Properties.Appearance.Options.UseFont = True
        Me.chkCopyImages.Properties.Appearance.Options.UseForeColor = True
        Me.chkCopyImages.Properties.Caption = "Copy the images--don't move them."
        Me.chkCopyImages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCopyImages.Size = New System.Drawing.Size(255, 21)
        Me.chkCopyImages.TabIndex = 46
        '
        '_lblCard_0
        '
        Me._lblCard_0.BackColor = System.Drawing.Color.Transparent
        Me._lblCard_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCard_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCard_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblCard_0.Location = New System.Drawing.Point(80, 109)
        Me._lblCard_0.Name = "_lblCard_0"
        Me._lblCard_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCard_0.Size = New System.Drawing.Size(80, 19)
        Me.ToolTipController1.SetSuperTip(Me._lblCard_0, Nothing)
        Me._lblCard_0.TabIndex = 44
        Me._lblCard_0.Text = "From Card:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(80, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(480, 17)
        Me.ToolTipController1.SetSuperTip(Me.Label1, Nothing)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Quickly transfer your images from your digital film to your computer."
        '
        'pgGetDestination
        '
        Me.pgGetDestination.BackgroundFill = New ActiproSoftware.Drawing.SolidColorBackgroundFill(System.Drawing.Color.LightSteelBlue)
        Me.pgGetDestination.Controls.Add(Me.Frame2)
        Me.pgGetDestination.Controls.Add(Me.Label4)
        Me.pgGetDestination.Controls.Add(Me.frameImportOptions)
        Me.pgGetDestination.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgGetDestination.InteriorPageHeaderImage = CType(resources.GetObject("pgGetDestination.InteriorPageHeaderImage"), System.Drawing.Image)
        Me.pgGetDestination.Location = New System.Drawing.Point(19, 87)
        Me.pgGetDestination.Name = "pgGetDestination"
        Me.pgGetDestination.PageCaption = "Image Destination"
        Me.pgGetDestination.PageDescription = "Set the location where DigitalPro will move or copy your images."
        Me.pgGetDestination.Size = New System.Drawing.Size(589, 315)
        Me.ToolTipController1.SetSuperTip(Me.pgGetDestination, Nothing)
        Me.pgGetDestination.TabIndex = 38
        '
        'Frame2
        '
        Me.Frame2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Frame2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Appearance.Options.UseBackColor = True
        Me.Frame2.Appearance.Options.UseForeColor = True
        Me.Frame2.Controls.Add(Me.btnPatternHelpImage)
        Me.Frame2.Controls.Add(Me.txtImageRename)
        Me.Frame2.Controls.Add(Me.chkImageRename)
        Me.Frame2.Location = New System.Drawing.Point(40, 256)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(519, 67)
        Me.ToolTipController1.SetSuperTip(Me.Frame2, Nothing)
        Me.Frame2.TabIndex = 34
        Me.Frame2.Text = "(Optionally) Rename Images:"
        '
        'btnPatternHelpImage
        '
        Me.btnPatternHelpImage.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPatternHelpImage.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPatternHelpImage.Appearance.Options.UseFont = True
        Me.btnPatternHelpImage.Appearance.Options.UseForeColor = True
        Me.btnPatternHelpImage.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPatternHelpImage.Image = CType(resources.GetObject("btnPatternHelpImage.Image"), System.Drawing.Image)
        Me.btnPatternHelpImage.Location = New System.Drawing.Point(424, 26)
        Me.btnPatternHelpImage.Name = "btnPatternHelpImage"
        Me.btnPatternHelpImage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPatternHelpImage.Size = New System.Drawing.Size(27, 25)
        Me.btnPatternHelpImage.TabIndex = 33
        '
        'txtImageRename
        '
        Me.txtImageRename.AcceptsReturn = True
        Me.txtImageRename.AutoSize = False
        Me.txtImageRename.BackColor = System.Drawing.SystemColors.Window
        Me.txtImageRename.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtImageRename.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImageRename.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtImageRename.Location = New System.Drawing.Point(204, 27)
        Me.txtImageRename.MaxLength = 0
        Me.txtImageRename.Name = "txtImageRename"
        Me.txtImageRename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtImageRename.Size = New System.Drawing.Size(212, 31)
        Me.ToolTipController1.SetSuperTip(Me.txtImageRename, Nothing)
        Me.txtImageRename.TabIndex = 12
        Me.txtImageRename.Text = "%Y%M%D%H%N%S%s"
        '
        'chkImageRename
        '
        Me.chkImageRename.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkImageRename.Location = New System.Drawing.Point(12, 27)
        Me.chkImageRename.Name = "chkImageRename"
        Me.chkImageRename.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkImageRename.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImageRename.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImageRename.Properties.Appearance.Options.UseBackColor = True
        Me.chkImageRename.Properties.Appearance.Options.UseFont = True
        Me.chkImageRename.Properties.Appearance.Options.UseForeColor = True
        Me.chkImageRename.Properties.Caption = "Rename to String:"
        Me.chkImageRename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkImageRename.Size = New System.Drawing.Size(170, 21)
        Me.chkImageRename.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(48, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(432, 29)
        Me.ToolTipController1.SetSuperTip(Me.Label4, Nothing)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "DigitalPro can either place images into your working folders, called ""Shoots""," & _
            " or directly into an existing or newly created filing location."
        '
        'frameImportOptions
        '
        Me.frameImportOptions.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.frameImportOptions.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameImportOptions.Appearance.Options.UseBackColor = True
        Me.frameImportOptions.Appearance.Options.UseForeColor = True
        Me.frameImportOptions.Controls.Add(Me.optUseFolderNames)
        Me.frameImportOptions.Controls.Add(Me.btnPatternHelp)
        Me.frameImportOptions.Controls.Add(Me.Label3)
        Me.frameImportOptions.Controls.Add(Me.txtSubFolder)
        Me.frameImportOptions.Controls.Add(Me.btnFilingLocation)
        Me.frameImportOptions.Controls.Add(Me.chkSubFolder)
        Me.frameImportOptions.Controls.Add(Me._optAddToShoot_2)
        Me.frameImportOptions.Controls.Add(Me.txtNewShootName)
        Me.frameImportOptions.Controls.Add(Me.ctlShootCombo)
        Me.frameImportOptions.Controls.Add(Me._optAddToShoot_1)
        Me.frameImportOptions.Controls.Add(Me._optAddToShoot_0)
        Me.frameImportOptions.Controls.Add(Me.lblFilingLocation)
        Me.frameImportOptions.Location = New System.Drawing.Point(38, 49)
        Me.frameImportOptions.Name = "frameImportOptions"
        Me.frameImportOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frameImportOptions.Size = New System.Drawing.Size(519, 207)
        Me.ToolTipController1.SetSuperTip(Me.frameImportOptions, Nothing)
        Me.frameImportOptions.TabIndex = 22
        Me.frameImportOptions.Text = "Transfer images to:"
        '
        'optUseFolderNames
        '
        Me.optUseFolderNames.BackColor = System.Drawing.Color.Transparent
        Me.optUseFolderNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.optUseFolderNames.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optUseFolderNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUseFolderNames.Location = New System.Drawing.Point(16, 94)
        Me.optUseFolderNames.Name = "optUseFolderNames"
        Me.optUseFolderNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optUseFolderNames.Size = New System.Drawing.Size(256, 21)
        Me.ToolTipController1.SetSuperTip(Me.optUseFolderNames, Nothing)
        Me.optUseFolderNames.TabIndex = 36
        Me.optUseFolderNames.TabStop = True
        Me.optUseFolderNames.Text = "Use Source Folder Names for Shoots"
        '
        'btnPatternHelp
        '
        Me.btnPatternHelp.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPatternHelp.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPatternHelp.Appearance.Options.UseFont = True
        Me.btnPatternHelp.Appearance.Options.UseForeColor = True
        Me.btnPatternHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPatternHelp.Image = CType(resources.GetObject("btnPatternHelp.Image"), System.Drawing.Image)
        Me.btnPatternHelp.Location = New System.Drawing.Point(344, 171)
        Me.btnPatternHelp.Name = "btnPatternHelp"
        Me.btnPatternHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPatternHelp.Size = New System.Drawing.Size(33, 24)
        Me.btnPatternHelp.TabIndex = 34
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label3.Location = New System.Drawing.Point(16, 119)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(472, 6)
        Me.ToolTipController1.SetSuperTip(Me.Label3, Nothing)
        Me.Label3.TabIndex = 32
        '
        'txtSubFolder
        '
        Me.txtSubFolder.AcceptsReturn = True
        Me.txtSubFolder.AutoSize = False
        Me.txtSubFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtSubFolder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSubFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubFolder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSubFolder.Location = New System.Drawing.Point(200, 171)
        Me.txtSubFolder.MaxLength = 0
        Me.txtSubFolder.Name = "txtSubFolder"
        Me.txtSubFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSubFolder.Size = New System.Drawing.Size(128, 24)
        Me.ToolTipController1.SetSuperTip(Me.txtSubFolder, Nothing)
        Me.txtSubFolder.TabIndex = 10
        Me.txtSubFolder.Text = "%Y%M%D"
        '
        'btnFilingLocation
        '
        Me.btnFilingLocation.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFilingLocation.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFilingLocation.Appearance.Options.UseFont = True
        Me.btnFilingLocation.Appearance.Options.UseForeColor = True
        Me.btnFilingLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFilingLocation.Image = CType(resources.GetObject("btnFilingLocation.Image"), System.Drawing.Image)
        Me.btnFilingLocation.Location = New System.Drawing.Point(461, 137)
        Me.btnFilingLocation.Name = "btnFilingLocation"
        Me.btnFilingLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFilingLocation.Size = New System.Drawing.Size(33, 26)
        Me.btnFilingLocation.TabIndex = 31
        '
        'chkSubFolder
        '
        Me.chkSubFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSubFolder.Location = New System.Drawing.Point(24, 171)
        Me.chkSubFolder.Name = "chkSubFolder"
        Me.chkSubFolder.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkSubFolder.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubFolder.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubFolder.Properties.Appearance.Options.UseBackColor = True
        Me.chkSubFolder.Properties.Appearance.Options.UseFont = True
        Me.chkSubFolder.Properties.Appearance.Options.UseForeColor = True
        Me.chkSubFolder.Properties.Caption = "New sub-folder named:"
        Me.chkSubFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSubFolder.Size = New System.Drawing.Size(168, 21)
        Me.chkSubFolder.TabIndex = 9
        '
        '_optAddToShoot_2
        '
        Me._optAddToShoot_2.BackColor = System.Drawing.Color.Transparent
        Me._optAddToShoot_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAddToShoot_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optAddToShoot_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAddToShoot_2.Location = New System.Drawing.Point(19, 137)
        Me._optAddToShoot_2.Name = "_optAddToShoot_2"
        Me._optAddToShoot_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAddToShoot_2.Size = New System.Drawing.Size(108, 17)
        Me.ToolTipController1.SetSuperTip(Me._optAddToShoot_2, Nothing)
        Me._optAddToShoot_2.TabIndex = 8
        Me._optAddToShoot_2.TabStop = True
        Me._optAddToShoot_2.Text = "Filing Folder:"
        '
        'txtNewShootName
        '
        Me.txtNewShootName.AcceptsReturn = True
        Me.txtNewShootName.AutoSize = False
        Me.txtNewShootName.BackColor = System.Drawing.SystemColors.Window
        Me.txtNewShootName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNewShootName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewShootName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNewShootName.Location = New System.Drawing.Point(136, 61)
        Me.txtNewShootName.MaxLength = 0
        Me.txtNewShootName.Name = "txtNewShootName"
        Me.txtNewShootName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNewShootName.Size = New System.Drawing.Size(168, 25)
        Me.ToolTipController1.SetSuperTip(Me.txtNewShootName, Nothing)
        Me.txtNewShootName.TabIndex = 7
        Me.txtNewShootName.Text = "091500"
        '
        'ctlShootCombo
        '
        Me.ctlShootCombo.BackColor = System.Drawing.SystemColors.Window
        Me.ctlShootCombo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ctlShootCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ctlShootCombo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlShootCombo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ctlShootCombo.Location = New System.Drawing.Point(136, 26)
        Me.ctlShootCombo.Name = "ctlShootCombo"
        Me.ctlShootCombo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ctlShootCombo.Size = New System.Drawing.Size(312, 23)
        Me.ToolTipController1.SetSuperTip(Me.ctlShootCombo, Nothing)
        Me.ctlShootCombo.TabIndex = 5
        '
        '_optAddToShoot_1
        '
        Me._optAddToShoot_1.BackColor = System.Drawing.Color.Transparent
        Me._optAddToShoot_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAddToShoot_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optAddToShoot_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAddToShoot_1.Location = New System.Drawing.Point(16, 61)
        Me._optAddToShoot_1.Name = "_optAddToShoot_1"
        Me._optAddToShoot_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAddToShoot_1.Size = New System.Drawing.Size(104, 20)
        Me.ToolTipController1.SetSuperTip(Me._optAddToShoot_1, Nothing)
        Me._optAddToShoot_1.TabIndex = 6
        Me._optAddToShoot_1.TabStop = True
        Me._optAddToShoot_1.Text = "New Shoot..."
        '
        '_optAddToShoot_0
        '
        Me._optAddToShoot_0.BackColor = System.Drawing.Color.Transparent
        Me._optAddToShoot_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAddToShoot_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optAddToShoot_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAddToShoot_0.Location = New System.Drawing.Point(16, 26)
        Me._optAddToShoot_0.Name = "_optAddToShoot_0"
        Me._optAddToShoot_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAddToShoot_0.Size = New System.Drawing.Size(120, 20)
        Me.ToolTipController1.SetSuperTip(Me._optAddToShoot_0, Nothing)
        Me._optAddToShoot_0.TabIndex = 4
        Me._optAddToShoot_0.TabStop = True
        Me._optAddToShoot_0.Text = "Existing Shoot..."
        '
        'lblFilingLocation
        '
        Me.lblFilingLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblFilingLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilingLocation.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilingLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilingLocation.Location = New System.Drawing.Point(134, 137)
        Me.lblFilingLocation.Name = "lblFilingLocation"
        Me.lblFilingLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilingLocation.Size = New System.Drawing.Size(305, 18)
        Me.ToolTipController1.SetSuperTip(Me.lblFilingLocation, Nothing)
        Me.lblFilingLocation.TabIndex = 30
        Me.lblFilingLocation.Text = "(filing location)"
        Me.lblFilingLocation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pgCaption
        '
        Me.pgCaption.BackgroundFill = New ActiproSoftware.Drawing.SolidColorBackgroundFill(System.Drawing.Color.LightSteelBlue)
        Me.pgCaption.Controls.Add(Me.frmTag)
        Me.pgCaption.Controls.Add(Me.Label5)
        Me.pgCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgCaption.InteriorPageHeaderImage = CType(resources.GetObject("pgCaption.InteriorPageHeaderImage"), System.Drawing.Image)
        Me.pgCaption.Location = New System.Drawing.Point(19, 87)
        Me.pgCaption.Name = "pgCaption"
        Me.pgCaption.PageCaption = "Automatically Caption your images"
        Me.pgCaption.Size = New System.Drawing.Size(589, 315)
        Me.ToolTipController1.SetSuperTip(Me.pgCaption, Nothing)
        Me.pgCaption.TabIndex = 39
        '
        'frmTag
        '
        Me.frmTag.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.frmTag.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTag.Appearance.Options.UseBackColor = True
        Me.frmTag.Appearance.Options.UseForeColor = True
        Me.frmTag.Controls.Add(Me.lblLexar)
        Me.frmTag.Controls.Add(Me.btnSetActiveMemory)
        Me.frmTag.Controls.Add(Me.txtCopyrightCredit)
        Me.frmTag.Controls.Add(Me.btnUseActiveMemory)
        Me.frmTag.Controls.Add(Me.txtImageCaption)
        Me.frmTag.Controls.Add(Me.Label8)
        Me.frmTag.Controls.Add(Me.chkEXIFInfo)
        Me.frmTag.Controls.Add(Me.btnCustomCaption)
        Me.frmTag.Controls.Add(Me.chkICCProfile)
        Me.frmTag.Controls.Add(Me.chkPhotoInfo)
        Me.frmTag.Location = New System.Drawing.Point(32, 72)
        Me.frmTag.Name = "frmTag"
        Me.frmTag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmTag.Size = New System.Drawing.Size(552, 240)
        Me.ToolTipController1.SetSuperTip(Me.frmTag, Nothing)
        Me.frmTag.TabIndex = 29
        Me.frmTag.Text = "Automatically Caption / Tag images:"
        '
        'lblLexar
        '
        Me.lblLexar.BackColor = System.Drawing.Color.Transparent
        Me.lblLexar.Location = New System.Drawing.Point(424, 40)
        Me.lblLexar.Name = "lblLexar"
        Me.lblLexar.Size = New System.Drawing.Size(120, 16)
        Me.ToolTipController1.SetSuperTip(Me.lblLexar, Nothing)
        Me.lblLexar.TabIndex = 36
        Me.lblLexar.Text = "Lexar AM Support:"
        Me.ToolTipController1.SetTitle(Me.lblLexar, "Lexar Active Memory Features")
        Me.ToolTipController1.SetToolTip(Me.lblLexar, "Some Lexar cards support Active Memory, which allows you to store & retrieve pers" & _
                "onal information including your copyright & credit on a card--Data stored in Act" & _
                "ive Memory is not removed when the card is formatted. DigitalPro can use the dat" & _
                "a on a card to tag your images when you load them.")
        '
        'btnSetActiveMemory
        '
        Me.btnSetActiveMemory.Appearance.Font = New System.Drawing.Font("Tahoma", 6.0!)
        Me.btnSetActiveMemory.Appearance.Options.UseFont = True
        Me.btnSetActiveMemory.Location = New System.Drawing.Point(424, 104)
        Me.btnSetActiveMemory.Name = "btnSetActiveMemory"
        Me.btnSetActiveMemory.Size = New System.Drawing.Size(112, 23)
        Me.btnSetActiveMemory.TabIndex = 35
        Me.btnSetActiveMemory.Text = "Set Active Memory"
        '
        'txtCopyrightCredit
        '
        Me.txtCopyrightCredit.EditValue = "Copyright & Credit"
        Me.txtCopyrightCredit.Location = New System.Drawing.Point(40, 72)
        Me.txtCopyrightCredit.Name = "txtCopyrightCredit"
        Me.txtCopyrightCredit.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtCopyrightCredit.Properties.ReadOnly = True
        Me.txtCopyrightCredit.Size = New System.Drawing.Size(360, 24)
        Me.txtCopyrightCredit.TabIndex = 34
        Me.txtCopyrightCredit.ToolTipController = Me.ToolTipController1
        '
        'txtImageCaption
        '
        Me.txtImageCaption.Location = New System.Drawing.Point(136, 144)
        Me.txtImageCaption.Name = "txtImageCaption"
        Me.txtImageCaption.Size = New System.Drawing.Size(264, 22)
        Me.ToolTipController1.SetSuperTip(Me.txtImageCaption, Nothing)
        Me.txtImageCaption.TabIndex = 32
        Me.txtImageCaption.Text = ""
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(24, 144)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 16)
        Me.ToolTipController1.SetSuperTip(Me.Label8, Nothing)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "Caption Images:"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(72, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(472, 30)
        Me.ToolTipController1.SetSuperTip(Me.Label5, Nothing)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "The Pro version of DigitalPro can automatcially caption your images as they are " & _
            "transferred, saving you time later. Choose the captioning options you'd like:"
        '
        'pgTransfer
        '
        Me.pgTransfer.BackColor = System.Drawing.SystemColors.Control
        Me.pgTransfer.BackgroundFill = New ActiproSoftware.Drawing.SolidColorBackgroundFill(System.Drawing.Color.LightSteelBlue)
        Me.pgTransfer.Controls.Add(Me.chkFoundCards)
        Me.pgTransfer.Controls.Add(Me.Label11)
        Me.pgTransfer.Controls.Add(Me.chkLoadAdditionalReaders)
        Me.pgTransfer.Controls.Add(Me.Label10)
        Me.pgTransfer.Controls.Add(Me.lblLoadAction)
        Me.pgTransfer.Controls.Add(Me.lblInstructions)
        Me.pgTransfer.Controls.Add(Me.lblProgress)
        Me.pgTransfer.Controls.Add(Me.ctlProgress)
        Me.pgTransfer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgTransfer.FinishButtonVisible = False
        Me.pgTransfer.Location = New System.Drawing.Point(16, 77)
        Me.pgTransfer.Name = "pgTransfer"
        Me.pgTransfer.PageCaption = "Ready to begin image transfer"
        Me.pgTransfer.PageDescription = "Ready to transfer"
        Me.pgTransfer.PageTitleBarText = "Image Transfer"
        Me.pgTransfer.Size = New System.Drawing.Size(596, 334)
        Me.ToolTipController1.SetSuperTip(Me.pgTransfer, Nothing)
        Me.pgTransfer.TabIndex = 41
        '
        'chkFoundCards
        '
        Me.chkFoundCards.Location = New System.Drawing.Point(456, 40)
        Me.chkFoundCards.Name = "chkFoundCards"
        Me.chkFoundCards.TabIndex = 16
        Me.chkFoundCards.Visible = False
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(456, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(112, 24)
        Me.ToolTipController1.SetSuperTip(Me.Label11, Nothing)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Readers Found:"
        Me.Label11.Visible = False
        '
        'chkLoadAdditionalReaders
        '
        Me.chkLoadAdditionalReaders.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLoadAdditionalReaders.Location = New System.Drawing.Point(432, 152)
        Me.chkLoadAdditionalReaders.Name = "chkLoadAdditionalReaders"
        Me.chkLoadAdditionalReaders.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkLoadAdditionalReaders.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLoadAdditionalReaders.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLoadAdditionalReaders.Properties.Appearance.Options.UseBackColor = True
        Me.chkLoadAdditionalReaders.Properties.Appearance.Options.UseFont = True
        Me.chkLoadAdditionalReaders.Properties.Appearance.Options.UseForeColor = True
        Me.chkLoadAdditionalReaders.Properties.Appearance.Options.UseTextOptions = True
        Me.chkLoadAdditionalReaders.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.chkLoadAdditionalReaders.Properties.AutoHeight = False
        Me.chkLoadAdditionalReaders.Properties.Caption = "Load images from alll readers"
        Me.chkLoadAdditionalReaders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLoadAdditionalReaders.Size = New System.Drawing.Size(152, 56)
        Me.chkLoadAdditionalReaders.TabIndex = 14
        Me.chkLoadAdditionalReaders.Visible = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(48, 128)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(259, 26)
        Me.ToolTipController1.SetSuperTip(Me.Label10, Nothing)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "The transfer will:"
        '
        'lblLoadAction
        '
        Me.lblLoadAction.BackColor = System.Drawing.Color.Transparent
        Me.lblLoadAction.Location = New System.Drawing.Point(48, 168)
        Me.lblLoadAction.Name = "lblLoadAction"
        Me.lblLoadAction.Size = New System.Drawing.Size(352, 88)
        Me.ToolTipController1.SetSuperTip(Me.lblLoadAction, Nothing)
        Me.lblLoadAction.TabIndex = 5
        Me.lblLoadAction.Text = "(Effect of Proceeding)"
        '
        'lblInstructions
        '
        Me.lblInstructions.BackColor = System.Drawing.Color.Transparent
        Me.lblInstructions.Location = New System.Drawing.Point(48, 16)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(304, 24)
        Me.ToolTipController1.SetSuperTip(Me.lblInstructions, Nothing)
        Me.lblInstructions.TabIndex = 4
        Me.lblInstructions.Text = "Press Next to begin the image transfer."
        '
        'lblProgress
        '
        Me.lblProgress.BackColor = System.Drawing.Color.Transparent
        Me.lblProgress.ForeColor = System.Drawing.Color.Black
        Me.lblProgress.Location = New System.Drawing.Point(48, 56)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(360, 40)
        Me.ToolTipController1.SetSuperTip(Me.lblProgress, Nothing)
        Me.lblProgress.TabIndex = 3
        Me.lblProgress.Text = "(image transfer progress)"
        Me.lblProgress.Visible = False
        '
        'ctlProgress
        '
        Me.ctlProgress.Location = New System.Drawing.Point(40, 280)
        Me.ctlProgress.Name = "ctlProgress"
        Me.ctlProgress.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ctlProgress.Properties.Appearance.ForeColor = System.Drawing.Color.DarkSeaGreen
        Me.ctlProgress.Properties.Appearance.Options.UseBackColor = True
        Me.ctlProgress.Properties.Appearance.Options.UseForeColor = True
        Me.ctlProgress.Size = New System.Drawing.Size(512, 26)
        Me.ctlProgress.TabIndex = 2
        '
        'pgComplete
        '
        Me.pgComplete.BackButtonVisible = False
        Me.pgComplete.BackColor = System.Drawing.SystemColors.Window
        Me.pgComplete.BackgroundFill = New ActiproSoftware.Drawing.SolidColorBackgroundFill(System.Drawing.Color.MediumAquamarine)
        Me.pgComplete.CancelButtonVisible = False
        Me.pgComplete.Controls.Add(Me.Label9)
        Me.pgComplete.Controls.Add(Me.Label7)
        Me.pgComplete.Controls.Add(Me.lblStats)
        Me.pgComplete.Controls.Add(Me.lblResults)
        Me.pgComplete.Controls.Add(Me.Label6)
        Me.pgComplete.Controls.Add(Me.pictureSuccess)
        Me.pgComplete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgComplete.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.pgComplete.IsInteriorPage = False
        Me.pgComplete.Location = New System.Drawing.Point(0, 0)
        Me.pgComplete.Name = "pgComplete"
        Me.pgComplete.NextButtonVisible = False
        Me.pgComplete.PageCaption = "Finished loading your images"
        Me.pgComplete.PageTitleBarText = "Completed Loading your Images"
        Me.pgComplete.Size = New System.Drawing.Size(630, 429)
        Me.ToolTipController1.SetSuperTip(Me.pgComplete, Nothing)
        Me.pgComplete.TabIndex = 42
        Me.pgComplete.Text = "Image Load Complete"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(72, 256)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(200, 24)
        Me.ToolTipController1.SetSuperTip(Me.Label9, Nothing)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Transfer Speed:"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(64, 112)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 24)
        Me.ToolTipController1.SetSuperTip(Me.Label7, Nothing)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Results:"
        '
        'lblStats
        '
        Me.lblStats.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.lblStats.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStats.Location = New System.Drawing.Point(64, 280)
        Me.lblStats.Name = "lblStats"
        Me.lblStats.Size = New System.Drawing.Size(440, 88)
        Me.ToolTipController1.SetSuperTip(Me.lblStats, Nothing)
        Me.lblStats.TabIndex = 3
        '
        'lblResults
        '
        Me.lblResults.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.lblResults.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblResults.Location = New System.Drawing.Point(64, 144)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(440, 88)
        Me.ToolTipController1.SetSuperTip(Me.lblResults, Nothing)
        Me.lblResults.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.Label6.Location = New System.Drawing.Point(152, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(344, 64)
        Me.ToolTipController1.SetSuperTip(Me.Label6, Nothing)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Your images have been successfully transferred."
        '
        'pictureSuccess
        '
        Me.pictureSuccess.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pictureSuccess.Image = CType(resources.GetObject("pictureSuccess.Image"), System.Drawing.Image)
        Me.pictureSuccess.Location = New System.Drawing.Point(40, 24)
        Me.pictureSuccess.Name = "pictureSuccess"
        Me.pictureSuccess.Size = New System.Drawing.Size(72, 72)
        Me.ToolTipController1.SetSuperTip(Me.pictureSuccess, Nothing)
        Me.pictureSuccess.TabIndex = 0
        Me.pictureSuccess.TabStop = False
        '
        'pgOtherOptions
        '
        Me.pgOtherOptions.Location = New System.Drawing.Point(17, 76)
        Me.pgOtherOptions.Name = "pgOtherOptions"
        Me.pgOtherOptions.PageCaption = "Other Options"
        Me.pgOtherOptions.Size = New System.Drawing.Size(492, 250)
        Me.ToolTipController1.SetSuperTip(Me.pgOtherOptions, Nothing)
        Me.pgOtherOptions.TabIndex = 40
        '
        'WizardPage1
        '
        Me.WizardPage1.Location = New System.Drawing.Point(17, 76)
        Me.WizardPage1.Name = "WizardPage1"
        Me.WizardPage1.Size = New System.Drawing.Size(598, 309)
        Me.ToolTipController1.SetSuperTip(Me.WizardPage1, Nothing)
        Me.WizardPage1.TabIndex = 39
        '
        'btnUseActiveMemory
        '
        Me.btnUseActiveMemory.Appearance.Font = New System.Drawing.Font("Tahoma", 6.0!)
        Me.btnUseActiveMemory.Appearance.Options.UseFont = True
        Me.btnUseActiveMemory.Location = New System.Drawing.Point(424, 72)
        Me.btnUseActiveMemory.Name = "btnUseActiveMemory"
        Me.btnUseActiveMemory.Size = New System.Drawing.Size(112, 23)
        Me.btnUseActiveMemory.TabIndex = 33
        Me.btnUseActiveMemory.Text = "Use Active Memory"
        '
        'chkEXIFInfo
        '
        Me.chkEXIFInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEXIFInfo.Location = New System.Drawing.Point(24, 112)
        Me.chkEXIFInfo.Name = "chkEXIFInfo"
        Me.chkEXIFInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkEXIFInfo.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEXIFInfo.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEXIFInfo.Properties.Appearance.Options.UseBackColor = True
        Me.chkEXIFInfo.Properties.Appearance.Options.UseFont = True
        Me.chkEXIFInfo.Properties.Appearance.Options.UseForeColor = True
        Me.chkEXIFInfo.Properties.Caption = "Preserve EXIF Data as IPTC Caption"
        Me.chkEXIFInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEXIFInfo.Size = New System.Drawing.Size(252, 21)
        Me.chkEXIFInfo.TabIndex = 30
        '
        'btnCustomCaption
        '
        Me.btnCustomCaption.Location = New System.Drawing.Point(32, 208)
        Me.btnCustomCaption.Name = "btnCustomCaption"
        Me.btnCustomCaption.Size = New System.Drawing.Size(376, 24)
        Me.btnCustomCaption.TabIndex = 29
        Me.btnCustomCaption.Text = "Additional Custom IPTC Captions"
        '
        'chkICCProfile
        '
        Me.chkICCProfile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkICCProfile.Location = New System.Drawing.Point(24, 176)
        Me.chkICCProfile.Name = "chkICCProfile"
        Me.chkICCProfile.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkICCProfile.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkICCProfile.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkICCProfile.Properties.Appearance.Options.UseBackColor = True
        Me.chkICCProfile.Properties.Appearance.Options.UseFont = True
        Me.chkICCProfile.Properties.Appearance.Options.UseForeColor = True
        Me.chkICCProfile.Properties.Caption = "Tag JPEGs with an ICC profile (see Tools->Options->ICC)"
        Me.chkICCProfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkICCProfile.Size = New System.Drawing.Size(388, 21)
        Me.chkICCProfile.TabIndex = 14
        '
        'chkPhotoInfo
        '
        Me.chkPhotoInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPhotoInfo.Location = New System.Drawing.Point(24, 40)
        Me.chkPhotoInfo.Name = "chkPhotoInfo"
        Me.chkPhotoInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkPhotoInfo.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPhotoInfo.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPhotoInfo.Properties.Appearance.Options.UseBackColor = True
        Me.chkPhotoInfo.Properties.Appearance.Options.UseFont = True
        Me.chkPhotoInfo.Properties.Appearance.Options.UseForeColor = True
        Me.chkPhotoInfo.Properties.Caption = "Tag Images with Copyright && Credit"
        Me.chkPhotoInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPhotoInfo.Size = New System.Drawing.Size(248, 21)
        Me.chkPhotoInfo.TabIndex = 13
        '
        'ShellNotifyIcon1
        '
        Me.ShellNotifyIcon1.Host = Me
        '
        'frmLoadCardWiz
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.ClientSize = New System.Drawing.Size(627, 465)
        Me.Controls.Add(Me.wizLoadCard)
        Me.Name = "frmLoadCardWiz"
        Me.ToolTipController1.SetSuperTip(Me, Nothing)
        Me.Text = "Load DigitalFilm Card Wizard"
        CType(Me.wizLoadCard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgCardLocation.ResumeLayout(False)
        CType(Me.chkBackupFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCopyImages.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgGetDestination.ResumeLayout(False)
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.chkImageRename.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frameImportOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frameImportOptions.ResumeLayout(False)
        CType(Me.chkSubFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgCaption.ResumeLayout(False)
        CType(Me.frmTag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmTag.ResumeLayout(False)
        CType(Me.txtCopyrightCredit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgTransfer.ResumeLayout(False)
        CType(Me.chkFoundCards, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkLoadAdditionalReaders.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlProgress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgComplete.ResumeLayout(False)
        CType(Me.chkEXIFInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkICCProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPhotoInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShellNotifyIcon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
