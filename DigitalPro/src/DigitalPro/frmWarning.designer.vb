Namespace DigitalPro
Partial Class frmWarning
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents chkShow As System.Windows.Forms.CheckBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents grpLabel As DevExpress.XtraEditors.GroupControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkShow = New System.Windows.Forms.CheckBox
        Me.grpLabel = New DevExpress.XtraEditors.GroupControl
        Me.lblMessage = New System.Windows.Forms.Label
        Me.btnOkay = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.grpLabel.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkShow
        '
        Me.chkShow.Location = New System.Drawing.Point(40, 144)
        Me.chkShow.Name = "chkShow"
        Me.chkShow.Size = New System.Drawing.Size(248, 32)
        Me.chkShow.TabIndex = 0
        Me.chkShow.Text = "Don't show this warning again."
        '
        'grpLabel
        '
        Me.grpLabel.Controls.Add(Me.lblMessage)
        Me.grpLabel.Location = New System.Drawing.Point(24, 16)
        Me.grpLabel.Name = "grpLabel"
        Me.grpLabel.Size = New System.Drawing.Size(504, 112)
        Me.grpLabel.TabIndex = 1
        Me.grpLabel.TabStop = False
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 32)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(472, 64)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "Label1"
        '
        'btnOkay
        '
        Me.btnOkay.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkay.Location = New System.Drawing.Point(328, 144)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.Size = New System.Drawing.Size(96, 40)
        Me.btnOkay.TabIndex = 2
        Me.btnOkay.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(448, 144)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 40)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'frmWarning
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(560, 211)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOkay)
        Me.Controls.Add(Me.grpLabel)
        Me.Controls.Add(Me.chkShow)
        Me.Name = "frmWarning"
        Me.Text = "DigitalPro Warning"
        Me.grpLabel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
