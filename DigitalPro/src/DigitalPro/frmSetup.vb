' Runs a first-run setup wizard that collects the user's business details, picks or creates the
' image filing location for dpUtil.FC, and sets the IPTC urgency option. The constructor loads
' earlier values from the VB registry store under SPLicense.RegName, and the page Next handlers
' write new values back. The filing page routes to one of three branches: an existing folder, a
' new folder, or the DP2 location. Each branch ends by setting dpUtil.FC.Location. The
' existing-folder and DP2 branches then jump straight to the IPTC page, while the new-folder
' branch leaves the move to the wizard.
Imports ActiproSoftware
Imports System.IO
Imports DevExpress.XtraEditors

Namespace DigitalPro
Partial Friend Class frmSetup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Determine current settings and display them if any:
        If dpSettings_Renamed.bIPTCSync Then
            Me.chkIPTCUrgency.CheckState = CheckState.Checked
        Else : Me.chkIPTCUrgency.CheckState = CheckState.Unchecked
        End If

        txtUserName.Text = SPLicense.UserName

        ' Each field falls back to an empty box when nothing is stored under the "Options" section
        ' yet.
        txtBusinessName.Text = GetSetting(SPLicense.RegName, "Options", "business_name", "")
        txtStreetAddress.Text = GetSetting(SPLicense.RegName, "Options", "street_address", "")
        txtCity.Text = GetSetting(SPLicense.RegName, "Options", "city", "")
        txtState.Text = GetSetting(SPLicense.RegName, "Options", "state", "")
        txtZipCode.Text = GetSetting(SPLicense.RegName, "Options", "zipcode", "")
        txtCopyrightString.Text = GetSetting(SPLicense.RegName, "Options", "copyright", "")

        ' The DP2 filing option and its path label are shown only when a DP2 location is known, so
        ' the user cannot pick a branch with nothing to copy.
        If dpUtil.FC.LocationDP2 <> "" Then
            Me.btnFCfromDP2.Visible = True
            Me.lblDP2FC.Visible = True
            Me.lblDP2FC.Text = dpUtil.FC.LocationDP2
        Else
            Me.btnFCfromDP2.Visible = False
            Me.lblDP2FC.Visible = False
        End If

    End Sub

    Private Sub pgFinish_FinishButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgFinish.FinishButtonClick, wizSetup.FinishButtonClick
        Me.Close()
    End Sub

    Private Sub pgFiling_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgFiling.NextButtonClick
        Try
            'Determine which box is checked and use that for detemining which page to
            'send the user to next:
            If Me.btnUseExisting.Checked Then
                Me.wizSetup.SelectedPage = Me.pgExistingFiles
            ElseIf Me.btnCreateNew.Checked Then
                Me.wizSetup.SelectedPage = Me.pgNewFiles
            ElseIf Me.btnFCfromDP2.Checked Then
                ' Taking the DP2 location skips the folder pages entirely, because the cabinet
                ' location is already known.
                dpUtil.FC.Location = dpUtil.FC.LocationDP2
                Me.wizSetup.SelectedPage = Me.pgIPTC
            Else
                XtraMessageBox.Show("Please Select a filing option before proceeding.")
                e.Cancel = True
            End If
        Catch ex As Exception
            'Do Nothing yet
        End Try
        ' Cancelling in every case stops the wizard's own Next move, so only the SelectedPage
        ' assignments above decide where the user goes.
        e.Cancel = True
    End Sub

    Private Sub CheckEdit3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIPTCUrgency.CheckedChanged
        ' The flag is stored as "1" or "0" under the "Settings" section, not "Options", and the
        ' in-memory flag is kept in step so other code sees the change at once.
        If CType(sender, CheckEdit).CheckState = CheckState.Checked Then
            SaveSetting(SPLicense.RegName, "Settings", "IPTC_Urgency", "1")
            dpSettings_Renamed.bIPTCSync = True
        Else
            SaveSetting(SPLicense.RegName, "Settings", "IPTC_Urgency", "0")
            dpSettings_Renamed.bIPTCSync = False
        End If
    End Sub

    Private Sub pgUserInfo_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgUserInfo.NextButtonClick
        ' Only non-empty fields are written, so clearing a box leaves the previously stored value
        ' in the registry.
        If txtBusinessName.Text <> "" Then
            SaveSetting(SPLicense.RegName, "Options", "business_name", txtBusinessName.Text)
        End If
        If txtStreetAddress.Text <> "" Then
            SaveSetting(SPLicense.RegName, "Options", "street_address", txtStreetAddress.Text)
        End If
        If txtCity.Text <> "" Then
            SaveSetting(SPLicense.RegName, "Options", "city", txtCity.Text)
        End If
        If txtState.Text <> "" Then
            SaveSetting(SPLicense.RegName, "Options", "state", txtState.Text)
        End If
        If txtZipCode.Text <> "" Then
            SaveSetting(SPLicense.RegName, "Options", "zipcode", txtZipCode.Text)
        End If
        If txtCopyrightString.Text <> "" Then
            SaveSetting(SPLicense.RegName, "Options", "copyright", txtCopyrightString.Text)
        End If
    End Sub

    Private Sub wizSetup_CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles wizSetup.CancelButtonClick
        XtraMessageBox.Show("You can always re-run the Setup Wizard by choosing the Re-run Setup Wizard command from the File menu.")
        Me.Close()
    End Sub

    Private Sub btnImageFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageFolder.Click
        Dim imgLocationDialog As New FolderBrowserDialog()
        imgLocationDialog.Description = "Browse to your existing image folder"
        imgLocationDialog.ShowDialog()
        ' The dialog result is not checked; the existence test alone decides. A cancelled dialog
        ' or a missing folder both end up at the message, and the location stays unchanged.
        If Directory.Exists(imgLocationDialog.SelectedPath) Then
            dpUtil.FC.Location = imgLocationDialog.SelectedPath
            Me.lblImageFolder.Text = imgLocationDialog.SelectedPath
        Else
            XtraMessageBox.Show("Folder: " & imgLocationDialog.SelectedPath & " does not exist.")
        End If
        imgLocationDialog.Dispose()
    End Sub

    Private Sub pgExistingFiles_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgExistingFiles.NextButtonClick
        Try
            'Check Multi Settings:
            If Me.chkDisplayFCOnly.Checked Then dpUtil.FC.Multi = "False" Else dpUtil.FC.Multi = "True"
            'Determine Image folder location and set that as the filing location:
            If Directory.Exists(Me.lblImageFolder.Text) Then
                dpUtil.FC.Location = Me.lblImageFolder.Text
            Else : dpUtil.FC.Location = System.Windows.Forms.Application.LocalUserAppDataPath
            End If
            'Refresh the Filing Tree to reflect the changes (or not if multi = true)
            dpUtil.FC.Refresh()
        Catch ex As Exception
            ' Errors in setting or refreshing the cabinet are reported, but the handler carries on
            ' to cataloging and navigation anyway.
            dpEx(ex, "Error setting file cabinet to: " & Me.lblImageFolder.Text, True)
        End Try
        'Determine whether to catalog their images or not:
        If Me.chkCatalogImages.Checked Then
            ' Cataloging runs only for an existing folder, so the application-data fallback above
            ' is never cataloged.
            If Directory.Exists(Me.lblImageFolder.Text) Then
                Try : DPDB.CatalogFolder(Me.lblImageFolder.Text, True, True, False)
                Catch ex As Exception
                    dpEx(ex, "Error cataloging folder: " & Me.lblImageFolder.Text, False)
                End Try
            End If
        Else
            'Do nothing
        End If
        ' The default move is cancelled and the IPTC page is chosen directly, whether or not the
        ' steps above succeeded.
        e.Cancel = True
        Me.wizSetup.SelectedPage = Me.pgIPTC
    End Sub

    Private Sub pgNewFiles_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgNewFiles.NextButtonClick
        ' Without a valid parent the user is kept on this page until they pick one with the Browse
        ' button.
        If Not Directory.Exists(Me.lblParentFolder.Text) Then
            XtraMessageBox.Show("Parent Folder location does not exist. Please re-select")
            e.Cancel = True
        Else

        Dim parentFolder As String
        Dim ImageFolderName As String
        If Me.txtFolderName.Text = "" Then
            ' A blank name defaults to "Photos"; for example, parent "C:\Pics" with a blank name
            ' gives "C:\Pics\Photos", and a ticked Events box adds "C:\Pics\Photos\Events".
            ImageFolderName = "Photos"
        Else : ImageFolderName = Me.txtFolderName.Text
        End If
        Try
        'Create the new Folder:
        parentFolder = System.IO.Path.Combine(Me.lblParentFolder.Text, ImageFolderName)
        ' CreateDirectory does not fail on a folder that already exists, so re-running the wizard
        ' with the same name reuses it.
        Directory.CreateDirectory(parentFolder)
        'Create any subfolders selected:
            If Me.chkFolderEvents.Checked Then Directory.CreateDirectory(System.IO.Path.Combine(parentFolder, "Events"))
            If Me.chkFolderPlaces.Checked Then Directory.CreateDirectory(System.IO.Path.Combine(parentFolder, "Places"))
            If Me.chkFolderThings.Checked Then Directory.CreateDirectory(System.IO.Path.Combine(parentFolder, "Things"))
            If Me.chkFolderPeople.Checked Then Directory.CreateDirectory(System.IO.Path.Combine(parentFolder, "People"))
            If Me.chkFolderMammals.Checked Then Directory.CreateDirectory(System.IO.Path.Combine(parentFolder, "Mammals"))
            If Me.chkFolderBirds.Checked Then Directory.CreateDirectory(System.IO.Path.Combine(parentFolder, "Birds"))
            If Me.chkFolderReptiles.Checked Then Directory.CreateDirectory(System.IO.Path.Combine(parentFolder, "Reptiles"))
            If Me.chkFolderPlants.Checked Then Directory.CreateDirectory(System.IO.Path.Combine(parentFolder, "Plants"))
        'Save the setting for setting the fc to the right location:
        dpUtil.FC.Location = parentFolder
        Catch ex As Exception
            XtraMessageBox.Show("Could not create image folder: " & ex.Message)
            ' On failure the user stays on this page and the cabinet location is left unchanged.
            ' On success nothing is cancelled, so the wizard moves on by its own page order.
            e.Cancel = True
        End Try
        End If

    End Sub

    Private Sub btnParentFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParentFolder.Click
        Dim parentLocationDialog As New FolderBrowserDialog()
        parentLocationDialog.Description = "Choose parent folder in which you would like your image folder created."
        parentLocationDialog.ShowDialog()
        ' Only an existing folder is copied to the label, and the dialog is disposed on both
        ' paths.
        If Directory.Exists(parentLocationDialog.SelectedPath) Then
            Me.lblParentFolder.Text = parentLocationDialog.SelectedPath
            parentLocationDialog.Dispose()
        Else
            XtraMessageBox.Show("Please choose an existing folder in which to create your image folders.")
            parentLocationDialog.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' This single handler serves the help button of all seven pages and opens the same topic for
    ''' each.
    ''' </summary>
    Private Sub pgExistingFiles_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgExistingFiles.HelpButtonClick, pgFiling.HelpButtonClick, pgIPTC.HelpButtonClick, pgFinish.HelpButtonClick, pgNewFiles.HelpButtonClick, pgUserInfo.HelpButtonClick, pgWelcome.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Getting Started")
    End Sub
End Class
End Namespace
