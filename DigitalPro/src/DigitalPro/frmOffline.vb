' Lets the user pick a folder on removable media, shows that volume's serial number and name, and
' builds an offline catalog of it through offlineCreate. Init must run before the form is shown:
' it loads the remembered media folder or suggests the first CD-ROM or removable drive.
' pOfflineMediaDir links the steps: Init loads it, a successful catalog replaces it, and closing
' the form writes it back to the settings store.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace DigitalPro
Partial Friend Class frmOffline
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Remembered media folder stored under offline_media_dir; it changes only after a catalog
    ''' succeeds, so cancelled or failed attempts are not saved.
    ''' </summary>
    Private pOfflineMediaDir As String
    '-------------- EVENT PROCEDURES --------------------------------------------
    '
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    '
    Private Sub btnCatalog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCatalog.Click
        Dim bSubFolders As Boolean
        ' CheckState is converted to Boolean here, so Unchecked gives False and any other state
        ' gives True.
        bSubFolders = chkCatalogSubFolders.CheckState
        ' The path comes from the label, so a placeholder text left there is passed on as it
        ' stands.
        If offlineCreate(Trim(txtCatalogName.Text), lblMediaPath.Text, bSubFolders) Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Successfully created offline catalog for: " & txtCatalogName.Text)
            pOfflineMediaDir = lblMediaPath.Text
        End If
    End Sub
    '
    Private Sub btnMediaPath_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMediaPath.Click
        Dim nSN As Integer
        Dim sName As String

        ' Any failure from the dialog or the drive query jumps to Cant_Access, which shows the
        ' error number and description.
        On Error GoTo Cant_Access

        Dim f As New FolderBrowserDialog
        f.RootFolder = Environment.SpecialFolder.Desktop
        f.Description = "Select the removable media you wish to catalog..."
        If System.IO.Directory.Exists(lblMediaPath.Text) Then f.SelectedPath = lblMediaPath.Text
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If f.SelectedPath = "" Then
                '
                '  No folder selected.
                '  Make no changes.
                '
            Else
                If System.IO.Directory.Exists(f.SelectedPath) Then
                    lblMediaPath.Text = f.SelectedPath

                    ' nSN and sName are read back after this call to fill the serial and volume
                    ' labels.
                    offlineGetDriveInfo(f.SelectedPath, nSN, sName)
                    ' The "#" pattern prints no leading zeros, and a serial of 0 shows as an empty
                    ' label.
                    lblSN.Text = Format(nSN, "############")
                    lblVolumeName.Text = sName
                    ' A name the user has already typed is kept; otherwise the volume name is
                    ' used, or the folder path when the volume has no name.
                    If txtCatalogName.Text = "" Then
                        If sName <> "" Then
                            txtCatalogName.Text = sName
                        Else
                            txtCatalogName.Text = lblMediaPath.Text
                        End If
                    End If
                End If
            End If
        Else

        End If
        Exit Sub

Cant_Access:
        Dim sMsg As String
        sMsg = "Unable to access folder. Error #" & Str(Err.Number) & " with description: " & Err.Description
        DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK)
    End Sub
    '
    Public Sub Init()
        Dim oDrive As Scripting.Drive
        Dim oFSO As Scripting.FileSystemObject

        ' The working directory is the default, so the drive scan below runs only when both it and
        ' the saved value are empty.
        pOfflineMediaDir = VB.GetSetting(DP.SPLicense.RegName, "Options", "offline_media_dir", DP.dpSettings_Renamed.sWorkingDir)
        If pOfflineMediaDir <> "" Then
            lblMediaPath.Text = pOfflineMediaDir
        Else
            lblMediaPath.Text = "(select removable media location)"
            oFSO = New Scripting.FileSystemObject
            ' The first CD-ROM or removable drive found becomes the suggestion; with none, the
            ' placeholder text stays.
            For Each oDrive In oFSO.Drives
                If oDrive.DriveType = Scripting.DriveTypeConst.CDRom OrElse oDrive.DriveType = Scripting.DriveTypeConst.Removable Then
                    lblMediaPath.Text = oDrive.Path
                    Exit For
                End If
            Next
        End If
    End Sub
    '
    Private Sub frmOffline_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        If pOfflineMediaDir <> "" Then VB.SaveSetting(DP.SPLicense.RegName, "Options", "offline_media_dir", pOfflineMediaDir)
    End Sub

    Private Sub frmOffline_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "CatalogingyourOfflineMedia")
    End Sub
End Class
End Namespace
