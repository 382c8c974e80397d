Namespace DigitalPro
Partial Class frmTree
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
    Friend WithEvents cTree As cSmartTree

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cTree = New cSmartTree
        Me.SuspendLayout()
        '
        'cTree
        '
        Me.cTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cTree.Location = New System.Drawing.Point(0, 0)
        Me.cTree.Name = "cTree"
        Me.cTree.Size = New System.Drawing.Size(291, 276)
        Me.cTree.TabIndex = 0
        '
        'frmTree
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.ClientSize = New System.Drawing.Size(291, 276)
        Me.Controls.Add(Me.cTree)
        Me.Name = "frmTree"
        Me.Text = "Check to Assign..."
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
