Namespace DigitalPro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileDialog
#Region "Windows Form Designer generated code "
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

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFileDialog))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Frame3 = New DevExpress.XtraEditors.GroupControl
        Me.lblProgress = New System.Windows.Forms.Label
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        Me.Frame1 = New DevExpress.XtraEditors.GroupControl
        Me.chkSubFolder = New DevExpress.XtraEditors.CheckEdit
        Me.txtSubFolder = New System.Windows.Forms.TextBox
        Me._btnFolderLocation_1 = New DevExpress.XtraEditors.SimpleButton
        Me._txtDestFolder_1 = New System.Windows.Forms.TextBox
        Me._btnFolderLocation_0 = New DevExpress.XtraEditors.SimpleButton
        Me._txtDestFolder_0 = New System.Windows.Forms.TextBox
        Me._optDest_1 = New System.Windows.Forms.RadioButton
        Me._optDest_0 = New System.Windows.Forms.RadioButton
        Me._Line1_2 = New System.Windows.Forms.Label
        Me.frmFiling = New DevExpress.XtraEditors.GroupControl
        Me.optRenameNone = New DevExpress.XtraEditors.CheckEdit
        Me.optRenamePattern = New DevExpress.XtraEditors.CheckEdit
        Me.optRenamePrefix = New DevExpress.XtraEditors.CheckEdit
        Me.btnPatternHelp = New DevExpress.XtraEditors.SimpleButton
        Me.txtImageRename = New System.Windows.Forms.TextBox
        Me.txtFilingCode = New System.Windows.Forms.TextBox
        Me.txtSequenceNumber = New System.Windows.Forms.TextBox
        Me._Line1_1 = New System.Windows.Forms.Label
        Me._Line1_0 = New System.Windows.Forms.Label
        Me._lblText_2 = New System.Windows.Forms.Label
        Me._lblText_3 = New System.Windows.Forms.Label
        Me.frmMoveCopy = New DevExpress.XtraEditors.GroupControl
        Me._optMoveCopy_1 = New System.Windows.Forms.RadioButton
        Me._optMoveCopy_0 = New System.Windows.Forms.RadioButton
        Me.frmSelectedFiles = New DevExpress.XtraEditors.GroupControl
        Me.lstSourceFiles = New System.Windows.Forms.ListBox
        Me.lblAddFiles = New System.Windows.Forms.Label
        Me.CancelButton_Renamed = New DevExpress.XtraEditors.SimpleButton
        Me.OKButton = New DevExpress.XtraEditors.SimpleButton
        Me.Line1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.optDest = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.optMoveCopy = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.chkSubFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frmFiling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmFiling.SuspendLayout()
        CType(Me.optRenameNone.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optRenamePattern.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optRenamePrefix.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frmMoveCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmMoveCopy.SuspendLayout()
        CType(Me.frmSelectedFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmSelectedFiles.SuspendLayout()
        CType(Me.Line1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optDest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optMoveCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Appearance.Options.UseBackColor = True
        Me.Frame3.Appearance.Options.UseForeColor = True
        Me.Frame3.Controls.Add(Me.lblProgress)
        Me.Frame3.Location = New System.Drawing.Point(10, 610)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(574, 71)
        Me.Frame3.TabIndex = 43
        Me.Frame3.Text = "Progress"
        '
        'lblProgress
        '
        Me.lblProgress.BackColor = System.Drawing.Color.Transparent
        Me.lblProgress.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProgress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgress.Location = New System.Drawing.Point(34, 30)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProgress.Size = New System.Drawing.Size(517, 23)
        Me.lblProgress.TabIndex = 44
        '
        'btnHelp
        '
        Me.btnHelp.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHelp.Appearance.Options.UseFont = True
        Me.btnHelp.Appearance.Options.UseForeColor = True
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHelp.Location = New System.Drawing.Point(595, 148)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHelp.Size = New System.Drawing.Size(114, 37)
        Me.btnHelp.TabIndex = 20
        Me.btnHelp.Text = "Help"
        '
        'Frame1
        '
        Me.Frame1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Appearance.Options.UseBackColor = True
        Me.Frame1.Appearance.Options.UseForeColor = True
        Me.Frame1.Controls.Add(Me.chkSubFolder)
        Me.Frame1.Controls.Add(Me.txtSubFolder)
        Me.Frame1.Controls.Add(Me._btnFolderLocation_1)
        Me.Frame1.Controls.Add(Me._txtDestFolder_1)
        Me.Frame1.Controls.Add(Me._btnFolderLocation_0)
        Me.Frame1.Controls.Add(Me._txtDestFolder_0)
        Me.Frame1.Controls.Add(Me._optDest_1)
        Me.Frame1.Controls.Add(Me._optDest_0)
        Me.Frame1.Controls.Add(Me._Line1_2)
        Me.Frame1.Location = New System.Drawing.Point(10, 148)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(574, 186)
        Me.Frame1.TabIndex = 30
        Me.Frame1.Text = "Destination Folder:"
        '
        'chkSubFolder
        '
        Me.chkSubFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSubFolder.Location = New System.Drawing.Point(44, 138)
        Me.chkSubFolder.Name = "chkSubFolder"
        Me.chkSubFolder.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkSubFolder.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubFolder.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubFolder.Properties.Appearance.Options.UseBackColor = True
        Me.chkSubFolder.Properties.Appearance.Options.UseFont = True
        Me.chkSubFolder.Properties.Appearance.Options.UseForeColor = True
        Me.chkSubFolder.Properties.Caption = "New sub-folder named:"
        Me.chkSubFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSubFolder.Size = New System.Drawing.Size(167, 21)
        Me.chkSubFolder.TabIndex = 6
        '
        'txtSubFolder
        '
        Me.txtSubFolder.AcceptsReturn = True
        Me.txtSubFolder.AutoSize = False
        Me.txtSubFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtSubFolder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSubFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubFolder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSubFolder.Location = New System.Drawing.Point(235, 138)
        Me.txtSubFolder.MaxLength = 0
        Me.txtSubFolder.Name = "txtSubFolder"
        Me.txtSubFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSubFolder.Size = New System.Drawing.Size(282, 28)
        Me.txtSubFolder.TabIndex = 7
        Me.txtSubFolder.Text = "%Y%M%D"
        '
        '_btnFolderLocation_1
        '
        Me._btnFolderLocation_1.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnFolderLocation_1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnFolderLocation_1.Appearance.Options.UseFont = True
        Me._btnFolderLocation_1.Appearance.Options.UseForeColor = True
        Me._btnFolderLocation_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnFolderLocation_1.Image = CType(resources.GetObject("_btnFolderLocation_1.Image"), System.Drawing.Image)
        Me._btnFolderLocation_1.Location = New System.Drawing.Point(527, 92)
        Me._btnFolderLocation_1.Name = "_btnFolderLocation_1"
        Me._btnFolderLocation_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnFolderLocation_1.Size = New System.Drawing.Size(36, 36)
        Me._btnFolderLocation_1.TabIndex = 5
        Me._btnFolderLocation_1.Tag = "1"
        '
        '_txtDestFolder_1
        '
        Me._txtDestFolder_1.AcceptsReturn = True
        Me._txtDestFolder_1.AutoSize = False
        Me._txtDestFolder_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtDestFolder_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDestFolder_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDestFolder_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDestFolder_1.Location = New System.Drawing.Point(145, 92)
        Me._txtDestFolder_1.MaxLength = 0
        Me._txtDestFolder_1.Name = "_txtDestFolder_1"
        Me._txtDestFolder_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDestFolder_1.Size = New System.Drawing.Size(372, 30)
        Me._txtDestFolder_1.TabIndex = 4
        Me._txtDestFolder_1.Text = "(current folder)"
        '
        '_btnFolderLocation_0
        '
        Me._btnFolderLocation_0.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnFolderLocation_0.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnFolderLocation_0.Appearance.Options.UseFont = True
        Me._btnFolderLocation_0.Appearance.Options.UseForeColor = True
        Me._btnFolderLocation_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnFolderLocation_0.Image = CType(resources.GetObject("_btnFolderLocation_0.Image"), System.Drawing.Image)
        Me._btnFolderLocation_0.Location = New System.Drawing.Point(527, 34)
        Me._btnFolderLocation_0.Name = "_btnFolderLocation_0"
        Me._btnFolderLocation_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnFolderLocation_0.Size = New System.Drawing.Size(36, 36)
        Me._btnFolderLocation_0.TabIndex = 2
        Me._btnFolderLocation_0.Tag = "0"
        '
        '_txtDestFolder_0
        '
        Me._txtDestFolder_0.AcceptsReturn = True
        Me._txtDestFolder_0.AutoSize = False
        Me._txtDestFolder_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtDestFolder_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDestFolder_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDestFolder_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDestFolder_0.Location = New System.Drawing.Point(145, 34)
        Me._txtDestFolder_0.MaxLength = 0
        Me._txtDestFolder_0.Name = "_txtDestFolder_0"
        Me._txtDestFolder_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDestFolder_0.Size = New System.Drawing.Size(372, 31)
        Me._txtDestFolder_0.TabIndex = 1
        Me._txtDestFolder_0.Text = "(current folder)"
        '
        '_optDest_1
        '
        Me._optDest_1.BackColor = System.Drawing.Color.Transparent
        Me._optDest_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDest_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDest_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDest.SetIndex(Me._optDest_1, CType(1, Short))
        Me._optDest_1.Location = New System.Drawing.Point(22, 92)
        Me._optDest_1.Name = "_optDest_1"
        Me._optDest_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDest_1.Size = New System.Drawing.Size(124, 25)
        Me._optDest_1.TabIndex = 3
        Me._optDest_1.TabStop = True
        Me._optDest_1.Text = "Saved folder:"
        '
        '_optDest_0
        '
        Me._optDest_0.BackColor = System.Drawing.Color.Transparent
        Me._optDest_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDest_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDest_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDest.SetIndex(Me._optDest_0, CType(0, Short))
        Me._optDest_0.Location = New System.Drawing.Point(22, 34)
        Me._optDest_0.Name = "_optDest_0"
        Me._optDest_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDest_0.Size = New System.Drawing.Size(114, 25)
        Me._optDest_0.TabIndex = 0
        Me._optDest_0.TabStop = True
        Me._optDest_0.Text = "File Cabinet:"
        '
        '_Line1_2
        '
        Me._Line1_2.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Line1.SetIndex(Me._Line1_2, CType(2, Short))
        Me._Line1_2.Location = New System.Drawing.Point(34, 80)
        Me._Line1_2.Name = "_Line1_2"
        Me._Line1_2.Size = New System.Drawing.Size(505, 2)
        Me._Line1_2.TabIndex = 32
        '
        'frmFiling
        '
        Me.frmFiling.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.frmFiling.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmFiling.Appearance.Options.UseBackColor = True
        Me.frmFiling.Appearance.Options.UseForeColor = True
        Me.frmFiling.Controls.Add(Me.optRenameNone)
        Me.frmFiling.Controls.Add(Me.optRenamePattern)
        Me.frmFiling.Controls.Add(Me.optRenamePrefix)
        Me.frmFiling.Controls.Add(Me.btnPatternHelp)
        Me.frmFiling.Controls.Add(Me.txtImageRename)
        Me.frmFiling.Controls.Add(Me.txtFilingCode)
        Me.frmFiling.Controls.Add(Me.txtSequenceNumber)
        Me.frmFiling.Controls.Add(Me._Line1_1)
        Me.frmFiling.Controls.Add(Me._Line1_0)
        Me.frmFiling.Controls.Add(Me._lblText_2)
        Me.frmFiling.Controls.Add(Me._lblText_3)
        Me.frmFiling.Location = New System.Drawing.Point(10, 423)
        Me.frmFiling.Name = "frmFiling"
        Me.frmFiling.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmFiling.Size = New System.Drawing.Size(574, 178)
        Me.frmFiling.TabIndex = 22
        Me.frmFiling.Text = "Batch Re-naming Options:"
        '
        'optRenameNone
        '
        Me.optRenameNone.Location = New System.Drawing.Point(24, 144)
        Me.optRenameNone.Name = "optRenameNone"
        Me.optRenameNone.Properties.Caption = "Don't Rename Images"
        Me.optRenameNone.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.optRenameNone.Properties.RadioGroupIndex = 8
        Me.optRenameNone.Size = New System.Drawing.Size(224, 21)
        Me.optRenameNone.TabIndex = 50
        Me.optRenameNone.TabStop = False
        '
        'optRenamePattern
        '
        Me.optRenamePattern.Location = New System.Drawing.Point(24, 96)
        Me.optRenamePattern.Name = "optRenamePattern"
        Me.optRenamePattern.Properties.Caption = "Use custom Pattern:"
        Me.optRenamePattern.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.optRenamePattern.Properties.RadioGroupIndex = 8
        Me.optRenamePattern.Size = New System.Drawing.Size(224, 21)
        Me.optRenamePattern.TabIndex = 49
        Me.optRenamePattern.TabStop = False
        '
        'optRenamePrefix
        '
        Me.optRenamePrefix.Location = New System.Drawing.Point(24, 48)
        Me.optRenamePrefix.Name = "optRenamePrefix"
        Me.optRenamePrefix.Properties.Caption = "Use Folder Prefix + Number"
        Me.optRenamePrefix.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.optRenamePrefix.Properties.RadioGroupIndex = 8
        Me.optRenamePrefix.Size = New System.Drawing.Size(224, 21)
        Me.optRenamePrefix.TabIndex = 48
        Me.optRenamePrefix.TabStop = False
        '
        'btnPatternHelp
        '
        Me.btnPatternHelp.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPatternHelp.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPatternHelp.Appearance.Options.UseFont = True
        Me.btnPatternHelp.Appearance.Options.UseForeColor = True
        Me.btnPatternHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPatternHelp.Image = CType(resources.GetObject("btnPatternHelp.Image"), System.Drawing.Image)
        Me.btnPatternHelp.Location = New System.Drawing.Point(527, 98)
        Me.btnPatternHelp.Name = "btnPatternHelp"
        Me.btnPatternHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPatternHelp.Size = New System.Drawing.Size(24, 25)
        Me.btnPatternHelp.TabIndex = 45
        '
        'txtImageRename
        '
        Me.txtImageRename.AcceptsReturn = True
        Me.txtImageRename.AutoSize = False
        Me.txtImageRename.BackColor = System.Drawing.SystemColors.Window
        Me.txtImageRename.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtImageRename.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImageRename.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtImageRename.Location = New System.Drawing.Point(278, 98)
        Me.txtImageRename.MaxLength = 0
        Me.txtImageRename.Name = "txtImageRename"
        Me.txtImageRename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtImageRename.Size = New System.Drawing.Size(226, 28)
        Me.txtImageRename.TabIndex = 14
        Me.txtImageRename.Text = "%Y%M%D%H%N%S%s"
        '
        'txtFilingCode
        '
        Me.txtFilingCode.AcceptsReturn = True
        Me.txtFilingCode.AutoSize = False
        Me.txtFilingCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtFilingCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFilingCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFilingCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFilingCode.Location = New System.Drawing.Point(281, 46)
        Me.txtFilingCode.MaxLength = 0
        Me.txtFilingCode.Name = "txtFilingCode"
        Me.txtFilingCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFilingCode.Size = New System.Drawing.Size(125, 28)
        Me.txtFilingCode.TabIndex = 11
        Me.txtFilingCode.Text = "IMG"
        '
        'txtSequenceNumber
        '
        Me.txtSequenceNumber.AcceptsReturn = True
        Me.txtSequenceNumber.AutoSize = False
        Me.txtSequenceNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtSequenceNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSequenceNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSequenceNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSequenceNumber.Location = New System.Drawing.Point(426, 46)
        Me.txtSequenceNumber.MaxLength = 0
        Me.txtSequenceNumber.Name = "txtSequenceNumber"
        Me.txtSequenceNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSequenceNumber.Size = New System.Drawing.Size(125, 28)
        Me.txtSequenceNumber.TabIndex = 12
        Me.txtSequenceNumber.Text = DP_DEFAULT_IMAGE_NUMBER
        '
        '_Line1_1
        '
        Me._Line1_1.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Line1.SetIndex(Me._Line1_1, CType(1, Short))
        Me._Line1_1.Location = New System.Drawing.Point(38, 128)
        Me._Line1_1.Name = "_Line1_1"
        Me._Line1_1.Size = New System.Drawing.Size(506, 1)
        Me._Line1_1.TabIndex = 46
        '
        '_Line1_0
        '
        Me._Line1_0.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Line1.SetIndex(Me._Line1_0, CType(0, Short))
        Me._Line1_0.Location = New System.Drawing.Point(34, 80)
        Me._Line1_0.Name = "_Line1_0"
        Me._Line1_0.Size = New System.Drawing.Size(516, 2)
        Me._Line1_0.TabIndex = 47
        '
        '_lblText_2
        '
        Me._lblText_2.BackColor = System.Drawing.Color.Transparent
        Me._lblText_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblText_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblText_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblText.SetIndex(Me._lblText_2, CType(2, Short))
        Me._lblText_2.Location = New System.Drawing.Point(302, 23)
        Me._lblText_2.Name = "_lblText_2"
        Me._lblText_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblText_2.Size = New System.Drawing.Size(70, 24)
        Me._lblText_2.TabIndex = 24
        Me._lblText_2.Text = "Prefix:"
        '
        '_lblText_3
        '
        Me._lblText_3.BackColor = System.Drawing.Color.Transparent
        Me._lblText_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblText_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblText_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblText.SetIndex(Me._lblText_3, CType(3, Short))
        Me._lblText_3.Location = New System.Drawing.Point(426, 23)
        Me._lblText_3.Name = "_lblText_3"
        Me._lblText_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblText_3.Size = New System.Drawing.Size(137, 24)
        Me._lblText_3.TabIndex = 23
        Me._lblText_3.Text = "Number starting at:"
        '
        'frmMoveCopy
        '
        Me.frmMoveCopy.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.frmMoveCopy.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmMoveCopy.Appearance.Options.UseBackColor = True
        Me.frmMoveCopy.Appearance.Options.UseForeColor = True
        Me.frmMoveCopy.Controls.Add(Me._optMoveCopy_1)
        Me.frmMoveCopy.Controls.Add(Me._optMoveCopy_0)
        Me.frmMoveCopy.Location = New System.Drawing.Point(10, 345)
        Me.frmMoveCopy.Name = "frmMoveCopy"
        Me.frmMoveCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmMoveCopy.Size = New System.Drawing.Size(574, 70)
        Me.frmMoveCopy.TabIndex = 21
        Me.frmMoveCopy.Text = "Filing Options"
        '
        '_optMoveCopy_1
        '
        Me._optMoveCopy_1.BackColor = System.Drawing.Color.Transparent
        Me._optMoveCopy_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optMoveCopy_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optMoveCopy_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMoveCopy.SetIndex(Me._optMoveCopy_1, CType(1, Short))
        Me._optMoveCopy_1.Location = New System.Drawing.Point(202, 34)
        Me._optMoveCopy_1.Name = "_optMoveCopy_1"
        Me._optMoveCopy_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optMoveCopy_1.Size = New System.Drawing.Size(135, 25)
        Me._optMoveCopy_1.TabIndex = 9
        Me._optMoveCopy_1.TabStop = True
        Me._optMoveCopy_1.Text = "Copy Images"
        '
        '_optMoveCopy_0
        '
        Me._optMoveCopy_0.BackColor = System.Drawing.Color.Transparent
        Me._optMoveCopy_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optMoveCopy_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optMoveCopy_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMoveCopy.SetIndex(Me._optMoveCopy_0, CType(0, Short))
        Me._optMoveCopy_0.Location = New System.Drawing.Point(22, 34)
        Me._optMoveCopy_0.Name = "_optMoveCopy_0"
        Me._optMoveCopy_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optMoveCopy_0.Size = New System.Drawing.Size(159, 25)
        Me._optMoveCopy_0.TabIndex = 8
        Me._optMoveCopy_0.TabStop = True
        Me._optMoveCopy_0.Text = "Move Images"
        '
        'frmSelectedFiles
        '
        Me.frmSelectedFiles.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.frmSelectedFiles.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSelectedFiles.Appearance.Options.UseBackColor = True
        Me.frmSelectedFiles.Appearance.Options.UseForeColor = True
        Me.frmSelectedFiles.Controls.Add(Me.lstSourceFiles)
        Me.frmSelectedFiles.Controls.Add(Me.lblAddFiles)
        Me.frmSelectedFiles.Location = New System.Drawing.Point(10, 10)
        Me.frmSelectedFiles.Name = "frmSelectedFiles"
        Me.frmSelectedFiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmSelectedFiles.Size = New System.Drawing.Size(574, 127)
        Me.frmSelectedFiles.TabIndex = 16
        Me.frmSelectedFiles.Text = "Images to be Filed"
        '
        'lstSourceFiles
        '
        Me.lstSourceFiles.BackColor = System.Drawing.SystemColors.Window
        Me.lstSourceFiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstSourceFiles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSourceFiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstSourceFiles.ItemHeight = 16
        Me.lstSourceFiles.Location = New System.Drawing.Point(11, 23)
        Me.lstSourceFiles.Name = "lstSourceFiles"
        Me.lstSourceFiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstSourceFiles.Size = New System.Drawing.Size(540, 100)
        Me.lstSourceFiles.TabIndex = 18
        '
        'lblAddFiles
        '
        Me.lblAddFiles.BackColor = System.Drawing.SystemColors.Control
        Me.lblAddFiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddFiles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddFiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAddFiles.Location = New System.Drawing.Point(292, 23)
        Me.lblAddFiles.Name = "lblAddFiles"
        Me.lblAddFiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddFiles.Size = New System.Drawing.Size(237, 24)
        Me.lblAddFiles.TabIndex = 29
        Me.lblAddFiles.Text = "Add additional Images here:"
        Me.lblAddFiles.Visible = False
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Appearance.Options.UseFont = True
        Me.CancelButton_Renamed.Appearance.Options.UseForeColor = True
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(595, 69)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(114, 37)
        Me.CancelButton_Renamed.TabIndex = 19
        Me.CancelButton_Renamed.Text = "Cancel"
        '
        'OKButton
        '
        Me.OKButton.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Appearance.Options.UseFont = True
        Me.OKButton.Appearance.Options.UseForeColor = True
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Location = New System.Drawing.Point(595, 20)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(114, 35)
        Me.OKButton.TabIndex = 17
        Me.OKButton.Text = "OK"
        '
        'frmFileDialog
        '
        Me.AcceptButton = Me.OKButton
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(718, 688)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.frmFiling)
        Me.Controls.Add(Me.frmMoveCopy)
        Me.Controls.Add(Me.frmSelectedFiles)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(184, 251)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFileDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DigitalPro: File Images"
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.chkSubFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frmFiling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmFiling.ResumeLayout(False)
        CType(Me.optRenameNone.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optRenamePattern.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optRenamePrefix.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frmMoveCopy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmMoveCopy.ResumeLayout(False)
        CType(Me.frmSelectedFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmSelectedFiles.ResumeLayout(False)
        CType(Me.Line1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optDest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optMoveCopy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

End Sub
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents lblProgress As System.Windows.Forms.Label
    Public WithEvents Frame3 As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
    Public WithEvents chkSubFolder As DevExpress.XtraEditors.CheckEdit
    Public WithEvents txtSubFolder As System.Windows.Forms.TextBox
    Public WithEvents _btnFolderLocation_1 As DevExpress.XtraEditors.SimpleButton
    Public WithEvents _txtDestFolder_1 As System.Windows.Forms.TextBox
    Public WithEvents _btnFolderLocation_0 As DevExpress.XtraEditors.SimpleButton
    Public WithEvents _txtDestFolder_0 As System.Windows.Forms.TextBox
    Public WithEvents _optDest_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optDest_0 As System.Windows.Forms.RadioButton
    Public WithEvents _Line1_2 As System.Windows.Forms.Label
    Public WithEvents Frame1 As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnPatternHelp As DevExpress.XtraEditors.SimpleButton
    Public WithEvents txtImageRename As System.Windows.Forms.TextBox
    Public WithEvents txtFilingCode As System.Windows.Forms.TextBox
    Public WithEvents txtSequenceNumber As System.Windows.Forms.TextBox
    Public WithEvents _Line1_1 As System.Windows.Forms.Label
    Public WithEvents _Line1_0 As System.Windows.Forms.Label
    Public WithEvents _lblText_2 As System.Windows.Forms.Label
    Public WithEvents _lblText_3 As System.Windows.Forms.Label
    Public WithEvents frmFiling As DevExpress.XtraEditors.GroupControl
    Public WithEvents _optMoveCopy_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optMoveCopy_0 As System.Windows.Forms.RadioButton
    Public WithEvents frmMoveCopy As DevExpress.XtraEditors.GroupControl
    Public WithEvents lstSourceFiles As System.Windows.Forms.ListBox
    Public WithEvents lblAddFiles As System.Windows.Forms.Label
    Public WithEvents frmSelectedFiles As DevExpress.XtraEditors.GroupControl
    Public WithEvents CancelButton_Renamed As DevExpress.XtraEditors.SimpleButton
    Public WithEvents OKButton As DevExpress.XtraEditors.SimpleButton
    Public WithEvents Line1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents optDest As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optMoveCopy As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Friend WithEvents optRenamePrefix As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents optRenamePattern As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents optRenameNone As DevExpress.XtraEditors.CheckEdit
#End Region
End Class
End Namespace
