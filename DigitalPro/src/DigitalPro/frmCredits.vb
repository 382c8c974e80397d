Namespace DigitalPro
    ''' <summary>
    ''' Help > About > Credits: the components the program is built on, shown in a read-only list.
    ''' </summary>
    Friend Class frmCredits
        Inherits DevExpress.XtraEditors.XtraForm

        Friend WithEvents txtCredits As System.Windows.Forms.TextBox
        Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton

        ''' <summary>
        ''' The constructor creates and places both controls itself between SuspendLayout and
        ''' ResumeLayout, so layout runs once after every property is set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.txtCredits = New System.Windows.Forms.TextBox
            Me.btnOK = New DevExpress.XtraEditors.SimpleButton
            Me.SuspendLayout()
            Me.txtCredits.Location = New System.Drawing.Point(12, 12)
            Me.txtCredits.Multiline = True
            Me.txtCredits.ReadOnly = True
            Me.txtCredits.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            Me.txtCredits.Size = New System.Drawing.Size(360, 200)
            ' Only the first line varies, taken from SPLicense.AppName when the form is
            ' constructed; the component lines are fixed text.
            Me.txtCredits.Text = SPLicense.AppName & " is built with:" & vbCrLf & vbCrLf & _
                "DevExpress user interface and XPO data components" & vbCrLf & _
                "Atalasoft DotImage imaging" & vbCrLf & _
                "SkySoftware shell controls" & vbCrLf & _
                "Actipro Wizard" & vbCrLf & _
                "SharpZipLib"
            ' Clicking OK closes the dialog with DialogResult.OK with no click handler needed.
            Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
            ' The button sits 10 pixels below the text box (12 + 200 = 212, top at 222), and its
            ' right edge, 286 + 86 = 372, lines up with the text box's, 12 + 360 = 372.
            Me.btnOK.Location = New System.Drawing.Point(286, 222)
            Me.btnOK.Size = New System.Drawing.Size(86, 29)
            Me.btnOK.Text = "OK"
            Me.AcceptButton = Me.btnOK
            ' With the same button for Accept and Cancel, both Enter and Esc close the form with
            ' the OK result.
            Me.CancelButton = Me.btnOK
            ' This keeps a 12-pixel margin: 372 + 12 = 384 wide and 222 + 29 + 12 = 263 high.
            Me.ClientSize = New System.Drawing.Size(384, 263)
            Me.Controls.Add(Me.txtCredits)
            Me.Controls.Add(Me.btnOK)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Credits"
            Me.ResumeLayout(False)
        End Sub
    End Class
End Namespace
