Namespace DigitalPro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dpConfirmDelete
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents radioViewOnly As System.Windows.Forms.RadioButton
    Friend WithEvents radioViewAndFile As System.Windows.Forms.RadioButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New DevExpress.XtraEditors.GroupControl
        Me.radioViewAndFile = New System.Windows.Forms.RadioButton
        Me.radioViewOnly = New System.Windows.Forms.RadioButton
        Me.btnOkay = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radioViewAndFile)
        Me.GroupBox1.Controls.Add(Me.radioViewOnly)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 22)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 142)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Text = "You've asked to remove images from a custom view:"
        '
        'radioViewAndFile
        '
        Me.radioViewAndFile.Location = New System.Drawing.Point(27, 75)
        Me.radioViewAndFile.Name = "radioViewAndFile"
        Me.radioViewAndFile.Size = New System.Drawing.Size(326, 37)
        Me.radioViewAndFile.TabIndex = 1
        Me.radioViewAndFile.Text = "Remove Selected Images from Current View and Delete Image from your Hard Drive"
        '
        'radioViewOnly
        '
        Me.radioViewOnly.Location = New System.Drawing.Point(27, 37)
        Me.radioViewOnly.Name = "radioViewOnly"
        Me.radioViewOnly.Size = New System.Drawing.Size(326, 23)
        Me.radioViewOnly.TabIndex = 0
        Me.radioViewOnly.Text = "Remove Selected Images from Current View"
        '
        'btnOkay
        '
        Me.btnOkay.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkay.Location = New System.Drawing.Point(440, 30)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.Size = New System.Drawing.Size(73, 37)
        Me.btnOkay.TabIndex = 1
        Me.btnOkay.Text = "Okay"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(440, 82)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 37)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'dpConfirmDelete
        '
        Me.AcceptButton = Me.btnOkay
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(539, 182)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOkay)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "dpConfirmDelete"
        Me.Text = "Choose Image Deletion Type"
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
