Namespace DigitalPro
Partial Class frmVersions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents AxImgList1 As AxIMGLISTLib.AxImgList
    Friend WithEvents AxDPSync1 As AxDPSYNCLib.AxDPSync
    Friend WithEvents AxDPWeb1 As AxDPWEBLib.AxDPWeb

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVersions))
        Me.AxImgList1 = New AxIMGLISTLib.AxImgList()
        Me.AxDPSync1 = New AxDPSYNCLib.AxDPSync()
        Me.AxDPWeb1 = New AxDPWEBLib.AxDPWeb()
        CType(Me.AxImgList1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxDPSync1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxDPWeb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxImgList1
        '
        Me.AxImgList1.Enabled = True
        Me.AxImgList1.Location = New System.Drawing.Point(329, 172)
        Me.AxImgList1.Name = "AxImgList1"
        Me.AxImgList1.OcxState = CType(resources.GetObject("AxImgList1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxImgList1.Size = New System.Drawing.Size(100, 50)
        Me.AxImgList1.TabIndex = 0
        '
        'AxDPSync1
        '
        Me.AxDPSync1.Enabled = True
        Me.AxDPSync1.Location = New System.Drawing.Point(101, 134)
        Me.AxDPSync1.Name = "AxDPSync1"
        Me.AxDPSync1.OcxState = CType(resources.GetObject("AxDPSync1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxDPSync1.Size = New System.Drawing.Size(100, 50)
        Me.AxDPSync1.TabIndex = 1
        '
        'AxDPWeb1
        '
        Me.AxDPWeb1.Enabled = True
        Me.AxDPWeb1.Location = New System.Drawing.Point(353, 120)
        Me.AxDPWeb1.Name = "AxDPWeb1"
        Me.AxDPWeb1.OcxState = CType(resources.GetObject("AxDPWeb1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxDPWeb1.Size = New System.Drawing.Size(100, 50)
        Me.AxDPWeb1.TabIndex = 2
        '
        'frmVersions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(896, 512)
        Me.Controls.Add(Me.AxDPWeb1)
        Me.Controls.Add(Me.AxDPSync1)
        Me.Controls.Add(Me.AxImgList1)
        Me.Name = "frmVersions"
        Me.Text = "frmVersions"
        CType(Me.AxImgList1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxDPSync1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxDPWeb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
