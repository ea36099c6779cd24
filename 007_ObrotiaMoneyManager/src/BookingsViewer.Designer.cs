namespace Obrotia.MoneyManager
{
    partial class BookingsViewer
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generierter Code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.pnlTop = new DevExpress.XtraEditors.PanelControl();
            this.lblTitle = new DevExpress.XtraEditors.LabelControl();
            this.grdBookings = new DevExpress.XtraGrid.GridControl();
            this.bsBookings = new System.Windows.Forms.BindingSource(this.components);
            this.gvBookings = new DevExpress.XtraGrid.Views.Grid.GridView();
            this.colName = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colTransactionType = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colAccountName = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colPayeeName = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colCategoryName = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colSubCategoryName = new DevExpress.XtraGrid.Columns.GridColumn();
            this.panel1 = new System.Windows.Forms.Panel();
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).BeginInit();
            this.pnlTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdBookings)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsBookings)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gvBookings)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlTop
            // 
            this.pnlTop.Controls.Add(this.panel1);
            this.pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTop.Location = new System.Drawing.Point(0, 0);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Size = new System.Drawing.Size(590, 36);
            this.pnlTop.TabIndex = 0;
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.lblTitle.Location = new System.Drawing.Point(14, 3);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(244, 24);
            this.lblTitle.TabIndex = 1;
            this.lblTitle.Text = "Templates";
            // 
            // grdBookings
            // 
            this.grdBookings.DataSource = this.bsBookings;
            this.grdBookings.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdBookings.Location = new System.Drawing.Point(0, 36);
            this.grdBookings.MainView = this.gvBookings;
            this.grdBookings.Name = "grdBookings";
            this.grdBookings.Size = new System.Drawing.Size(590, 441);
            this.grdBookings.TabIndex = 1;
            this.grdBookings.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.gvBookings});
            // 
            // bsBookings
            // 
            this.bsBookings.DataSource = typeof(Obrotia.MoneyManager.BO.Booking);
            // 
            // gvBookings
            // 
            this.gvBookings.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
            this.colName,
            this.colTransactionType,
            this.colAccountName,
            this.colPayeeName,
            this.colCategoryName,
            this.colSubCategoryName});
            this.gvBookings.GridControl = this.grdBookings;
            this.gvBookings.Name = "gvBookings";
            this.gvBookings.OptionsBehavior.Editable = false;
            this.gvBookings.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.gvBookings.DoubleClick += new System.EventHandler(this.gvBookings_DoubleClick);
            // 
            // colName
            // 
            this.colName.Caption = "Name";
            this.colName.FieldName = "Name";
            this.colName.Name = "colName";
            this.colName.Visible = true;
            this.colName.VisibleIndex = 0;
            // 
            // colTransactionType
            // 
            this.colTransactionType.Caption = "Type";
            this.colTransactionType.FieldName = "TransactionTypeName";
            this.colTransactionType.Name = "colTransactionType";
            this.colTransactionType.OptionsFilter.ImmediateUpdateAutoFilter = false;
            this.colTransactionType.Visible = true;
            this.colTransactionType.VisibleIndex = 1;
            // 
            // colAccountName
            // 
            this.colAccountName.Caption = "Account";
            this.colAccountName.FieldName = "AccountName";
            this.colAccountName.Name = "colAccountName";
            this.colAccountName.OptionsFilter.ImmediateUpdateAutoFilter = false;
            this.colAccountName.Visible = true;
            this.colAccountName.VisibleIndex = 2;
            // 
            // colPayeeName
            // 
            this.colPayeeName.Caption = "Payee";
            this.colPayeeName.FieldName = "PayeeName";
            this.colPayeeName.Name = "colPayeeName";
            this.colPayeeName.OptionsFilter.ImmediateUpdateAutoFilter = false;
            this.colPayeeName.Visible = true;
            this.colPayeeName.VisibleIndex = 3;
            // 
            // colCategoryName
            // 
            this.colCategoryName.Caption = "Category";
            this.colCategoryName.FieldName = "CategoryName";
            this.colCategoryName.Name = "colCategoryName";
            this.colCategoryName.OptionsFilter.ImmediateUpdateAutoFilter = false;
            this.colCategoryName.Visible = true;
            this.colCategoryName.VisibleIndex = 4;
            // 
            // colSubCategoryName
            // 
            this.colSubCategoryName.Caption = "SubCategory";
            this.colSubCategoryName.FieldName = "SubCategoryName";
            this.colSubCategoryName.Name = "colSubCategoryName";
            this.colSubCategoryName.OptionsFilter.ImmediateUpdateAutoFilter = false;
            this.colSubCategoryName.Visible = true;
            this.colSubCategoryName.VisibleIndex = 5;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.lblTitle);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Left;
            this.panel1.Location = new System.Drawing.Point(2, 2);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(264, 32);
            this.panel1.TabIndex = 2;
            // 
            // BookingsViewer
            // 
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grdBookings);
            this.Controls.Add(this.pnlTop);
            this.Name = "BookingsViewer";
            this.Size = new System.Drawing.Size(590, 477);
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).EndInit();
            this.pnlTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdBookings)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsBookings)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gvBookings)).EndInit();
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraEditors.PanelControl pnlTop;
        private DevExpress.XtraGrid.GridControl grdBookings;
        private DevExpress.XtraGrid.Views.Grid.GridView gvBookings;
        private System.Windows.Forms.BindingSource bsBookings;
        private DevExpress.XtraEditors.LabelControl lblTitle;
        private DevExpress.XtraGrid.Columns.GridColumn colTransactionType;
        private DevExpress.XtraGrid.Columns.GridColumn colAccountName;
        private DevExpress.XtraGrid.Columns.GridColumn colPayeeName;
        private DevExpress.XtraGrid.Columns.GridColumn colCategoryName;
        private DevExpress.XtraGrid.Columns.GridColumn colSubCategoryName;
        private DevExpress.XtraGrid.Columns.GridColumn colName;
        private System.Windows.Forms.Panel panel1;
    }
}
