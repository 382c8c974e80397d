' A print dialog that loads print-template files, keeps the set of images to print, and sends that
' set through a contact-sheet builder to the DevExpress printing system for preview or printing.
' On load, initPrintTemplates fills PrintTemplateArray from *.prt files, and only entries with a
' Description are added to lstTemplates, so list indexes are used directly as array indexes.
' InitPrint and the scope radio buttons fill pPrintCollection and the visible image list.
' PrintImages reads the chosen template, checkboxes and color profile, builds the sheet into ps,
' and then shows preview or the print dialog.
#Region " Imports "

Imports System.ComponentModel
Imports DigitalPro.clImage

Imports System.Runtime.InteropServices
Imports DigitalPro.dpImaging

#End Region

Namespace DigitalPro
Partial Friend Class frmPrintDialog

#Region " Declarations "

    ''' <summary>
    ''' Images to print, keyed as the source collection keys them; values are read back as clImage.
    ''' Refilled by InitPrint and the scope handler, or replaced with a clone of all images at print
    ''' time.
    ''' </summary>
    Private pPrintCollection As New SortedList()
    Private bPTest As Boolean
    Private bAutoMargin As Boolean

    ''' <summary>
    ''' Template read by printPage when it draws titles and picks fonts.
    ''' </summary>
    Private pPrintTemplate As clContactSheet.PrintTemplate
    Private PrintTemplateArray() As clContactSheet.PrintTemplate
    ''' <summary>
    ''' Shared printing system: clContactSheet renders into it, and PrintImages then previews or
    ''' prints from it.
    ''' </summary>
    Private WithEvents ps As New DevExpress.XtraPrinting.PrintingSystem

    Private Const DP_PRINT_OPTIONS_IMAGE_NAME As Short = 0
    Private Const DP_PRINT_OPTIONS_IMAGE_DESCRIPTION As Short = 1
    Private Const DP_PRINT_OPTIONS_HEADER As Short = 2
    Private sDefaultPrinter As String

#End Region

#Region " Subs and Functions "

    Private Sub btnHelp_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "PrintingwithDigitalPro")
    End Sub

    Private Sub btnImageList_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnImageList.Click

        Dim i As Integer
        Dim sMessage As String = ""
        Dim sMsgFile As String

        ' Writes the titles in the dialog's image list to a temp text file, one per line, then
        ' opens that file with RunFile.
        sMsgFile = dpTempFile("txt", "")

        Dim fs As System.IO.FileStream = New System.IO.FileStream( _
           sMsgFile, System.IO.FileMode.Create)

        Dim oStream As System.IO.StreamWriter = New System.IO.StreamWriter(fs)
        For i = 0 To lstPrintImages.Items.Count - 1
            oStream.WriteLine(GetItemString(lstPrintImages, i))
            sMessage = sMessage & GetItemString(lstPrintImages, i) & Chr(13)
        Next
        oStream.Close()
        fs.Close()
        ' The error handler is set only after the file is written, so it covers RunFile alone, and
        ' a failure there ends the Sub silently.
        On Error GoTo Err_

        RunFile(sMsgFile, False, Nothing, AppWinStyle.NormalFocus)
        Exit Sub
