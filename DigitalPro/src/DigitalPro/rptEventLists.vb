' Defines a printable report listing event lists, bound to a DevExpress XPO collection of
' imageDB.EventList objects. The page header prints a fixed title, and each detail row prints a
' "Name:" label beside the list's EventListName. Other code can hand the report a different
' collection through SetCollection.
Option Explicit On 
Option Strict On

Namespace DigitalPro
Friend Class rptEventLists
    Inherits DevExpress.XtraReports.UI.XtraReport
    ''' <summary>
    ''' Registers the report with a designer container so that the container disposes it together
    ''' with its other components.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    'Overrides sub dispose is required by the Component Designer
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes designer-created components only on an explicit dispose, not during
        ' finalization, then lets the base report release its own resources.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Private WithEvents Detail As DevExpress.XtraReports.UI.DetailBand

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private WithEvents eListCollection As DevExpress.Xpo.XPCollection
    Private WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' Prints the EventListName property of each object in eListCollection, bound to the label's
    ''' Text in InitializeComponent.
    ''' </summary>
    Private WithEvents lblListName As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents grpEvent As DevExpress.XtraReports.UI.GroupHeaderBand
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand
        Me.lblListName = New DevExpress.XtraReports.UI.XRLabel
        Me.eListCollection = New DevExpress.Xpo.XPCollection
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand
        Me.grpEvent = New DevExpress.XtraReports.UI.GroupHeaderBand
        CType(Me.eListCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblListName, Me.XrLabel2})
        Me.Detail.Height = 60
        Me.Detail.Name = "Detail"
        '
        'lblListName
        '
        Me.lblListName.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.eListCollection, "EventListName", ""))
        Me.lblListName.Location = New System.Drawing.Point(153, 0)
        Me.lblListName.Name = "lblListName"
        Me.lblListName.Size = New System.Drawing.Size(171, 21)
        Me.lblListName.Text = "lblListName"
        '
        'eListCollection
        '
        Me.eListCollection.DisplayableProperties = "Oid;EventListName;EventListDescription;EventListDate;ImageCount;Status"
        Me.eListCollection.ObjectType = GetType(imageDB.EventList)
        '
        'XrLabel2
        '
        Me.XrLabel2.Location = New System.Drawing.Point(100, 0)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Size = New System.Drawing.Size(45, 21)
        Me.XrLabel2.Text = "Name:"
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1})
        Me.PageHeader.Height = 30
        Me.PageHeader.Name = "PageHeader"
        '
        'XrLabel1
        '
        Me.XrLabel1.Location = New System.Drawing.Point(100, 0)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Size = New System.Drawing.Size(378, 28)
        Me.XrLabel1.Text = "Submissions & Other Event Lists"
        '
        'PageFooter
        '
        Me.PageFooter.Height = 43
        Me.PageFooter.Name = "PageFooter"
        '
        'grpEvent
        '
        Me.grpEvent.Height = 32
        Me.grpEvent.Name = "grpEvent"
        '
        'rptEventLists
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.PageFooter, Me.grpEvent})
        Me.DataSource = Me.eListCollection
        CType(Me.eListCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' Only the field is reassigned here; the report's DataSource and the label binding are not set
    ''' again in this method.
    ''' </summary>
    Public Sub SetCollection(ByVal pCollection As DevExpress.Xpo.XPCollection)
        eListCollection = pCollection
    End Sub


End Class

End Namespace
