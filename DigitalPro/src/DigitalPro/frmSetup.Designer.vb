Namespace DigitalPro
Partial Class frmSetup
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pgWelcome As ActiproSoftware.Wizard.WizardWelcomePage
    Friend WithEvents pgFiling As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents btnUseExisting As System.Windows.Forms.RadioButton
    Friend WithEvents dlgImageFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkFolderEvents As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkFolderMammals As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkFolderBirds As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkFolderReptiles As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkFolderPlants As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkFolderPeople As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkFolderThings As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkFolderPlaces As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnCreateNew As System.Windows.Forms.RadioButton
    Friend WithEvents wizSetup As ActiproSoftware.Wizard.Wizard
    Friend WithEvents pgFinish As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgExistingFiles As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgNewFiles As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgIPTC As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgUserInfo As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents editLogo As DevExpress.XtraEditors.ButtonEdit
    Public WithEvents txtZipCode As System.Windows.Forms.TextBox
    Public WithEvents txtState As System.Windows.Forms.TextBox
    Public WithEvents txtBusinessName As System.Windows.Forms.TextBox
    Public WithEvents txtCopyrightString As System.Windows.Forms.TextBox
    Public WithEvents txtUserName As System.Windows.Forms.TextBox
    Public WithEvents txtStreetAddress As System.Windows.Forms.TextBox
    Public WithEvents txtCity As System.Windows.Forms.TextBox
    Public WithEvents _lblArray_9 As System.Windows.Forms.Label
    Public WithEvents _lblArray_8 As System.Windows.Forms.Label
    Public WithEvents _lblArray_7 As System.Windows.Forms.Label
    Public WithEvents _lblArray_0 As System.Windows.Forms.Label
    Public WithEvents _lblArray_1 As System.Windows.Forms.Label
    Public WithEvents _lblArray_2 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkIPTCUrgency As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblImageFolder As System.Windows.Forms.Label
    Public WithEvents btnImageFolder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkDisplayFCOnly As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkCatalogImages As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblParentFolder As System.Windows.Forms.Label
    Friend WithEvents txtFolderName As DevExpress.XtraEditors.TextEdit
    Public WithEvents btnParentFolder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnFCfromDP2 As System.Windows.Forms.RadioButton
    Friend WithEvents lblDP2FC As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tipTool As System.Windows.Forms.ToolTip
    Friend WithEvents Label9 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSetup))
        Dim UiWindowsClassicWizardRenderer1 As ActiproSoftware.Wizard.WindowsClassicWizardRenderer = New ActiproSoftware.Wizard.WindowsClassicWizardRenderer
        Me.wizSetup = New ActiproSoftware.Wizard.Wizard
        Me.pgWelcome = New ActiproSoftware.Wizard.WizardWelcomePage
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pgFiling = New ActiproSoftware.Wizard.WizardPage
        Me.lblDP2FC = New System.Windows.Forms.Label
        Me.btnFCfromDP2 = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnCreateNew = New System.Windows.Forms.RadioButton
        Me.btnUseExisting = New System.Windows.Forms.RadioButton
        Me.pgExistingFiles = New ActiproSoftware.Wizard.WizardPage
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkDisplayFCOnly = New DevExpress.XtraEditors.CheckEdit
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkCatalogImages = New DevExpress.XtraEditors.CheckEdit
        Me.lblImageFolder = New System.Windows.Forms.Label
        Me.btnImageFolder = New DevExpress.XtraEditors.SimpleButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.pgNewFiles = New ActiproSoftware.Wizard.WizardPage
        Me.chkFolderPlaces = New DevExpress.XtraEditors.CheckEdit
        Me.chkFolderThings = New DevExpress.XtraEditors.CheckEdit
        Me.chkFolderPeople = New DevExpress.XtraEditors.CheckEdit
        Me.chkFolderPlants = New DevExpress.XtraEditors.CheckEdit
        Me.chkFolderReptiles = New DevExpress.XtraEditors.CheckEdit
        Me.chkFolderBirds = New DevExpress.XtraEditors.CheckEdit
        Me.chkFolderMammals = New DevExpress.XtraEditors.CheckEdit
        Me.Label12 = New System.Windows.Forms.Label
        Me.chkFolderEvents = New DevExpress.XtraEditors.CheckEdit
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtFolderName = New DevExpress.XtraEditors.TextEdit
        Me.lblParentFolder = New System.Windows.Forms.Label
        Me.btnParentFolder = New DevExpress.XtraEditors.SimpleButton
        Me.Label10 = New System.Windows.Forms.Label
        Me.pgIPTC = New ActiproSoftware.Wizard.WizardPage
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.chkIPTCUrgency = New DevExpress.XtraEditors.CheckEdit
        Me.Label13 = New System.Windows.Forms.Label
        Me.pgUserInfo = New ActiproSoftware.Wizard.WizardPage
        Me.Label15 = New System.Windows.Forms.Label
        Me.editLogo = New DevExpress.XtraEditors.ButtonEdit
        Me.txtZipCode = New System.Windows.Forms.TextBox
        Me.txtState = New System.Windows.Forms.TextBox
        Me.txtBusinessName = New System.Windows.Forms.TextBox
        Me.txtCopyrightString = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtStreetAddress = New System.Windows.Forms.TextBox
        Me.txtCity = New System.Windows.Forms.TextBox
        Me._lblArray_9 = New System.Windows.Forms.Label
        Me._lblArray_8 = New System.Windows.Forms.Label
        Me._lblArray_7 = New System.Windows.Forms.Label
        Me._lblArray_0 = New System.Windows.Forms.Label
        Me._lblArray_1 = New System.Windows.Forms.Label
        Me._lblArray_2 = New System.Windows.Forms.Label
        Me.pgFinish = New ActiproSoftware.Wizard.WizardPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.dlgImageFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.tipTool = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.wizSetup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgWelcome.SuspendLayout()
        Me.pgFiling.SuspendLayout()
        Me.pgExistingFiles.SuspendLayout()
        CType(Me.chkDisplayFCOnly.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCatalogImages.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgNewFiles.SuspendLayout()
        CType(Me.chkFolderPlaces.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFolderThings.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFolderPeople.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFolderPlants.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFolderReptiles.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFolderBirds.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFolderMammals.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFolderEvents.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFolderName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgIPTC.SuspendLayout()
        CType(Me.chkIPTCUrgency.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgUserInfo.SuspendLayout()
        CType(Me.editLogo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgFinish.SuspendLayout()
        Me.SuspendLayout()
        '
        'wizSetup
        '
        Me.wizSetup.BackButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizSetup.ButtonFlatStyle = System.Windows.Forms.FlatStyle.System
        Me.wizSetup.CancelButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizSetup.CausesValidation = False
        Me.wizSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wizSetup.FinishButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizSetup.FormAcceptButton = ActiproSoftware.Wizard.WizardAcceptButtonDefault.FinishButton
        Me.wizSetup.HelpButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizSetup.HelpButtonWidth = 74
        Me.wizSetup.Location = New System.Drawing.Point(0, 0)
        Me.wizSetup.Name = "wizSetup"
        Me.wizSetup.NextButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizSetup.Pages.AddRange(New ActiproSoftware.Wizard.WizardPage() {Me.pgWelcome, Me.pgFiling, Me.pgExistingFiles, Me.pgNewFiles, Me.pgIPTC, Me.pgUserInfo, Me.pgFinish})
        UiWindowsClassicWizardRenderer1.WizardExteriorPageDefaultBackgroundFill = New ActiproSoftware.Drawing.TwoColorLinearGradient(System.Drawing.Color.DodgerBlue, System.Drawing.Color.LightSkyBlue, 0, ActiproSoftware.Drawing.TwoColorLinearGradientStyle.FromTopLeftToTopRight, ActiproSoftware.Drawing.BackgroundFillRotationType.None)
        UiWindowsClassicWizardRenderer1.WizardInteriorPageDefaultBackgroundFill = New ActiproSoftware.Drawing.TwoColorLinearGradient(System.Drawing.Color.DodgerBlue, System.Drawing.Color.LightSkyBlue, 0, ActiproSoftware.Drawing.TwoColorLinearGradientStyle.FromTopToBottom, ActiproSoftware.Drawing.BackgroundFillRotationType.None)
        UiWindowsClassicWizardRenderer1.WizardInteriorPageHeaderDefaultBackgroundFill = New ActiproSoftware.Drawing.SolidColorBackgroundFill(System.Drawing.Color.AliceBlue)
        UiWindowsClassicWizardRenderer1.WizardPageCaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wizSetup.Renderer = UiWindowsClassicWizardRenderer1
        Me.wizSetup.Size = New System.Drawing.Size(631, 468)
        Me.wizSetup.TabIndex = 0
        '
        'pgWelcome
        '
        Me.pgWelcome.BackColor = System.Drawing.SystemColors.Window
        Me.pgWelcome.ButtonContainerBackgroundFill = New ActiproSoftware.Drawing.SolidColorBackgroundFill(System.Drawing.Color.LightSteelBlue)
        Me.pgWelcome.Controls.Add(Me.Label3)
        Me.pgWelcome.Controls.Add(Me.Label2)
        Me.pgWelcome.Controls.Add(Me.Label1)
        Me.pgWelcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgWelcome.InteriorPageHeaderBackgroundFill = New ActiproSoftware.Drawing.SolidColorBackgroundFill(System.Drawing.Color.SkyBlue)
        Me.pgWelcome.IsInteriorPage = False
        Me.pgWelcome.Location = New System.Drawing.Point(0, 0)
        Me.pgWelcome.Name = "pgWelcome"
        Me.pgWelcome.PageCaption = ""
        Me.pgWelcome.PageDescription = ""
        Me.pgWelcome.Size = New System.Drawing.Size(631, 429)
        Me.pgWelcome.TabIndex = 13
        Me.pgWelcome.WatermarkBackgroundFill = New ActiproSoftware.Drawing.HatchedBackgroundFill(System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.Black)
        Me.pgWelcome.WatermarkImage = CType(resources.GetObject("pgWelcome.WatermarkImage"), System.Drawing.Image)
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(230, 380)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(143, 18)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To continue, click Next."
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(230, 91)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(317, 261)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Since this is the first time you've used DigitalPro 4, let's take a few minutes " & _
            "to set it up correctly for your workflow."
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(230, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(309, 59)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Welcome to DigitalPro"
        '
        'pgFiling
        '
        Me.pgFiling.BackgroundFill = New ActiproSoftware.Drawing.TwoColorLinearGradient(System.Drawing.Color.DodgerBlue, System.Drawing.Color.LightSkyBlue, 0, ActiproSoftware.Drawing.TwoColorLinearGradientStyle.FromTopLeftToTopRight, ActiproSoftware.Drawing.BackgroundFillRotationType.None)
        Me.pgFiling.Controls.Add(Me.lblDP2FC)
        Me.pgFiling.Controls.Add(Me.btnFCfromDP2)
        Me.pgFiling.Controls.Add(Me.Label4)
        Me.pgFiling.Controls.Add(Me.btnCreateNew)
        Me.pgFiling.Controls.Add(Me.btnUseExisting)
        Me.pgFiling.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgFiling.InteriorPageHeaderImage = CType(resources.GetObject("pgFiling.InteriorPageHeaderImage"), System.Drawing.Image)
        Me.pgFiling.Location = New System.Drawing.Point(19, 87)
        Me.pgFiling.Name = "pgFiling"
        Me.pgFiling.PageCaption = "Choose your Image Filing Location"
        Me.pgFiling.PageDescription = "DigitalPro can use your existing image filing location, or create a new one."
        Me.pgFiling.Size = New System.Drawing.Size(593, 319)
        Me.pgFiling.TabIndex = 15
        '
        'lblDP2FC
        '
        Me.lblDP2FC.BackColor = System.Drawing.Color.Transparent
        Me.lblDP2FC.Location = New System.Drawing.Point(120, 145)
        Me.lblDP2FC.Name = "lblDP2FC"
        Me.lblDP2FC.Size = New System.Drawing.Size(280, 17)
        Me.lblDP2FC.TabIndex = 5
        '
        'btnFCfromDP2
        '
        Me.btnFCfromDP2.BackColor = System.Drawing.Color.Transparent
        Me.btnFCfromDP2.Location = New System.Drawing.Point(96, 111)
        Me.btnFCfromDP2.Name = "btnFCfromDP2"
        Me.btnFCfromDP2.Size = New System.Drawing.Size(413, 25)
        Me.btnFCfromDP2.TabIndex = 4
        Me.btnFCfromDP2.Text = "Use my image filing location from an earlier version of DigitalPro"
        Me.tipTool.SetToolTip(Me.btnFCfromDP2, "If you are upgrading from DigitalPro2, then chose this option to have DigitalPro " & _
                "4 use the same filing location.")
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(40, 179)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(512, 102)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "The key to any image filing system is a well-organized folder tree. DigitalPro ca" & _
            "n help with this if you let us know where to start. If you have an existing fold" & _
            "er, DigitalPro can use that. Or we can create a new one for you with some standa" & _
            "rd filing folders in it."
        '
        'btnCreateNew
        '
        Me.btnCreateNew.BackColor = System.Drawing.Color.Transparent
        Me.btnCreateNew.Location = New System.Drawing.Point(96, 77)
        Me.btnCreateNew.Name = "btnCreateNew"
        Me.btnCreateNew.Size = New System.Drawing.Size(296, 26)
        Me.btnCreateNew.TabIndex = 2
        Me.btnCreateNew.Text = "Create a new Folder for my Images"
        Me.tipTool.SetToolTip(Me.btnCreateNew, "If you want to start a new filing system, check this option and DigitalPro will c" & _
                "reate a new folder for your image files.")
        '
        'btnUseExisting
        '
        Me.btnUseExisting.BackColor = System.Drawing.Color.Transparent
        Me.btnUseExisting.Location = New System.Drawing.Point(96, 34)
        Me.btnUseExisting.Name = "btnUseExisting"
        Me.btnUseExisting.Size = New System.Drawing.Size(296, 25)
        Me.btnUseExisting.TabIndex = 1
        Me.btnUseExisting.Text = "Use an existing Image Folder for filing"
        Me.tipTool.SetToolTip(Me.btnUseExisting, "If you already have images on your computer, then specify the location and DigitalPro will use it as your Filing Cabinet.")
        '
        'pgExistingFiles
        '
        Me.pgExistingFiles.Controls.Add(Me.Label8)
        Me.pgExistingFiles.Controls.Add(Me.chkDisplayFCOnly)
        Me.pgExistingFiles.Controls.Add(Me.Label7)
        Me.pgExistingFiles.Controls.Add(Me.chkCatalogImages)
        Me.pgExistingFiles.Controls.Add(Me.lblImageFolder)
        Me.pgExistingFiles.Controls.Add(Me.btnImageFolder)
        Me.pgExistingFiles.Controls.Add(Me.Label5)
        Me.pgExistingFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgExistingFiles.InteriorPageHeaderImage = CType(resources.GetObject("pgExistingFiles.InteriorPageHeaderImage"), System.Drawing.Image)
        Me.pgExistingFiles.Location = New System.Drawing.Point(19, 87)
        Me.pgExistingFiles.Name = "pgExistingFiles"
        Me.pgExistingFiles.PageCaption = "Use Existing Filing Location"
        Me.pgExistingFiles.PageDescription = "Setup your existing image folder for use in DigitalPro"
        Me.pgExistingFiles.Size = New System.Drawing.Size(593, 319)
        Me.pgExistingFiles.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(24, 214)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(456, 50)
        Me.Label8.TabIndex = 100
        Me.Label8.Text = "Show only your image file cabinet in the Tree. You can change this at any time in " & _
            "Tools->Options->Filing."
        '
        'chkDisplayFCOnly
        '
        Me.chkDisplayFCOnly.Location = New System.Drawing.Point(40, 264)
        Me.chkDisplayFCOnly.Name = "chkDisplayFCOnly"
        Me.chkDisplayFCOnly.Properties.Caption = "Show only my image location in the DigitalPro filing tree"
        Me.chkDisplayFCOnly.Size = New System.Drawing.Size(392, 21)
        Me.chkDisplayFCOnly.TabIndex = 99
        Me.tipTool.SetToolTip(Me.chkDisplayFCOnly, "DigitalPro features a filing tree on the right of your display. This tree can eit" & _
        "her show just your image folders or your entire system.")
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(32, 94)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(472, 17)
        Me.Label7.TabIndex = 98
        Me.Label7.Text = "Have DP3 start adding your images to your catalog in the background."
        '
        'chkCatalogImages
        '
        Me.chkCatalogImages.Location = New System.Drawing.Point(48, 128)
        Me.chkCatalogImages.Name = "chkCatalogImages"
        Me.chkCatalogImages.Properties.Caption = "Have DigitalPro start cataloging my images"
        Me.chkCatalogImages.Size = New System.Drawing.Size(392, 21)
        Me.chkCatalogImages.TabIndex = 97
        Me.tipTool.SetToolTip(Me.chkCatalogImages, "DigitalPro keeps a database of all your accessed images, called a Catalog. It can start working to catalog your images right away. This will be done in the bac" & _
                "kground.")
        '
        'lblImageFolder
        '
        Me.lblImageFolder.BackColor = System.Drawing.Color.Transparent
        Me.lblImageFolder.Location = New System.Drawing.Point(48, 42)
        Me.lblImageFolder.Name = "lblImageFolder"
        Me.lblImageFolder.Size = New System.Drawing.Size(344, 17)
        Me.lblImageFolder.TabIndex = 96
        Me.lblImageFolder.Text = "(image location)"
        '
        'btnImageFolder
        '
        Me.btnImageFolder.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.btnImageFolder.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImageFolder.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnImageFolder.Appearance.Options.UseBackColor = True
        Me.btnImageFolder.Appearance.Options.UseFont = True
        Me.btnImageFolder.Appearance.Options.UseForeColor = True
        Me.btnImageFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnImageFolder.Image = CType(resources.GetObject("btnImageFolder.Image"), System.Drawing.Image)
        Me.btnImageFolder.Location = New System.Drawing.Point(400, 34)
        Me.btnImageFolder.Name = "btnImageFolder"
        Me.btnImageFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnImageFolder.Size = New System.Drawing.Size(32, 23)
        Me.btnImageFolder.TabIndex = 95
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(32, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(272, 17)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Select your image folder location:"
        '
        'pgNewFiles
        '
        Me.pgNewFiles.Controls.Add(Me.chkFolderPlaces)
        Me.pgNewFiles.Controls.Add(Me.chkFolderThings)
        Me.pgNewFiles.Controls.Add(Me.chkFolderPeople)
        Me.pgNewFiles.Controls.Add(Me.chkFolderPlants)
        Me.pgNewFiles.Controls.Add(Me.chkFolderReptiles)
        Me.pgNewFiles.Controls.Add(Me.chkFolderBirds)
        Me.pgNewFiles.Controls.Add(Me.chkFolderMammals)
        Me.pgNewFiles.Controls.Add(Me.Label12)
        Me.pgNewFiles.Controls.Add(Me.chkFolderEvents)
        Me.pgNewFiles.Controls.Add(Me.Label11)
        Me.pgNewFiles.Controls.Add(Me.txtFolderName)
        Me.pgNewFiles.Controls.Add(Me.lblParentFolder)
        Me.pgNewFiles.Controls.Add(Me.btnParentFolder)
        Me.pgNewFiles.Controls.Add(Me.Label10)
        Me.pgNewFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgNewFiles.InteriorPageHeaderImage = CType(resources.GetObject("pgNewFiles.InteriorPageHeaderImage"), System.Drawing.Image)
        Me.pgNewFiles.Location = New System.Drawing.Point(19, 87)
        Me.pgNewFiles.Name = "pgNewFiles"
        Me.pgNewFiles.PageCaption = "Create a new Location for your Images"
        Me.pgNewFiles.PageDescription = "DigitalPro can create a new set of folders for your image storage."
        Me.pgNewFiles.Size = New System.Drawing.Size(593, 319)
        Me.pgNewFiles.TabIndex = 17
        '
        'chkFolderPlaces
        '
        Me.chkFolderPlaces.Location = New System.Drawing.Point(48, 239)
        Me.chkFolderPlaces.Name = "chkFolderPlaces"
        Me.chkFolderPlaces.Properties.Caption = "Places"
        Me.chkFolderPlaces.Size = New System.Drawing.Size(144, 21)
        Me.chkFolderPlaces.TabIndex = 110
        '
        'chkFolderThings
        '
        Me.chkFolderThings.Location = New System.Drawing.Point(48, 264)
        Me.chkFolderThings.Name = "chkFolderThings"
        Me.chkFolderThings.Properties.Caption = "Things"
        Me.chkFolderThings.Size = New System.Drawing.Size(144, 21)
        Me.chkFolderThings.TabIndex = 109
        '
        'chkFolderPeople
        '
        Me.chkFolderPeople.Location = New System.Drawing.Point(48, 290)
        Me.chkFolderPeople.Name = "chkFolderPeople"
        Me.chkFolderPeople.Properties.Caption = "People"
        Me.chkFolderPeople.Size = New System.Drawing.Size(144, 21)
        Me.chkFolderPeople.TabIndex = 108
        '
        'chkFolderPlants
        '
        Me.chkFolderPlants.Location = New System.Drawing.Point(200, 290)
        Me.chkFolderPlants.Name = "chkFolderPlants"
        Me.chkFolderPlants.Properties.Caption = "Plants"
        Me.chkFolderPlants.Size = New System.Drawing.Size(144, 21)
        Me.chkFolderPlants.TabIndex = 107
        '
        'chkFolderReptiles
        '
        Me.chkFolderReptiles.Location = New System.Drawing.Point(200, 264)
        Me.chkFolderReptiles.Name = "chkFolderReptiles"
        Me.chkFolderReptiles.Properties.Caption = "Reptiles"
        Me.chkFolderReptiles.Size = New System.Drawing.Size(144, 21)
        Me.chkFolderReptiles.TabIndex = 106
        '
        'chkFolderBirds
        '
        Me.chkFolderBirds.Location = New System.Drawing.Point(200, 239)
        Me.chkFolderBirds.Name = "chkFolderBirds"
        Me.chkFolderBirds.Properties.Caption = "Birds"
        Me.chkFolderBirds.Size = New System.Drawing.Size(144, 21)
        Me.chkFolderBirds.TabIndex = 105
        '
        'chkFolderMammals
        '
        Me.chkFolderMammals.Location = New System.Drawing.Point(200, 214)
        Me.chkFolderMammals.Name = "chkFolderMammals"
        Me.chkFolderMammals.Properties.Caption = "Mammals"
        Me.chkFolderMammals.Size = New System.Drawing.Size(144, 21)
        Me.chkFolderMammals.TabIndex = 104
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(24, 162)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(488, 43)
        Me.Label12.TabIndex = 103
        Me.Label12.Text = "Select any folders you want DigitalPro to automatically create for you to make it" & _
            " easy to file your images. If you're not sure you can always create folders late" & _
            "r."
        '
        'chkFolderEvents
        '
        Me.chkFolderEvents.Location = New System.Drawing.Point(48, 214)
        Me.chkFolderEvents.Name = "chkFolderEvents"
        Me.chkFolderEvents.Properties.Caption = "Events"
        Me.chkFolderEvents.Size = New System.Drawing.Size(144, 21)
        Me.chkFolderEvents.TabIndex = 102
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(24, 86)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(272, 17)
        Me.Label11.TabIndex = 101
        Me.Label11.Text = "Choose a name for your image folder:"
        '
        'txtFolderName
        '
        Me.txtFolderName.EditValue = "Photos"
        Me.txtFolderName.Location = New System.Drawing.Point(40, 120)
        Me.txtFolderName.Name = "txtFolderName"
        Me.txtFolderName.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtFolderName.Properties.Appearance.Options.UseBackColor = True
        Me.txtFolderName.Size = New System.Drawing.Size(272, 22)
        Me.txtFolderName.TabIndex = 100
        '
        'lblParentFolder
        '
        Me.lblParentFolder.BackColor = System.Drawing.Color.Transparent
        Me.lblParentFolder.Location = New System.Drawing.Point(40, 42)
        Me.lblParentFolder.Name = "lblParentFolder"
        Me.lblParentFolder.Size = New System.Drawing.Size(360, 17)
        Me.lblParentFolder.TabIndex = 99
        Me.lblParentFolder.Text = "(create image folder in...)"
        '
        'btnParentFolder
        '
        Me.btnParentFolder.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.btnParentFolder.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnParentFolder.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnParentFolder.Appearance.Options.UseBackColor = True
        Me.btnParentFolder.Appearance.Options.UseFont = True
        Me.btnParentFolder.Appearance.Options.UseForeColor = True
        Me.btnParentFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnParentFolder.Image = CType(resources.GetObject("btnParentFolder.Image"), System.Drawing.Image)
        Me.btnParentFolder.Location = New System.Drawing.Point(440, 25)
        Me.btnParentFolder.Name = "btnParentFolder"
        Me.btnParentFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnParentFolder.Size = New System.Drawing.Size(32, 24)
        Me.btnParentFolder.TabIndex = 98
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(24, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(272, 17)
        Me.Label10.TabIndex = 97
        Me.Label10.Text = "Select your image folder location:"
        '
        'pgIPTC
        '
        Me.pgIPTC.Controls.Add(Me.Label9)
        Me.pgIPTC.Controls.Add(Me.Label14)
        Me.pgIPTC.Controls.Add(Me.chkIPTCUrgency)
        Me.pgIPTC.Controls.Add(Me.Label13)
        Me.pgIPTC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgIPTC.InteriorPageHeaderImage = CType(resources.GetObject("pgIPTC.InteriorPageHeaderImage"), System.Drawing.Image)
        Me.pgIPTC.Location = New System.Drawing.Point(19, 87)
        Me.pgIPTC.Name = "pgIPTC"
        Me.pgIPTC.PageCaption = "IPTC (Captioning) Support Settings"
        Me.pgIPTC.PageDescription = "Choose your default captioning settings"
        Me.pgIPTC.Size = New System.Drawing.Size(593, 319)
        Me.pgIPTC.TabIndex = 18
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(16, 111)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(552, 59)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Note that choosing this option will cause keyword and category assignments to be " & _
            "slightly slower since your image file will need to be updated with the new infor" & _
            "mation."
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(24, 248)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(552, 53)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "NOTE: IPTC tagging in DigitalPro does not affect your image data in any way. You " & _
            "can also change this option at any time from Tools->Options."
        '
        'chkIPTCUrgency
        '
        Me.chkIPTCUrgency.Location = New System.Drawing.Point(48, 187)
        Me.chkIPTCUrgency.Name = "chkIPTCUrgency"
        Me.chkIPTCUrgency.Properties.Caption = "Save caption and category data as IPTC information in my image files."
        Me.chkIPTCUrgency.Size = New System.Drawing.Size(432, 21)
        Me.chkIPTCUrgency.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(16, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(552, 77)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "DigitalPro features an extensive system for captioning and cataloging images.  Ke" & _
            "ywords and category assignments are kept in a database for quick reference.  If " & _
            "you would also like those keywords and captions to be stored with your images in" & _
            " IPTC caption fields then please check the option below."
        '
        'pgUserInfo
        '
        Me.pgUserInfo.Controls.Add(Me.Label15)
        Me.pgUserInfo.Controls.Add(Me.editLogo)
        Me.pgUserInfo.Controls.Add(Me.txtZipCode)
        Me.pgUserInfo.Controls.Add(Me.txtState)
        Me.pgUserInfo.Controls.Add(Me.txtBusinessName)
        Me.pgUserInfo.Controls.Add(Me.txtCopyrightString)
        Me.pgUserInfo.Controls.Add(Me.txtUserName)
        Me.pgUserInfo.Controls.Add(Me.txtStreetAddress)
        Me.pgUserInfo.Controls.Add(Me.txtCity)
        Me.pgUserInfo.Controls.Add(Me._lblArray_9)
        Me.pgUserInfo.Controls.Add(Me._lblArray_8)
        Me.pgUserInfo.Controls.Add(Me._lblArray_7)
        Me.pgUserInfo.Controls.Add(Me._lblArray_0)
        Me.pgUserInfo.Controls.Add(Me._lblArray_1)
        Me.pgUserInfo.Controls.Add(Me._lblArray_2)
        Me.pgUserInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgUserInfo.InteriorPageHeaderImage = CType(resources.GetObject("pgUserInfo.InteriorPageHeaderImage"), System.Drawing.Image)
        Me.pgUserInfo.Location = New System.Drawing.Point(19, 87)
        Me.pgUserInfo.Name = "pgUserInfo"
        Me.pgUserInfo.PageCaption = "(Optional) User Information"
        Me.pgUserInfo.PageDescription = "Enter your user information for use in Memos && Reports. You can also enter it la" & _
            "ter from Tools->Options."
        Me.pgUserInfo.Size = New System.Drawing.Size(593, 319)
        Me.pgUserInfo.TabIndex = 19
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(32, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(128, 24)
        Me.Label15.TabIndex = 50
        Me.Label15.Text = "Registered User:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'editLogo
        '
        Me.editLogo.EditValue = "(no image set)"
        Me.editLogo.Location = New System.Drawing.Point(176, 231)
        Me.editLogo.Name = "editLogo"
        Me.editLogo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.editLogo.Size = New System.Drawing.Size(376, 22)
        Me.editLogo.TabIndex = 49
        Me.editLogo.Visible = False
        '
        'txtZipCode
        '
        Me.txtZipCode.AcceptsReturn = True
        Me.txtZipCode.AutoSize = False
        Me.txtZipCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtZipCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtZipCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZipCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZipCode.Location = New System.Drawing.Point(448, 153)
        Me.txtZipCode.MaxLength = 0
        Me.txtZipCode.Name = "txtZipCode"
        Me.txtZipCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZipCode.Size = New System.Drawing.Size(100, 24)
        Me.txtZipCode.TabIndex = 41
        Me.txtZipCode.Text = ""
        '
        'txtState
        '
        Me.txtState.AcceptsReturn = True
        Me.txtState.AutoSize = False
        Me.txtState.BackColor = System.Drawing.SystemColors.Window
        Me.txtState.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtState.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtState.Location = New System.Drawing.Point(368, 153)
        Me.txtState.MaxLength = 0
        Me.txtState.Name = "txtState"
        Me.txtState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtState.Size = New System.Drawing.Size(47, 24)
        Me.txtState.TabIndex = 40
        Me.txtState.Text = ""
        '
        'txtBusinessName
        '
        Me.txtBusinessName.AcceptsReturn = True
        Me.txtBusinessName.AutoSize = False
        Me.txtBusinessName.BackColor = System.Drawing.SystemColors.Window
        Me.txtBusinessName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBusinessName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBusinessName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBusinessName.Location = New System.Drawing.Point(176, 59)
        Me.txtBusinessName.MaxLength = 0
        Me.txtBusinessName.Name = "txtBusinessName"
        Me.txtBusinessName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBusinessName.Size = New System.Drawing.Size(376, 27)
        Me.txtBusinessName.TabIndex = 37
        Me.txtBusinessName.Text = ""
        '
        'txtCopyrightString
        '
        Me.txtCopyrightString.AcceptsReturn = True
        Me.txtCopyrightString.AutoSize = False
        Me.txtCopyrightString.BackColor = System.Drawing.SystemColors.Window
        Me.txtCopyrightString.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCopyrightString.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCopyrightString.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCopyrightString.Location = New System.Drawing.Point(176, 187)
        Me.txtCopyrightString.MaxLength = 0
        Me.txtCopyrightString.Name = "txtCopyrightString"
        Me.txtCopyrightString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCopyrightString.Size = New System.Drawing.Size(376, 27)
        Me.txtCopyrightString.TabIndex = 42
        Me.txtCopyrightString.Text = ""
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.AutoSize = False
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserName.Enabled = False
        Me.txtUserName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserName.Location = New System.Drawing.Point(176, 17)
        Me.txtUserName.MaxLength = 0
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(376, 25)
        Me.txtUserName.TabIndex = 36
        Me.txtUserName.Text = "(registered user)"
        '
        'txtStreetAddress
        '
        Me.txtStreetAddress.AcceptsReturn = True
        Me.txtStreetAddress.AutoSize = False
        Me.txtStreetAddress.BackColor = System.Drawing.SystemColors.Window
        Me.txtStreetAddress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStreetAddress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStreetAddress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStreetAddress.Location = New System.Drawing.Point(176, 103)
        Me.txtStreetAddress.MaxLength = 0
        Me.txtStreetAddress.Name = "txtStreetAddress"
        Me.txtStreetAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStreetAddress.Size = New System.Drawing.Size(376, 33)
        Me.txtStreetAddress.TabIndex = 38
        Me.txtStreetAddress.Text = ""
        '
        'txtCity
        '
        Me.txtCity.AcceptsReturn = True
        Me.txtCity.AutoSize = False
        Me.txtCity.BackColor = System.Drawing.SystemColors.Window
        Me.txtCity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCity.Location = New System.Drawing.Point(176, 153)
        Me.txtCity.MaxLength = 0
        Me.txtCity.Name = "txtCity"
        Me.txtCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCity.Size = New System.Drawing.Size(176, 24)
        Me.txtCity.TabIndex = 39
        Me.txtCity.Text = ""
        '
        '_lblArray_9
        '
        Me._lblArray_9.BackColor = System.Drawing.Color.Transparent
        Me._lblArray_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblArray_9.Location = New System.Drawing.Point(40, 222)
        Me._lblArray_9.Name = "_lblArray_9"
        Me._lblArray_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_9.Size = New System.Drawing.Size(128, 59)
        Me._lblArray_9.TabIndex = 43
        Me._lblArray_9.Text = "Logo for Watermarks and Reports"
        Me._lblArray_9.Visible = False
        '
        '_lblArray_8
        '
        Me._lblArray_8.BackColor = System.Drawing.Color.Transparent
        Me._lblArray_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblArray_8.Location = New System.Drawing.Point(16, 59)
        Me._lblArray_8.Name = "_lblArray_8"
        Me._lblArray_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_8.Size = New System.Drawing.Size(152, 26)
        Me._lblArray_8.TabIndex = 48
        Me._lblArray_8.Text = "Business Name (if any):"
        Me._lblArray_8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblArray_7
        '
        Me._lblArray_7.BackColor = System.Drawing.Color.Transparent
        Me._lblArray_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblArray_7.Location = New System.Drawing.Point(8, 187)
        Me._lblArray_7.Name = "_lblArray_7"
        Me._lblArray_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_7.Size = New System.Drawing.Size(152, 30)
        Me._lblArray_7.TabIndex = 47
        Me._lblArray_7.Text = "Copyright String:"
        Me._lblArray_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblArray_0
        '
        Me._lblArray_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblArray_0.Location = New System.Drawing.Point(-7, -23)
        Me._lblArray_0.Name = "_lblArray_0"
        Me._lblArray_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_0.Size = New System.Drawing.Size(168, 23)
        Me._lblArray_0.TabIndex = 46
        Me._lblArray_0.Text = "Photographer's Name:"
        Me._lblArray_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblArray_1
        '
        Me._lblArray_1.BackColor = System.Drawing.Color.Transparent
        Me._lblArray_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblArray_1.Location = New System.Drawing.Point(40, 103)
        Me._lblArray_1.Name = "_lblArray_1"
        Me._lblArray_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_1.Size = New System.Drawing.Size(128, 24)
        Me._lblArray_1.TabIndex = 45
        Me._lblArray_1.Text = "Street Address:"
        Me._lblArray_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblArray_2
        '
        Me._lblArray_2.BackColor = System.Drawing.Color.Transparent
        Me._lblArray_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblArray_2.Location = New System.Drawing.Point(10, 155)
        Me._lblArray_2.Name = "_lblArray_2"
        Me._lblArray_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_2.Size = New System.Drawing.Size(153, 28)
        Me._lblArray_2.TabIndex = 44
        Me._lblArray_2.Text = "City, State and Zipcode:"
        Me._lblArray_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pgFinish
        '
        Me.pgFinish.BackColor = System.Drawing.SystemColors.Control
        Me.pgFinish.Controls.Add(Me.Label6)
        Me.pgFinish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgFinish.InteriorPageHeaderImage = CType(resources.GetObject("pgFinish.InteriorPageHeaderImage"), System.Drawing.Image)
        Me.pgFinish.IsInteriorPage = False
        Me.pgFinish.Location = New System.Drawing.Point(0, 0)
        Me.pgFinish.Name = "pgFinish"
        Me.pgFinish.Size = New System.Drawing.Size(631, 424)
        Me.pgFinish.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(88, 94)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(400, 93)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Thanks for using DigitalPro. You can always rerun this wizard from the File menu." & _
            ""
        '
        'frmSetup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.ClientSize = New System.Drawing.Size(631, 468)
        Me.Controls.Add(Me.wizSetup)
        Me.Name = "frmSetup"
        Me.Text = "DigitalPro New User Setup Wizard"
        CType(Me.wizSetup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgWelcome.ResumeLayout(False)
        Me.pgFiling.ResumeLayout(False)
        Me.pgExistingFiles.ResumeLayout(False)
        CType(Me.chkDisplayFCOnly.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCatalogImages.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgNewFiles.ResumeLayout(False)
        CType(Me.chkFolderPlaces.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFolderThings.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFolderPeople.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFolderPlants.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFolderReptiles.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFolderBirds.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFolderMammals.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFolderEvents.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFolderName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgIPTC.ResumeLayout(False)
        CType(Me.chkIPTCUrgency.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgUserInfo.ResumeLayout(False)
        CType(Me.editLogo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgFinish.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