Err_:

    End Sub

    Private Sub btnProperties_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnProperties.Click

    End Sub

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Me.Hide()
    End Sub

    Private Sub ctlPrintDialog_DlgHelp(ByVal DlgFrom As Integer, ByVal CtlID As Integer)

    End Sub

    Private Sub frmPrintDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim sLastPrinter As String
        Dim i As Integer

        Try

            ' Restores the saved window position; frmPrintDialog_Closing saves it again.
            LoadWindowPosition(Me, True)

            ' Must run before the loop below, which reads PrintTemplateArray. If the template
            ' folder is missing, the array is left unset, LBound throws, and the Catch logs the
            ' error and hides the form.
            initPrintTemplates()

            For i = LBound(PrintTemplateArray) To UBound(PrintTemplateArray)
                If Not PrintTemplateArray(i).Description Is Nothing Then
                    lstTemplates.Items.Add(PrintTemplateArray(i).Description)
                End If
            Next

            sLastPrinter = GetSetting(SPLicense.RegName, "Settings", "last_printer", "")

            ' Fills lstProfiles with profile names that PrintImages later combines with the color
            ' directory.
            iccLoadPrinterProfiles(lstProfiles)

        Catch ex As System.Exception
            dpEx(ex, "Print form load", True)
            Me.Hide()
            Exit Sub
        End Try

    End Sub

    Private Sub initPrintTemplates()
        ' Static, so the directory is located and checked only once per form class. While oDir is
        ' still Nothing, the existence check runs again on the next call.
        Static sTempPrintTemplateDir As String
        Static oDir As System.IO.DirectoryInfo

        If oDir Is Nothing Then
            sTempPrintTemplateDir = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "templates\print")
            If Not System.IO.Directory.Exists(sTempPrintTemplateDir) Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Unable to find Print template folder; " & sTempPrintTemplateDir)
                Exit Sub
            End If
            ' This handler is only set on the call that creates oDir. On later calls, errors from
            ' GetFiles or iniGet go to the caller.
            On Error GoTo Err_
            oDir = New System.IO.DirectoryInfo(sTempPrintTemplateDir)
        End If
        ' The array is rebuilt on every call. It always keeps one trailing slot that is never
        ' filled, and Load skips that slot because its Description is not set.
        ReDim PrintTemplateArray(0)
        For Each oFile As System.IO.FileInfo In oDir.GetFiles()
            With oFile

                Dim sFile As String = oFile.FullName
                ' Case-insensitive extension test: "a.PRT" is accepted and "a.prtx" is not.
                If LCase(Microsoft.VisualBasic.Right(sFile, 4)) = ".prt" Then

                    With PrintTemplateArray(UBound(PrintTemplateArray))
                        .Name_Renamed = iniGet(sFile, "Name", "(un-named)")
                        ' Each key falls back to the default shown. A file holding only Name=Foo
                        ' gives Description "Foo", a 2×2 grid, 0.2 spacing and margins of
                        ' 0.5/0.5/0.4. Val turns a non-numeric value into 0.
                        .Description = iniGet(sFile, "Description", .Name_Renamed)
                        .ImagesAcross = Val(iniGet(sFile, "ImagesAcross", "2"))
                        .ImagesDown = Val(iniGet(sFile, "ImagesDown", "2"))
                        .SpaceHorizontal = Val(iniGet(sFile, "SpaceHorizontal", ".2"))
                        .SpaceVertical = Val(iniGet(sFile, "SpaceVertical", ".2"))
                        .PortraitMode = iniGet(sFile, "PortraitMode", "False")
                        .TopMargin = Val(iniGet(sFile, "TopMargin", ".5"))
                        .BottomMargin = Val(iniGet(sFile, "BottomMargin", ".5"))
                        .SideMargin = Val(iniGet(sFile, "SideMargin", ".4"))
                        .PrintPageTitle = iniGet(sFile, "PrintPageTitle", "True")
                        .FontName = iniGet(sFile, "FontName", "Arial")
                        .FontSize = Val(iniGet(sFile, "FontSize", "10"))
                        .TitleFontSize = Val(iniGet(sFile, "TitleFontSize", "14"))
                        .PageTitle = iniGet(sFile, "PageTitle", "Images printed on #DATE# for #USER#.")
                        .PageFooter = iniGet(sFile, "PageFooter", "")
                    End With
                    ' Grows the array after each template, so n templates give n+1 slots.
                    ReDim Preserve PrintTemplateArray(UBound(PrintTemplateArray) + 1)
                End If

            End With
        Next

        Exit Sub

