Imports DevExpress.Xpo

Namespace DigitalPro
''' <summary>
''' Events and sales logged for images (Image › Log Event for Image(s), frmEvent and
''' frmCustomer), deliveries (Tools › Prepare Delivery Memo, frmDelivery) and the reports built
''' from the catalog (Catalog › Reports).
''' </summary>
<Collection("Program")> Public Class EventTests

    ''' <summary>Waits for a visible form of the type and returns it.</summary>
    Friend Shared Function WaitForm(Of T As Form)(Optional ByVal sText As String = Nothing) As T
        For i As Integer = 0 To 100
            TestApp.Settle(100)
            Dim f As T = TestApp.OnUI(Function()
                                          For Each o As Form In Application.OpenForms
                                              If TypeOf o Is T AndAlso o.Visible AndAlso (sText Is Nothing OrElse o.Text = sText) Then Return DirectCast(o, T)
                                          Next
                                          Return Nothing
                                      End Function)
            If f IsNot Nothing Then Return f
        Next
        Throw New TimeoutException("No " & GetType(T).Name & " opened; messages: " & String.Join(" // ", TestApp.Messages.ToArray()))
    End Function

    ''' <summary>Types into a box of a dialog as a user does: the box gets the focus, then the text.</summary>
    Friend Shared Sub TypeInto(ByVal f As Form, ByVal c As Control, ByVal sText As String)
        f.ActiveControl = c
        c.Text = sText
    End Sub

    ''' <summary>Clicks a button of a dialog: the focus moves to it (the box left is validated), then the click.</summary>
    Friend Shared Sub Press(ByVal f As Form, ByVal b As Control)
        f.ActiveControl = b
        DirectCast(b, IButtonControl).PerformClick()
    End Sub

    ''' <summary>
    ''' Exports the open print preview as a user does (the preview's Export PDF..., the file dialog)
    ''' and returns the PDF's text; the preview is closed.
    ''' </summary>
    Friend Shared Function PreviewAsPdf(ByVal sPdf As String) As String
        Dim preview As Form = WaitForm(Of DevExpress.XtraPrinting.PrintPreviewFormEx)()
        Post(Sub()
                 For Each bar As ToolStrip In preview.Controls.OfType(Of ToolStrip)()
                     For Each item As ToolStripItem In bar.Items
                         If item.Text = "Export PDF..." Then item.PerformClick()
                     Next
                 Next
             End Sub)
        AnswerSaveAs(sPdf)
        ' Closed, the preview gives the main window back its focus, as a user's click would.
        TestApp.OnUI(Sub()
                         preview.Close()
                         fMain.Activate()
                     End Sub)
        Return System.Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(sPdf))
    End Function

    ''' <summary>Answers the file dialog that asks where to save: the name typed in, then Save; waits for the file.</summary>
    Friend Shared Sub AnswerSaveAs(ByVal sFile As String)
        Dim dlg As Form = WaitForm(Of Form)("Save As")
        TestApp.OnUI(Sub() FillFileDialog(dlg, sFile))
        For i As Integer = 0 To 50
            If File.Exists(sFile) Then Exit For
            TestApp.Settle(100)
        Next
    End Sub

    Friend Shared Function Occurrences(ByVal sText As String, ByVal sPart As String) As Integer
        Return (sText.Length - sText.Replace(sPart, "").Length) \ sPart.Length
    End Function

    ''' <summary>
    ''' Image › Log Event for Image(s): a new customer made from the dialog, chosen, and a sale of
    ''' the two selected images; each image's sale is stored with its value, rights and customer,
    ''' and the event report shows them with the customer's name.
    ''' </summary>
    <Fact()> Public Sub LoggedSaleIsStoredWithItsNewCustomerAndShownInTheEventReport()
        Dim sSrc As String = TestApp.TestFolder("events-sale")
        Samples.MakeJpeg(Path.Combine(sSrc, "heron1.jpg"), 400, 300, Color.Red, New Date(2026, 4, 1, 9, 0, 0))
        Samples.MakeJpeg(Path.Combine(sSrc, "heron2.jpg"), 400, 300, Color.Blue, New Date(2026, 4, 1, 9, 5, 0))
        ShowAndSelectAll(sSrc)

        ' The catalog outlives a run, so names are made unique.
        Dim sCustomer As String = "Heron" & Hex(Now.Ticks Mod &HFFFF)
        Dim sEvent As String = "Cover " & Hex(Now.Ticks Mod &HFFFFFF)

        Post(Sub() ClickMenu("btnRecordEvent"))
        Dim fEvent As frmEvent = WaitForm(Of frmEvent)()
        Assert.Equal(2, TestApp.OnUI(Function() fEvent.lstImages.Items.Count))
        Post(Sub() fEvent.btnCustomer.PerformClick())
        Dim fCust As frmCustomer = WaitForm(Of frmCustomer)()
        TestApp.OnUI(Sub()
                         TypeInto(fCust, fCust.txtOrganizationName, sCustomer)
                         TypeInto(fCust, fCust.txtContactName, "Ann Lee")
                         TypeInto(fCust, fCust.txtCity, "Ely")
                         ' Enter in the last box confirms the dialog.
                         fCust.AcceptButton.PerformClick()
                     End Sub)
        TestApp.Settle()
        TestApp.OnUI(Sub()
                         ' The new customer is in the list at once, and is chosen from it.
                         fEvent.ActiveControl = fEvent.lookOrganizationDB
                         fEvent.lookOrganizationDB.SelectedIndex = fEvent.lookOrganizationDB.FindStringExact(sCustomer)
                         fEvent.ActiveControl = fEvent.cmbEventType
                         fEvent.cmbEventType.SelectedItem = "Sale"
                         TypeInto(fEvent, fEvent.txtEventName, sEvent)
                         TypeInto(fEvent, fEvent.txtEventDescription, "Spring issue")
                         TypeInto(fEvent, fEvent.txtValue, "250")
                         TypeInto(fEvent, fEvent.txtRights, "One-time print")
                         Press(fEvent, fEvent.btnCreate)
                     End Sub)
        TestApp.Settle()

        Dim sales As New List(Of imageDB.Sale)
        TestApp.OnUI(Sub()
                         For Each s As imageDB.Sale In New XPCollection(GetType(imageDB.Sale))
                             If s.EventName = sEvent Then sales.Add(s)
                         Next
                     End Sub)
        Assert.Equal(2, sales.Count)
        For Each s As imageDB.Sale In sales
            Assert.Equal(250.0F, s.Value)
            Assert.Equal("One-time print", s.Rights)
            Assert.NotNull(s.CustomerData)
            Assert.Equal(sCustomer, s.CustomerData.OrganizationName)
            Assert.Equal("Ann Lee", s.ClientSold.ContactName)
            Assert.Equal("Ely", s.ClientSold.City)
        Next

        ' Catalog › Reports › Image Event Report: a row per image with the sale's customer.
        TestApp.OnUI(Sub() ClickMenu("btnReportEvents"))
        Dim sReport As String = PreviewAsPdf(Path.Combine(sSrc, "events.pdf"))
        Assert.Equal(2, Occurrences(sReport, "(" & sEvent & ") Tj"))
        Assert.Equal(2, Occurrences(sReport, "(" & sCustomer & ") Tj"))
    End Sub

    ''' <summary>
    ''' Tools › Prepare Delivery Memo: a customer found, then a new one saved in the dialog (the
    ''' one found stays as it was), chosen from Quick Find, and a delivery
    ''' of the selected images; the delivery, its events and the customer are in the catalog and
    ''' the delivery in the event-list report.
    ''' </summary>
    <Fact()> Public Sub DeliveryMemoStoresTheCustomerTheDeliveryAndAnEventPerImage()
        Dim sSrc As String = TestApp.TestFolder("delivery")
        Samples.MakeJpeg(Path.Combine(sSrc, "egret1.jpg"), 400, 300, Color.White, New Date(2026, 4, 2, 9, 0, 0))
        Samples.MakeJpeg(Path.Combine(sSrc, "egret2.jpg"), 400, 300, Color.Gray, New Date(2026, 4, 2, 9, 5, 0))
        ShowAndSelectAll(sSrc)
        Dim sCustomer As String = "Egret" & Hex(Now.Ticks Mod &HFFFF)
        Dim sDelivery As String = "Dlv" & Hex(Now.Ticks Mod &HFFFF)
        Dim sFirst As String = "Ibis" & Hex(Now.Ticks Mod &HFFFF)
        Dim first As imageDB.Customer = TestApp.OnUI(Function()
                                                         Dim c As New imageDB.Customer(DPDB.dbSession)
                                                         c.OrganizationName = sFirst
                                                         c.Save()
                                                         Return c
                                                     End Function)

        TestApp.OnUI(Sub() ClickMenu("btnToolsDeliveryMemo"))
        Dim f As frmDelivery = WaitForm(Of frmDelivery)()
        TestApp.OnUI(Sub()
                         ' Quick Find a customer, then New: what is typed goes to the new one alone.
                         f.ActiveControl = f.lookOrganizationDB
                         f.lookOrganizationDB.SelectedIndex = f.lookOrganizationDB.FindStringExact(sFirst)
                         Assert.Equal(sFirst, f.txtOrganizationNameDB.Text)
                         Press(f, f.btnNew)
                         TypeInto(f, f.txtOrganizationNameDB, sCustomer)
                         TypeInto(f, f.txtContactNameDB, "Bo Reed")
                         TypeInto(f, f.txtCityDB, "Hull")
                         Press(f, f.btnSaveOrg)
                         f.ActiveControl = f.lookOrganizationDB
                         f.lookOrganizationDB.SelectedIndex = f.lookOrganizationDB.FindStringExact(sCustomer)
                         TypeInto(f, f.txtDeliveryNameDB, sDelivery)
                         Press(f, f.btnOkay)
                     End Sub)
        TestApp.Settle()
        Assert.Equal(sFirst, first.OrganizationName)

        TestApp.OnUI(Sub()
                         Dim found As imageDB.Delivery = Nothing
                         For Each d As imageDB.Delivery In New XPCollection(GetType(imageDB.Delivery))
                             If d.DeliveryName = sDelivery Then found = d
                         Next
                         Assert.NotNull(found)
                         Assert.Equal(sCustomer, found.EventListName)
                         Assert.Equal(2, found.ImageCount)
                         Assert.Equal(2, found.Events.Count)
                         Dim names As New List(Of String)
                         For Each ev As imageDB.DPEvent In found.Events
                             Assert.Equal("Delivery", ev.EventType)
                             Assert.Equal(sDelivery, ev.EventName)
                             Assert.Equal(sCustomer, ev.CustomerData.OrganizationName)
                             Assert.Equal("Bo Reed", ev.CustomerData.ContactName)
                             names.Add(ev.ImageUsed.FileTitle)
                         Next
                         names.Sort()
                         Assert.Equal(New String() {"egret1.jpg", "egret2.jpg"}, names.ToArray())
                     End Sub)

        ' Catalog › Reports › Submissions & Other Event Lists: the delivery, under its customer's name.
        TestApp.OnUI(Sub() ClickMenu("btnReportEventList"))
        Dim sReport As String = PreviewAsPdf(Path.Combine(sSrc, "lists.pdf"))
        Assert.Equal(1, Occurrences(sReport, "(" & sCustomer & ") Tj"))
    End Sub

    ''' <summary>Catalog › Reports › Print Keyword List previews the catalog's keywords, a group and its keyword.</summary>
    <Fact()> Public Sub KeywordListReportShowsTheCatalogKeywords()
        Dim sGroup As String = "Birds" & Hex(Now.Ticks Mod &HFFFF)
        Dim sKeyword As String = "Waders" & Hex(Now.Ticks Mod &HFFFF)
        TestApp.OnUI(Sub()
                         DPDB.CreateKeyword(sGroup, "", False)
                         DPDB.CreateKeyword(sKeyword, sGroup, False)
                     End Sub)
        TestApp.OnUI(Sub() ClickMenu("btnReportKeywords"))
        Dim sReport As String = PreviewAsPdf(Path.Combine(TestApp.TestFolder("keyword-report"), "keywords.pdf"))
        Assert.Contains("(" & sGroup & ") Tj", sReport)
        Assert.Contains("(" & sKeyword & ") Tj", sReport)
    End Sub
End Class
End Namespace
