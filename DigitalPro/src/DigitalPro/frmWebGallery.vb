' Web gallery settings are edited in this dialog. Eight strings are copied into text boxes when
' the form loads, and copied back only when OK is clicked, so closing any other way leaves the
' stored values untouched. Callers fill tWebOptions before showing the form and read it
' afterwards.
Namespace DigitalPro
Partial Friend Class frmWebGallery
    Inherits DevExpress.XtraEditors.XtraForm

    Public Structure WebGalleryOptions
        Dim sLTName As String
        Dim sTableNext As String
        Dim sTablePrev As String
        Dim sImageNext As String
        Dim sImagePrev As String
        Dim sTableOptions As String
        Dim sImageOptions As String
        Dim sStartPage As String
    End Structure

    ''' <summary>
    ''' This is a structure, so reading the field yields an independent copy. Later edits in the
    ''' dialog won't reach a copy taken earlier.
    ''' </summary>
    Friend tWebOptions As WebGalleryOptions = New WebGalleryOptions

    Private Sub frmWebGallery_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtLabelGallery.Text = tWebOptions.sLTName
        txtTableNext.Text = tWebOptions.sTableNext
        txtTablePrev.Text = tWebOptions.sTablePrev
        txtImageNext.Text = tWebOptions.sImageNext
        txtImagePrev.Text = tWebOptions.sImagePrev
        txtTableAttributes.Text = tWebOptions.sTableOptions
        txtImageAttributes.Text = tWebOptions.sImageOptions
        txtStartPage.Text = tWebOptions.sStartPage

    End Sub

    ''' <summary>
    ''' Text is stored as typed, without validation. An emptied box stores an empty string.
    ''' </summary>
    Private Sub btnOkay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOkay.Click

        tWebOptions.sLTName = txtLabelGallery.Text
        tWebOptions.sTableNext = txtTableNext.Text
        tWebOptions.sTablePrev = txtTablePrev.Text
        tWebOptions.sImageNext = txtImageNext.Text
        tWebOptions.sImagePrev = txtImagePrev.Text
        tWebOptions.sTableOptions = txtTableAttributes.Text
        tWebOptions.sImageOptions = txtImageAttributes.Text
        tWebOptions.sStartPage = txtStartPage.Text


    End Sub
End Class
End Namespace
