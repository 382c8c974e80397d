
Namespace DigitalPro.dpUtil
''' <summary>
''' Small helpers shared across the program: a text prompt, list copying, the version text, and
''' conversions.
''' </summary>
Friend Class Utility

    ''' <summary>
    ''' Asks the user for a line of text. sDefault is filled in; with bSelectDefault it is selected so
    ''' typing replaces it, otherwise the cursor goes after it. Returns the text entered, or "" when
    ''' the user cancels.
    ''' </summary>
    Shared Function InputBox(ByVal sPrompt As String, ByVal sTitle As String, ByVal sDefault As String, ByVal bSelectDefault As Boolean) As String
        Dim dlg As New Form
        Dim lblPrompt As New Label
        Dim txtValue As New TextBox
        Dim btnOK As New Button
        Dim btnCancel As New Button
        Try
            dlg.Text = sTitle
            dlg.FormBorderStyle = FormBorderStyle.FixedDialog
            dlg.StartPosition = FormStartPosition.CenterParent
            dlg.MinimizeBox = False
            dlg.MaximizeBox = False
            dlg.ShowInTaskbar = False
            dlg.ClientSize = New Size(400, 130)

            lblPrompt.Text = sPrompt
            lblPrompt.SetBounds(12, 10, 376, 46)

            txtValue.Text = sDefault
            txtValue.SetBounds(12, 60, 376, 22)

            btnOK.Text = "OK"
            btnOK.DialogResult = DialogResult.OK
            btnOK.SetBounds(232, 94, 75, 25)
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            btnCancel.SetBounds(313, 94, 75, 25)

            dlg.Controls.AddRange(New Control() {lblPrompt, txtValue, btnOK, btnCancel})
            dlg.AcceptButton = btnOK
            dlg.CancelButton = btnCancel

            If bSelectDefault Then
                txtValue.SelectAll()
            Else
                txtValue.SelectionStart = Len(sDefault)
                txtValue.SelectionLength = 0
            End If
            dlg.ActiveControl = txtValue

            Dim owner As IWin32Window = Form.ActiveForm
            If dlg.ShowDialog(owner) = DialogResult.OK Then Return txtValue.Text
            Return ""
        Finally
            dlg.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Makes tTarget a new list with the entries of tSource (the values themselves are shared).
    ''' A source of Nothing gives an empty list.
    ''' </summary>
    Shared Sub CopySortedList(ByVal tSource As SortedList, ByRef tTarget As SortedList)
        If tSource Is Nothing Then
            tTarget = New SortedList
        Else
            tTarget = New SortedList(tSource)
        End If
    End Sub

    ''' <summary>
    ''' The version text shown in the About box, for example "Version 4.1 (build 4.1.2.0)".
    ''' </summary>
    Shared Function DPVersion() As String
        Dim info As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Return "Version " & DP.dpVersionNumber & " (build " & info.FileMajorPart.ToString & "." & info.FileMinorPart.ToString & "." & info.FileBuildPart.ToString & "." & info.FilePrivatePart.ToString & ")"
    End Function

    ''' <summary>
    ''' True on an Intel processor, where the Intel JPEG decoder may be used. Windows names the
    ''' processor in PROCESSOR_IDENTIFIER; elsewhere /proc/cpuinfo gives the vendor.
    ''' </summary>
    Shared Function IsIntel() As Boolean
        Static iKnown As Integer = 0
        If iKnown <> 0 Then Return iKnown > 0
        Dim bIntel As Boolean = False
        Try
            Dim sId As String = Environment.GetEnvironmentVariable("PROCESSOR_IDENTIFIER")
            If Not sId Is Nothing AndAlso sId <> "" Then
                bIntel = InStr(sId, "GenuineIntel") > 0
            ElseIf System.IO.File.Exists("/proc/cpuinfo") Then
                bIntel = InStr(System.IO.File.ReadAllText("/proc/cpuinfo"), "GenuineIntel") > 0
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Checking the processor type", False)
        End Try
        If bIntel Then iKnown = 1 Else iKnown = -1
        Return bIntel
    End Function

    ''' <summary>
    ''' The text in the first iSize bytes of a camera property buffer, up to the first zero byte.
    ''' </summary>
    Shared Overloads Function ToString(ByVal cBuf() As Byte, ByVal iSize As Integer) As String
        If cBuf Is Nothing Then Return ""
        If iSize > cBuf.Length OrElse iSize < 0 Then iSize = cBuf.Length
        Dim iEnd As Integer = Array.IndexOf(cBuf, CByte(0), 0, iSize)
        If iEnd < 0 Then iEnd = iSize
        Return System.Text.Encoding.ASCII.GetString(cBuf, 0, iEnd)
    End Function

End Class
End Namespace
