Option Strict Off
Option Explicit On

Namespace DigitalPro
Partial Class frmDelivery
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
	'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnMemoLocation As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lblMemoLocation As System.Windows.Forms.Label
    Public WithEvents Frame3 As DevExpress.XtraEditors.GroupControl
    Public WithEvents Frame2 As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
    Public WithEvents _chkFields_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkFields_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkFields_1 As System.Windows.Forms.CheckBox
    Public WithEvents _chkFields_0 As System.Windows.Forms.CheckBox
    Public WithEvents Frame1 As DevExpress.XtraEditors.GroupControl
    Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents chkFields As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
#End Region
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDelivery))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame3 = New DevExpress.XtraEditors.GroupControl
        Me.btnMemoLocation = New DevExpress.XtraEditors.SimpleButton
        Me.lblMemoLocation = New System.Windows.Forms.Label
        Me.Frame2 = New DevExpress.XtraEditors.GroupControl
        Me.lookOrganizationDB = New DevExpress.XtraEditors.LookUpEdit
        Me.tabClient = New System.Windows.Forms.TabControl
        Me.tabClientInfo = New System.Windows.Forms.TabPage
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton
        Me.btnNew = New DevExpress.XtraEditors.SimpleButton
        Me.btnSaveOrg = New DevExpress.XtraEditors.SimpleButton
        Me.txtOrganizationNameDB = New DevExpress.XtraEditors.TextEdit
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtNotesDB = New DevExpress.XtraEditors.MemoEdit
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtFaxDB = New DevExpress.XtraEditors.TextEdit
        Me.txtPhoneDB = New DevExpress.XtraEditors.TextEdit
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtContactNameDB = New DevExpress.XtraEditors.TextEdit
        Me.txtCountryDB = New DevExpress.XtraEditors.TextEdit
        Me.txtCodeDB = New DevExpress.XtraEditors.TextEdit
        Me.txtStateDB = New DevExpress.XtraEditors.TextEdit
        Me.txtCityDB = New DevExpress.XtraEditors.TextEdit
        Me.txtAddress2DB = New DevExpress.XtraEditors.TextEdit
        Me._Label1_4 = New System.Windows.Forms.Label
        Me._Label1_3 = New System.Windows.Forms.Label
        Me._Label1_2 = New System.Windows.Forms.Label
        Me._Label1_1 = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me.txtAddress1DB = New DevExpress.XtraEditors.TextEdit
        Me.TabDeliveryLog = New System.Windows.Forms.TabPage
        Me.gridDeliveriesControl = New DevExpress.XtraGrid.GridControl
        Me.gridDeliveries = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.tabClientSales = New System.Windows.Forms.TabPage
        Me.gridSalesControl = New DevExpress.XtraGrid.GridControl
        Me.gridSales = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.Label2 = New System.Windows.Forms.Label
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.btnOkay = New DevExpress.XtraEditors.SimpleButton
        Me.Frame1 = New DevExpress.XtraEditors.GroupControl
        Me._chkFields_3 = New System.Windows.Forms.CheckBox
        Me._chkFields_2 = New System.Windows.Forms.CheckBox
        Me._chkFields_1 = New System.Windows.Forms.CheckBox
        Me._chkFields_0 = New System.Windows.Forms.CheckBox
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.chkFields = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
        Me.btnSubmission = New DevExpress.XtraEditors.SimpleButton
        Me.GroupBox1 = New DevExpress.XtraEditors.GroupControl
        Me.txtDeliveryNameDB = New DevExpress.XtraEditors.TextEdit
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtDeliveryDescriptionDB = New DevExpress.XtraEditors.MemoEdit
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnGoto = New DevExpress.XtraBars.BarEditItem
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.lookOrganizationDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabClient.SuspendLayout()
        Me.tabClientInfo.SuspendLayout()
        CType(Me.txtOrganizationNameDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNotesDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFaxDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPhoneDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContactNameDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCountryDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodeDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStateDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCityDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAddress2DB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAddress1DB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabDeliveryLog.SuspendLayout()
        CType(Me.gridDeliveriesControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridDeliveries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabClientSales.SuspendLayout()
        CType(Me.gridSalesControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridSales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFields, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.txtDeliveryNameDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDeliveryDescriptionDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Appearance.Options.UseBackColor = True
        Me.Frame3.Appearance.Options.UseForeColor = True
        Me.Frame3.Controls.Add(Me.btnMemoLocation)
        Me.Frame3.Controls.Add(Me.lblMemoLocation)
        Me.Frame3.Location = New System.Drawing.Point(19, 620)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(761, 78)
        Me.Frame3.TabIndex = 18
        Me.Frame3.Text = "Delivery Memo Template:"
        '
        'btnMemoLocation
        '
        Me.btnMemoLocation.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMemoLocation.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMemoLocation.Appearance.Options.UseFont = True
        Me.btnMemoLocation.Appearance.Options.UseForeColor = True
        Me.btnMemoLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMemoLocation.Image = CType(resources.GetObject("btnMemoLocation.Image"), System.Drawing.Image)
        Me.btnMemoLocation.Location = New System.Drawing.Point(691, 30)
        Me.btnMemoLocation.Name = "btnMemoLocation"
        Me.btnMemoLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnMemoLocation.Size = New System.Drawing.Size(48, 36)
        Me.btnMemoLocation.TabIndex = 19
        '
        'lblMemoLocation
        '
        Me.lblMemoLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblMemoLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMemoLocation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMemoLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMemoLocation.Location = New System.Drawing.Point(29, 30)
        Me.lblMemoLocation.Name = "lblMemoLocation"
        Me.lblMemoLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMemoLocation.Size = New System.Drawing.Size(638, 35)
        Me.lblMemoLocation.TabIndex = 21
        Me.lblMemoLocation.Text = "<default delivery memo template location>"
        '
        'Frame2
        '
        Me.Frame2.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Appearance.Options.UseBackColor = True
        Me.Frame2.Appearance.Options.UseForeColor = True
        Me.Frame2.Controls.Add(Me.lookOrganizationDB)
        Me.Frame2.Controls.Add(Me.tabClient)
        Me.Frame2.Controls.Add(Me.Label2)
        Me.Frame2.Location = New System.Drawing.Point(19, 118)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(762, 355)
        Me.Frame2.TabIndex = 7
        Me.Frame2.Text = "Client (Photo Buyer) Informaton"
        '
        'lookOrganizationDB
        '
        Me.lookOrganizationDB.CausesValidation = False
        Me.lookOrganizationDB.Location = New System.Drawing.Point(182, 30)
        Me.lookOrganizationDB.Name = "lookOrganizationDB"
        Me.lookOrganizationDB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lookOrganizationDB.Properties.NullText = "<type to find customer>"
        Me.lookOrganizationDB.Properties.PopupWidth = 336
        Me.lookOrganizationDB.Size = New System.Drawing.Size(336, 22)
        Me.lookOrganizationDB.TabIndex = 6
        '
        'tabClient
        '
        Me.tabClient.Controls.Add(Me.tabClientInfo)
        Me.tabClient.Controls.Add(Me.TabDeliveryLog)
        Me.tabClient.Controls.Add(Me.tabClientSales)
        Me.tabClient.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabClient.ItemSize = New System.Drawing.Size(80, 19)
        Me.tabClient.Location = New System.Drawing.Point(19, 69)
        Me.tabClient.Name = "tabClient"
        Me.tabClient.SelectedIndex = 0
        Me.tabClient.Size = New System.Drawing.Size(730, 266)
        Me.tabClient.TabIndex = 38
        '
        'tabClientInfo
        '
        Me.tabClientInfo.BackColor = System.Drawing.Color.Transparent
        Me.tabClientInfo.Controls.Add(Me.btnDelete)
        Me.tabClientInfo.Controls.Add(Me.btnNew)
        Me.tabClientInfo.Controls.Add(Me.btnSaveOrg)
        Me.tabClientInfo.Controls.Add(Me.txtOrganizationNameDB)
        Me.tabClientInfo.Controls.Add(Me.Label9)
        Me.tabClientInfo.Controls.Add(Me.txtNotesDB)
        Me.tabClientInfo.Controls.Add(Me.Label6)
        Me.tabClientInfo.Controls.Add(Me.txtFaxDB)
        Me.tabClientInfo.Controls.Add(Me.txtPhoneDB)
        Me.tabClientInfo.Controls.Add(Me.Label5)
        Me.tabClientInfo.Controls.Add(Me.Label4)
        Me.tabClientInfo.Controls.Add(Me.Label3)
        Me.tabClientInfo.Controls.Add(Me.txtContactNameDB)
        Me.tabClientInfo.Controls.Add(Me.txtCountryDB)
        Me.tabClientInfo.Controls.Add(Me.txtCodeDB)
        Me.tabClientInfo.Controls.Add(Me.txtStateDB)
        Me.tabClientInfo.Controls.Add(Me.txtCityDB)
        Me.tabClientInfo.Controls.Add(Me.txtAddress2DB)
        Me.tabClientInfo.Controls.Add(Me._Label1_4)
        Me.tabClientInfo.Controls.Add(Me._Label1_3)
        Me.tabClientInfo.Controls.Add(Me._Label1_2)
        Me.tabClientInfo.Controls.Add(Me._Label1_1)
        Me.tabClientInfo.Controls.Add(Me._Label1_0)
        Me.tabClientInfo.Controls.Add(Me.txtAddress1DB)
        Me.tabClientInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabClientInfo.Location = New System.Drawing.Point(4, 23)
        Me.tabClientInfo.Name = "tabClientInfo"
        Me.tabClientInfo.Size = New System.Drawing.Size(722, 239)
        Me.tabClientInfo.TabIndex = 3
        Me.tabClientInfo.Text = "Contact Info"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(560, 9)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(62, 29)
        Me.btnDelete.TabIndex = 29
        Me.btnDelete.Text = "Delete"
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(496, 9)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(56, 29)
        Me.btnNew.TabIndex = 28
        Me.btnNew.Text = "New"
        '
        'btnSaveOrg
        '
        Me.btnSaveOrg.Location = New System.Drawing.Point(432, 9)
        Me.btnSaveOrg.Name = "btnSaveOrg"
        Me.btnSaveOrg.Size = New System.Drawing.Size(58, 29)
        Me.btnSaveOrg.TabIndex = 27
        Me.btnSaveOrg.Text = "Save"
        '
        'txtOrganizationNameDB
        '
        Me.txtOrganizationNameDB.Location = New System.Drawing.Point(154, 10)
        Me.txtOrganizationNameDB.Name = "txtOrganizationNameDB"
        Me.txtOrganizationNameDB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtOrganizationNameDB.Properties.Appearance.Options.UseBackColor = True
        Me.txtOrganizationNameDB.Size = New System.Drawing.Size(240, 22)
        Me.txtOrganizationNameDB.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(19, 10)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(127, 16)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Organization:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtNotesDB
        '
        Me.txtNotesDB.EditValue = ""
        Me.txtNotesDB.Location = New System.Drawing.Point(490, 148)
        Me.txtNotesDB.Name = "txtNotesDB"
        Me.txtNotesDB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtNotesDB.Properties.Appearance.Options.UseBackColor = True
        Me.txtNotesDB.Properties.Appearance.Options.UseTextOptions = True
        Me.txtNotesDB.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.txtNotesDB.Size = New System.Drawing.Size(201, 60)
        Me.txtNotesDB.TabIndex = 26
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(422, 148)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(58, 19)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Notes"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFaxDB
        '
        Me.txtFaxDB.Location = New System.Drawing.Point(490, 113)
        Me.txtFaxDB.Name = "txtFaxDB"
        Me.txtFaxDB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtFaxDB.Properties.Appearance.Options.UseBackColor = True
        Me.txtFaxDB.Size = New System.Drawing.Size(124, 22)
        Me.txtFaxDB.TabIndex = 24
        '
        'txtPhoneDB
        '
        Me.txtPhoneDB.Location = New System.Drawing.Point(490, 79)
        Me.txtPhoneDB.Name = "txtPhoneDB"
        Me.txtPhoneDB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtPhoneDB.Properties.Appearance.Options.UseBackColor = True
        Me.txtPhoneDB.Size = New System.Drawing.Size(124, 22)
        Me.txtPhoneDB.TabIndex = 22
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(418, 113)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(57, 20)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Fax"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(427, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(48, 19)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Phone"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(250, 138)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(9, 20)
        Me.Label3.TabIndex = 107
        Me.Label3.Text = ","
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtContactNameDB
        '
        Me.txtContactNameDB.Location = New System.Drawing.Point(154, 49)
        Me.txtContactNameDB.Name = "txtContactNameDB"
        Me.txtContactNameDB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtContactNameDB.Properties.Appearance.Options.UseBackColor = True
        Me.txtContactNameDB.Size = New System.Drawing.Size(240, 22)
        Me.txtContactNameDB.TabIndex = 10
        '
        'txtCountryDB
        '
        Me.txtCountryDB.Location = New System.Drawing.Point(154, 177)
        Me.txtCountryDB.Name = "txtCountryDB"
        Me.txtCountryDB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtCountryDB.Properties.Appearance.Options.UseBackColor = True
        Me.txtCountryDB.Size = New System.Drawing.Size(124, 22)
        Me.txtCountryDB.TabIndex = 20
        '
        'txtCodeDB
        '
        Me.txtCodeDB.Location = New System.Drawing.Point(317, 138)
        Me.txtCodeDB.Name = "txtCodeDB"
        Me.txtCodeDB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtCodeDB.Properties.Appearance.Options.UseBackColor = True
        Me.txtCodeDB.Size = New System.Drawing.Size(77, 22)
        Me.txtCodeDB.TabIndex = 18
        '
        'txtStateDB
        '
        Me.txtStateDB.Location = New System.Drawing.Point(259, 138)
        Me.txtStateDB.Name = "txtStateDB"
        Me.txtStateDB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtStateDB.Properties.Appearance.Options.UseBackColor = True
        Me.txtStateDB.Size = New System.Drawing.Size(48, 22)
        Me.txtStateDB.TabIndex = 17
        '
        'txtCityDB
        '
        Me.txtCityDB.Location = New System.Drawing.Point(154, 138)
        Me.txtCityDB.Name = "txtCityDB"
        Me.txtCityDB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtCityDB.Properties.Appearance.Options.UseBackColor = True
        Me.txtCityDB.Size = New System.Drawing.Size(96, 22)
        Me.txtCityDB.TabIndex = 16
        '
        'txtAddress2DB
        '
        Me.txtAddress2DB.Location = New System.Drawing.Point(154, 108)
        Me.txtAddress2DB.Name = "txtAddress2DB"
        Me.txtAddress2DB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtAddress2DB.Properties.Appearance.Options.UseBackColor = True
        Me.txtAddress2DB.Size = New System.Drawing.Size(240, 22)
        Me.txtAddress2DB.TabIndex = 14
        '
        '_Label1_4
        '
        Me._Label1_4.BackColor = System.Drawing.Color.Transparent
        Me._Label1_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_4.Location = New System.Drawing.Point(58, 177)
        Me._Label1_4.Name = "_Label1_4"
        Me._Label1_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_4.Size = New System.Drawing.Size(86, 20)
        Me._Label1_4.TabIndex = 19
        Me._Label1_4.Text = "Country"
        Me._Label1_4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_3
        '
        Me._Label1_3.BackColor = System.Drawing.Color.Transparent
        Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_3.Location = New System.Drawing.Point(19, 138)
        Me._Label1_3.Name = "_Label1_3"
        Me._Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_3.Size = New System.Drawing.Size(127, 21)
        Me._Label1_3.TabIndex = 15
        Me._Label1_3.Text = "City, State"
        Me._Label1_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_2
        '
        Me._Label1_2.BackColor = System.Drawing.Color.Transparent
        Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_2.Location = New System.Drawing.Point(19, 108)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_2.Size = New System.Drawing.Size(127, 20)
        Me._Label1_2.TabIndex = 13
        Me._Label1_2.Text = "Address 2:"
        Me._Label1_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.Color.Transparent
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_1.Location = New System.Drawing.Point(19, 79)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(127, 19)
        Me._Label1_1.TabIndex = 11
        Me._Label1_1.Text = "Address 1:"
        Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.Color.Transparent
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Location = New System.Drawing.Point(19, 49)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(127, 16)
        Me._Label1_0.TabIndex = 9
        Me._Label1_0.Text = "Contact Name:"
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAddress1DB
        '
        Me.txtAddress1DB.Location = New System.Drawing.Point(154, 79)
        Me.txtAddress1DB.Name = "txtAddress1DB"
        Me.txtAddress1DB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtAddress1DB.Properties.Appearance.Options.UseBackColor = True
        Me.txtAddress1DB.Size = New System.Drawing.Size(240, 22)
        Me.txtAddress1DB.TabIndex = 12
        '
        'TabDeliveryLog
        '
        Me.TabDeliveryLog.Controls.Add(Me.gridDeliveriesControl)
        Me.TabDeliveryLog.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabDeliveryLog.Location = New System.Drawing.Point(4, 23)
        Me.TabDeliveryLog.Name = "TabDeliveryLog"
        Me.TabDeliveryLog.Size = New System.Drawing.Size(722, 239)
        Me.TabDeliveryLog.TabIndex = 1
        Me.TabDeliveryLog.Text = "Delivery Log"
        '
        'gridDeliveriesControl
        '
        Me.gridDeliveriesControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridDeliveriesControl.EmbeddedNavigator.Name = ""
        Me.gridDeliveriesControl.Location = New System.Drawing.Point(0, 0)
        Me.gridDeliveriesControl.MainView = Me.gridDeliveries
        Me.gridDeliveriesControl.Name = "gridDeliveriesControl"
        Me.gridDeliveriesControl.Size = New System.Drawing.Size(722, 239)
        Me.gridDeliveriesControl.TabIndex = 0
        Me.gridDeliveriesControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridDeliveries})
        '
        'gridDeliveries
        '
        Me.gridDeliveries.GridControl = Me.gridDeliveriesControl
        Me.gridDeliveries.Name = "gridDeliveries"
        '
        'tabClientSales
        '
        Me.tabClientSales.Controls.Add(Me.gridSalesControl)
        Me.tabClientSales.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabClientSales.Location = New System.Drawing.Point(4, 23)
        Me.tabClientSales.Name = "tabClientSales"
        Me.tabClientSales.Size = New System.Drawing.Size(722, 239)
        Me.tabClientSales.TabIndex = 2
        Me.tabClientSales.Text = "Sales"
        '
        'gridSalesControl
        '
        Me.gridSalesControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridSalesControl.EmbeddedNavigator.Name = ""
        Me.gridSalesControl.Location = New System.Drawing.Point(0, 0)
        Me.gridSalesControl.MainView = Me.gridSales
        Me.gridSalesControl.Name = "gridSalesControl"
        Me.gridSalesControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit2})
        Me.gridSalesControl.Size = New System.Drawing.Size(722, 239)
        Me.gridSalesControl.TabIndex = 0
        Me.gridSalesControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridSales})
        '
        'gridSales
        '
        Me.gridSales.GridControl = Me.gridSalesControl
        Me.gridSales.Name = "gridSales"
        '
        'RepositoryItemTextEdit2
        '
        Me.RepositoryItemTextEdit2.AllowFocused = False
        Me.RepositoryItemTextEdit2.AutoHeight = False
        Me.RepositoryItemTextEdit2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(38, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Quick Find:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AllowFocused = False
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'btnCancel
        '
        Me.btnCancel.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Appearance.Options.UseFont = True
        Me.btnCancel.Appearance.Options.UseForeColor = True
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.Location = New System.Drawing.Point(792, 94)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(113, 40)
        Me.btnCancel.TabIndex = 31
        Me.btnCancel.Text = "Cancel"
        '
        'btnOkay
        '
        Me.btnOkay.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOkay.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOkay.Appearance.Options.UseFont = True
        Me.btnOkay.Appearance.Options.UseForeColor = True
        Me.btnOkay.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOkay.Location = New System.Drawing.Point(792, 41)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOkay.Size = New System.Drawing.Size(113, 41)
        Me.btnOkay.TabIndex = 30
        Me.btnOkay.Text = "Create Memo"
        '
        'Frame1
        '
        Me.Frame1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Appearance.Options.UseBackColor = True
        Me.Frame1.Appearance.Options.UseForeColor = True
        Me.Frame1.Controls.Add(Me._chkFields_3)
        Me.Frame1.Controls.Add(Me._chkFields_2)
        Me.Frame1.Controls.Add(Me._chkFields_1)
        Me.Frame1.Controls.Add(Me._chkFields_0)
        Me.Frame1.Location = New System.Drawing.Point(19, 482)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(761, 128)
        Me.Frame1.TabIndex = 0
        Me.Frame1.Text = "Image Fields to include as columns in your Delivery Memo"
        '
        '_chkFields_3
        '
        Me._chkFields_3.BackColor = System.Drawing.Color.Transparent
        Me._chkFields_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkFields_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkFields_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFields.SetIndex(Me._chkFields_3, CType(3, Short))
        Me._chkFields_3.Location = New System.Drawing.Point(58, 98)
        Me._chkFields_3.Name = "_chkFields_3"
        Me._chkFields_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkFields_3.Size = New System.Drawing.Size(146, 25)
        Me._chkFields_3.TabIndex = 20
        Me._chkFields_3.Text = "Image Caption"
        '
        '_chkFields_2
        '
        Me._chkFields_2.BackColor = System.Drawing.Color.Transparent
        Me._chkFields_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkFields_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkFields_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFields.SetIndex(Me._chkFields_2, CType(2, Short))
        Me._chkFields_2.Location = New System.Drawing.Point(58, 69)
        Me._chkFields_2.Name = "_chkFields_2"
        Me._chkFields_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkFields_2.Size = New System.Drawing.Size(415, 29)
        Me._chkFields_2.TabIndex = 19
        Me._chkFields_2.Text = "Image Folder (if preserved when you created your Submission)"
        '
        '_chkFields_1
        '
        Me._chkFields_1.BackColor = System.Drawing.Color.Transparent
        Me._chkFields_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkFields_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkFields_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFields.SetIndex(Me._chkFields_1, CType(1, Short))
        Me._chkFields_1.Location = New System.Drawing.Point(58, 49)
        Me._chkFields_1.Name = "_chkFields_1"
        Me._chkFields_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkFields_1.Size = New System.Drawing.Size(136, 24)
        Me._chkFields_1.TabIndex = 18
        Me._chkFields_1.Text = "Image File Name"
        '
        '_chkFields_0
        '
        Me._chkFields_0.BackColor = System.Drawing.Color.Transparent
        Me._chkFields_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkFields_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkFields_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFields.SetIndex(Me._chkFields_0, CType(0, Short))
        Me._chkFields_0.Location = New System.Drawing.Point(58, 30)
        Me._chkFields_0.Name = "_chkFields_0"
        Me._chkFields_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkFields_0.Size = New System.Drawing.Size(156, 16)
        Me._chkFields_0.TabIndex = 17
        Me._chkFields_0.Text = "Sequence Number"
        '
        'btnSubmission
        '
        Me.btnSubmission.Location = New System.Drawing.Point(816, 153)
        Me.btnSubmission.Name = "btnSubmission"
        Me.btnSubmission.Size = New System.Drawing.Size(65, 37)
        Me.btnSubmission.TabIndex = 21
        Me.btnSubmission.Text = "Button1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDeliveryNameDB)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtDeliveryDescriptionDB)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Location = New System.Drawing.Point(29, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(749, 98)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.Text = "Delivery Information"
        '
        'txtDeliveryNameDB
        '
        Me.txtDeliveryNameDB.Location = New System.Drawing.Point(173, 30)
        Me.txtDeliveryNameDB.Name = "txtDeliveryNameDB"
        Me.txtDeliveryNameDB.Size = New System.Drawing.Size(182, 22)
        Me.txtDeliveryNameDB.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(67, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(87, 19)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDeliveryDescriptionDB
        '
        Me.txtDeliveryDescriptionDB.Location = New System.Drawing.Point(173, 59)
        Me.txtDeliveryDescriptionDB.Name = "txtDeliveryDescriptionDB"
        Me.txtDeliveryDescriptionDB.Size = New System.Drawing.Size(528, 22)
        Me.txtDeliveryDescriptionDB.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(67, 59)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(87, 20)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Description"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnGoto
        '
        Me.btnGoto.Caption = "Goto:"
        Me.btnGoto.Description = "Instantly navigate to any image in your current folder"
        Me.btnGoto.Edit = Nothing
        Me.btnGoto.Id = 168
        Me.btnGoto.Name = "btnGoto"
        Me.btnGoto.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(792, 240)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(112, 32)
        Me.btnHelp.TabIndex = 32
        Me.btnHelp.Text = "Help"
        '
        'frmDelivery
        '
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(909, 720)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnSubmission)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOkay)
        Me.Controls.Add(Me.Frame1)
        Me.Location = New System.Drawing.Point(4, 29)
        Me.Name = "frmDelivery"
        Me.Text = "DigitalPro: Prepare Delivery Memo"
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.lookOrganizationDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabClient.ResumeLayout(False)
        Me.tabClientInfo.ResumeLayout(False)
        CType(Me.txtOrganizationNameDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNotesDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFaxDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPhoneDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtContactNameDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCountryDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodeDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStateDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCityDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAddress2DB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAddress1DB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabDeliveryLog.ResumeLayout(False)
        CType(Me.gridDeliveriesControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridDeliveries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabClientSales.ResumeLayout(False)
        CType(Me.gridSalesControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridSales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFields, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.txtDeliveryNameDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDeliveryDescriptionDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub
#End Region
#Region "Upgrade Support "
    Public WithEvents _Label1_4 As System.Windows.Forms.Label
    Public WithEvents _Label1_3 As System.Windows.Forms.Label
    Public WithEvents _Label1_2 As System.Windows.Forms.Label
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
#End Region
    Friend WithEvents btnSubmission As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtAddress1DB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents tabClientSales As System.Windows.Forms.TabPage
    Friend WithEvents txtFaxDB As DevExpress.XtraEditors.TextEdit
    Public WithEvents Label2 As System.Windows.Forms.Label

    ' added for binding with a new datasource to look up existing customer info
    Friend WithEvents tabClient As System.Windows.Forms.TabControl
    Friend WithEvents lookOrganizationDB As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents txtOrganizationNameDB As DevExpress.XtraEditors.TextEdit
    Public WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtNotesDB As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents GroupBox1 As DevExpress.XtraEditors.GroupControl

    Friend WithEvents btnGoto As DevExpress.XtraBars.BarEditItem
    Friend WithEvents btnSaveOrg As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PersistentRepository2 As DevExpress.XtraEditors.Repository.PersistentRepository
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents gridSalesControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridSales As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tabClientInfo As System.Windows.Forms.TabPage
    Friend WithEvents gridDeliveriesControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents TabDeliveryLog As System.Windows.Forms.TabPage
    Friend WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents txtDeliveryDescriptionDB As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents txtDeliveryNameDB As DevExpress.XtraEditors.TextEdit

    Friend WithEvents gridDeliveries As DevExpress.XtraGrid.Views.Grid.GridView
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnNew As DevExpress.XtraEditors.SimpleButton
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnDelete As DevExpress.XtraEditors.SimpleButton
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtContactNameDB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtCountryDB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtCodeDB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtStateDB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtCityDB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtAddress2DB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtPhoneDB As DevExpress.XtraEditors.TextEdit
End Class
End Namespace
