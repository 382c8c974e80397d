Imports System.ComponentModel
Imports System.Drawing.Printing
Namespace DigitalPro
''' <summary>
''' Lists DPEvent rows from xCollection, one detail row per event, under column headings in
''' GroupHeader0.
''' </summary>
Friend Class rptEventDetail
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Lets a designer container own the report, so disposing the container also disposes the
    ''' report.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's own parameterless constructor, so the layout is built
        ' before the report joins the container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    ''' <summary>
    ''' Builds the bands and sets DataSource to xCollection, which lists DPEvent objects until
    ''' SetCollection replaces it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit Dispose (disposing True), before
        ' the base report releases its own bands and controls.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


    ''' <summary>
    ''' Only lblImageName, XrLabel6 and XrLabel5 are placed in Detail, and XrLabel2, XrLabel11 and
    ''' XrLabel1 in GroupHeader0. Their x positions (about 127, 347 and 467) line up each heading
    ''' over its column.
    ''' </summary>
    Private WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' Its displayable properties include ImageUsed.OID, which lblImageName_BeforePrint reads for
    ''' each row.
    ''' </summary>
    Private WithEvents xCollection As DevExpress.Xpo.XPCollection
    Private WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Private WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents GroupHeader0 As DevExpress.XtraReports.UI.GroupHeaderBand
    Private WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents lblImageName As DevExpress.XtraReports.UI.XRLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand
        Me.lblImageName = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel
        Me.xCollection = New DevExpress.Xpo.XPCollection
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel
        Me.GroupHeader0 = New DevExpress.XtraReports.UI.GroupHeaderBand
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel
        CType(Me.xCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblImageName, Me.XrLabel6, Me.XrLabel5})
        Me.Detail.Height = 21
        Me.Detail.Name = "Detail"
        '
        'lblImageName
        '
        Me.lblImageName.Location = New System.Drawing.Point(126, 0)
        Me.lblImageName.Name = "lblImageName"
        Me.lblImageName.Size = New System.Drawing.Size(196, 21)
        Me.lblImageName.Text = "lblImageName"
        '
        'XrLabel6
        '
        Me.XrLabel6.Location = New System.Drawing.Point(347, 0)
        Me.XrLabel6.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "EventType"))
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Size = New System.Drawing.Size(88, 21)
        Me.XrLabel6.Text = "XrLabel6"
        '
        'xCollection
        '
        Me.xCollection.DisplayableProperties = "EventName;EventType;EventDescription;EventDate;ImageUsed.OID"
        Me.xCollection.ObjectType = GetType(DigitalPro.imageDB.DPEvent)
        '
        'XrLabel5
        '
        Me.XrLabel5.Location = New System.Drawing.Point(467, 0)
        Me.XrLabel5.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "EventDescription"))
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Size = New System.Drawing.Size(278, 21)
        Me.XrLabel5.Text = "XrLabel5"
        '
        'XrLabel12
        '
        Me.XrLabel12.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.XrLabel12.Location = New System.Drawing.Point(140, 33)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.ParentStyleUsing.UseBackColor = False
        Me.XrLabel12.Size = New System.Drawing.Size(98, 21)
        Me.XrLabel12.Text = "Date:"
        '
        'XrLabel8
        '
        Me.XrLabel8.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.XrLabel8.Location = New System.Drawing.Point(253, 33)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.ParentStyleUsing.UseBackColor = False
        Me.XrLabel8.Size = New System.Drawing.Size(107, 21)
        Me.XrLabel8.Text = "Type:"
        '
        'XrLabel10
        '
        Me.XrLabel10.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.XrLabel10.Location = New System.Drawing.Point(500, 33)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.ParentStyleUsing.UseBackColor = False
        Me.XrLabel10.Size = New System.Drawing.Size(245, 21)
        Me.XrLabel10.Text = "Description:"
        '
        'XrLabel9
        '
        Me.XrLabel9.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.XrLabel9.Location = New System.Drawing.Point(367, 33)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.ParentStyleUsing.UseBackColor = False
        Me.XrLabel9.Size = New System.Drawing.Size(129, 21)
        Me.XrLabel9.Text = "Event:"
        '
        'XrLine1
        '
        Me.XrLine1.Location = New System.Drawing.Point(105, 0)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.Size = New System.Drawing.Size(644, 7)
        '
        'XrLabel7
        '
        Me.XrLabel7.Location = New System.Drawing.Point(100, 7)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Size = New System.Drawing.Size(58, 22)
        Me.XrLabel7.Text = "Image:"
        '
        'GroupHeader0
        '
        Me.GroupHeader0.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel11, Me.XrLabel2, Me.XrLabel1})
        Me.GroupHeader0.Height = 24
        Me.GroupHeader0.Name = "GroupHeader0"
        '
        'XrLabel11
        '
        Me.XrLabel11.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel11.Location = New System.Drawing.Point(347, 0)
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.ParentStyleUsing.UseBackColor = False
        Me.XrLabel11.ParentStyleUsing.UseFont = False
        Me.XrLabel11.Size = New System.Drawing.Size(85, 21)
        Me.XrLabel11.Text = "Type:"
        '
        'XrLabel2
        '
        Me.XrLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel2.Location = New System.Drawing.Point(127, 0)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.ParentStyleUsing.UseBackColor = False
        Me.XrLabel2.ParentStyleUsing.UseFont = False
        Me.XrLabel2.Size = New System.Drawing.Size(193, 21)
        Me.XrLabel2.Text = "Image:"
        '
        'XrLabel1
        '
        Me.XrLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel1.Location = New System.Drawing.Point(467, 0)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.ParentStyleUsing.UseBackColor = False
        Me.XrLabel1.ParentStyleUsing.UseFont = False
        Me.XrLabel1.Size = New System.Drawing.Size(278, 21)
        Me.XrLabel1.Text = "Description:"
        '
        'rptEventDetail
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.GroupHeader0})
        Me.DataSource = Me.xCollection
        CType(Me.xCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    ''' <summary>
    ''' Sets both the field and DataSource so the report prints the caller's events. Call it before
    ''' the document is created, because the rows are read at that point.
    ''' </summary>
    Friend Sub SetCollection(ByVal tCollection As DevExpress.Xpo.XPCollection)
        xCollection = tCollection
        Me.DataSource = tCollection
    End Sub


    Private Sub lblFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        CType(sender, DevExpress.XtraReports.UI.XRLabel).Text = "Event report for: " + DP.SPLicense.UserName + _
            " on: " + Now().ToShortDateString
    End Sub

    ''' <summary>
    ''' lblImageName has no data binding, so this handler fills it for each detail row. For example,
    ''' an ImageUsed.OID of 42 is looked up as ImageMetaData key 42, and that image's FileTitle is
    ''' shown.
    ''' </summary>
    Private Sub lblImageName_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblImageName.BeforePrint
        Dim tLabel As DevExpress.XtraReports.UI.XRLabel
        tLabel = CType(sender, DevExpress.XtraReports.UI.XRLabel)
        Dim tImgOID As Integer
        Dim tImg As imageDB.ImageMetaData = Nothing
        ' Cleared first so that a failed lookup leaves the cell empty instead of keeping the
        ' previous row's title.
        tLabel.Text = String.Empty
        ' If the column value is Nothing, Convert.ToInt32 gives 0, and the lookup runs with key 0.
        Try
            ' The column name must match the path listed in xCollection.DisplayableProperties.
            tImgOID = Convert.ToInt32(GetCurrentColumnValue("ImageUsed.OID"))
            ' GetObjectByKey can return Nothing for an unknown OID; reading FileTitle then throws
            ' and lands in the catch below.
            tImg = CType(DP.DPDB.dbSession.GetObjectByKey(GetType(imageDB.ImageMetaData), tImgOID), _
                imageDB.ImageMetaData)
            tLabel.Text = tImg.FileTitle
        Catch ex As Exception
            DP.dpEx(ex, "Failed to find image name for event list report", False)
            ' tImg is set only if the lookup returned an object; otherwise the label stays
            ' blank.
            If tImg IsNot Nothing Then tLabel.Text = tImg.FileTitle

        End Try
    End Sub

End Class
End Namespace
