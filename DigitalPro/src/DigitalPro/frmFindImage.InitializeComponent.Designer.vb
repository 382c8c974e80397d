Namespace DigitalPro
Partial Class frmFindImage
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnFind = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.btnDisplay = New DevExpress.XtraEditors.SimpleButton
        Me._Frame1_0 = New DevExpress.XtraEditors.GroupControl
        Me.Line1 = New System.Windows.Forms.Label
        Me._Label1_5 = New System.Windows.Forms.Label
        Me._Label1_4 = New System.Windows.Forms.Label
        Me._Label1_1 = New System.Windows.Forms.Label
        Me._Label1_3 = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me._Label1_2 = New System.Windows.Forms.Label
        Me._Frame2_1 = New DevExpress.XtraEditors.GroupControl
        Me.chkCalendarTo = New System.Windows.Forms.CheckBox
        Me.ctlCalendarTo = New System.Windows.Forms.DateTimePicker
        Me._Frame2_0 = New DevExpress.XtraEditors.GroupControl
        Me.ctlCalendarFrom = New System.Windows.Forms.DateTimePicker
        Me.chkCalendarFrom = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnClear = New DevExpress.XtraEditors.SimpleButton
        Me.treeCategories = New DevExpress.XtraTreeList.TreeList
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.gridImagesControl = New DevExpress.XtraGrid.GridControl
        Me.gridImages = New DevExpress.XtraGrid.Views.BandedGrid.AdvBandedGridView
        Me.bandImage = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.bandEXIF = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.bandIPTC = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.bandGPS = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.bandAdditional = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.btnViewCaptions = New DevExpress.XtraEditors.SimpleButton
        Me.boxPreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.Label4 = New System.Windows.Forms.Label
        Me.barMgr = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barStatus = New DevExpress.XtraBars.Bar
        Me.lblStatus = New DevExpress.XtraBars.BarStaticItem
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl
        Me.chkCategories = New System.Windows.Forms.CheckBox
        Me.chkKeywords = New System.Windows.Forms.CheckBox
        Me.btnPrintReport = New DevExpress.XtraEditors.SimpleButton
        Me.btnHTML = New DevExpress.XtraEditors.SimpleButton
        Me.btnExportXLS = New DevExpress.XtraEditors.SimpleButton
        Me.btnExportText = New DevExpress.XtraEditors.SimpleButton
        Me.chkSearchFolder = New System.Windows.Forms.CheckBox
        Me.ctlDateFrom = New DevExpress.XtraEditors.DateEdit
        Me.ctlDateTo = New DevExpress.XtraEditors.DateEdit
        Me.chkDateAfter = New DevExpress.XtraEditors.CheckEdit
        Me.chkDateBefore = New DevExpress.XtraEditors.CheckEdit
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnClearCategories = New DevExpress.XtraEditors.SimpleButton
        Me.btnClearKeywords = New DevExpress.XtraEditors.SimpleButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtInFileName = New System.Windows.Forms.TextBox
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        Me.txtInCaption = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkPriority = New DevExpress.XtraEditors.CheckEdit
        Me.lstKeywords = New DevExpress.XtraTreeList.TreeList
        Me.btnExportPDF = New DevExpress.XtraEditors.SimpleButton
        Me.SearchFolder = New SkySoftware.FolderViewControl.FolderView
        Me.btnReportLoad = New DevExpress.XtraEditors.SimpleButton
        Me.txtInCityState = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        CType(Me._Frame1_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._Frame1_0.SuspendLayout()
        CType(Me._Frame2_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._Frame2_1.SuspendLayout()
        CType(Me._Frame2_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._Frame2_0.SuspendLayout()
        CType(Me.treeCategories, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridImagesControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridImages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlDateFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlDateTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDateAfter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDateBefore.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPriority.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstKeywords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(888, 8)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(136, 31)
        Me.btnFind.TabIndex = 3
        Me.btnFind.Text = "Find"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(888, 112)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(136, 33)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Close"
        '
        'btnDisplay
        '
        Me.btnDisplay.Location = New System.Drawing.Point(888, 48)
        Me.btnDisplay.Name = "btnDisplay"
        Me.btnDisplay.Size = New System.Drawing.Size(136, 24)
        Me.btnDisplay.TabIndex = 5
        Me.btnDisplay.Text = "Display"
        '
        '_Frame1_0
        '
        Me._Frame1_0.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me._Frame1_0.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame1_0.Appearance.Options.UseBackColor = True
        Me._Frame1_0.Appearance.Options.UseForeColor = True
        Me._Frame1_0.Controls.Add(Me.Line1)
        Me._Frame1_0.Controls.Add(Me._Label1_5)
        Me._Frame1_0.Controls.Add(Me._Label1_4)
        Me._Frame1_0.Controls.Add(Me._Label1_1)
        Me._Frame1_0.Controls.Add(Me._Label1_3)
        Me._Frame1_0.Controls.Add(Me._Label1_0)
        Me._Frame1_0.Controls.Add(Me._Label1_2)
        Me._Frame1_0.Location = New System.Drawing.Point(125, 443)
        Me._Frame1_0.Name = "_Frame1_0"
        Me._Frame1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame1_0.Size = New System.Drawing.Size(423, 174)
        Me._Frame1_0.TabIndex = 8
        Me._Frame1_0.Text = "Strings to find in Image information:"
        Me._Frame1_0.Visible = False
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line1.Location = New System.Drawing.Point(210, 1837)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(9238, 3)
        Me.Line1.TabIndex = 32
        '
        '_Label1_5
        '
        Me._Label1_5.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_5.Location = New System.Drawing.Point(288, 111)
        Me._Label1_5.Name = "_Label1_5"
        Me._Label1_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_5.Size = New System.Drawing.Size(56, 17)
        Me._Label1_5.TabIndex = 32
        Me._Label1_5.Text = "in ..."
        Me._Label1_5.Visible = False
        '
        '_Label1_4
        '
        Me._Label1_4.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_4.Location = New System.Drawing.Point(152, 111)
        Me._Label1_4.Name = "_Label1_4"
        Me._Label1_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_4.Size = New System.Drawing.Size(128, 17)
        Me._Label1_4.TabIndex = 30
        Me._Label1_4.Text = "in Make or Model"
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_1.Location = New System.Drawing.Point(16, 111)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(112, 17)
        Me._Label1_1.TabIndex = 27
        Me._Label1_1.Text = "in White Balance"
        '
        '_Label1_3
        '
        Me._Label1_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_3.Location = New System.Drawing.Point(280, 43)
        Me._Label1_3.Name = "_Label1_3"
        Me._Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_3.Size = New System.Drawing.Size(126, 22)
        Me._Label1_3.TabIndex = 12
        Me._Label1_3.Text = "in Image Keywords"
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Location = New System.Drawing.Point(14, 46)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(122, 32)
        Me._Label1_0.TabIndex = find_column_location
        Me._Label1_0.Text = "in image file name:"
        '
        '_Label1_2
        '
        Me._Label1_2.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_2.Location = New System.Drawing.Point(152, 43)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_2.Size = New System.Drawing.Size(128, 22)
        Me._Label1_2.TabIndex = 9
        Me._Label1_2.Text = "in Image Caption:"
        '
        '_Frame2_1
        '
        Me._Frame2_1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_1.Appearance.Options.UseBackColor = True
        Me._Frame2_1.Appearance.Options.UseForeColor = True
        Me._Frame2_1.Controls.Add(Me.chkCalendarTo)
        Me._Frame2_1.Controls.Add(Me.ctlCalendarTo)
        Me._Frame2_1.Location = New System.Drawing.Point(768, 502)
        Me._Frame2_1.Name = "_Frame2_1"
        Me._Frame2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_1.Size = New System.Drawing.Size(184, 69)
        Me._Frame2_1.TabIndex = 16
        Me._Frame2_1.Visible = False
        '
        'chkCalendarTo
        '
        Me.chkCalendarTo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalendarTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCalendarTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalendarTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalendarTo.Location = New System.Drawing.Point(16, 9)
        Me.chkCalendarTo.Name = "chkCalendarTo"
        Me.chkCalendarTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCalendarTo.Size = New System.Drawing.Size(160, 17)
        Me.chkCalendarTo.TabIndex = 19
        Me.chkCalendarTo.Text = "captured on or before:"
        '
        'ctlCalendarTo
        '
        Me.ctlCalendarTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ctlCalendarTo.Location = New System.Drawing.Point(16, 34)
        Me.ctlCalendarTo.Name = "ctlCalendarTo"
        Me.ctlCalendarTo.Size = New System.Drawing.Size(144, 22)
        Me.ctlCalendarTo.TabIndex = 0
        '
        '_Frame2_0
        '
        Me._Frame2_0.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_0.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_0.Appearance.Options.UseBackColor = True
        Me._Frame2_0.Appearance.Options.UseForeColor = True
        Me._Frame2_0.Controls.Add(Me.ctlCalendarFrom)
        Me._Frame2_0.Controls.Add(Me.chkCalendarFrom)
        Me._Frame2_0.Location = New System.Drawing.Point(538, 482)
        Me._Frame2_0.Name = "_Frame2_0"
        Me._Frame2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_0.Size = New System.Drawing.Size(183, 69)
        Me._Frame2_0.TabIndex = 15
        Me._Frame2_0.Visible = False
        '
        'ctlCalendarFrom
        '
        Me.ctlCalendarFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ctlCalendarFrom.Location = New System.Drawing.Point(16, 34)
        Me.ctlCalendarFrom.Name = "ctlCalendarFrom"
        Me.ctlCalendarFrom.Size = New System.Drawing.Size(152, 22)
        Me.ctlCalendarFrom.TabIndex = 18
        '
        'chkCalendarFrom
        '
        Me.chkCalendarFrom.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalendarFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCalendarFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalendarFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalendarFrom.Location = New System.Drawing.Point(16, 9)
        Me.chkCalendarFrom.Name = "chkCalendarFrom"
        Me.chkCalendarFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCalendarFrom.Size = New System.Drawing.Size(144, 17)
        Me.chkCalendarFrom.TabIndex = 17
        Me.chkCalendarFrom.Text = "captured on or after:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(19, 335)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(528, 26)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Results: Use columns to further filter, sort or group your Images"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(888, 80)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(136, 24)
        Me.btnClear.TabIndex = 21
        Me.btnClear.Text = "Clear Search Terms"
        '
        'treeCategories
        '
        Me.treeCategories.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.treeCategories.Appearance.Empty.Options.UseBackColor = True
        Me.treeCategories.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.treeCategories.Appearance.EvenRow.BackColor2 = System.Drawing.Color.GhostWhite
        Me.treeCategories.Appearance.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.EvenRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.treeCategories.Appearance.EvenRow.Options.UseBackColor = True
        Me.treeCategories.Appearance.EvenRow.Options.UseForeColor = True
        Me.treeCategories.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.treeCategories.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.FocusedCell.Options.UseBackColor = True
        Me.treeCategories.Appearance.FocusedCell.Options.UseForeColor = True
        Me.treeCategories.Appearance.FocusedRow.BackColor = System.Drawing.Color.Navy
        Me.treeCategories.Appearance.FocusedRow.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.treeCategories.Appearance.FocusedRow.ForeColor = System.Drawing.Color.White
        Me.treeCategories.Appearance.FocusedRow.Options.UseBackColor = True
        Me.treeCategories.Appearance.FocusedRow.Options.UseForeColor = True
        Me.treeCategories.Appearance.FooterPanel.BackColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.FooterPanel.BorderColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.FooterPanel.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.FooterPanel.Options.UseBackColor = True
        Me.treeCategories.Appearance.FooterPanel.Options.UseBorderColor = True
        Me.treeCategories.Appearance.FooterPanel.Options.UseForeColor = True
        Me.treeCategories.Appearance.GroupButton.BackColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.GroupButton.BorderColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.GroupButton.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.GroupButton.Options.UseBackColor = True
        Me.treeCategories.Appearance.GroupButton.Options.UseBorderColor = True
        Me.treeCategories.Appearance.GroupButton.Options.UseForeColor = True
        Me.treeCategories.Appearance.GroupFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer))
        Me.treeCategories.Appearance.GroupFooter.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer))
        Me.treeCategories.Appearance.GroupFooter.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.GroupFooter.Options.UseBackColor = True
        Me.treeCategories.Appearance.GroupFooter.Options.UseBorderColor = True
        Me.treeCategories.Appearance.GroupFooter.Options.UseForeColor = True
        Me.treeCategories.Appearance.HeaderPanel.BackColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.HeaderPanel.BorderColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.treeCategories.Appearance.HeaderPanel.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.treeCategories.Appearance.HeaderPanel.Options.UseBorderColor = True
        Me.treeCategories.Appearance.HeaderPanel.Options.UseFont = True
        Me.treeCategories.Appearance.HeaderPanel.Options.UseForeColor = True
        Me.treeCategories.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.Gray
        Me.treeCategories.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.treeCategories.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.treeCategories.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.treeCategories.Appearance.HorzLine.BackColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.HorzLine.Options.UseBackColor = True
        Me.treeCategories.Appearance.OddRow.BackColor = System.Drawing.Color.White
        Me.treeCategories.Appearance.OddRow.BackColor2 = System.Drawing.Color.White
        Me.treeCategories.Appearance.OddRow.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.OddRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal
        Me.treeCategories.Appearance.OddRow.Options.UseBackColor = True
        Me.treeCategories.Appearance.OddRow.Options.UseForeColor = True
        Me.treeCategories.Appearance.Preview.BackColor = System.Drawing.Color.White
        Me.treeCategories.Appearance.Preview.ForeColor = System.Drawing.Color.Navy
        Me.treeCategories.Appearance.Preview.Options.UseBackColor = True
        Me.treeCategories.Appearance.Preview.Options.UseForeColor = True
        Me.treeCategories.Appearance.Row.BackColor = System.Drawing.Color.White
        Me.treeCategories.Appearance.Row.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.Row.Options.UseBackColor = True
        Me.treeCategories.Appearance.Row.Options.UseForeColor = True
        Me.treeCategories.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(find_column_location, find_column_location, 138)
        Me.treeCategories.Appearance.SelectedRow.ForeColor = System.Drawing.Color.White
        Me.treeCategories.Appearance.SelectedRow.Options.UseBackColor = True
        Me.treeCategories.Appearance.SelectedRow.Options.UseForeColor = True
        Me.treeCategories.Appearance.TreeLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(58, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.treeCategories.Appearance.TreeLine.Options.UseBackColor = True
        Me.treeCategories.Appearance.VertLine.BackColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.VertLine.Options.UseBackColor = True
        Me.treeCategories.BestFitVisibleOnly = True
        Me.treeCategories.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeCategories.KeyFieldName = ""
        Me.treeCategories.Location = New System.Drawing.Point(19, 94)
        Me.treeCategories.Name = "treeCategories"
        Me.treeCategories.OptionsView.EnableAppearanceEvenRow = True
        Me.treeCategories.OptionsView.EnableAppearanceOddRow = True
        Me.treeCategories.ParentFieldName = ""
        Me.treeCategories.PreviewFieldName = "CategoryName"
        Me.treeCategories.Size = New System.Drawing.Size(197, 229)
        Me.treeCategories.TabIndex = 24
        Me.treeCategories.TreeLevelWidth = 12
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AllowFocused = False
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'gridImagesControl
        '
        Me.gridImagesControl.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'gridImagesControl.EmbeddedNavigator
        '
        Me.gridImagesControl.EmbeddedNavigator.Name = ""
        Me.gridImagesControl.Location = New System.Drawing.Point(0, 367)
        Me.gridImagesControl.MainView = Me.gridImages
        Me.gridImagesControl.Name = "gridImagesControl"
        Me.gridImagesControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2})
        Me.gridImagesControl.Size = New System.Drawing.Size(1053, 298)
        Me.gridImagesControl.TabIndex = 25
        Me.gridImagesControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridImages})
        '
        'gridImages
        '
        Me.gridImages.Appearance.ColumnFilterButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.ColumnFilterButton.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.gridImages.Appearance.ColumnFilterButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.ColumnFilterButton.ForeColor = System.Drawing.Color.Gray
        Me.gridImages.Appearance.ColumnFilterButton.Options.UseBackColor = True
        Me.gridImages.Appearance.ColumnFilterButton.Options.UseBorderColor = True
        Me.gridImages.Appearance.ColumnFilterButton.Options.UseForeColor = True
        Me.gridImages.Appearance.ColumnFilterButtonActive.BackColor = System.Drawing.Color.LightGray
        Me.gridImages.Appearance.ColumnFilterButtonActive.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.gridImages.Appearance.ColumnFilterButtonActive.BorderColor = System.Drawing.Color.LightGray
        Me.gridImages.Appearance.ColumnFilterButtonActive.Options.UseBackColor = True
        Me.gridImages.Appearance.ColumnFilterButtonActive.Options.UseBorderColor = True
        Me.gridImages.Appearance.DetailTip.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.gridImages.Appearance.DetailTip.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.DetailTip.Options.UseBackColor = True
        Me.gridImages.Appearance.DetailTip.Options.UseForeColor = True
        Me.gridImages.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.gridImages.Appearance.Empty.ForeColor = System.Drawing.Color.White
        Me.gridImages.Appearance.Empty.Options.UseBackColor = True
        Me.gridImages.Appearance.Empty.Options.UseForeColor = True
        Me.gridImages.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.EvenRow.BackColor2 = System.Drawing.Color.GhostWhite
        Me.gridImages.Appearance.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.EvenRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.gridImages.Appearance.EvenRow.Options.UseBackColor = True
        Me.gridImages.Appearance.EvenRow.Options.UseForeColor = True
        Me.gridImages.Appearance.FilterCloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.gridImages.Appearance.FilterCloseButton.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(164, Byte), Integer))
        Me.gridImages.Appearance.FilterCloseButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.gridImages.Appearance.FilterCloseButton.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.FilterCloseButton.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.gridImages.Appearance.FilterCloseButton.Options.UseBackColor = True
        Me.gridImages.Appearance.FilterCloseButton.Options.UseBorderColor = True
        Me.gridImages.Appearance.FilterCloseButton.Options.UseForeColor = True
        Me.gridImages.Appearance.FilterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.gridImages.Appearance.FilterPanel.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.gridImages.Appearance.FilterPanel.ForeColor = System.Drawing.Color.White
        Me.gridImages.Appearance.FilterPanel.Options.UseBackColor = True
        Me.gridImages.Appearance.FilterPanel.Options.UseForeColor = True
        Me.gridImages.Appearance.FixedLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.gridImages.Appearance.FixedLine.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.FixedLine.Options.UseBackColor = True
        Me.gridImages.Appearance.FixedLine.Options.UseForeColor = True
        Me.gridImages.Appearance.FocusedCell.BackColor = System.Drawing.Color.White
        Me.gridImages.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.FocusedCell.Options.UseBackColor = True
        Me.gridImages.Appearance.FocusedCell.Options.UseForeColor = True
        Me.gridImages.Appearance.FocusedRow.BackColor = System.Drawing.Color.Teal
        Me.gridImages.Appearance.FocusedRow.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.gridImages.Appearance.FocusedRow.ForeColor = System.Drawing.Color.White
        Me.gridImages.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gridImages.Appearance.FocusedRow.Options.UseForeColor = True
        Me.gridImages.Appearance.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.FooterPanel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.FooterPanel.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.FooterPanel.Options.UseBackColor = True
        Me.gridImages.Appearance.FooterPanel.Options.UseBorderColor = True
        Me.gridImages.Appearance.FooterPanel.Options.UseForeColor = True
        Me.gridImages.Appearance.GroupButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.GroupButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.GroupButton.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.GroupButton.Options.UseBackColor = True
        Me.gridImages.Appearance.GroupButton.Options.UseBorderColor = True
        Me.gridImages.Appearance.GroupButton.Options.UseForeColor = True
        Me.gridImages.Appearance.GroupFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.gridImages.Appearance.GroupFooter.BorderColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.gridImages.Appearance.GroupFooter.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.GroupFooter.Options.UseBackColor = True
        Me.gridImages.Appearance.GroupFooter.Options.UseBorderColor = True
        Me.gridImages.Appearance.GroupFooter.Options.UseForeColor = True
        Me.gridImages.Appearance.GroupPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.gridImages.Appearance.GroupPanel.BackColor2 = System.Drawing.Color.White
        Me.gridImages.Appearance.GroupPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.gridImages.Appearance.GroupPanel.ForeColor = System.Drawing.Color.White
        Me.gridImages.Appearance.GroupPanel.Options.UseBackColor = True
        Me.gridImages.Appearance.GroupPanel.Options.UseFont = True
        Me.gridImages.Appearance.GroupPanel.Options.UseForeColor = True
        Me.gridImages.Appearance.GroupRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.gridImages.Appearance.GroupRow.ForeColor = System.Drawing.Color.White
        Me.gridImages.Appearance.GroupRow.Options.UseBackColor = True
        Me.gridImages.Appearance.GroupRow.Options.UseForeColor = True
        Me.gridImages.Appearance.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.HeaderPanel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.HeaderPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.gridImages.Appearance.HeaderPanel.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.gridImages.Appearance.HeaderPanel.Options.UseBorderColor = True
        Me.gridImages.Appearance.HeaderPanel.Options.UseFont = True
        Me.gridImages.Appearance.HeaderPanel.Options.UseForeColor = True
        Me.gridImages.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.Gray
        Me.gridImages.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.gridImages.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.gridImages.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.gridImages.Appearance.HorzLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.HorzLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.gridImages.Appearance.HorzLine.Options.UseBackColor = True
        Me.gridImages.Appearance.HorzLine.Options.UseForeColor = True
        Me.gridImages.Appearance.OddRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.gridImages.Appearance.OddRow.BackColor2 = System.Drawing.Color.White
        Me.gridImages.Appearance.OddRow.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.OddRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal
        Me.gridImages.Appearance.OddRow.Options.UseBackColor = True
        Me.gridImages.Appearance.OddRow.Options.UseForeColor = True
        Me.gridImages.Appearance.Preview.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.gridImages.Appearance.Preview.BackColor2 = System.Drawing.Color.White
        Me.gridImages.Appearance.Preview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.gridImages.Appearance.Preview.ForeColor = System.Drawing.Color.Teal
        Me.gridImages.Appearance.Preview.Options.UseBackColor = True
        Me.gridImages.Appearance.Preview.Options.UseFont = True
        Me.gridImages.Appearance.Preview.Options.UseForeColor = True
        Me.gridImages.Appearance.Row.BackColor = System.Drawing.Color.White
        Me.gridImages.Appearance.Row.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.Row.Options.UseBackColor = True
        Me.gridImages.Appearance.Row.Options.UseForeColor = True
        Me.gridImages.Appearance.RowSeparator.BackColor = System.Drawing.Color.White
        Me.gridImages.Appearance.RowSeparator.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.gridImages.Appearance.RowSeparator.ForeColor = System.Drawing.Color.Gray
        Me.gridImages.Appearance.RowSeparator.Options.UseBackColor = True
        Me.gridImages.Appearance.RowSeparator.Options.UseForeColor = True
        Me.gridImages.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(find_column_location, 138, 138)
        Me.gridImages.Appearance.SelectedRow.ForeColor = System.Drawing.Color.White
        Me.gridImages.Appearance.SelectedRow.Options.UseBackColor = True
        Me.gridImages.Appearance.SelectedRow.Options.UseForeColor = True
        Me.gridImages.Appearance.VertLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.VertLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.gridImages.Appearance.VertLine.Options.UseBackColor = True
        Me.gridImages.Appearance.VertLine.Options.UseForeColor = True
        Me.gridImages.Bands.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.GridBand() {Me.bandImage, Me.bandEXIF, Me.bandIPTC, Me.bandGPS, Me.bandAdditional})
        Me.gridImages.GridControl = Me.gridImagesControl
        Me.gridImages.Name = "gridImages"
        Me.gridImages.OptionsPrint.PrintDetails = True
        '
        'bandImage
        '
        Me.bandImage.Caption = "Image"
        Me.bandImage.Name = "bandImage"
        Me.bandImage.Width = 235
        '
        'bandEXIF
        '
        Me.bandEXIF.Caption = "Shooting (EXIF) Data"
        Me.bandEXIF.Name = "bandEXIF"
        Me.bandEXIF.Width = 209
        '
        'bandIPTC
        '
        Me.bandIPTC.Caption = "Caption (IPTC) Data"
        Me.bandIPTC.Name = "bandIPTC"
        Me.bandIPTC.Width = 87
        '
        'bandGPS
        '
        Me.bandGPS.Caption = "Location (GPS) Data"
        Me.bandGPS.Name = "bandGPS"
        Me.bandGPS.Width = 87
        '
        'bandAdditional
        '
        Me.bandAdditional.Caption = "Additional Info"
        Me.bandAdditional.Name = "bandAdditional"
        Me.bandAdditional.Width = 91
        '
        'RepositoryItemTextEdit2
        '
        Me.RepositoryItemTextEdit2.AllowFocused = False
        Me.RepositoryItemTextEdit2.AutoHeight = False
        Me.RepositoryItemTextEdit2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'btnViewCaptions
        '
        Me.btnViewCaptions.Location = New System.Drawing.Point(552, 335)
        Me.btnViewCaptions.Name = "btnViewCaptions"
        Me.btnViewCaptions.Size = New System.Drawing.Size(101, 28)
        Me.btnViewCaptions.TabIndex = 27
        Me.btnViewCaptions.Text = "View Captions"
        '
        'boxPreview
        '
        Me.boxPreview.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.ScaleToGray
        Me.boxPreview.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
        Me.boxPreview.DisplayProfile = Nothing
        Me.boxPreview.Location = New System.Drawing.Point(672, 213)
        Me.boxPreview.Magnifier.BackColor = System.Drawing.Color.White
        Me.boxPreview.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.boxPreview.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.boxPreview.Name = "boxPreview"
        Me.boxPreview.OutputProfile = Nothing
        Me.boxPreview.Selection = Nothing
        Me.boxPreview.Size = New System.Drawing.Size(208, 145)
        Me.boxPreview.TabIndex = 28
        Me.boxPreview.Text = "PictureBox1"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(24, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(640, 26)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Select one or more categories && Keywords to search for, then press Find..."
        '
        'barMgr
        '
        Me.barMgr.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barStatus})
        Me.barMgr.DockControls.Add(Me.BarDockControl1)
        Me.barMgr.DockControls.Add(Me.BarDockControl2)
        Me.barMgr.DockControls.Add(Me.BarDockControl3)
        Me.barMgr.DockControls.Add(Me.BarDockControl4)
        Me.barMgr.Form = Me
        Me.barMgr.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.lblStatus})
        Me.barMgr.MaxItemId = 1
        '
        'barStatus
        '
        Me.barStatus.BarName = "Status Bar"
        Me.barStatus.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.barStatus.DockCol = 0
        Me.barStatus.DockRow = 0
        Me.barStatus.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.barStatus.FloatLocation = New System.Drawing.Point(181, 823)
        Me.barStatus.FloatSize = New System.Drawing.Size(46, 22)
        Me.barStatus.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.lblStatus)})
        Me.barStatus.Offset = 574
        Me.barStatus.Text = "Status Bar"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring
        Me.lblStatus.Caption = "Status Information"
        Me.lblStatus.Id = 0
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.TextAlignment = System.Drawing.StringAlignment.Near
        Me.lblStatus.Width = 32
        '
        'chkCategories
        '
        Me.chkCategories.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategories.Location = New System.Drawing.Point(24, 61)
        Me.chkCategories.Name = "chkCategories"
        Me.chkCategories.Size = New System.Drawing.Size(184, 24)
        Me.chkCategories.TabIndex = 31
        Me.chkCategories.Text = "In Collection(s):"
        Me.chkCategories.Visible = False
        '
        'chkKeywords
        '
        Me.chkKeywords.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKeywords.Location = New System.Drawing.Point(248, 61)
        Me.chkKeywords.Name = "chkKeywords"
        Me.chkKeywords.Size = New System.Drawing.Size(152, 24)
        Me.chkKeywords.TabIndex = 32
        Me.chkKeywords.Text = "With Keywords:"
        Me.chkKeywords.Visible = False
        '
        'btnPrintReport
        '
        Me.btnPrintReport.Location = New System.Drawing.Point(928, 184)
        Me.btnPrintReport.Name = "btnPrintReport"
        Me.btnPrintReport.Size = New System.Drawing.Size(96, 25)
        Me.btnPrintReport.TabIndex = 33
        Me.btnPrintReport.Text = "Print Report"
        '
        'btnHTML
        '
        Me.btnHTML.Location = New System.Drawing.Point(928, 216)
        Me.btnHTML.Name = "btnHTML"
        Me.btnHTML.Size = New System.Drawing.Size(96, 24)
        Me.btnHTML.TabIndex = 34
        Me.btnHTML.Text = "Create HTML"
        '
        'btnExportXLS
        '
        Me.btnExportXLS.Location = New System.Drawing.Point(928, 248)
        Me.btnExportXLS.Name = "btnExportXLS"
        Me.btnExportXLS.Size = New System.Drawing.Size(96, 25)
        Me.btnExportXLS.TabIndex = 35
        Me.btnExportXLS.Text = "Export Excel"
        '
        'btnExportText
        '
        Me.btnExportText.Location = New System.Drawing.Point(928, 280)
        Me.btnExportText.Name = "btnExportText"
        Me.btnExportText.Size = New System.Drawing.Size(96, 26)
        Me.btnExportText.TabIndex = 36
        Me.btnExportText.Text = "Export Text"
        '
        'chkSearchFolder
        '
        Me.chkSearchFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSearchFolder.Location = New System.Drawing.Point(432, 61)
        Me.chkSearchFolder.Name = "chkSearchFolder"
        Me.chkSearchFolder.Size = New System.Drawing.Size(176, 24)
        Me.chkSearchFolder.TabIndex = 38
        Me.chkSearchFolder.Text = "Limit to Folder:"
        '
        'ctlDateFrom
        '
        Me.ctlDateFrom.EditValue = New Date(2003, 12, 8, 0, 0, 0, 0)
        Me.ctlDateFrom.Location = New System.Drawing.Point(664, 64)
        Me.ctlDateFrom.Name = "ctlDateFrom"
        Me.ctlDateFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ctlDateFrom.Size = New System.Drawing.Size(104, 22)
        Me.ctlDateFrom.TabIndex = 39
        '
        'ctlDateTo
        '
        Me.ctlDateTo.EditValue = New Date(2003, 12, 8, 0, 0, 0, 0)
        Me.ctlDateTo.Location = New System.Drawing.Point(776, 64)
        Me.ctlDateTo.Name = "ctlDateTo"
        Me.ctlDateTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ctlDateTo.Size = New System.Drawing.Size(96, 22)
        Me.ctlDateTo.TabIndex = 40
        '
        'chkDateAfter
        '
        Me.chkDateAfter.Location = New System.Drawing.Point(672, 40)
        Me.chkDateAfter.Name = "chkDateAfter"
        Me.chkDateAfter.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.chkDateAfter.Properties.Appearance.Options.UseFont = True
        Me.chkDateAfter.Properties.Caption = "After:"
        Me.chkDateAfter.Size = New System.Drawing.Size(72, 21)
        Me.chkDateAfter.TabIndex = 41
        '
        'chkDateBefore
        '
        Me.chkDateBefore.Location = New System.Drawing.Point(776, 40)
        Me.chkDateBefore.Name = "chkDateBefore"
        Me.chkDateBefore.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.chkDateBefore.Properties.Appearance.Options.UseFont = True
        Me.chkDateBefore.Properties.Caption = "Before:"
        Me.chkDateBefore.Size = New System.Drawing.Size(80, 21)
        Me.chkDateBefore.TabIndex = 42
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(672, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 27)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Date Captured:"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(232, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 24)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "With Keywords:"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(24, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 24)
        Me.Label5.TabIndex = 45
        Me.Label5.Text = "In Collections:"
        '
        'btnClearCategories
        '
        Me.btnClearCategories.Location = New System.Drawing.Point(160, 61)
        Me.btnClearCategories.Name = "btnClearCategories"
        Me.btnClearCategories.Size = New System.Drawing.Size(56, 24)
        Me.btnClearCategories.TabIndex = 46
        Me.btnClearCategories.Text = "Clear"
        '
        'btnClearKeywords
        '
        Me.btnClearKeywords.Location = New System.Drawing.Point(360, 61)
        Me.btnClearKeywords.Name = "btnClearKeywords"
        Me.btnClearKeywords.Size = New System.Drawing.Size(48, 24)
        Me.btnClearKeywords.TabIndex = 47
        Me.btnClearKeywords.Text = "Clear"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(672, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 16)
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "In Filename:"
        '
        'txtInFileName
        '
        Me.txtInFileName.Location = New System.Drawing.Point(672, 128)
        Me.txtInFileName.Name = "txtInFileName"
        Me.txtInFileName.Size = New System.Drawing.Size(96, 22)
        Me.txtInFileName.TabIndex = 49
        Me.txtInFileName.Text = ""
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(888, 152)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(136, 24)
        Me.btnHelp.TabIndex = 50
        Me.btnHelp.Text = "Help"
        '
        'txtInCaption
        '
        Me.txtInCaption.Location = New System.Drawing.Point(784, 128)
        Me.txtInCaption.Name = "txtInCaption"
        Me.txtInCaption.Size = New System.Drawing.Size(96, 22)
        Me.txtInCaption.TabIndex = 52
        Me.txtInCaption.Text = ""
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(784, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 26)
        Me.Label7.TabIndex = 51
        Me.Label7.Text = "In Caption:"
        '
        'chkPriority
        '
        Me.chkPriority.Location = New System.Drawing.Point(784, 168)
        Me.chkPriority.Name = "chkPriority"
        Me.chkPriority.Properties.Caption = "Priority Only"
        Me.chkPriority.Size = New System.Drawing.Size(96, 21)
        Me.chkPriority.TabIndex = 53
        '
        'lstKeywords
        '
        Me.lstKeywords.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.lstKeywords.Appearance.Empty.Options.UseBackColor = True
        Me.lstKeywords.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lstKeywords.Appearance.EvenRow.BackColor2 = System.Drawing.Color.GhostWhite
        Me.lstKeywords.Appearance.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.EvenRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.lstKeywords.Appearance.EvenRow.Options.UseBackColor = True
        Me.lstKeywords.Appearance.EvenRow.Options.UseForeColor = True
        Me.lstKeywords.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.lstKeywords.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.FocusedCell.Options.UseBackColor = True
        Me.lstKeywords.Appearance.FocusedCell.Options.UseForeColor = True
        Me.lstKeywords.Appearance.FocusedRow.BackColor = System.Drawing.Color.Navy
        Me.lstKeywords.Appearance.FocusedRow.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.lstKeywords.Appearance.FocusedRow.ForeColor = System.Drawing.Color.White
        Me.lstKeywords.Appearance.FocusedRow.Options.UseBackColor = True
        Me.lstKeywords.Appearance.FocusedRow.Options.UseForeColor = True
        Me.lstKeywords.Appearance.FooterPanel.BackColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.FooterPanel.BorderColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.FooterPanel.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.FooterPanel.Options.UseBackColor = True
        Me.lstKeywords.Appearance.FooterPanel.Options.UseBorderColor = True
        Me.lstKeywords.Appearance.FooterPanel.Options.UseForeColor = True
        Me.lstKeywords.Appearance.GroupButton.BackColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.GroupButton.BorderColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.GroupButton.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.GroupButton.Options.UseBackColor = True
        Me.lstKeywords.Appearance.GroupButton.Options.UseBorderColor = True
        Me.lstKeywords.Appearance.GroupButton.Options.UseForeColor = True
        Me.lstKeywords.Appearance.GroupFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer))
        Me.lstKeywords.Appearance.GroupFooter.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer))
        Me.lstKeywords.Appearance.GroupFooter.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.GroupFooter.Options.UseBackColor = True
        Me.lstKeywords.Appearance.GroupFooter.Options.UseBorderColor = True
        Me.lstKeywords.Appearance.GroupFooter.Options.UseForeColor = True
        Me.lstKeywords.Appearance.HeaderPanel.BackColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.HeaderPanel.BorderColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lstKeywords.Appearance.HeaderPanel.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.lstKeywords.Appearance.HeaderPanel.Options.UseBorderColor = True
        Me.lstKeywords.Appearance.HeaderPanel.Options.UseFont = True
        Me.lstKeywords.Appearance.HeaderPanel.Options.UseForeColor = True
        Me.lstKeywords.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.Gray
        Me.lstKeywords.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.lstKeywords.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.lstKeywords.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.lstKeywords.Appearance.HorzLine.BackColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.HorzLine.Options.UseBackColor = True
        Me.lstKeywords.Appearance.OddRow.BackColor = System.Drawing.Color.White
        Me.lstKeywords.Appearance.OddRow.BackColor2 = System.Drawing.Color.White
        Me.lstKeywords.Appearance.OddRow.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.OddRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal
        Me.lstKeywords.Appearance.OddRow.Options.UseBackColor = True
        Me.lstKeywords.Appearance.OddRow.Options.UseForeColor = True
        Me.lstKeywords.Appearance.Preview.BackColor = System.Drawing.Color.White
        Me.lstKeywords.Appearance.Preview.ForeColor = System.Drawing.Color.Navy
        Me.lstKeywords.Appearance.Preview.Options.UseBackColor = True
        Me.lstKeywords.Appearance.Preview.Options.UseForeColor = True
        Me.lstKeywords.Appearance.Row.BackColor = System.Drawing.Color.White
        Me.lstKeywords.Appearance.Row.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.Row.Options.UseBackColor = True
        Me.lstKeywords.Appearance.Row.Options.UseForeColor = True
        Me.lstKeywords.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(find_column_location, find_column_location, 138)
        Me.lstKeywords.Appearance.SelectedRow.ForeColor = System.Drawing.Color.White
        Me.lstKeywords.Appearance.SelectedRow.Options.UseBackColor = True
        Me.lstKeywords.Appearance.SelectedRow.Options.UseForeColor = True
        Me.lstKeywords.Appearance.TreeLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(58, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.lstKeywords.Appearance.TreeLine.Options.UseBackColor = True
        Me.lstKeywords.Appearance.VertLine.BackColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.VertLine.Options.UseBackColor = True
        Me.lstKeywords.Location = New System.Drawing.Point(224, 94)
        Me.lstKeywords.Name = "lstKeywords"
        Me.lstKeywords.OptionsView.EnableAppearanceEvenRow = True
        Me.lstKeywords.OptionsView.EnableAppearanceOddRow = True
        Me.lstKeywords.PreviewFieldName = "KeywordName"
        Me.lstKeywords.Size = New System.Drawing.Size(192, 229)
        Me.lstKeywords.TabIndex = 54
        Me.lstKeywords.TreeLevelWidth = 12
        '
        'btnExportPDF
        '
        Me.btnExportPDF.Location = New System.Drawing.Point(928, 312)
        Me.btnExportPDF.Name = "btnExportPDF"
        Me.btnExportPDF.Size = New System.Drawing.Size(96, 25)
        Me.btnExportPDF.TabIndex = 55
        Me.btnExportPDF.Text = "Export PDF"
        '
        'SearchFolder
        '
        Me.SearchFolder.Location = New System.Drawing.Point(432, 98)
        Me.SearchFolder.Name = "SearchFolder"
        Me.SearchFolder.Size = New System.Drawing.Size(221, 227)
        Me.SearchFolder.TabIndex = 56
        Me.SearchFolder.Text = "Search Folder"
        '
        'btnReportLoad
        '
        Me.btnReportLoad.Appearance.Options.UseTextOptions = True
        Me.btnReportLoad.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btnReportLoad.Location = New System.Drawing.Point(896, 184)
        Me.btnReportLoad.Name = "btnReportLoad"
        Me.btnReportLoad.Size = New System.Drawing.Size(29, 147)
        Me.btnReportLoad.TabIndex = 57
        Me.btnReportLoad.Text = "Load Report..."
        '
        'txtInCityState
        '
        Me.txtInCityState.Location = New System.Drawing.Point(672, 184)
        Me.txtInCityState.Name = "txtInCityState"
        Me.txtInCityState.Size = New System.Drawing.Size(96, 22)
        Me.txtInCityState.TabIndex = 59
        Me.txtInCityState.Text = ""
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(672, 160)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 16)
        Me.Label8.TabIndex = 58
        Me.Label8.Text = "In City/State:"
        '
        'frmFindImage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.ClientSize = New System.Drawing.Size(1053, 692)
        Me.Controls.Add(Me.txtInCityState)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnReportLoad)
        Me.Controls.Add(Me.txtInCaption)
        Me.Controls.Add(Me.txtInFileName)
        Me.Controls.Add(Me.SearchFolder)
        Me.Controls.Add(Me.btnExportPDF)
        Me.Controls.Add(Me.gridImagesControl)
        Me.Controls.Add(Me.lstKeywords)
        Me.Controls.Add(Me.chkPriority)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnClearKeywords)
        Me.Controls.Add(Me.btnClearCategories)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkDateBefore)
        Me.Controls.Add(Me.chkDateAfter)
        Me.Controls.Add(Me.ctlDateTo)
        Me.Controls.Add(Me.ctlDateFrom)
        Me.Controls.Add(Me.chkSearchFolder)
        Me.Controls.Add(Me.btnExportText)
        Me.Controls.Add(Me.btnExportXLS)
        Me.Controls.Add(Me.btnHTML)
        Me.Controls.Add(Me.btnPrintReport)
        Me.Controls.Add(Me.chkKeywords)
        Me.Controls.Add(Me.chkCategories)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.boxPreview)
        Me.Controls.Add(Me.btnViewCaptions)
        Me.Controls.Add(Me.treeCategories)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me._Frame2_1)
        Me.Controls.Add(Me._Frame2_0)
        Me.Controls.Add(Me._Frame1_0)
        Me.Controls.Add(Me.btnDisplay)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Name = "frmFindImage"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Image Finder: Select Categories, Keywords, or Search Terms"
        CType(Me._Frame1_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me._Frame1_0.ResumeLayout(False)
        CType(Me._Frame2_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._Frame2_1.ResumeLayout(False)
        CType(Me._Frame2_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me._Frame2_0.ResumeLayout(False)
        CType(Me.treeCategories, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridImagesControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridImages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlDateFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlDateTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDateAfter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDateBefore.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPriority.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstKeywords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
