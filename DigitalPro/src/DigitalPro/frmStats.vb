Option Strict Off
Option Explicit On
Namespace DigitalPro
Partial Friend Class frmStats
	
	' ============================================================================
	' == Display of the User's current photo-shooting stats.
	' == Shows various details of the user's number of photos of different kinds.
	' == Function:
	' ==      Toggled from the toolbar.
	' ============================================================================
	
	Private Sub btnReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnReset.Click
		' -   resets the statistics recording
		
		Dim irsp As MsgBoxResult = DevExpress.XtraEditors.XtraMessageBox.Show("Are you sure you want to reset your shooting statistics?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
		If irsp = MsgBoxResult.Yes Then
			resCode.gStats.Reset_Renamed()
		End If
		' Runs even when the user answers No, so the labels are simply redrawn from the unchanged
		' figures.
		displayStats() '        - reinitialize our display
		
	End Sub

    Private Sub btnUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnUpdate.Click
        ' Refresh gStats before redrawing; displayStats only reads the figures and never
        ' recomputes them.
        resCode.gStats.Update()
        displayStats()
    End Sub

    ''' <summary>
    ''' Releases the toolbar toggle so its pressed state matches the window being gone.
    ''' </summary>
    Private Sub frmStats_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        '    on UNLOAD, flag it as no longer on the screen for future User
        resCode.fMain.btnStatisticsWindow.Down = False
    End Sub

    Private Sub frmStats_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Replaces the designer caption with the licensed user's name.
        Me.Text = "Shooting stats for: " & DP.SPLicense.UserName
        displayStats() '       - display the resulting (already gotten) stats
    End Sub
	
	
	Public Sub displayStats()
		' -   displays contents of our stats gStats variable

        ' counts
        lblNFiled.Text = Format(resCode.gStats.NFiled, "###,##0")
        lblNDeleted.Text = Format(resCode.gStats.NDeleted, "###,##0")
        lblNSubmitted.Text = Format(resCode.gStats.NSubmitted, "###,##0")
        lblNLoaded.Text = Format(resCode.gStats.NLoaded, "###,##0")

        ' full keeper stats
        lblPKeeper.Text = resCode.gStats.PKeeperCaption()

        ' "##0" has no thousands separator, so 1234 shows as "1234", whereas "###,##0" gives
        ' "1,234".
        lblNSubmissions.Text = Format(resCode.gStats.NSubmissions, "##0")
        lblNShoots.Text = Format(resCode.gStats.NShoots, "##0")
        lblNUnfiled.Text = Format(resCode.gStats.NUnfiled, "###,##0")
        lblNActive.Text = Format(resCode.gStats.NActive, "###,##0")
        ' no longer shown
        lblFCSize.Text = ""
        lblNFCFolders.Text = ""
        lblNFCImages.Text = ""

        ' "d" gives the short date in the current culture.
        lblSince.Text = "Shooting data since: " & Format(resCode.gStats.dateReset, "d")
    End Sub
End Class
End Namespace
