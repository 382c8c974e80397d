' Fills the text of an event-list report's labels as each row prints. A collection is handed in
' first. For each row, the linked image or customer key is looked up through the shared DPDB
' session to show its title or organization name. Lookup errors go to dpEx and leave the label
' empty.
Imports DevExpress.XtraReports.UI
Imports DevExpress.Xpo

Namespace DigitalPro
Partial Friend Class rptEventList
    ''' <summary>
    ''' Keeps the collection in xCollection and returns its row count, which is 0 for an empty
    ''' collection.
    ''' </summary>
    Friend Function SetCollection(ByVal tCollection As XPCollection) As Integer
        xCollection = tCollection
        Return xCollection.Count
    End Function

    Private Sub lblImageName_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblImageName.BeforePrint
        Try

            ' A key of 0 or less means no linked image, so the label is blanked rather than looked
            ' up.
            Dim theID As Integer = GetCurrentColumnValue("ImageUsed.OID")
            If theID > 0 Then
                Dim myImage As imageDB.ImageMetaData = DPDB.dbSession.GetObjectByKey(GetType(imageDB.ImageMetaData), theID)
                DirectCast(sender, XRLabel).Text = myImage.FileTitle
            Else
                DirectCast(sender, XRLabel).Text = ""
            End If
        Catch ex As Exception
            dpEx(ex, "Failed trying to print image name in report", False)
            DirectCast(sender, XRLabel).Text = ""

        End Try

    End Sub


    Private Sub lblEventDate_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblEventDate.BeforePrint
        ' Converts the label's current text with CDate, then rewrites it in short date form; this
        ' handler has no Try block.
        Dim eventDate As Date = CDate(lblEventDate.Text)
        lblEventDate.Text = eventDate.ToShortDateString
    End Sub

    Private Sub lblCustomerName_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblCustomerName.BeforePrint
        Try

            Dim theID As Integer = GetCurrentColumnValue("CustomerData.Oid")
            ' The same rule as for images applies: a key that is not positive skips the lookup and
            ' clears the label.
            If theID > 0 Then
                Dim mycust As imageDB.Customer = DPDB.dbSession.GetObjectByKey(GetType(imageDB.Customer), theID)
                DirectCast(sender, XRLabel).Text = mycust.OrganizationName
            Else
                DirectCast(sender, XRLabel).Text = ""
            End If
        Catch ex As Exception
            dpEx(ex, "Failed trying to print image name in report", False)
            DirectCast(sender, XRLabel).Text = ""

        End Try

    End Sub


End Class
End Namespace
