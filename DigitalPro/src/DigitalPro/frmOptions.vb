Namespace DigitalPro
    ''' <summary>
    ''' Tools > Options: the user's details, the external editors and the general switches that the
    ''' program reads from the registry. Init loads the stored values; OK stores the changed ones.
    ''' </summary>
    Friend Class frmOptions
        Inherits DevExpress.XtraEditors.XtraForm

        ''' <summary>
        ''' One row per setting: tab, registry section, key, caption and the default the program's
        ''' readers use. A default of "True" or "False" makes the row a check box.
        ''' </summary>
        Private Shared ReadOnly OptionRows As String()() = { _
            New String() {"Personal", "Options", "user_info_name", "Name", ""}, _
            New String() {"Personal", "Options", "jobtitle", "Job title", ""}, _
            New String() {"Personal", "Options", "business_name", "Business", ""}, _
            New String() {"Personal", "Options", "street_address", "Address", ""}, _
            New String() {"Personal", "Options", "city", "City", ""}, _
            New String() {"Personal", "Options", "state", "State", ""}, _
            New String() {"Personal", "Options", "zipcode", "Postal code", ""}, _
            New String() {"Personal", "Options", "country", "Country", ""}, _
            New String() {"Personal", "Options", "creator_work_tel", "Telephone", ""}, _
            New String() {"Personal", "Options", "creator_work_email", "E-mail", ""}, _
            New String() {"Personal", "Options", "creator_work_url", "Web site", ""}, _
            New String() {"Personal", "Options", "copyright", "Copyright", ""}, _
            New String() {"Personal", "Options", "iptc_credit", "IPTC credit", ""}, _
            New String() {"Editors", "Settings", "EditorLocation1", "Editor 1", "(default)"}, _
            New String() {"Editors", "Settings", "EditorName2", "Editor 2 name", "Editor 2"}, _
            New String() {"Editors", "Settings", "EditorLocation2", "Editor 2", "(default)"}, _
            New String() {"Editors", "Settings", "EditorName3", "Editor 3 name", "Editor 3"}, _
            New String() {"Editors", "Settings", "EditorLocation3", "Editor 3", "(default)"}, _
            New String() {"Editors", "Settings", "EditorName4", "Editor 4 name", "Editor 4"}, _
            New String() {"Editors", "Settings", "EditorLocation4", "Editor 4", "(default)"}, _
            New String() {"Editors", "Settings", "PhotoShopLocation", "Photoshop", ""}, _
            New String() {"General", "Settings", "use_recycle_bin", "Delete to the recycle bin", "True"}, _
            New String() {"General", "Settings", "disable_update_check", "Don't check for updates", "False"}, _
            New String() {"General", "Settings", "display_ratings", "Show ratings", "False"}, _
            New String() {"General", "Settings", "Paranoid", "Confirm before changing files", "False"}, _
            New String() {"General", "Settings", "MaxFindResults", "Most images a search returns", "3000"}, _
            New String() {"General", "Performance", "JPEGQuality", "JPEG quality of previews", "80"}}

        ''' <summary>
        ''' Holds one page per distinct tab name, added in the order the names first appear in
        ''' OptionRows.
        ''' </summary>
        Private tabOptions As System.Windows.Forms.TabControl
        ''' <summary>
        ''' Holds one input control per OptionRows row at the same index; labels are left out of
        ''' this list, so editors(i) always matches OptionRows(i), which Init and btnOK_Click both
        ''' rely on.
        ''' </summary>
        Private editors As New System.Collections.Generic.List(Of System.Windows.Forms.Control)
        Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton

        Public Sub New()
            MyBase.New()
            Me.SuspendLayout()
            tabOptions = New System.Windows.Forms.TabControl
            tabOptions.Location = New System.Drawing.Point(8, 8)
            tabOptions.Size = New System.Drawing.Size(480, 420)
            Dim page As System.Windows.Forms.TabPage = Nothing
            Dim y As Integer
            ' The constructor builds every control from the table instead of from a designer, so
            ' adding a row to OptionRows is enough to add a setting.
            For Each row As String() In OptionRows
                ' A page is started only when the tab name differs from the previous row's, so
                ' rows for one tab must stay together; a tab name that came back later would get a
                ' second page with the same caption.
                If page Is Nothing OrElse page.Text <> row(0) Then
                    page = New System.Windows.Forms.TabPage(row(0))
                    tabOptions.TabPages.Add(page)
                    y = 10
                End If
                Dim ctl As System.Windows.Forms.Control
                ' The match is exact, so only "True" or "False" in that case form make a check
                ' box; any other default, such as "80", gets a label and a text box.
                If row(4) = "True" OrElse row(4) = "False" Then
                    ctl = New DevExpress.XtraEditors.CheckEdit
                    ctl.Text = row(3)
                    ' A check box shows its own caption, so it takes the full width; text rows
                    ' instead get a label on the left, set 3 pixels lower to line up with the box.
                    ctl.SetBounds(10, y, 440, 20)
                Else
                    Dim lbl As New System.Windows.Forms.Label
                    lbl.Text = row(3)
                    lbl.SetBounds(10, y + 3, 170, 20)
                    page.Controls.Add(lbl)
                    ctl = New DevExpress.XtraEditors.TextEdit
                    ctl.SetBounds(185, y, 270, 20)
                End If
                page.Controls.Add(ctl)
                editors.Add(ctl)
                ' Each row moves down 28 pixels. For example, the 13 Personal rows put the last
                ' one at y = 10 + 12 × 28 = 346.
                y += 28
            Next
            btnOK = New DevExpress.XtraEditors.SimpleButton
            btnOK.Text = "OK"
            btnOK.SetBounds(306, 436, 86, 29)
            btnCancel = New DevExpress.XtraEditors.SimpleButton
            btnCancel.Text = "Cancel"
            ' Cancel closes the form through its DialogResult and never reaches the registry code.
            btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            btnCancel.SetBounds(402, 436, 86, 29)
            Me.Controls.Add(tabOptions)
            Me.Controls.Add(btnOK)
            Me.Controls.Add(btnCancel)
            ' Enter runs btnOK_Click, because btnOK has no DialogResult of its own and must save
            ' before closing.
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            Me.ClientSize = New System.Drawing.Size(496, 474)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Options"
            Me.ResumeLayout(False)
        End Sub

        ''' <summary>
        ''' Loads every row from the registry, so a reused form shows what is stored now.
        ''' </summary>
        Friend Sub Init()
            For i As Integer = 0 To OptionRows.Length - 1
                Dim row As String() = OptionRows(i)
                ' GetSetting returns row(4) when the key is absent, so an unset option shows the
                ' same default the program's readers use.
                Dim sValue As String = GetSetting(SPLicense.RegName, row(1), row(2), row(4))
                If TypeOf editors(i) Is DevExpress.XtraEditors.CheckEdit Then
                    ' The text is lowercased first, so "True", "TRUE" and "true" all tick the box;
                    ' any other stored text, empty included, leaves it clear.
                    CType(editors(i), DevExpress.XtraEditors.CheckEdit).Checked = (LCase(sValue) = "true")
                Else
                    ' Numeric rows such as MaxFindResults are shown and later saved as plain text,
                    ' with no range or number check here.
                    editors(i).Text = sValue
                End If
            Next
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            Try
                For i As Integer = 0 To OptionRows.Length - 1
                    Dim row As String() = OptionRows(i)
                    Dim sValue As String
                    If TypeOf editors(i) Is DevExpress.XtraEditors.CheckEdit Then
                        ' Boolean.ToString gives "True" or "False", the same spelling as the
                        ' defaults in the table.
                        sValue = CType(editors(i), DevExpress.XtraEditors.CheckEdit).Checked.ToString
                    Else
                        sValue = editors(i).Text
                    End If
                    ' A key is written only when the value differs from what is read now, with the
                    ' default as fallback. For example, an unset "Show ratings" left clear gives
                    ' "False", equal to its default, so nothing is stored.
                    If sValue <> GetSetting(SPLicense.RegName, row(1), row(2), row(4)) Then
                        SaveSetting(SPLicense.RegName, row(1), row(2), sValue)
                    End If
                Next
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Catch ex As Exception
                DP.dpEx(ex, "Saving options", True)
            End Try
        End Sub
    End Class
End Namespace
