Friend Class frmReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Adding the report to the container lets the container dispose it.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' MyClass.New calls this class's own parameterless constructor, so InitializeComponent has
        ' run before the report is added to the container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'XtraReport overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose; the base class is told about
        ' both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows.Forms Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Private WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Private WithEvents rTitle As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rLogo As DevExpress.XtraReports.UI.XRPictureBox
    Private WithEvents rAddress As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rCity As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rState As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rCode As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rNow As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rCopyright As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' Has no designer text; its text is set for each row in rShootingData_BeforePrint.
    ''' </summary>
    Private WithEvents rShootingData As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rImageTitle As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rDate As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents rCaption As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrPanel1 As DevExpress.XtraReports.UI.XRPanel
    Private WithEvents XrPanel2 As DevExpress.XtraReports.UI.XRPanel
    ''' <summary>
    ''' Gets a fresh image for each row in rPictureBox_BeforePrint.
    ''' </summary>
    Private WithEvents rPictureBox As DevExpress.XtraReports.UI.XRPictureBox
    Private WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel

    'NOTE: The following procedure is required by the Windows.Forms Form Designer
    'It can be modified using the Windows.Forms Form Designer.  
    'Do not modify it using the code editor.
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
        Me.XrPanel2.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                            Or DevExpress.XtraPrinting.BorderSide.Right) _
                            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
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
        Me.XrPanel1.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                            Or DevExpress.XtraPrinting.BorderSide.Right) _
                            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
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

    End Sub

    ''' <summary>
    ''' One working image holder for the report's whole life, so each row's preview replaces the
    ''' previous one here.
    ''' </summary>
    Private tmpBox As dpWorkspace = New dpWorkspace
    ''' <summary>
    ''' Keeps the collection passed to init, which is also the report's DataSource.
    ''' </summary>
    Private tCollection As DevExpress.Xpo.XPCollection
    ''' <summary>
    ''' Must run before printing, because it supplies the data source that GetCurrentRow and
    ''' GetCurrentColumnValue in the handlers read.
    ''' </summary>
    Public Sub init(ByVal images As DevExpress.Xpo.XPCollection, ByVal sTitle As String)

        ' With no collection the report stays unbound and the header and footer keep their
        ' designer text.
        If images Is Nothing Then
            dpLog("Tried to run Empty Report", "", True)
            Exit Sub
        End If

        'set landscape
        Me.Landscape = True

        Me.tCollection = images
        ' Binding the collection makes the Detail band repeat once per item.
        Me.DataSource = Me.tCollection

        'set report binding
        Me.rImageTitle.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "FileTitle"))
        Me.rDate.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CaptureDate"))

        'set report title
        Me.rTitle.Text = sTitle
        ' The licensed user name is joined to a fixed prefix for the footer.
        Me.rCopyright.Text = "Images Copyright: " + SPLicense.UserName

        ' The date is taken when init runs, not when each page prints.
        Me.rNow.Text = "Printed: " & Now.ToShortDateString

        ' The logo is only loaded when the configured file exists; otherwise the logo box stays
        ' empty.
        If IO.File.Exists(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "UserInfo", "Logo", "")) Then
            ' The setting is read a second time with the same arguments, and the Bitmap is loaded
            ' from that file path.
            Me.rLogo.Image = New Bitmap(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "UserInfo", "Logo", ""))
        End If
    End Sub
    ''' <summary>
    ''' Runs once per detail row and loads the preview for that row's FullPath into the thumbnail
    ''' box.
    ''' </summary>
    Private Sub rPictureBox_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles rPictureBox.BeforePrint
        ' As a Static local, the resample command is built once, on the first row, using the
        ' picture box size at that moment (105 by 77) and is kept for later rows.
        Static gm As New Atalasoft.Imaging.ImageProcessing.ResampleCommand(New Size(rPictureBox.Width, rPictureBox.Height), Atalasoft.Imaging.ImageProcessing.ResampleMethod.BiCubic)
        ' Reads the FullPath column of the row being printed, which is the key for the preview
        ' lookup below.
        Dim previewPath As String = CStr(Me.GetCurrentColumnValue("FullPath"))

        ' Without a preview the box still gets a blank 100 by 100 image, because the control keeps
        ' its last image and would otherwise show the previous row's thumbnail.
        If dpImaging.PreviewOkay(previewPath, Nothing) Then
            ' PreviewPath maps the row's path to its preview file, which is loaded into the shared
            ' tmpBox.
            Me.tmpBox.Image = New Atalasoft.Imaging.AtalaImage(dpImaging.PreviewPath(previewPath))
            ' tmpBox is reused for every row; its image is scaled in place to the 105 by 77 box
            ' before being copied to a bitmap.
            dpImaging.BitmapSizeToFit(Me.tmpBox, rPictureBox.Width, rPictureBox.Height, False, True, dpImaging.imageType.dp_image_half, "") 'resize bitmap to fit
            ' ToBitmap turns the scaled image into a System.Drawing bitmap, which the report
            ' control can hold.
            Me.rPictureBox.Image = Me.tmpBox.Image.ToBitmap
        Else
            ' The Using block disposes the temporary image after the bitmap copy has been handed
            ' to the control.
            Using blankImage As New Atalasoft.Imaging.AtalaImage(100, 100, Atalasoft.Imaging.PixelFormat.Pixel24bppBgr, Color.Transparent)
                Me.rPictureBox.Image = blankImage.ToBitmap
            End Using
        End If
    End Sub
    Private Sub rShootingData_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles rShootingData.BeforePrint
        ' CType turns an empty current row into Nothing, and any row that is not ImageMetaData
        ' raises InvalidCastException.
        Dim img As imageDB.ImageMetaData = CType(Me.GetCurrentRow(), imageDB.ImageMetaData)
        If Not img Is Nothing Then
            ' The text is built from the row's metadata by exifCode.exifShowInfo.
            Me.rShootingData.Text = exifCode.exifShowInfo(img, False)
        End If
    End Sub
    Private Sub rCaption_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles rCaption.BeforePrint
        Dim img As imageDB.ImageMetaData = CType(Me.GetCurrentRow(), imageDB.ImageMetaData)
        If Not (img Is Nothing) Then
            ' A missing caption becomes an empty string so the label never keeps the previous
            ' row's caption.
            Me.rCaption.Text = If(Not (img.IPTC.Caption Is Nothing), img.IPTC.Caption, "")
        End If
    End Sub

End Class
