Imports DevExpress.XtraReports.UI
Imports DevExpress.Xpo

Namespace DigitalPro
''' <summary>
''' A landscape report that prints one detail band per item of a bound collection, with a thumbnail
''' on the left and title, date, caption and shooting data on the right. Header and footer text is
''' set once in init, and two BeforePrint handlers fill, row by row, the parts that data bindings do
''' not supply.
''' </summary>
Friend Class frmReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Fields are declared WithEvents so that the Handles clauses below can attach the BeforePrint
    ''' handlers to rPictureBox and rShootingData.
    ''' </summary>
    Private WithEvents rCopyright As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rCity As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rState As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rCode As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rTitle As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rNow As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rShootingData As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rImageTitle As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rDate As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rLogo As DevExpress.XtraReports.UI.XRPictureBox
    Private WithEvents rCaption As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrPanel1 As DevExpress.XtraReports.UI.XRPanel
    Private WithEvents XrPanel2 As DevExpress.XtraReports.UI.XRPanel
    Private WithEvents rPictureBox As DevExpress.XtraReports.UI.XRPictureBox
    Private WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Private WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Private WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents rAddress As DevExpress.XtraReports.UI.XRLabel
	 
    '	Required by the Designer
    '
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Only builds the layout. Call init before printing to supply the data source, bindings and
    ''' header text.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Components are released only on an explicit Dispose (disposing True). The base report is
    ''' disposed in both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '
    '	NOTE:	The following procedure is required by the Designer
    '	It can be modified using the Designer.  Do not modify it
    '	using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand
        Me.XrPanel2 = New DevExpress.XtraReports.UI.XRPanel
        Me.rPictureBox = New DevExpress.XtraReports.UI.XRPictureBox
        Me.XrPanel1 = New DevExpress.XtraReports.UI.XRPanel
        Me.rImageTitle = New DevExpress.XtraReports.UI.XRLabel
        Me.rDate = New DevExpress.XtraReports.UI.XRLabel
        Me.rShootingData = New DevExpress.XtraReports.UI.XRLabel
        Me.rCaption = New DevExpress.XtraReports.UI.XRLabel
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel
        Me.rCode = New DevExpress.XtraReports.UI.XRLabel
        Me.rState = New DevExpress.XtraReports.UI.XRLabel
        Me.rCity = New DevExpress.XtraReports.UI.XRLabel
        Me.rAddress = New DevExpress.XtraReports.UI.XRLabel
        Me.rLogo = New DevExpress.XtraReports.UI.XRPictureBox
        Me.rTitle = New DevExpress.XtraReports.UI.XRLabel
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand
        Me.rCopyright = New DevExpress.XtraReports.UI.XRLabel
        Me.rNow = New DevExpress.XtraReports.UI.XRLabel
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPanel2, Me.XrPanel1})
        Me.Detail.Height = 97
        Me.Detail.Name = "Detail"
        '
        'XrPanel2
        '
        Me.XrPanel2.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.rPictureBox})
        Me.XrPanel2.Location = New System.Drawing.Point(0, 0)
        Me.XrPanel2.Name = "XrPanel2"
        Me.XrPanel2.ParentStyleUsing.UseBorders = False
        Me.XrPanel2.Size = New System.Drawing.Size(120, 93)
        '
        'rPictureBox
        '
        Me.rPictureBox.BorderWidth = 0
        Me.rPictureBox.Location = New System.Drawing.Point(7, 7)
        Me.rPictureBox.Name = "rPictureBox"
        Me.rPictureBox.ParentStyleUsing.UseBorderWidth = False
        Me.rPictureBox.Size = New System.Drawing.Size(105, 77)
        '
        'XrPanel1
        '
        Me.XrPanel1.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.rImageTitle, Me.rDate, Me.rShootingData, Me.rCaption})
        Me.XrPanel1.Location = New System.Drawing.Point(120, 0)
        Me.XrPanel1.Name = "XrPanel1"
        Me.XrPanel1.ParentStyleUsing.UseBorders = False
        Me.XrPanel1.Size = New System.Drawing.Size(740, 93)
        '
        'rImageTitle
        '
        Me.rImageTitle.BorderWidth = 0
        Me.rImageTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rImageTitle.Location = New System.Drawing.Point(7, 7)
        Me.rImageTitle.Name = "rImageTitle"
        Me.rImageTitle.ParentStyleUsing.UseBorderWidth = False
        Me.rImageTitle.ParentStyleUsing.UseFont = False
        Me.rImageTitle.Size = New System.Drawing.Size(175, 28)
        Me.rImageTitle.Text = "rImageTitle"
        '
        'rDate
        '
        Me.rDate.BorderWidth = 0
        Me.rDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rDate.Location = New System.Drawing.Point(7, 33)
        Me.rDate.Name = "rDate"
        Me.rDate.ParentStyleUsing.UseBorderWidth = False
        Me.rDate.ParentStyleUsing.UseFont = False
        Me.rDate.Size = New System.Drawing.Size(172, 22)
        Me.rDate.Text = "rDate"
        '
        'rShootingData
        '
        Me.rShootingData.BorderWidth = 0
        Me.rShootingData.Location = New System.Drawing.Point(13, 60)
        Me.rShootingData.Name = "rShootingData"
        Me.rShootingData.ParentStyleUsing.UseBorderWidth = False
        Me.rShootingData.Size = New System.Drawing.Size(725, 21)
        '
        'rCaption
        '
        Me.rCaption.BorderWidth = 0
        Me.rCaption.Location = New System.Drawing.Point(187, 7)
        Me.rCaption.Name = "rCaption"
        Me.rCaption.ParentStyleUsing.UseBorderWidth = False
        Me.rCaption.Size = New System.Drawing.Size(550, 50)
        Me.rCaption.Text = "rCaption"
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.XrLabel2, Me.XrLabel1, Me.rCode, Me.rState, Me.rCity, Me.rAddress, Me.rLogo, Me.rTitle})
        Me.PageHeader.Height = 109
        Me.PageHeader.Name = "PageHeader"
        '
        'XrLabel3
        '
        Me.XrLabel3.Location = New System.Drawing.Point(133, 80)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.ParentStyleUsing.UseFont = False
        Me.XrLabel3.Size = New System.Drawing.Size(98, 21)
        Me.XrLabel3.Text = "Date & Time"
        '
        'XrLabel2
        '
        Me.XrLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel2.Location = New System.Drawing.Point(327, 60)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.ParentStyleUsing.UseFont = False
        Me.XrLabel2.Size = New System.Drawing.Size(98, 21)
        Me.XrLabel2.Text = "Caption:"
        '
        'XrLabel1
        '
        Me.XrLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel1.Location = New System.Drawing.Point(133, 60)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.ParentStyleUsing.UseFont = False
        Me.XrLabel1.Size = New System.Drawing.Size(98, 21)
        Me.XrLabel1.Text = "Image File:"
        '
        'rCode
        '
        Me.rCode.Location = New System.Drawing.Point(500, 33)
        Me.rCode.Name = "rCode"
        Me.rCode.Size = New System.Drawing.Size(75, 21)
        '
        'rState
        '
        Me.rState.Location = New System.Drawing.Point(460, 33)
        Me.rState.Name = "rState"
        Me.rState.Size = New System.Drawing.Size(35, 22)
        '
        'rCity
        '
        Me.rCity.Location = New System.Drawing.Point(347, 33)
        Me.rCity.Name = "rCity"
        Me.rCity.Size = New System.Drawing.Size(105, 21)
        '
        'rAddress
        '
        Me.rAddress.Location = New System.Drawing.Point(160, 33)
        Me.rAddress.Name = "rAddress"
        Me.rAddress.Size = New System.Drawing.Size(182, 21)
        '
        'rLogo
        '
        Me.rLogo.Location = New System.Drawing.Point(7, 7)
        Me.rLogo.Name = "rLogo"
        Me.rLogo.Size = New System.Drawing.Size(105, 98)
        '
        'rTitle
        '
        Me.rTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rTitle.Location = New System.Drawing.Point(127, 7)
        Me.rTitle.Name = "rTitle"
        Me.rTitle.ParentStyleUsing.UseFont = False
        Me.rTitle.Size = New System.Drawing.Size(612, 22)
        Me.rTitle.Text = "rTitle"
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.rCopyright, Me.rNow, Me.XrPageInfo1})
        Me.PageFooter.Height = 30
        Me.PageFooter.Name = "PageFooter"
        '
        'rCopyright
        '
        Me.rCopyright.Location = New System.Drawing.Point(126, 7)
        Me.rCopyright.Name = "rCopyright"
        Me.rCopyright.Size = New System.Drawing.Size(224, 21)
        Me.rCopyright.Text = "rCopyright"
        '
        'rNow
        '
        Me.rNow.Location = New System.Drawing.Point(727, 7)
        Me.rNow.Name = "rNow"
        Me.rNow.Size = New System.Drawing.Size(147, 21)
        Me.rNow.Text = "rNow"
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.Location = New System.Drawing.Point(373, 7)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Size = New System.Drawing.Size(98, 21)
        '
        'frmReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.PageFooter})
        Me.Landscape = True
        Me.Margins = New System.Drawing.Printing.Margins(118, 100, 109, 30)
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub 'InitializeComponent

    ''' <summary>
    ''' Adding to the container lets it dispose the report with its other components.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's parameterless constructor, so the layout is built before
        ' the report is added to the container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub

    ''' <summary>
    ''' A single workspace is created with the report and reused for every thumbnail, so thumbnails
    ''' are produced one row at a time.
    ''' </summary>
    Dim tmpBox As New dpWorkspace
    ''' <summary>
    ''' Keeps the collection passed to init. The same object becomes the report's DataSource.
    ''' </summary>
    Dim tCollection As XPCollection

    ''' <summary>
    ''' Each call adds new bindings to the three labels rather than replacing existing ones. Header
    ''' and footer text is overwritten on each call.
    ''' </summary>
    Public Sub init(ByVal images As XPCollection, ByVal sTitle As String)

        Landscape = True

        tCollection = images
        ' With a collection as DataSource, the detail band repeats once per item.
        ' GetCurrentColumnValue and GetCurrentRow in the handlers below read that current item.
        Me.DataSource = tCollection

        ' These paths are resolved on each item of images, so the items must expose IPTC.Caption,
        ' FileTitle and CaptureDate.
        rCaption.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "IPTC.Caption"))
        rImageTitle.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "FileTitle"))
        rDate.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CaptureDate"))

        ' sTitle goes straight into the header. No binding is involved, so it is the same on every
        ' page.
        rTitle.Text = sTitle
        rCopyright.Text = "Images Copyright: " & DP.SPLicense.UserName
        ' The print date is fixed when init runs, not when the pages are rendered.
        rNow.Text = "Printed: " & Now.ToShortDateString

        ' The logo path comes from user settings; if the file is missing or not set, the header
        ' prints without a logo.
        If System.IO.File.Exists(GetSetting(DP.SPLicense.RegName, "UserInfo", "Logo", "")) = True Then
            ' A Bitmap built from a file path keeps that file locked while the bitmap lives.
            rLogo.Image = New Bitmap(GetSetting(DP.SPLicense.RegName, "UserInfo", "Logo", ""))
        End If

    End Sub

    Private Sub rPictureBox_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles rPictureBox.BeforePrint
        Static resizeCmd As New Atalasoft.Imaging.ImageProcessing.ResampleCommand(New Size(rPictureBox.Width, rPictureBox.Height), Atalasoft.Imaging.ImageProcessing.ResampleMethod.BiCubic)
        Dim sSource As String
        ' Each item must also expose FullPath, since the thumbnail is located from this value
        ' rather than from a binding.
        sSource = Me.GetCurrentColumnValue("FullPath")
        ' The control is reused for every row, so the failing branch must still set a blank image;
        ' otherwise the previous row's thumbnail would print again.
        If dpImaging.PreviewOkay(sSource, Nothing) Then
            ' tmpBox is one workspace shared by all rows; each row replaces its image before
            ' fitting it to the box.
            tmpBox.Image = New Atalasoft.Imaging.AtalaImage(dpImaging.PreviewPath(sSource))
            ' Scales the workspace image to the picture box's current width and height, so later
            ' changes to the box size in the layout carry through here.
            dpImaging.BitmapSizeToFit(tmpBox, rPictureBox.Width, rPictureBox.Height, False, True, dpImaging.imageType.dp_image_half, "")
            'size of image
            rPictureBox.Image = tmpBox.Image.ToBitmap
        Else
            ' The AtalaImage is disposed at End Using, after ToBitmap has produced the Bitmap
            ' given to the box.
            Using blankImage As New Atalasoft.Imaging.AtalaImage(100, 100, Atalasoft.Imaging.PixelFormat.Pixel24bppBgr, Color.Transparent)
                rPictureBox.Image = blankImage.ToBitmap
            End Using
        End If

    End Sub

    Private Sub rShootingData_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles rShootingData.BeforePrint
        ' Rows must be imageDB.ImageMetaData, because the current row is assigned to this typed
        ' variable.
        Dim iData As imageDB.ImageMetaData

        ' Nothing when there is no current row, in which case the shooting data label keeps its
        ' previous text.
        iData = Me.GetCurrentRow

        If iData Is Nothing = False Then
            Dim bError As Boolean = False
            ' The label text comes entirely from exifShowInfo for the current record. bError is
            ' initialised to False before the call.
            Dim sCode As String = exifCode.exifShowInfo(iData, bError)
            rShootingData.Text = sCode
        End If

    End Sub

End Class
End Namespace
