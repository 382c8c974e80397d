Namespace DigitalPro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebGallery
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Windows Form Designer generated code "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New DevExpress.XtraEditors.GroupControl
        Me.txtImageNext = New DevExpress.XtraEditors.TextEdit
        Me.txtTableNext = New DevExpress.XtraEditors.TextEdit
        Me.txtTablePrev = New DevExpress.XtraEditors.TextEdit
        Me.txtImagePrev = New DevExpress.XtraEditors.TextEdit
        Me.txtLabelGallery = New DevExpress.XtraEditors.TextEdit
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOkay = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.GroupBox2 = New DevExpress.XtraEditors.GroupControl
        Me.txtImageAttributes = New DevExpress.XtraEditors.TextEdit
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtTableAttributes = New DevExpress.XtraEditors.TextEdit
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox3 = New DevExpress.XtraEditors.GroupControl
        Me.txtStartPage = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtImageNext, Me.txtTableNext, Me.txtTablePrev, Me.txtImagePrev, Me.txtLabelGallery, Me.Label5, Me.Label4, Me.Label3, Me.Label2, Me.Label1})
        Me.GroupBox1.Location = New System.Drawing.Point(15, 68)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(248, 182)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Button Labels"
        '
        'txtImageNext
        '
        Me.txtImageNext.Location = New System.Drawing.Point(132, 121)
        Me.txtImageNext.Name = "txtImageNext"
        Me.txtImageNext.Size = New System.Drawing.Size(102, 20)
        Me.txtImageNext.TabIndex = 11
        Me.txtImageNext.Text = "Next"
        '
        'txtTableNext
        '
        Me.txtTableNext.Location = New System.Drawing.Point(132, 61)
        Me.txtTableNext.Name = "txtTableNext"
        Me.txtTableNext.Size = New System.Drawing.Size(102, 20)
        Me.txtTableNext.TabIndex = 7
        Me.txtTableNext.Text = "Next"
        '
        'txtTablePrev
        '
        Me.txtTablePrev.Location = New System.Drawing.Point(132, 91)
        Me.txtTablePrev.Name = "txtTablePrev"
        Me.txtTablePrev.Size = New System.Drawing.Size(102, 20)
        Me.txtTablePrev.TabIndex = 9
        Me.txtTablePrev.Text = "Previous"
        '
        'txtImagePrev
        '
        Me.txtImagePrev.Location = New System.Drawing.Point(132, 151)
        Me.txtImagePrev.Name = "txtImagePrev"
        Me.txtImagePrev.Size = New System.Drawing.Size(102, 20)
        Me.txtImagePrev.TabIndex = 13
        Me.txtImagePrev.Text = "Previous"
        '
        'txtLabelGallery
        '
        Me.txtLabelGallery.Location = New System.Drawing.Point(132, 30)
        Me.txtLabelGallery.Name = "txtLabelGallery"
        Me.txtLabelGallery.Size = New System.Drawing.Size(102, 20)
        Me.txtLabelGallery.TabIndex = 5
        Me.txtLabelGallery.Text = "Gallery"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 15)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Next (Table)"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 15)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Previous (Table)"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 151)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 16)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Previous (Image)"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 121)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 15)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Next (Image)"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Light Table"
        '
        'btnOkay
        '
        Me.btnOkay.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkay.Location = New System.Drawing.Point(416, 15)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.Size = New System.Drawing.Size(74, 30)
        Me.btnOkay.TabIndex = 1
        Me.btnOkay.Text = "Okay"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(416, 61)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 30)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtImageAttributes, Me.Label7, Me.txtTableAttributes, Me.Label6})
        Me.GroupBox2.Location = New System.Drawing.Point(15, 265)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(482, 91)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Table Attributes"
        '
        'txtImageAttributes
        '
        Me.txtImageAttributes.Location = New System.Drawing.Point(168, 61)
        Me.txtImageAttributes.Name = "txtImageAttributes"
        Me.txtImageAttributes.Size = New System.Drawing.Size(300, 20)
        Me.txtImageAttributes.TabIndex = 17
        Me.txtImageAttributes.Text = """WIDTH=100%"""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(22, 61)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(139, 15)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Image Table Attributes"
        '
        'txtTableAttributes
        '
        Me.txtTableAttributes.Location = New System.Drawing.Point(168, 30)
        Me.txtTableAttributes.Name = "txtTableAttributes"
        Me.txtTableAttributes.Size = New System.Drawing.Size(300, 20)
        Me.txtTableAttributes.TabIndex = 15
        Me.txtTableAttributes.Text = "BORDER=5"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(22, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(139, 15)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Gallery Table Attributes"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtStartPage})
        Me.GroupBox3.Location = New System.Drawing.Point(15, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(248, 53)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Start page name:"
        '
        'txtStartPage
        '
        Me.txtStartPage.Location = New System.Drawing.Point(73, 23)
        Me.txtStartPage.Name = "txtStartPage"
        Me.txtStartPage.Size = New System.Drawing.Size(161, 20)
        Me.txtStartPage.TabIndex = 0
        Me.txtStartPage.Text = "table1.htm"
        '
        'frmWebGallery
        '
        Me.AcceptButton = Me.btnOkay
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(504, 363)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox3, Me.GroupBox2, Me.btnCancel, Me.btnOkay, Me.GroupBox1})
        Me.Name = "frmWebGallery"
        Me.Text = "Web Gallery Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents txtImageAttributes As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GroupBox1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupBox3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupBox2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtImageNext As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtTableNext As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtTablePrev As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtImagePrev As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLabelGallery As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtTableAttributes As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtStartPage As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
End Namespace
