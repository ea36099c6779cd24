<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cSmartTree
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents barMgr As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents btnAddFolder As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnAddNode As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnDelete As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents treeControl As DigitalPro.cTree
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnRefresh As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents menuPopup As DevExpress.XtraBars.PopupMenu
    Friend WithEvents barButtons As DevExpress.XtraBars.Bar
    Friend WithEvents tipController As DevExpress.Utils.ToolTipController
    Friend WithEvents btnExpandAll As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCollapseAll As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents btnApply As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnUpLevel As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents txtFilter As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents btnCancel As DevExpress.XtraBars.BarLargeButtonItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cSmartTree))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem
        Me.barMgr = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barButtons = New DevExpress.XtraBars.Bar
        Me.btnAddFolder = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnAddNode = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnDelete = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnExpandAll = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCollapseAll = New DevExpress.XtraBars.BarLargeButtonItem
        Me.txtFilter = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.Bar1 = New DevExpress.XtraBars.Bar
        Me.btnApply = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCancel = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRefresh = New DevExpress.XtraBars.BarLargeButtonItem
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
        Me.btnUpLevel = New DevExpress.XtraBars.BarLargeButtonItem
        Me.tipController = New DevExpress.Utils.ToolTipController(Me.components)
        Me.treeControl = New DigitalPro.cTree
        Me.menuPopup = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.treeControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuPopup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'barMgr
        '
        Me.barMgr.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barButtons, Me.Bar1})
        Me.barMgr.DockControls.Add(Me.barDockControlTop)
        Me.barMgr.DockControls.Add(Me.barDockControlBottom)
        Me.barMgr.DockControls.Add(Me.barDockControlLeft)
        Me.barMgr.DockControls.Add(Me.barDockControlRight)
        Me.barMgr.Form = Me
        Me.barMgr.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnAddFolder, Me.btnAddNode, Me.btnDelete, Me.btnRefresh, Me.btnExpandAll, Me.btnCollapseAll, Me.btnApply, Me.btnCancel, Me.btnUpLevel, Me.txtFilter})
        Me.barMgr.MaxItemId = 11
        Me.barMgr.MdiMenuMergeStyle = DevExpress.XtraBars.BarMdiMenuMergeStyle.Never
        Me.barMgr.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1})
        Me.barMgr.StatusBar = Me.Bar1
        Me.barMgr.ToolTipController = Me.tipController
        '
        'barButtons
        '
        Me.barButtons.BarName = "Buttons"
        Me.barButtons.DockCol = 0
        Me.barButtons.DockRow = 0
        Me.barButtons.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barButtons.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAddFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAddNode), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDelete), New DevExpress.XtraBars.LinkPersistInfo(Me.btnExpandAll), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCollapseAll), New DevExpress.XtraBars.LinkPersistInfo(Me.txtFilter)})
        Me.barButtons.OptionsBar.AllowQuickCustomization = False
        Me.barButtons.OptionsBar.DisableClose = True
        Me.barButtons.OptionsBar.DisableCustomization = True
        Me.barButtons.OptionsBar.DrawDragBorder = False
        Me.barButtons.OptionsBar.UseWholeRow = True
        Me.barButtons.Text = "Commands"
        '
        'btnAddFolder
        '
        Me.btnAddFolder.Caption = "Add Folder"
        Me.btnAddFolder.Glyph = CType(resources.GetObject("btnAddFolder.Glyph"), System.Drawing.Image)
        Me.btnAddFolder.Hint = "Add a new top level Category or Keyword Group"
        Me.btnAddFolder.Id = 0
        Me.btnAddFolder.Name = "btnAddFolder"
        '
        'btnAddNode
        '
        Me.btnAddNode.Caption = "Add Node"
        Me.btnAddNode.Glyph = CType(resources.GetObject("btnAddNode.Glyph"), System.Drawing.Image)
        Me.btnAddNode.Hint = "Add a new Category or Keyword under the selected node"
        Me.btnAddNode.Id = 1
        Me.btnAddNode.Name = "btnAddNode"
        '
        'btnDelete
        '
        Me.btnDelete.Caption = "Delete"
        Me.btnDelete.Glyph = CType(resources.GetObject("btnDelete.Glyph"), System.Drawing.Image)
        Me.btnDelete.Hint = "Delete the selected Category or Keyword"
        Me.btnDelete.Id = 2
        Me.btnDelete.Name = "btnDelete"
        '
        'btnExpandAll
        '
        Me.btnExpandAll.Caption = "Expand All"
        Me.btnExpandAll.Glyph = CType(resources.GetObject("btnExpandAll.Glyph"), System.Drawing.Image)
        Me.btnExpandAll.Id = 4
        Me.btnExpandAll.Name = "btnExpandAll"
        '
        'btnCollapseAll
        '
        Me.btnCollapseAll.Caption = "Collapse All"
        Me.btnCollapseAll.Glyph = CType(resources.GetObject("btnCollapseAll.Glyph"), System.Drawing.Image)
        Me.btnCollapseAll.Id = 5
        Me.btnCollapseAll.Name = "btnCollapseAll"
        '
        'txtFilter
        '
        Me.txtFilter.Caption = PLACEHOLDER_FILTER_TEXT
        Me.txtFilter.Edit = Me.RepositoryItemTextEdit1
        Me.txtFilter.Id = 10
        Me.txtFilter.Name = "txtFilter"
        ToolTipTitleItem1.Text = "Keyword Filter"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = resources.GetString("ToolTipItem1.Text")
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.txtFilter.SuperTip = SuperToolTip1
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Buffered
        Me.RepositoryItemTextEdit1.MaxLength = 20
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'Bar1
        '
        Me.Bar1.BarName = "Custom 2"
        Me.Bar1.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnApply), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCancel), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRefresh)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Custom 2"
        '
        'btnApply
        '
        Me.btnApply.Border = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnApply.Caption = "Apply"
        Me.btnApply.Id = 6
        Me.btnApply.Name = "btnApply"
        '
        'btnCancel
        '
        Me.btnCancel.Border = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnCancel.Caption = "Cancel"
        Me.btnCancel.Id = 7
        Me.btnCancel.Name = "btnCancel"
        '
        'btnRefresh
        '
        Me.btnRefresh.Caption = "Refresh"
        Me.btnRefresh.Glyph = CType(resources.GetObject("btnRefresh.Glyph"), System.Drawing.Image)
        Me.btnRefresh.Id = 3
        Me.btnRefresh.Name = "btnRefresh"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(248, 26)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 174)
        Me.barDockControlBottom.Size = New System.Drawing.Size(248, 26)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 26)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 148)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(248, 26)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 148)
        '
        'btnUpLevel
        '
        Me.btnUpLevel.Caption = "Up Level"
        Me.btnUpLevel.Id = 9
        Me.btnUpLevel.Name = "btnUpLevel"
        '
        'treeControl
        '
        Me.treeControl.AllowDrop = True
        Me.treeControl.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.treeControl.Appearance.Empty.BackColor2 = System.Drawing.Color.White
        Me.treeControl.Appearance.Empty.Options.UseBackColor = True
        Me.treeControl.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.treeControl.Appearance.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.treeControl.Appearance.EvenRow.Options.UseBackColor = True
        Me.treeControl.Appearance.EvenRow.Options.UseForeColor = True
        Me.treeControl.Appearance.FocusedCell.BackColor = System.Drawing.Color.Yellow
        Me.treeControl.Appearance.FocusedCell.BorderColor = System.Drawing.Color.Blue
        Me.treeControl.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.treeControl.Appearance.FocusedCell.Options.UseBackColor = True
        Me.treeControl.Appearance.FocusedCell.Options.UseBorderColor = True
        Me.treeControl.Appearance.FocusedCell.Options.UseForeColor = True
        Me.treeControl.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.treeControl.Appearance.FocusedRow.BorderColor = System.Drawing.Color.Blue
        Me.treeControl.Appearance.FocusedRow.ForeColor = System.Drawing.Color.Black
        Me.treeControl.Appearance.FocusedRow.Options.UseBackColor = True
        Me.treeControl.Appearance.FocusedRow.Options.UseBorderColor = True
        Me.treeControl.Appearance.FocusedRow.Options.UseForeColor = True
        Me.treeControl.Appearance.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.treeControl.Appearance.FooterPanel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.treeControl.Appearance.FooterPanel.ForeColor = System.Drawing.Color.Black
        Me.treeControl.Appearance.FooterPanel.Options.UseBackColor = True
        Me.treeControl.Appearance.FooterPanel.Options.UseBorderColor = True
        Me.treeControl.Appearance.FooterPanel.Options.UseForeColor = True
        Me.treeControl.Appearance.GroupButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.treeControl.Appearance.GroupButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.treeControl.Appearance.GroupButton.Options.UseBackColor = True
        Me.treeControl.Appearance.GroupButton.Options.UseBorderColor = True
        Me.treeControl.Appearance.GroupFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.treeControl.Appearance.GroupFooter.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.treeControl.Appearance.GroupFooter.ForeColor = System.Drawing.Color.Black
        Me.treeControl.Appearance.GroupFooter.Options.UseBackColor = True
        Me.treeControl.Appearance.GroupFooter.Options.UseBorderColor = True
        Me.treeControl.Appearance.GroupFooter.Options.UseForeColor = True
        Me.treeControl.Appearance.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.treeControl.Appearance.HeaderPanel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.treeControl.Appearance.HeaderPanel.ForeColor = System.Drawing.Color.Black
        Me.treeControl.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.treeControl.Appearance.HeaderPanel.Options.UseBorderColor = True
        Me.treeControl.Appearance.HeaderPanel.Options.UseForeColor = True
        Me.treeControl.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.Gainsboro
        Me.treeControl.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.treeControl.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.treeControl.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.treeControl.Appearance.HorzLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.treeControl.Appearance.HorzLine.Options.UseBackColor = True
        Me.treeControl.Appearance.OddRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.treeControl.Appearance.OddRow.BorderColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.treeControl.Appearance.OddRow.ForeColor = System.Drawing.Color.Black
        Me.treeControl.Appearance.OddRow.Options.UseBackColor = True
        Me.treeControl.Appearance.OddRow.Options.UseBorderColor = True
        Me.treeControl.Appearance.OddRow.Options.UseForeColor = True
        Me.treeControl.Appearance.Preview.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.treeControl.Appearance.Preview.Font = New System.Drawing.Font("Verdana", 7.5!)
        Me.treeControl.Appearance.Preview.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.treeControl.Appearance.Preview.Options.UseBackColor = True
        Me.treeControl.Appearance.Preview.Options.UseFont = True
        Me.treeControl.Appearance.Preview.Options.UseForeColor = True
        Me.treeControl.Appearance.Row.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.treeControl.Appearance.Row.BorderColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.treeControl.Appearance.Row.ForeColor = System.Drawing.Color.Black
        Me.treeControl.Appearance.Row.Options.UseBackColor = True
        Me.treeControl.Appearance.Row.Options.UseBorderColor = True
        Me.treeControl.Appearance.Row.Options.UseForeColor = True
        Me.treeControl.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.treeControl.Appearance.SelectedRow.ForeColor = System.Drawing.Color.Black
        Me.treeControl.Appearance.SelectedRow.Options.UseBackColor = True
        Me.treeControl.Appearance.SelectedRow.Options.UseForeColor = True
        Me.treeControl.Appearance.TreeLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.treeControl.Appearance.TreeLine.Options.UseBackColor = True
        Me.treeControl.Appearance.VertLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.treeControl.Appearance.VertLine.Options.UseBackColor = True
        Me.treeControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeControl.HorzScrollVisibility = DevExpress.XtraTreeList.ScrollVisibility.Always
        Me.treeControl.Location = New System.Drawing.Point(0, 26)
        Me.treeControl.LookAndFeel.SkinName = "Black"
        Me.treeControl.Name = "treeControl"
        Me.treeControl.OptionsBehavior.AutoFocusNewNode = True
        Me.treeControl.OptionsBehavior.AutoMoveRowFocus = True
        Me.treeControl.OptionsBehavior.Editable = False
        Me.treeControl.OptionsLayout.LayoutVersion = "6.0.20"
        Me.treeControl.OptionsLayout.StoreAppearance = True
        Me.treeControl.OptionsMenu.EnableFooterMenu = False
        Me.treeControl.OptionsView.EnableAppearanceEvenRow = True
        Me.treeControl.OptionsView.EnableAppearanceOddRow = True
        Me.treeControl.OptionsView.ShowColumns = False
        Me.treeControl.OptionsView.ShowIndicator = False
        Me.treeControl.ShowButtonMode = DevExpress.XtraTreeList.ShowButtonModeEnum.ShowAlways
        Me.treeControl.Size = New System.Drawing.Size(248, 148)
        Me.treeControl.TabIndex = 4
        '
        'menuPopup
        '
        Me.menuPopup.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAddFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAddNode), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDelete), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRefresh), New DevExpress.XtraBars.LinkPersistInfo(Me.btnUpLevel)})
        Me.menuPopup.Manager = Me.barMgr
        Me.menuPopup.Name = "menuPopup"
        '
        'cSmartTree
        '
        Me.Controls.Add(Me.treeControl)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.LookAndFeel.SkinName = "London Liquid Sky"
        Me.Name = "cSmartTree"
        Me.Size = New System.Drawing.Size(248, 200)
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.treeControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuPopup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
