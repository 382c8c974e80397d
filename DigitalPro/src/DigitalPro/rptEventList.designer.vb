Imports DevExpress.XtraReports.UI

Namespace DigitalPro
Partial Class rptEventList
    Inherits DevExpress.XtraReports.UI.XtraReport
    Private WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents lblEventType As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents lblEventDate As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents lblEventDescription As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrPageInfo2 As DevExpress.XtraReports.UI.XRPageInfo
    Private WithEvents lblCustomerName As DevExpress.XtraReports.UI.XRLabel

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()

        'Requis pour la prise en charge du Concepteur Windows Forms
        Container.Add(Me)

    End Sub

    Public Sub New()

        'Cet appel est requis par le Concepteur Windows Forms.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call


    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Private WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Private WithEvents Detail As DevExpress.XtraReports.UI.DetailBand

    Private WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Private WithEvents GroupHeader0 As DevExpress.XtraReports.UI.GroupHeaderBand
    Private WithEvents lblHeader As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents lblImageName As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents xCollection As DevExpress.Xpo.XPCollection
    Private WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents lblEventName As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Private WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand
        Me.lblCustomerName = New DevExpress.XtraReports.UI.XRLabel
        Me.lblEventDescription = New DevExpress.XtraReports.UI.XRLabel
        Me.xCollection = New DevExpress.Xpo.XPCollection
        Me.lblEventType = New DevExpress.XtraReports.UI.XRLabel
        Me.lblEventDate = New DevExpress.XtraReports.UI.XRLabel
        Me.lblEventName = New DevExpress.XtraReports.UI.XRLabel
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel
        Me.lblHeader = New DevExpress.XtraReports.UI.XRLabel
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand
        Me.XrPageInfo2 = New DevExpress.XtraReports.UI.XRPageInfo
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo
        Me.GroupHeader0 = New DevExpress.XtraReports.UI.GroupHeaderBand
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel
        Me.lblImageName = New DevExpress.XtraReports.UI.XRLabel
        CType(Me.xCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblCustomerName, Me.lblEventDescription, Me.lblEventType, Me.lblEventDate, Me.lblEventName})
        Me.Detail.Height = 21
        Me.Detail.Name = "Detail"
        '
        'lblCustomerName
        '
        Me.lblCustomerName.Location = New System.Drawing.Point(340, 0)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(115, 21)
        Me.lblCustomerName.Text = "CustomerName"
        '
        'lblEventDescription
        '
        Me.lblEventDescription.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.xCollection, "EventDescription", ""))
        Me.lblEventDescription.Location = New System.Drawing.Point(460, 0)
        Me.lblEventDescription.Name = "lblEventDescription"
        Me.lblEventDescription.Size = New System.Drawing.Size(191, 21)
        Me.lblEventDescription.Text = "lblEventDescription"
        '
        'xCollection
        '
        Me.xCollection.BindingBehavior = DevExpress.Xpo.CollectionBindingBehavior.AllowNone
        Me.xCollection.ObjectType = GetType(DigitalPro.imageDB.DPEvent)
        '
        'lblEventType
        '
        Me.lblEventType.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.xCollection, "EventType", ""))
        Me.lblEventType.Location = New System.Drawing.Point(260, 0)
        Me.lblEventType.Name = "lblEventType"
        Me.lblEventType.Size = New System.Drawing.Size(72, 21)
        Me.lblEventType.Text = "lblEventType"
        '
        'lblEventDate
        '
        Me.lblEventDate.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.xCollection, "EventDate", ""))
        Me.lblEventDate.Location = New System.Drawing.Point(7, 0)
        Me.lblEventDate.Name = "lblEventDate"
        Me.lblEventDate.Size = New System.Drawing.Size(98, 21)
        Me.lblEventDate.Text = "lblEventDate"
        '
        'lblEventName
        '
        Me.lblEventName.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.xCollection, "EventName", ""))
        Me.lblEventName.Location = New System.Drawing.Point(120, 0)
        Me.lblEventName.Name = "lblEventName"
        Me.lblEventName.Size = New System.Drawing.Size(118, 21)
        Me.lblEventName.Text = "lblEventName"
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.XrLabel12, Me.XrLabel9, Me.XrLabel8, Me.XrLabel10, Me.lblHeader})
        Me.PageHeader.Height = 51
        Me.PageHeader.Name = "PageHeader"
        '
        'XrLabel3
        '
        Me.XrLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel3.Location = New System.Drawing.Point(340, 33)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.ParentStyleUsing.UseBackColor = False
        Me.XrLabel3.ParentStyleUsing.UseFont = False
        Me.XrLabel3.Size = New System.Drawing.Size(116, 21)
        Me.XrLabel3.Text = "Customer:"
        '
        'XrLabel12
        '
        Me.XrLabel12.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel12.Location = New System.Drawing.Point(7, 33)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.ParentStyleUsing.UseBackColor = False
        Me.XrLabel12.ParentStyleUsing.UseFont = False
        Me.XrLabel12.Size = New System.Drawing.Size(98, 21)
        Me.XrLabel12.Text = "Date:"
        '
        'XrLabel9
        '
        Me.XrLabel9.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel9.Location = New System.Drawing.Point(120, 33)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.ParentStyleUsing.UseBackColor = False
        Me.XrLabel9.ParentStyleUsing.UseFont = False
        Me.XrLabel9.Size = New System.Drawing.Size(79, 21)
        Me.XrLabel9.Text = "Event:"
        '
        'XrLabel8
        '
        Me.XrLabel8.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel8.Location = New System.Drawing.Point(267, 33)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.ParentStyleUsing.UseBackColor = False
        Me.XrLabel8.ParentStyleUsing.UseFont = False
        Me.XrLabel8.Size = New System.Drawing.Size(52, 21)
        Me.XrLabel8.Text = "Type:"
        '
        'XrLabel10
        '
        Me.XrLabel10.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel10.Location = New System.Drawing.Point(460, 33)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.ParentStyleUsing.UseBackColor = False
        Me.XrLabel10.ParentStyleUsing.UseFont = False
        Me.XrLabel10.Size = New System.Drawing.Size(191, 21)
        Me.XrLabel10.Text = "Description:"
        '
        'lblHeader
        '
        Me.lblHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.ParentStyleUsing.UseFont = False
        Me.lblHeader.Size = New System.Drawing.Size(637, 21)
        Me.lblHeader.Text = "Image Event Report"
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPageInfo2, Me.XrLabel2, Me.XrPageInfo1})
        Me.PageFooter.Height = 30
        Me.PageFooter.Name = "PageFooter"
        '
        'XrPageInfo2
        '
        Me.XrPageInfo2.Location = New System.Drawing.Point(467, 0)
        Me.XrPageInfo2.Name = "XrPageInfo2"
        Me.XrPageInfo2.PageInfo = DevExpress.XtraPrinting.PageInfo.DateTime
        Me.XrPageInfo2.Size = New System.Drawing.Size(184, 21)
        '
        'XrLabel2
        '
        Me.XrLabel2.Location = New System.Drawing.Point(100, 0)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Size = New System.Drawing.Size(45, 21)
        Me.XrLabel2.Text = "Page"
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.Location = New System.Drawing.Point(153, 0)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Size = New System.Drawing.Size(84, 21)
        '
        'GroupHeader0
        '
        Me.GroupHeader0.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.XrLabel1, Me.XrLabel7, Me.lblImageName})
        Me.GroupHeader0.Height = 26
        Me.GroupHeader0.Name = "GroupHeader0"
        '
        'XrLine1
        '
        Me.XrLine1.LineWidth = 2
        Me.XrLine1.Location = New System.Drawing.Point(7, 0)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.Size = New System.Drawing.Size(742, 8)
        '
        'XrLabel1
        '
        Me.XrLabel1.Location = New System.Drawing.Point(413, 7)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Size = New System.Drawing.Size(198, 14)
        '
        'XrLabel7
        '
        Me.XrLabel7.Location = New System.Drawing.Point(13, 7)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Size = New System.Drawing.Size(56, 14)
        Me.XrLabel7.Text = "Image:"
        '
        'lblImageName
        '
        Me.lblImageName.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.xCollection, "ImageUsed.OID", ""))
        Me.lblImageName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImageName.Location = New System.Drawing.Point(73, 7)
        Me.lblImageName.Name = "lblImageName"
        Me.lblImageName.ParentStyleUsing.UseFont = False
        Me.lblImageName.Size = New System.Drawing.Size(328, 14)
        Me.lblImageName.Text = "lblImageName"
        '
        'rptEventList
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.PageFooter, Me.GroupHeader0})
        Me.DataSource = Me.xCollection
        CType(Me.xCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
End Namespace
