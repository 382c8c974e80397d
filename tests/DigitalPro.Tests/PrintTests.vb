Imports System.Text.RegularExpressions

Namespace DigitalPro
''' <summary>
''' File › Print Proof Sheets (frmPrintDialog, clContactSheet): the preview of a folder's
''' proof sheet and printing it.
''' </summary>
<Collection("Program")> Public Class PrintTests

    ''' <summary>Square images (five by default) in five colours, shown in the light table and all selected.</summary>
    Private Shared Function ShowSampleFolder(ByVal sName As String, Optional ByVal iCount As Integer = 5) As String
        Dim sSrc As String = TestApp.TestFolder(sName)
        Dim colours() As Color = {Color.Red, Color.Lime, Color.Blue, Color.Yellow, Color.Magenta}
        For i As Integer = 0 To iCount - 1
            Samples.MakeJpeg(Path.Combine(sSrc, "proof" & (i + 1) & ".jpg"), 300, 300, colours(i Mod 5), New Date(2026, 5, 1, 8, i, 0))
        Next
        ShowAndSelectAll(sSrc)
        Return sSrc
    End Function

    ''' <summary>
    ''' File › Print Proof Sheets on 20 selected images, the shipped 4 x 5 template, file names on:
    ''' the preview (read back through its PDF export) is one page holding the 20 thumbnails in the
    ''' template's grid and each name under its image, the last row's too.
    ''' </summary>
    <Fact()> Public Sub ProofSheetPreviewLaysOutThumbnailsAndCaptionsAsTheTemplateSays()
        Dim sSrc As String = ShowSampleFolder("proof", 20)
        TestApp.OnUI(Sub() ClickMenu("btnPrintProofSheets"))
        Dim f As frmPrintDialog = EventTests.WaitForm(Of frmPrintDialog)()
        TestApp.OnUI(Sub()
                         Assert.Equal(20, f.lstPrintImages.Items.Count)
                         Assert.Equal("Proof sheet, 4 x 5 images, portrait", f.lstTemplates.Items(0))
                         f.lstTemplates.SelectedIndex = 0
                         f.chkPrintImageNames.Checked = True
                     End Sub)
        Post(Sub() f.OKButton.PerformClick())
        Dim sPdf As String = EventTests.PreviewAsPdf(Path.Combine(sSrc, "proof.pdf"))
        TestApp.OnUI(Sub()
                         f.CancelButton_Renamed.PerformClick()
                         fMain.Activate()
                     End Sub)

        ' One portrait letter page. The template: 4 across, 0.2 in apart, inside its 0.4 in side
        ' margins of the 8.5 in page, so each cell is (7.7 - 4 * 0.2) / 4 = 1.725 in wide; five
        ' rows to the page make a cell less tall than that, so the square images take the cell's
        ' height and are centred in its width. In points (72 an inch), y upwards.
        Assert.Contains("/MediaBox [0 0 612 792]", sPdf)
        Assert.Contains("/Count 1 ", sPdf)
        Dim images As New List(Of RectangleF)
        For Each m As Match In Regex.Matches(sPdf, "q (\S+) 0 0 (\S+) (\S+) (\S+) cm /Im\d+ Do Q")
            images.Add(New RectangleF(Num(m, 3), Num(m, 4), Num(m, 1), Num(m, 2)))
        Next
        Assert.Equal(20, images.Count)
        ' The thumbnails are drawn as they load: put them in reading order.
        images.Sort(Function(a, b) If(a.Y = b.Y, a.X.CompareTo(b.X), b.Y.CompareTo(a.Y)))
        For i As Integer = 0 To 19
            Assert.InRange(images(i).Width, 117.5F, 118.5F)
            Assert.Equal(images(i).Width, images(i).Height)
            ' Reading order: four to a row, the fifth starts the second row.
            Dim fCentre As Single = 28.8F + 62.1F + (i Mod 4) * 138.6F
            Assert.InRange(images(i).X + images(i).Width / 2, fCentre - 1, fCentre + 1)
            Assert.Equal(images((i \ 4) * 4).Y, images(i).Y)
        Next
        ' Rows are a cell plus the 0.2 in spacing apart; the fifth row stays on the page.
        Assert.InRange(images(0).Y - images(4).Y, images(0).Height + 14.3F, images(0).Height + 36.0F)
        Assert.True(images(16).Y > 36.0F)

        ' Each file name is printed once, centred under its own image (in the light table's order, by name).
        Dim names() As String = Enumerable.Range(1, 20).Select(Function(n) "proof" & n).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray()
        For i As Integer = 0 To 19
            Dim ms As MatchCollection = Regex.Matches(sPdf, "q (\S+) (\S+) (\S+) (\S+) re W n [^\n]*?Td \(" & names(i) & "\.jpg\) Tj")
            Assert.Equal(1, ms.Count)
            Dim box As New RectangleF(Num(ms(0), 1), Num(ms(0), 2), Num(ms(0), 3), Num(ms(0), 4))
            Assert.InRange(box.Bottom, images(i).Y - 12.0F, images(i).Y + 0.5F)
            Assert.InRange(box.X, images(i).X, images(i).X + images(i).Width / 2)
            ' The caption's box reaches to its cell's right edge.
            Assert.InRange(box.Right, images(i).X + images(i).Width / 2, 28.8F + 124.2F + (i Mod 4) * 138.6F + 1)
        Next

        ' The title is printed whole, in the template's 14 points, across the page.
        Dim title As Match = Regex.Match(sPdf, "q (\S+) \S+ (\S+) \S+ re W n [^\n]*?/F2 (\S+) Tf [^\n]*?Td \(Images printed on [^\n]+ for [^\n]+\.\) Tj")
        Assert.True(title.Success, "no title")
        Assert.Equal(14.0F, Num(title, 3))
        Assert.InRange(Num(title, 1), 0.0F, 612.0F - Num(title, 2))
        ' The footer gives the page's number.
        Assert.Contains("(Page 1 of 1, 20 images) Tj", sPdf)
    End Sub

    Private Shared Function Num(ByVal m As Match, ByVal i As Integer) As Single
        Return Single.Parse(m.Groups(i).Value, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The folder's images, Print, then "Print to file" in the print dialog and a file name: the
    ''' proof sheet's page is written to the file (PostScript, as Mono prints). Mono prints only
    ''' where a printer is installed (CUPS), also to a file.
    ''' </summary>
    <Fact()> Public Sub PrintingToAFileWritesTheProofSheetPage()
        Dim sSrc As String = ShowSampleFolder("proofprint")
        TestApp.OnUI(Sub() ClickMenu("btnEditClearSelection"))
        TestApp.OnUI(Sub() ClickMenu("btnPrintProofSheets"))
        Dim f As frmPrintDialog = EventTests.WaitForm(Of frmPrintDialog)()
        ' Nothing is selected; the folder's images are chosen in the dialog.
        TestApp.OnUI(Sub()
                         Assert.Equal(0, f.lstPrintImages.Items.Count)
                         f._optPrintScope_1.Checked = True
                         Assert.Equal(5, f.lstPrintImages.Items.Count)
                         f.chkPrintImageNames.Checked = True
                     End Sub)
        Post(Sub() f.btnPrint.PerformClick())
        Dim dlg As Form = EventTests.WaitForm(Of Form)("Print")
        TestApp.OnUI(Sub()
                         Dim all As New List(Of Control)
                         Descendants(dlg, all)
                         For Each c As Control In all
                             If TypeOf c Is CheckBox AndAlso c.Text.Replace("&", "") = "Print to file" Then DirectCast(c, CheckBox).Checked = True
                         Next
                         For Each c As Control In all
                             If TypeOf c Is Button AndAlso c.Text = "OK" Then DirectCast(c, Button).PerformClick()
                         Next
                     End Sub)
        Dim sPs As String = Path.Combine(sSrc, "proof.ps")
        EventTests.AnswerSaveAs(sPs)
        TestApp.Settle(1000)
        TestApp.OnUI(Sub()
                         f.CancelButton_Renamed.PerformClick()
                         fMain.Activate()
                     End Sub)
        Assert.True(File.Exists(sPs), "No file printed (is a CUPS printer installed?)")
        Dim sText As String = System.Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(sPs))
        Assert.StartsWith("%!PS", sText)
        Assert.Contains("%%Pages: 1" & vbLf, sText)
        Assert.Equal(1, EventTests.Occurrences(sText, "%%Page: "))
        ' The five thumbnails are drawn on it. Its text (the strings shown between BT and ET, split
        ' where the glyphs are kerned) holds each image's name and the footer.
        Assert.Equal(5, EventTests.Occurrences(sText, vbLf & "cairo_image" & vbLf))
        Dim sShown As String = ""
        For Each bt As Match In Regex.Matches(sText, "\nBT\n.*?\nET\n", RegexOptions.Singleline)
            For Each m As Match In Regex.Matches(bt.Value, "\(((?:\\.|[^\\)])*)\)", RegexOptions.Singleline)
                sShown &= Regex.Replace(m.Groups(1).Value, "\\\n|\\(.)", "$1")
            Next
        Next
        For i As Integer = 1 To 5
            Assert.Contains("proof" & i & ".jpg", sShown)
        Next
        Assert.Contains(", 5 images", sShown)
    End Sub
End Class
End Namespace