Err_:
        DevExpress.XtraEditors.XtraMessageBox.Show("Unable to find templates.  Error: " & Str(Err.Number) & ", " & Err.Description)
        Exit Sub

    End Sub

    Private Sub lstPrinters_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPrinters.SelectedIndexChanged

    End Sub

    Private Sub lstPrintImages_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPrintImages.SelectedIndexChanged
        Dim i As Integer

        ' Clears every selection as soon as one is made, so the list serves only as a display of
        ' what will print.
        For i = 0 To lstPrintImages.Items.Count - 1
            lstPrintImages.SetSelected(i, False)
        Next
    End Sub

    Private Sub lstTemplates_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstTemplates.SelectedIndexChanged
        Dim oPT As clContactSheet.PrintTemplate

        ' Forcing index 0 raises this handler again, and that second run handles the template.
        If lstTemplates.SelectedIndex = -1 Then lstTemplates.SelectedIndex = 0

        oPT = PrintTemplateArray(lstTemplates.SelectedIndex)

        ' Makes the header checkbox follow the template's own PrintPageTitle setting whenever the
        ' template changes.
        If oPT.PrintPageTitle Then
            chkPrintHeaderFooter.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkPrintHeaderFooter.CheckState = System.Windows.Forms.CheckState.Unchecked

        End If

        If oPT.PortraitMode Then
            Exit Sub

        End If
    End Sub


    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click

        PrintImages(True)

    End Sub

    Private Sub PrintImages(ByVal bPreview As Boolean)
        Dim bPrintPreview As Boolean = True

        Dim oPrint As clContactSheet
        Dim oDI As dpImaging.DisplayInfo = Nothing
        Dim sProfileFullPath As String
        Dim oPT As clContactSheet.PrintTemplate

        If lstTemplates.SelectedIndex = -1 Then
            If lstTemplates.Items.Count > 0 Then
                ' Setting the index fires lstTemplates_SelectedIndexChanged, which updates
                ' chkPrintHeaderFooter before it is read below.
                lstTemplates.SelectedIndex = 0
                oPT = PrintTemplateArray(lstTemplates.SelectedIndex)
            Else
                dpError("Unable to find any print templates!")
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Else
            If lstTemplates.Items.Count > 0 Then
                oPT = PrintTemplateArray(lstTemplates.SelectedIndex)
            Else
                dpError("Unable to find any print templates!")
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If


        ' These checkboxes only raise the template flags and never clear them. An unchecked box
        ' leaves the template's stored value.
        If chkPrintHeaderFooter.CheckState <> 0 Then
            oPT.bHeader = True
        End If

        If _chkPrintImageNames.CheckState <> 0 Then
            oPT.bImageNames = True
        End If

        If chkPrintImageDescription.CheckState <> 0 Then
            oPT.bImageDescription = True
        End If

        oDI.outputType = "Printer"

        ' Get selected profile name:
        If lstProfiles.SelectedIndex >= 0 Then
            ' The profile path is the color directory plus the selected list text. With nothing
            ' selected the path is empty, File.Exists returns False, and the output profile
            ' becomes "".
            sProfileFullPath = System.IO.Path.Combine(iccGetColorDirectory(), DP.GetItemString(lstProfiles, lstProfiles.SelectedIndex))
        Else
            sProfileFullPath = ""
        End If
        If System.IO.File.Exists(sProfileFullPath) Then
            oDI.outputProfile = sProfileFullPath
            dpLog("Set Output profile to: ", sProfileFullPath, True)
        Else
            oDI.outputProfile = ""
        End If

        ' Index 1 means all images. A fresh clone is taken here so the print reflects the current
        ' collection. Otherwise the set filled earlier by InitPrint or the scope handler is used
        ' as is.
        Select Case optPrintScope(1).Checked

            Case False
                ' Print only pSelected images (global var for this form) - done in function: optPrintScope_CheckedChanged
            Case True
                pPrintCollection = frmMain.pubImages.ImgCollection.Clone
        End Select

        oPrint = New clContactSheet(ps, pPrintCollection, ctlProgress)
        oPrint.PrintContactSheet(oPT, cPreview, oDI)
        ' Resets the progress bar that clContactSheet advanced while building the sheet.
        ctlProgress.EditValue = 0

        Try
            ' OKButton passes True for a modal preview; btnPrint passes False for the print
            ' dialog. Failures are logged without stopping the form.
            If bPreview = True Then
                ps.PreviewFormEx.ShowDialog(Me)
            Else
                ps.PrintDlg()
            End If
        Catch ex As System.Exception
            dpEx(ex, "failed to print proof sheet", False)
        End Try

    End Sub

    Private Sub optPrintScope_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPrintScope.CheckedChanged
        Dim oOption As System.Windows.Forms.RadioButton = CType(eventSender, System.Windows.Forms.RadioButton)
        Dim oP2 As clImage

        ' CheckedChanged fires for the button being unchecked too. Only the newly checked one
        ' acts.
        If oOption.Checked Then
            Select Case optPrintScope.GetIndex(oOption)
                Case 0
                    pPrintCollection.Clear()
                    frmMain.pubImages.GetSelected(pPrintCollection)
                Case 1
                    pPrintCollection.Clear()
                    pPrintCollection = frmMain.pubImages.ImgCollection.Clone
            End Select
            ' Rebuilds the visible list from the collection in its sorted key order.
            lstPrintImages.Items.Clear()
            Dim de As DictionaryEntry
            Dim myEnumerator As IDictionaryEnumerator = pPrintCollection.GetEnumerator
            While myEnumerator.MoveNext
                de = CType(myEnumerator.Current, DictionaryEntry)
                oP2 = de.Value
                lstPrintImages.Items.Add(oP2.sTitle)
            End While

            ' Str adds a leading space for positive numbers, so 3 images give "Print  3 images:".
            frmPrintImages.Text = "Print " & Str(pPrintCollection.Count) & " images:"
        End If
    End Sub

    ''' <summary>
    ''' Public entry that fills the print set from the current selection in frmMain.pubImages.
    ''' </summary>
    Public Sub InitPrint()
        Dim oPI As clImage

        pPrintCollection.Clear()
        frmMain.pubImages.GetSelected(pPrintCollection)
        dpLog("Got Selected images to Print", "", True)

        lstPrintImages.Items.Clear()

        For Each oPI In pPrintCollection.Values
            lstPrintImages.Items.Add(oPI.sTitle)
        Next
        dpLog("Added images to lst Box", "", True)

        On Error GoTo Err_

        ' Checking option 0 fires optPrintScope_CheckedChanged if it was not already checked, and
        ' that refills the collection and list a second time.
        optPrintScope(0).Checked = True
        optPrintScope(1).Checked = False


        Exit Sub

Err_:
        DevExpress.XtraEditors.XtraMessageBox.Show("Error setting Print Scope")
        ' Shows the message and carries on with the next statement, so the dialog still opens.
        Resume Next

    End Sub

    Private Function printUseLEAD() As Boolean

        printUseLEAD = True

    End Function
    ''' <summary>
    ''' A PrintPage-style handler that draws a single page in device pixels using pPrintTemplate's
    ''' fonts and title.
    ''' </summary>
    Private Sub printPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim ThisPageGraphics As System.Drawing.Graphics
        Dim actualXdelta As Integer
        Dim actualXres As Integer
        Dim myBrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim myPen As New System.Drawing.Pen(System.Drawing.Color.Black)

        ThisPageGraphics = e.Graphics
        ThisPageGraphics.PageUnit = System.Drawing.GraphicsUnit.Pixel


        DevExpress.XtraEditors.XtraMessageBox.Show("x is: " & e.PageSettings.PrinterResolution.X.ToString & " y is: " & e.PageSettings.PrinterResolution.Y.ToString)

        Dim fntTitle As System.Drawing.Font
        Dim pFont As System.Drawing.Font

        Try
            actualXres = e.PageSettings.PrinterResolution.X
            ' Resolution in hundredths, for example 600 dpi gives 6.
            actualXdelta = actualXres \ 100

            If pPrintTemplate.TitleFontSize > 0 Then

                ' Font sizes are the template's doubled, in points: a TitleFontSize of 14 gives
                ' 28. A size of 0 or less falls back to 28 for the title and 16 for body text.
                fntTitle = New System.Drawing.Font(pPrintTemplate.FontName, pPrintTemplate.TitleFontSize * 2, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
            Else

                fntTitle = New System.Drawing.Font(pPrintTemplate.FontName, 28, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
            End If
        Catch ex As System.Exception
            dpEx(ex, "Error setting title font.", True)
        End Try
        Try
            If pPrintTemplate.FontSize > 0 Then

                pFont = New System.Drawing.Font(pPrintTemplate.FontName, pPrintTemplate.FontSize * 2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)

            Else

                pFont = New System.Drawing.Font(pPrintTemplate.FontName, 16, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
            End If
        Catch ex As System.Exception
            dpEx(ex, "Error setting main printing font.", True)
        End Try
        If chkPrintHeaderFooter.CheckState = CheckState.Checked Then
            If pPrintTemplate.PageTitle <> "" Then
                Dim pageArea As System.Drawing.RectangleF
                ' The title is centered across the full page bounds, and a border is drawn around
                ' the same rectangle.
                pageArea = New System.Drawing.RectangleF(0, 0, e.PageSettings.Bounds.Width, e.PageSettings.Bounds.Height)

                Dim stringFormat As New System.Drawing.StringFormat()
                stringFormat.Alignment = StringAlignment.Center

                ThisPageGraphics.DrawString(pPrintTemplate.PageTitle, fntTitle, myBrush, pageArea, stringFormat)

                ThisPageGraphics.DrawRectangle(myPen, 0, 0, e.PageSettings.Bounds.Width, e.PageSettings.Bounds.Height)
            End If
        End If

        ThisPageGraphics.DrawString("Foo", fntTitle, myBrush, 0, 0)

        ' Marks this as the only page.
        e.HasMorePages = False

    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        PrintImages(False)

    End Sub

    ''' <summary>
    ''' Logs each page index as the printing system is about to paint it.
    ''' </summary>
    Private Sub ps_BeforePagePaint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PageEventArgs) Handles ps.BeforePagePaint
        dpLog("about to paint page #: " & e.Page.Index.ToString, "", False)

    End Sub

    Private Sub frmPrintDialog_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        SaveWindowPosition(Me)
    End Sub

#End Region
End Class
End Namespace
