namespace Obrotia.MoneyManager
{
    partial class CategoriesViewer
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new Obrotia.MoneyManager.Properties.BlankResources(typeof(CategoriesViewer));
            this.colMonthlyLimit = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.pnlTop = new DevExpress.XtraEditors.PanelControl();
            this.lblTitle = new DevExpress.XtraEditors.LabelControl();
            this.treeCategories = new DevExpress.XtraTreeList.TreeList();
            this.colName = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.treeListColumn2 = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.contextMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuEdit = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.imageList = new System.Windows.Forms.ImageList(this.components);
            this.treeListColumn1 = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).BeginInit();
            this.pnlTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.treeCategories)).BeginInit();
            this.contextMenu.SuspendLayout();
            this.SuspendLayout();
            // 
            // colMonthlyLimit
            // 
            this.colMonthlyLimit.AppearanceCell.Options.UseTextOptions = true;
            this.colMonthlyLimit.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.colMonthlyLimit.Caption = "MonthlyLimit";
            this.colMonthlyLimit.FieldName = "MonthlyLimit";
            this.colMonthlyLimit.Format.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.colMonthlyLimit.Name = "colMonthlyLimit";
            this.colMonthlyLimit.Visible = true;
            this.colMonthlyLimit.VisibleIndex = 1;
            // 
            // pnlTop
            // 
            this.pnlTop.Controls.Add(this.lblTitle);
            this.pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTop.Location = new System.Drawing.Point(0, 0);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Size = new System.Drawing.Size(590, 36);
            this.pnlTop.TabIndex = 0;
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblTitle.Location = new System.Drawing.Point(2, 2);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(586, 32);
            this.lblTitle.TabIndex = 1;
            this.lblTitle.Text = " Categories";
            // 
            // treeCategories
            // 
            this.treeCategories.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.colName,
            this.treeListColumn2,
            this.colMonthlyLimit,
            this.treeListColumn1});
            this.treeCategories.ContextMenuStrip = this.contextMenu;
            this.treeCategories.Dock = System.Windows.Forms.DockStyle.Fill;
            this.treeCategories.Location = new System.Drawing.Point(0, 36);
            this.treeCategories.Name = "treeCategories";
            this.treeCategories.OptionsBehavior.Editable = false;
            this.treeCategories.OptionsBehavior.KeepSelectedOnClick = false;
            this.treeCategories.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.treeCategories.OptionsView.ShowColumns = false;
            this.treeCategories.OptionsView.ShowFocusedFrame = false;
            this.treeCategories.OptionsView.ShowHorzLines = false;
            this.treeCategories.OptionsView.ShowIndicator = false;
            this.treeCategories.OptionsView.ShowVertLines = false;
            this.treeCategories.SelectImageList = this.imageList;
            this.treeCategories.Size = new System.Drawing.Size(590, 441);
            this.treeCategories.StateImageList = this.imageList;
            this.treeCategories.TabIndex = 1;
            this.treeCategories.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.treeCategories_MouseDoubleClick);
            this.treeCategories.MouseDown += new System.Windows.Forms.MouseEventHandler(this.treeCategories_MouseDown);
            // 
            // colName
            // 
            this.colName.Caption = "Name";
            this.colName.FieldName = "treeListColumn1";
            this.colName.MinWidth = 49;
            this.colName.Name = "colName";
            this.colName.OptionsColumn.AllowEdit = false;
            this.colName.OptionsColumn.AllowFocus = false;
            this.colName.OptionsColumn.ReadOnly = true;
            this.colName.Visible = true;
            this.colName.VisibleIndex = 0;
            // 
            // treeListColumn2
            // 
            this.treeListColumn2.FieldName = "ImageIndex";
            this.treeListColumn2.Name = "treeListColumn2";
            // 
            // contextMenu
            // 
            this.contextMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuAdd,
            this.mnuEdit,
            this.mnuDelete});
            this.contextMenu.Name = "contextMenu";
            this.contextMenu.Size = new System.Drawing.Size(108, 70);
            this.contextMenu.Opening += new System.ComponentModel.CancelEventHandler(this.contextMenu_Opening);
            // 
            // mnuAdd
            // 
            this.mnuAdd.Name = "mnuAdd";
            this.mnuAdd.Size = new System.Drawing.Size(107, 22);
            this.mnuAdd.Text = "Add";
            this.mnuAdd.Click += new System.EventHandler(this.mnuAdd_Click);
            // 
            // mnuEdit
            // 
            this.mnuEdit.Name = "mnuEdit";
            this.mnuEdit.Size = new System.Drawing.Size(107, 22);
            this.mnuEdit.Text = "Edit";
            this.mnuEdit.Click += new System.EventHandler(this.mnuEdit_Click);
            // 
            // mnuDelete
            // 
            this.mnuDelete.Name = "mnuDelete";
            this.mnuDelete.Size = new System.Drawing.Size(107, 22);
            this.mnuDelete.Text = "Delete";
            this.mnuDelete.Click += new System.EventHandler(this.mnuDelete_Click);
            // 
            // imageList
            // 
            this.imageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList.ImageStream")));
            this.imageList.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList.Images.SetKeyName(0, "Folder.png");
            this.imageList.Images.SetKeyName(1, "Accounts.png");
            this.imageList.Images.SetKeyName(2, "New.png");
            // 
            // treeListColumn1
            // 
            this.treeListColumn1.Name = "treeListColumn1";
            this.treeListColumn1.Visible = true;
            this.treeListColumn1.VisibleIndex = 2;
            // 
            // CategoriesViewer
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.treeCategories);
            this.Controls.Add(this.pnlTop);
            this.Name = "CategoriesViewer";
            this.Size = new System.Drawing.Size(590, 477);
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).EndInit();
            this.pnlTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.treeCategories)).EndInit();
            this.contextMenu.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private DevExpress.XtraEditors.PanelControl pnlTop;
        private DevExpress.XtraTreeList.TreeList treeCategories;
        private DevExpress.XtraTreeList.Columns.TreeListColumn colName;
        private System.Windows.Forms.ContextMenuStrip contextMenu;
        private System.Windows.Forms.ToolStripMenuItem mnuAdd;
        private System.Windows.Forms.ToolStripMenuItem mnuEdit;
        private System.Windows.Forms.ToolStripMenuItem mnuDelete;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn2;
        private System.Windows.Forms.ImageList imageList;
        private DevExpress.XtraEditors.LabelControl lblTitle;
        private DevExpress.XtraTreeList.Columns.TreeListColumn colMonthlyLimit;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn1;
    }
}
