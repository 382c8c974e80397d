' A dialog that shows a named warning stored as an XPO database record and lets the user stop it
' from appearing again. init seeds three warnings through addWarning, which inserts a record only
' when none with that name exists. This means stored records, including their Show flags, survive
' later runs unchanged. The constructor loads the record matching the given name into the dialog.
' The OK handler then clears Show on that record when the checkbox is ticked.
Namespace DigitalPro
Partial Friend Class frmWarning
    Private Shared warnings As DevExpress.Xpo.XPCollection
    Private pName As String
    Private pMessage As String
    Private pTitle As String
    Private pWarning As imageDB.Warning
    Friend bShow As Boolean
    Public Shared Sub init()
        ' The shared collection is created once, however many times init is called.
        If warnings Is Nothing Then
            warnings = New DevExpress.Xpo.XPCollection(GetType(imageDB.Warning))
        End If
        ' Because addWarning skips names already present, editing these texts does not change
        ' records that were saved earlier.
        addWarning("SortByCatalog", "The sort you've requested requires image meta-data from the Catalog. " & _
                   "Any non-cataloged images will sort to the bottom of the light table. Do you wish to proceed?", _
                   "Warning: Sort by Catalog Field")
        addWarning("ShowOnlyTagged", "Showing only Tagged Images uses the Catalog. If this folder has not been cataloged, it will be if you proceed--which may take awhile the first time. Do you wish to proceed?", _
                    "Warning: Show only Tagged Images")
        addWarning("WriteIPTC", "DigitalPro is set to write Categories and Keywords to your images as IPTC data for compatibility with other applications like Photoshop, but takes longer when you assign them. You can change this setting in Tools->Options.", "Warning: Updating IPTC Data.")
    End Sub
    Public Sub New(ByVal sName As String)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        'Find the warning msg in the warnings collection.
        Dim warn As New DevExpress.Xpo.XPCollection(GetType(imageDB.Warning), New DevExpress.Data.Filtering.BinaryOperator("Name", sName, DevExpress.Data.Filtering.BinaryOperatorType.Equal))
        ' If no record matches, the fields stay unset, so bShow remains False and the label keeps
        ' its designer text.
        If warn.Count = 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show("No warning in the database for name: " & sName)
            Exit Sub
        End If
        With CType(warn.Object(0), imageDB.Warning)
            pWarning = CType(warn.Object(0), imageDB.Warning)
            pName = sName
            pMessage = .Message
            pTitle = .Title
            bShow = .Show
            Me.Text = pTitle
            lblMessage.Text = pMessage
        End With
    End Sub
    Public Shared Sub addWarning(ByVal sName As String, ByVal sMessage As String, ByVal sTitle As String)
        'Does this warning already exist?
        Dim warn As New DevExpress.Xpo.XPCollection(GetType(imageDB.Warning), New DevExpress.Data.Filtering.BinaryOperator("Name", sName, DevExpress.Data.Filtering.BinaryOperatorType.Equal))
        ' The Name lookup makes repeated calls idempotent: at most one record per name is created
        ' by this method, and new ones start with Show = True.
        If warn.Count = 0 Then
            'Add new db entry for warning
            Dim addWarn As New imageDB.Warning(DP.DPDB.dbSession)
            addWarn.Name = sName
            addWarn.Message = sMessage
            addWarn.Title = sTitle
            addWarn.Show = True
            addWarn.Save()
        End If
    End Sub

    ''' <summary>
    ''' Show is saved only when it actually changes from True to False. The bShow field is not
    ''' updated here.
    ''' </summary>
    Private Sub btnOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkay.Click
        'Save status
        If chkShow.Checked = True Then
            If pWarning.Show = True Then
                pWarning.Show = False
                pWarning.Save()
            End If
        End If
    End Sub
End Class
End Namespace
