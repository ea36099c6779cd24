' Defines a DevExpress report that lists event lists. It has a page header with a fixed title, a
' detail band pairing a "Name:" caption with lblListName, a group header and a footer.
' InitializeComponent binds the report's DataSource to an XPO collection of imageDB.EventList
' objects, and SetCollection lets a caller replace the eListCollection field.
Imports System.Drawing.Drawing2D.GraphicsPath
Imports System.Drawing

Friend Class rptEventLists
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Runs the parameterless constructor first, so the bands exist before the report joins the
    ''' container.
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

    End Sub

    'XtraReport overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit Dispose, not during
        ' finalization.
        If disposing Then
            If (Not (components) Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Private WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents eListCollection As DevExpress.Xpo.XPCollection
    Private WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents lblListName As DevExpress.XtraReports.UI.XRLabel
    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    Private WithEvents grpEvent As DevExpress.XtraReports.UI.GroupHeaderBand
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.lblListName = New DevExpress.XtraReports.UI.XRLabel()
        Me.eListCollection = New DevExpress.Xpo.XPCollection()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.grpEvent = New DevExpress.XtraReports.UI.GroupHeaderBand()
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
        Me.lblListName.Location = New System.Drawing.Point(153, 0)
        Me.lblListName.Name = "lblListName"
        Me.lblListName.Size = New System.Drawing.Size(171, 21)
        Me.lblListName.Text = "lblListName"
        '
        'eListCollection
        '
        Me.eListCollection.DisplayableProperties = "Oid;EventListName;EventListDescription;EventListDate;ImageCount;Status"
        Me.eListCollection.ObjectType = GetType(DigitalPro.imageDB.EventList)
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

    Public Sub SetCollection(ByVal pCollection As DevExpress.Xpo.XPCollection)
        Me.eListCollection = pCollection
    End Sub

End Class
