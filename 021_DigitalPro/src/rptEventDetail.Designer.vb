Partial Class rptEventDetail
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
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

	'Required by the Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Designer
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
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Size = New System.Drawing.Size(278, 21)
        Me.XrLabel5.Text = "XrLabel5"
        '
        'XrLabel12
        '
        Me.XrLabel12.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.XrLabel12.Location = New System.Drawing.Point(140, 33)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.ParentStyleUsing.UseBackColor = false
        Me.XrLabel12.Size = New System.Drawing.Size(98, 21)
        Me.XrLabel12.Text = "Date:"
        '
        'XrLabel8
        '
        Me.XrLabel8.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.XrLabel8.Location = New System.Drawing.Point(253, 33)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.ParentStyleUsing.UseBackColor = false
        Me.XrLabel8.Size = New System.Drawing.Size(107, 21)
        Me.XrLabel8.Text = "Type:"
        '
        'XrLabel10
        '
        Me.XrLabel10.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.XrLabel10.Location = New System.Drawing.Point(500, 33)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.ParentStyleUsing.UseBackColor = false
        Me.XrLabel10.Size = New System.Drawing.Size(245, 21)
        Me.XrLabel10.Text = "Description:"
        '
        'XrLabel9
        '
        Me.XrLabel9.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.XrLabel9.Location = New System.Drawing.Point(367, 33)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.ParentStyleUsing.UseBackColor = false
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
        Me.XrLabel11.ParentStyleUsing.UseBackColor = false
        Me.XrLabel11.ParentStyleUsing.UseFont = false
        Me.XrLabel11.Size = New System.Drawing.Size(85, 21)
        Me.XrLabel11.Text = "Type:"
        '
        'XrLabel2
        '
        Me.XrLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel2.Location = New System.Drawing.Point(127, 0)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.ParentStyleUsing.UseBackColor = false
        Me.XrLabel2.ParentStyleUsing.UseFont = false
        Me.XrLabel2.Size = New System.Drawing.Size(193, 21)
        Me.XrLabel2.Text = "Image:"
        '
        'XrLabel1
        '
        Me.XrLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel1.Location = New System.Drawing.Point(467, 0)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.ParentStyleUsing.UseBackColor = false
        Me.XrLabel1.ParentStyleUsing.UseFont = false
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

End Class
