<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlThumbView
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ImageThumbView = New Atalasoft.Imaging.WinControls.ThumbnailView()
        Me.barManager = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barToolbar = New DevExpress.XtraBars.Bar()
        Me.trackZoomThumbs = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemZoomTrackBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.Bar3 = New DevExpress.XtraBars.Bar()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        CType(Me.barManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemZoomTrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageThumbView
        '
        Me.ImageThumbView.BackColor = System.Drawing.SystemColors.Window
        Me.ImageThumbView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageThumbView.DragSelectionColor = System.Drawing.Color.Red
        Me.ImageThumbView.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ImageThumbView.HighlightBackgroundColor = System.Drawing.SystemColors.Highlight
        Me.ImageThumbView.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        Me.ImageThumbView.LoadErrorMessage = ""
        Me.ImageThumbView.Location = New System.Drawing.Point(0, 24)
        Me.ImageThumbView.Margins = New Atalasoft.Imaging.WinControls.Margin(4, 4, 4, 4)
        Me.ImageThumbView.Name = "ImageThumbView"
        Me.ImageThumbView.SelectionRectangleBackColor = System.Drawing.Color.Transparent
        Me.ImageThumbView.SelectionRectangleDashStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.ImageThumbView.SelectionRectangleLineColor = System.Drawing.Color.Black
        Me.ImageThumbView.Size = New System.Drawing.Size(472, 487)
        Me.ImageThumbView.TabIndex = 0
        Me.ImageThumbView.Text = "ThumbnailView1"
        Me.ImageThumbView.ThumbnailBackground = Nothing
        Me.ImageThumbView.ThumbnailOffset = New System.Drawing.Point(0, 0)
        Me.ImageThumbView.ThumbnailSize = New System.Drawing.Size(100, 100)
        '
        'barManager
        '
        Me.barManager.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barToolbar, Me.Bar3})
        Me.barManager.DockControls.Add(Me.barDockControlTop)
        Me.barManager.DockControls.Add(Me.barDockControlBottom)
        Me.barManager.DockControls.Add(Me.barDockControlLeft)
        Me.barManager.DockControls.Add(Me.barDockControlRight)
        Me.barManager.Form = Me
        Me.barManager.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.trackZoomThumbs})
        Me.barManager.MainMenu = Me.barToolbar
        Me.barManager.MaxItemId = 1
        Me.barManager.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemZoomTrackBar1})
        Me.barManager.StatusBar = Me.Bar3
        '
        'barToolbar
        '
        Me.barToolbar.BarName = "Main menu"
        Me.barToolbar.DockCol = 0
        Me.barToolbar.DockRow = 0
        Me.barToolbar.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barToolbar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Width, Me.trackZoomThumbs, "", False, True, True, 201)})
        Me.barToolbar.OptionsBar.MultiLine = True
        Me.barToolbar.OptionsBar.UseWholeRow = True
        Me.barToolbar.Text = "Main menu"
        Me.barToolbar.Visible = False
        '
        'trackZoomThumbs
        '
        Me.trackZoomThumbs.Caption = "Zoom Thumbnails"
        Me.trackZoomThumbs.Edit = Me.RepositoryItemZoomTrackBar1
        Me.trackZoomThumbs.Id = 0
        Me.trackZoomThumbs.Name = "trackZoomThumbs"
        '
        'RepositoryItemZoomTrackBar1
        '
        Me.RepositoryItemZoomTrackBar1.Name = "RepositoryItemZoomTrackBar1"
        Me.RepositoryItemZoomTrackBar1.ScrollThumbStyle = DevExpress.XtraEditors.Repository.ScrollThumbStyle.ArrowDownRight
        '
        'Bar3
        '
        Me.Bar3.BarName = "Status bar"
        Me.Bar3.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.Bar3.DockCol = 0
        Me.Bar3.DockRow = 0
        Me.Bar3.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.Bar3.OptionsBar.AllowQuickCustomization = False
        Me.Bar3.OptionsBar.DrawDragBorder = False
        Me.Bar3.OptionsBar.UseWholeRow = True
        Me.Bar3.Text = "Status bar"
        '
        'ctlThumbView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ImageThumbView)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ctlThumbView"
        Me.Size = New System.Drawing.Size(472, 533)
        CType(Me.barManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemZoomTrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageThumbView As Atalasoft.Imaging.WinControls.ThumbnailView
    Friend WithEvents barManager As DevExpress.XtraBars.BarManager
    Friend WithEvents barToolbar As DevExpress.XtraBars.Bar
    Friend WithEvents Bar3 As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents trackZoomThumbs As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemZoomTrackBar1 As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
End Class
