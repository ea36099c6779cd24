using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Obrotia.MoneyManager.Properties;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrintingLinks;

namespace Obrotia.MoneyManager
{
    public class TransactionsViewer : XtraUserControl
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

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

        #region Windows Form Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new Obrotia.MoneyManager.Properties.BlankResources(typeof (TransactionsViewer));
            this.pnlTop = new DevExpress.XtraEditors.PanelControl();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblTitle = new DevExpress.XtraEditors.LabelControl();
            this.txtSearch = new DevExpress.XtraEditors.TextEdit();
            this.btnFilter = new DevExpress.XtraEditors.SimpleButton();
            this.cboRange = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblRange = new DevExpress.XtraEditors.LabelControl();
            this.grdTransactions = new DevExpress.XtraGrid.GridControl();
            this.mnuOptions = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.addToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addPaymentTransactionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addDepositTransactionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addTransferTransactionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addBookingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.editToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.deleteToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.bsTransactions = new System.Windows.Forms.BindingSource(this.components);
            this.gvTransactions = new DevExpress.XtraGrid.Views.Grid.GridView();
            this.colID = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colPriority = new DevExpress.XtraGrid.Columns.GridColumn();
            this.repositoryItemImageComboBox1 = new DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox();
            this.imgPriority = new System.Windows.Forms.ImageList(this.components);
            this.colAccountID = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colPayeeID = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colCategoryID = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colSubCategoryID = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colMemo = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colNumber = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colDate = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colAmount = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colAmount2 = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colTransactionType = new DevExpress.XtraGrid.Columns.GridColumn();
            this.repositoryItemPictureEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit();
            this.colAccountName = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colPayeeName = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colCategoryName = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colSubCategoryName = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colBalance = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colTransactionType1 = new DevExpress.XtraGrid.Columns.GridColumn();
            this.repositoryItemImageComboBox2 = new DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox();
            this.imgTypes = new System.Windows.Forms.ImageList(this.components);
            this.toolTipController = new DevExpress.Utils.ToolTipController(this.components);
            this.imgButtons = new System.Windows.Forms.ImageList(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).BeginInit();
            this.pnlTop.SuspendLayout();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtSearch.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboRange.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.grdTransactions)).BeginInit();
            this.mnuOptions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.bsTransactions)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gvTransactions)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemImageComboBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemPictureEdit1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemImageComboBox2)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlTop
            // 
            this.pnlTop.Controls.Add(this.panel1);
            this.pnlTop.Controls.Add(this.txtSearch);
            this.pnlTop.Controls.Add(this.btnFilter);
            this.pnlTop.Controls.Add(this.cboRange);
            this.pnlTop.Controls.Add(this.lblRange);
            this.pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTop.Location = new System.Drawing.Point(0, 0);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Size = new System.Drawing.Size(794, 36);
            this.pnlTop.TabIndex = 1;
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.Transparent;
            this.panel1.Controls.Add(this.lblTitle);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Left;
            this.panel1.Location = new System.Drawing.Point(2, 2);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(191, 32);
            this.panel1.TabIndex = 5;
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSizeMode = LabelAutoSizeMode.None;
            this.lblTitle.Location = new System.Drawing.Point(14, 3);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(174, 26);
            this.lblTitle.TabIndex = 1;
            this.lblTitle.Text = " Transactions";
            // 
            // txtSearch
            // 
            this.txtSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txtSearch.EditValue = "Search";
            this.txtSearch.Location = new System.Drawing.Point(664, 9);
            this.txtSearch.Name = "txtSearch";
            this.txtSearch.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtSearch.Properties.Appearance.Image = Resources.Search_32;
            this.txtSearch.Properties.Appearance.Options.UseFont = true;
            this.txtSearch.Properties.Appearance.Options.UseImage = true;
            this.txtSearch.Size = new System.Drawing.Size(125, 20);
            this.txtSearch.TabIndex = 1;
            this.txtSearch.TextChanged += new System.EventHandler(this.txtSearch_TextChanged);
            this.txtSearch.Enter += new System.EventHandler(this.txtSearch_Enter);
            this.txtSearch.Leave += new System.EventHandler(this.txtSearch_Leave);
            // 
            // btnFilter
            // 
            this.btnFilter.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnFilter.Location = new System.Drawing.Point(403, 7);
            this.btnFilter.Name = "btnFilter";
            this.btnFilter.Size = new System.Drawing.Size(75, 23);
            this.btnFilter.TabIndex = 2;
            this.btnFilter.Text = "Filter";
            this.btnFilter.Click += new System.EventHandler(this.btnFilter_Click);
            // 
            // cboRange
            // 
            this.cboRange.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cboRange.Location = new System.Drawing.Point(537, 8);
            this.cboRange.Name = "cboRange";
            this.cboRange.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboRange.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cboRange.Size = new System.Drawing.Size(118, 20);
            this.cboRange.TabIndex = 0;
            this.cboRange.SelectedIndexChanged += new System.EventHandler(this.cboRange_SelectedIndexChanged);
            // 
            // lblRange
            // 
            this.lblRange.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblRange.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblRange.AutoSizeMode = LabelAutoSizeMode.None;
            this.lblRange.Location = new System.Drawing.Point(467, 12);
            this.lblRange.Name = "lblRange";
            this.lblRange.Size = new System.Drawing.Size(61, 13);
            this.lblRange.TabIndex = 4;
            this.lblRange.Text = "Range";
            // 
            // grdTransactions
            // 
            this.grdTransactions.ContextMenuStrip = this.mnuOptions;
            this.grdTransactions.DataSource = this.bsTransactions;
            this.grdTransactions.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdTransactions.Location = new System.Drawing.Point(0, 36);
            this.grdTransactions.MainView = this.gvTransactions;
            this.grdTransactions.Name = "grdTransactions";
            this.grdTransactions.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] {
            this.repositoryItemImageComboBox1,
            this.repositoryItemImageComboBox2,
            this.repositoryItemPictureEdit1});
            this.grdTransactions.Size = new System.Drawing.Size(794, 441);
            this.grdTransactions.TabIndex = 0;
            this.grdTransactions.ToolTipController = this.toolTipController;
            this.grdTransactions.ViewCollection.AddRange(new BaseView[] {
            this.gvTransactions});
            // 
            // mnuOptions
            // 
            this.mnuOptions.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.addToolStripMenuItem,
            this.editToolStripMenuItem,
            this.deleteToolStripMenuItem});
            this.mnuOptions.Name = "mnuOptions";
            this.mnuOptions.Size = new System.Drawing.Size(108, 70);
            // 
            // addToolStripMenuItem
            // 
            this.addToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.addPaymentTransactionToolStripMenuItem,
            this.addDepositTransactionToolStripMenuItem,
            this.addTransferTransactionToolStripMenuItem,
            this.addBookingToolStripMenuItem});
            this.addToolStripMenuItem.Image = Resources.Add;
            this.addToolStripMenuItem.Name = "addToolStripMenuItem";
            this.addToolStripMenuItem.Size = new System.Drawing.Size(107, 22);
            this.addToolStripMenuItem.Text = "Add";
            // 
            // addPaymentTransactionToolStripMenuItem
            // 
            this.addPaymentTransactionToolStripMenuItem.Name = "addPaymentTransactionToolStripMenuItem";
            this.addPaymentTransactionToolStripMenuItem.Size = new System.Drawing.Size(211, 22);
            this.addPaymentTransactionToolStripMenuItem.Text = "Add Payment Transaction";
            this.addPaymentTransactionToolStripMenuItem.Click += new System.EventHandler(this.addPaymentTransactionToolStripMenuItem_Click);
            // 
            // addDepositTransactionToolStripMenuItem
            // 
            this.addDepositTransactionToolStripMenuItem.Name = "addDepositTransactionToolStripMenuItem";
            this.addDepositTransactionToolStripMenuItem.Size = new System.Drawing.Size(211, 22);
            this.addDepositTransactionToolStripMenuItem.Text = "Add Deposit Transaction";
            this.addDepositTransactionToolStripMenuItem.Click += new System.EventHandler(this.addDepositTransactionToolStripMenuItem_Click);
            // 
            // addTransferTransactionToolStripMenuItem
            // 
            this.addTransferTransactionToolStripMenuItem.Name = "addTransferTransactionToolStripMenuItem";
            this.addTransferTransactionToolStripMenuItem.Size = new System.Drawing.Size(211, 22);
            this.addTransferTransactionToolStripMenuItem.Text = "Add Transfer Transaction";
            this.addTransferTransactionToolStripMenuItem.Click += new System.EventHandler(this.addTransferTransactionToolStripMenuItem_Click);
            // 
            // addBookingToolStripMenuItem
            // 
            this.addBookingToolStripMenuItem.Name = "addBookingToolStripMenuItem";
            this.addBookingToolStripMenuItem.Size = new System.Drawing.Size(211, 22);
            this.addBookingToolStripMenuItem.Text = "Add from Booking";
            this.addBookingToolStripMenuItem.Click += new System.EventHandler(this.addBookingToolStripMenuItem_Click);
            // 
            // editToolStripMenuItem
            // 
            this.editToolStripMenuItem.Image = Resources.Edit;
            this.editToolStripMenuItem.Name = "editToolStripMenuItem";
            this.editToolStripMenuItem.Size = new System.Drawing.Size(107, 22);
            this.editToolStripMenuItem.Text = "Edit";
            this.editToolStripMenuItem.Click += new System.EventHandler(this.editToolStripMenuItem_Click);
            // 
            // deleteToolStripMenuItem
            // 
            this.deleteToolStripMenuItem.Image = Resources.Delete;
            this.deleteToolStripMenuItem.Name = "deleteToolStripMenuItem";
            this.deleteToolStripMenuItem.Size = new System.Drawing.Size(107, 22);
            this.deleteToolStripMenuItem.Text = "Delete";
            this.deleteToolStripMenuItem.Click += new System.EventHandler(this.deleteToolStripMenuItem_Click);
            // 
            // bsTransactions
            // 
            this.bsTransactions.DataSource = typeof (Transaction);
            // 
            // gvTransactions
            // 
            this.gvTransactions.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
            this.colID,
            this.colPriority,
            this.colAccountID,
            this.colPayeeID,
            this.colCategoryID,
            this.colSubCategoryID,
            this.colMemo,
            this.colNumber,
            this.colDate,
            this.colAmount,
            this.colAmount2,
            this.colTransactionType,
            this.colAccountName,
            this.colPayeeName,
            this.colCategoryName,
            this.colSubCategoryName,
            this.colBalance,
            this.colTransactionType1});
            this.gvTransactions.CustomizationFormBounds = new System.Drawing.Rectangle(620, 424, 216, 192);
            this.gvTransactions.GridControl = this.grdTransactions;
            this.gvTransactions.GroupCount = 1;
            this.gvTransactions.GroupFormat = "{0}:  [#image]{1} {2}";
            this.gvTransactions.Images = this.imgPriority;
            this.gvTransactions.Name = "gvTransactions";
            this.gvTransactions.OptionsBehavior.AutoExpandAllGroups = true;
            this.gvTransactions.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.gvTransactions.OptionsSelection.MultiSelect = true;
            this.gvTransactions.SortInfo.AddRange(new DevExpress.XtraGrid.Columns.GridColumnSortInfo[] {
            new DevExpress.XtraGrid.Columns.GridColumnSortInfo(this.colAccountName, DevExpress.Data.ColumnSortOrder.Ascending),
            new DevExpress.XtraGrid.Columns.GridColumnSortInfo(this.colDate, DevExpress.Data.ColumnSortOrder.Descending)});
            this.gvTransactions.RowClick += new DevExpress.XtraGrid.Views.Grid.RowClickEventHandler(this.gvTransactions_RowClick);
            this.gvTransactions.CustomDrawCell += new DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventHandler(this.gvTransactions_CustomDrawCell);
            this.gvTransactions.CustomDrawGroupRow += new DevExpress.XtraGrid.Views.Base.RowObjectCustomDrawEventHandler(this.gvTransactions_CustomDrawGroupRow);
            this.gvTransactions.GroupRowExpanded += new DevExpress.XtraGrid.Views.Base.RowEventHandler(this.gvTransactions_GroupRowExpanded);
            this.gvTransactions.EndGrouping += new System.EventHandler(this.gvTransactions_EndGrouping);
            this.gvTransactions.CellValueChanging += new DevExpress.XtraGrid.Views.Base.CellValueChangedEventHandler(this.gvTransactions_CellValueChanging);
            this.gvTransactions.CustomColumnDisplayText += new DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventHandler(this.gvTransactions_CustomColumnDisplayText);
            // 
            // colID
            // 
            this.colID.Caption = "ID";
            this.colID.FieldName = "ID";
            this.colID.Name = "colID";
            // 
            // colPriority
            // 
            this.colPriority.Caption = "Priority";
            this.colPriority.ColumnEdit = this.repositoryItemImageComboBox1;
            this.colPriority.FieldName = "Priority";
            this.colPriority.ImageAlignment = System.Drawing.StringAlignment.Center;
            this.colPriority.ImageIndex = 0;
            this.colPriority.Name = "colPriority";
            this.colPriority.OptionsColumn.AllowSize = false;
            this.colPriority.OptionsColumn.ShowCaption = false;
            this.colPriority.OptionsFilter.AllowAutoFilter = false;
            this.colPriority.OptionsFilter.AllowFilter = false;
            this.colPriority.Visible = true;
            this.colPriority.VisibleIndex = 8;
            this.colPriority.Width = 20;
            // 
            // repositoryItemImageComboBox1
            // 
            this.repositoryItemImageComboBox1.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.repositoryItemImageComboBox1.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003;
            this.repositoryItemImageComboBox1.Items.AddRange(new DevExpress.XtraEditors.Controls.ImageComboBoxItem[] {
            new DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 0, 0),
            new DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 1, 1),
            new DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 2, 2),
            new DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 3, 3),
            new DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 4, 4)});
            this.repositoryItemImageComboBox1.Name = "repositoryItemImageComboBox1";
            this.repositoryItemImageComboBox1.SmallImages = this.imgPriority;
            // 
            // imgPriority
            // 
            this.imgPriority.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgPriority.ImageStream")));
            this.imgPriority.TransparentColor = System.Drawing.Color.Transparent;
            this.imgPriority.Images.SetKeyName(0, "Flag20Free.png");
            this.imgPriority.Images.SetKeyName(1, "Flag20Yellow.png");
            this.imgPriority.Images.SetKeyName(2, "Flag20Blue.png");
            this.imgPriority.Images.SetKeyName(3, "Flag20Green.png");
            this.imgPriority.Images.SetKeyName(4, "Flag20Red.png");
            // 
            // colAccountID
            // 
            this.colAccountID.Caption = "AccountID";
            this.colAccountID.FieldName = "AccountID";
            this.colAccountID.Name = "colAccountID";
            // 
            // colPayeeID
            // 
            this.colPayeeID.Caption = "PayeeID";
            this.colPayeeID.FieldName = "PayeeID";
            this.colPayeeID.Name = "colPayeeID";
            // 
            // colCategoryID
            // 
            this.colCategoryID.Caption = "CategoryID";
            this.colCategoryID.FieldName = "CategoryID";
            this.colCategoryID.Name = "colCategoryID";
            // 
            // colSubCategoryID
            // 
            this.colSubCategoryID.Caption = "SubCategoryID";
            this.colSubCategoryID.FieldName = "SubCategoryID";
            this.colSubCategoryID.Name = "colSubCategoryID";
            // 
            // colMemo
            // 
            this.colMemo.Caption = "Memo";
            this.colMemo.FieldName = "Memo";
            this.colMemo.Name = "colMemo";
            this.colMemo.OptionsColumn.AllowEdit = false;
            this.colMemo.Width = 96;
            // 
            // colNumber
            // 
            this.colNumber.FieldName = "Number";
            this.colNumber.Name = "colNumber";
            this.colNumber.OptionsColumn.AllowEdit = false;
            this.colNumber.Visible = true;
            this.colNumber.VisibleIndex = 5;
            this.colNumber.Width = 209;
            // 
            // colDate
            // 
            this.colDate.Caption = "Date";
            this.colDate.FieldName = "Date";
            this.colDate.Name = "colDate";
            this.colDate.OptionsColumn.AllowEdit = false;
            this.colDate.Visible = true;
            this.colDate.VisibleIndex = 0;
            this.colDate.Width = 60;
            // 
            // colAmount
            // 
            this.colAmount.Caption = "Amount";
            this.colAmount.FieldName = "Amount";
            this.colAmount.Name = "colAmount";
            this.colAmount.OptionsColumn.AllowEdit = false;
            this.colAmount.Visible = true;
            this.colAmount.VisibleIndex = 6;
            this.colAmount.Width = 45;
            // 
            // colAmount2
            // 
            this.colAmount2.Caption = "Amount2";
            this.colAmount2.FieldName = "Amount2";
            this.colAmount2.Name = "colAmount2";
            // 
            // colTransactionType
            // 
            this.colTransactionType.Caption = "Type";
            this.colTransactionType.ColumnEdit = this.repositoryItemPictureEdit1;
            this.colTransactionType.FieldName = "TransactionImage";
            this.colTransactionType.ImageAlignment = System.Drawing.StringAlignment.Center;
            this.colTransactionType.Name = "colTransactionType";
            this.colTransactionType.OptionsColumn.AllowEdit = false;
            this.colTransactionType.OptionsColumn.AllowSize = false;
            this.colTransactionType.OptionsColumn.FixedWidth = true;
            this.colTransactionType.OptionsColumn.ShowCaption = false;
            this.colTransactionType.Visible = true;
            this.colTransactionType.VisibleIndex = 1;
            this.colTransactionType.Width = 20;
            // 
            // repositoryItemPictureEdit1
            // 
            this.repositoryItemPictureEdit1.Name = "repositoryItemPictureEdit1";
            // 
            // colAccountName
            // 
            this.colAccountName.Caption = "Account";
            this.colAccountName.FieldName = "AccountName";
            this.colAccountName.Name = "colAccountName";
            this.colAccountName.OptionsColumn.AllowEdit = false;
            this.colAccountName.Width = 66;
            // 
            // colPayeeName
            // 
            this.colPayeeName.Caption = "Payee";
            this.colPayeeName.FieldName = "PayeeName";
            this.colPayeeName.Name = "colPayeeName";
            this.colPayeeName.OptionsColumn.AllowEdit = false;
            this.colPayeeName.Visible = true;
            this.colPayeeName.VisibleIndex = 2;
            this.colPayeeName.Width = 52;
            // 
            // colCategoryName
            // 
            this.colCategoryName.Caption = "Category";
            this.colCategoryName.FieldName = "CategoryName";
            this.colCategoryName.Name = "colCategoryName";
            this.colCategoryName.OptionsColumn.AllowEdit = false;
            this.colCategoryName.Visible = true;
            this.colCategoryName.VisibleIndex = 3;
            this.colCategoryName.Width = 61;
            // 
            // colSubCategoryName
            // 
            this.colSubCategoryName.Caption = "SubCategory";
            this.colSubCategoryName.FieldName = "SubCategoryName";
            this.colSubCategoryName.Name = "colSubCategoryName";
            this.colSubCategoryName.OptionsColumn.AllowEdit = false;
            this.colSubCategoryName.Visible = true;
            this.colSubCategoryName.VisibleIndex = 4;
            this.colSubCategoryName.Width = 59;
            // 
            // colBalance
            // 
            this.colBalance.AppearanceCell.Options.UseTextOptions = true;
            this.colBalance.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.colBalance.Caption = "Balance";
            this.colBalance.Name = "colBalance";
            this.colBalance.OptionsColumn.AllowEdit = false;
            this.colBalance.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False;
            this.colBalance.Visible = true;
            this.colBalance.VisibleIndex = 7;
            this.colBalance.Width = 45;
            // 
            // colTransactionType1
            // 
            this.colTransactionType1.FieldName = "TransactionType";
            this.colTransactionType1.Name = "colTransactionType1";
            this.colTransactionType1.OptionsColumn.AllowEdit = false;
            this.colTransactionType1.OptionsColumn.AllowSize = false;
            this.colTransactionType1.OptionsColumn.FixedWidth = true;
            this.colTransactionType1.OptionsColumn.ShowCaption = false;
            // 
            // repositoryItemImageComboBox2
            // 
            this.repositoryItemImageComboBox2.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.repositoryItemImageComboBox2.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003;
            this.repositoryItemImageComboBox2.Name = "repositoryItemImageComboBox2";
            this.repositoryItemImageComboBox2.SmallImages = this.imgTypes;
            // 
            // imgTypes
            // 
            this.imgTypes.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgTypes.ImageStream")));
            this.imgTypes.TransparentColor = System.Drawing.Color.Transparent;
            this.imgTypes.Images.SetKeyName(0, "ArrowDown.png");
            this.imgTypes.Images.SetKeyName(1, "ArrowUp.png");
            this.imgTypes.Images.SetKeyName(2, "refresh.png");
            this.imgTypes.Images.SetKeyName(3, "Add.png");
            // 
            // toolTipController
            // 
            this.toolTipController.GetActiveObjectInfo += new DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventHandler(this.toolTipController_GetActiveObjectInfo);
            // 
            // imgButtons
            // 
            this.imgButtons.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgButtons.ImageStream")));
            this.imgButtons.TransparentColor = System.Drawing.Color.Magenta;
            this.imgButtons.Images.SetKeyName(0, "");
            this.imgButtons.Images.SetKeyName(1, "");
            this.imgButtons.Images.SetKeyName(2, "");
            // 
            // TransactionsViewer
            // 
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grdTransactions);
            this.Controls.Add(this.pnlTop);
            this.Name = "TransactionsViewer";
            this.Size = new System.Drawing.Size(794, 477);
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).EndInit();
            this.pnlTop.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.txtSearch.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboRange.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.grdTransactions)).EndInit();
            this.mnuOptions.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.bsTransactions)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gvTransactions)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemImageComboBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemPictureEdit1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemImageComboBox2)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private DevExpress.XtraEditors.PanelControl pnlTop;
        private DevExpress.XtraGrid.GridControl grdTransactions;
        private DevExpress.XtraGrid.Views.Grid.GridView gvTransactions;
        private System.Windows.Forms.BindingSource bsTransactions;
        private DevExpress.XtraEditors.LabelControl lblTitle;
        private DevExpress.XtraEditors.ComboBoxEdit cboRange;
        private DevExpress.XtraEditors.LabelControl lblRange;
        private System.Windows.Forms.ContextMenuStrip mnuOptions;
        private System.Windows.Forms.ToolStripMenuItem addToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem editToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem deleteToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addPaymentTransactionToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addDepositTransactionToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addTransferTransactionToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addBookingToolStripMenuItem;
        private DevExpress.XtraEditors.SimpleButton btnFilter;
        private DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox repositoryItemImageComboBox1;
        private System.Windows.Forms.ImageList imgPriority;
        private DevExpress.XtraGrid.Columns.GridColumn colID;
        private DevExpress.XtraGrid.Columns.GridColumn colPriority;
        private DevExpress.XtraGrid.Columns.GridColumn colAccountID;
        private DevExpress.XtraGrid.Columns.GridColumn colPayeeID;
        private DevExpress.XtraGrid.Columns.GridColumn colCategoryID;
        private DevExpress.XtraGrid.Columns.GridColumn colSubCategoryID;
        private DevExpress.XtraGrid.Columns.GridColumn colMemo;
        private DevExpress.XtraGrid.Columns.GridColumn colDate;
        private DevExpress.XtraGrid.Columns.GridColumn colAmount;
        private DevExpress.XtraGrid.Columns.GridColumn colAmount2;
        private DevExpress.XtraGrid.Columns.GridColumn colTransactionType;
        private DevExpress.XtraGrid.Columns.GridColumn colAccountName;
        private DevExpress.XtraGrid.Columns.GridColumn colPayeeName;
        private DevExpress.XtraGrid.Columns.GridColumn colCategoryName;
        private DevExpress.XtraGrid.Columns.GridColumn colSubCategoryName;
        private DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox repositoryItemImageComboBox2;
        private System.Windows.Forms.ImageList imgTypes;
        private System.Windows.Forms.ImageList imgButtons;
        private DevExpress.Utils.ToolTipController toolTipController;
        private DevExpress.XtraGrid.Columns.GridColumn colBalance;
        private DevExpress.XtraEditors.TextEdit txtSearch;
        private DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit repositoryItemPictureEdit1;
        private DevExpress.XtraGrid.Columns.GridColumn colNumber;
        private DevExpress.XtraGrid.Columns.GridColumn colTransactionType1;
        private System.Windows.Forms.Panel panel1;

        private List<Transaction> transactions = new List<Transaction>();
        private List<Account> accounts = new List<Account>();

        private int row = -1;

        public TransactionsViewer()
        {
            InitializeComponent();

            cboRange.Properties.Items.AddRange(DateHelper.GetDateRangeNames());
            // default transaction range: current month
            cboRange.SelectedIndex = 4;
        }

        public void LoadTransactionLayout()
        {
            try
            {
                // restore old layout
                if (System.IO.File.Exists(Config.TransactionLayoutFile))
                {
                    gvTransactions.RestoreLayoutFromXml(Config.TransactionLayoutFile);
                }
            }
            catch (Exception ex) { }
        }

        /// <summary>
        /// saves the current column width and position
        /// 
        /// usually called at exit of application
        /// </summary>
        public void SaveTransactionLayout()
        {
            gvTransactions.SaveLayoutToXml(Config.TransactionLayoutFile);
        }

        public void ExpandCollapse()
        {
            // expand or collapse
            if (DBManager.Instance.Profile.CollapseTransactions)
            {
                gvTransactions.CollapseAllGroups();
            }
            else
            {
                gvTransactions.ExpandAllGroups();
            }
        }

        public void RefreshData()
        {

            row = -1;

            gvTransactions.GroupPanelText = Config.Language.GetTranslation("Common.GroupPanelText", "Drag a column header here to group by that column");

            btnFilter.Text = Config.Language.GetTranslation("TransactionsViewer.btnFilter", "Filter");
            lblRange.Text = Config.Language.GetTranslation("TransactionsViewer.lblRange", "Range");
            lblTitle.Text = Config.Language.GetTranslation("TransactionsViewer.lblTitle", " Transactions");

            addToolStripMenuItem.Text = Config.Language.GetTranslation("TransactionsViewer.addToolStripMenuItem", "Add");
            addPaymentTransactionToolStripMenuItem.Text = Config.Language.GetTranslation("TransactionsViewer.addPaymentTransactionToolStripMenuItem", "Add Payment Transaction");
            addDepositTransactionToolStripMenuItem.Text = Config.Language.GetTranslation("TransactionsViewer.addDepositTransactionToolStripMenuItem", "Add Deposit Transaction");
            addTransferTransactionToolStripMenuItem.Text = Config.Language.GetTranslation("TransactionsViewer.addTransferTransactionToolStripMenuItem", "Add Transfer Transaction");
            addBookingToolStripMenuItem.Text = Config.Language.GetTranslation("TransactionsViewer.addBookingToolStripMenuItem", "Add from Booking");
            editToolStripMenuItem.Text = Config.Language.GetTranslation("TransactionsViewer.editToolStripMenuItem", "Edit");
            deleteToolStripMenuItem.Text = Config.Language.GetTranslation("TransactionsViewer.deleteToolStripMenuItem", "Delete");

            colMemo.Caption = Config.Language.GetTranslation("AddEditTransaction.lblMemo", "Memo");
            colNumber.Caption = Config.Language.GetTranslation("TransactionsViewer.lblPurpose", "Purpose");
            colCategoryName.Caption = Config.Language.GetTranslation("AddEditTransaction.lblCategory", "Category");
            colAmount.Caption = Config.Language.GetTranslation("AddEditTransaction.lblAmount1", "Amount");
            colPayeeName.Caption = Config.Language.GetTranslation("AddEditTransaction.lblPayee", "Payee");
            colAmount.Caption = Config.Language.GetTranslation("AddEditTransaction.lblAmount", "Amount");
            colAccountName.Caption = Config.Language.GetTranslation("AddEditTransaction.lblAccount1", "Account");
            colDate.Caption = Config.Language.GetTranslation("ManageTransaction.lblDate", "Date");
            colBalance.Caption = Config.Language.GetTranslation("TransactionsViewer.colBalance", "Balance");

            txtSearch.EditValue = Config.Language.GetTranslation("TransactionsViewer.Search", "Search");
            txtSearch.Text = Config.Language.GetTranslation("TransactionsViewer.Search", "Search");

            colSubCategoryName.Caption = Config.Language.GetTranslation("BookingsViewer.colSubCategoryName", "SubCategory");


            // keep selected date range
            int sel_index = Math.Max(cboRange.SelectedIndex, 0);
            cboRange.Properties.Items.Clear();
            cboRange.Properties.Items.AddRange(DateHelper.GetDateRangeNames());
            cboRange.SelectedIndex = sel_index;

            // only load complete profile
            // avoids race condition when trying to start program with a wrong profile name
            if (!DBManager.Instance.IsProfileLoaded)
            {
                return;
            }

            DateHelper.GetDateRange((DateRange)cboRange.SelectedIndex);

            try
            {
                // get unfiltered list to avoid unnecessary db calls
                transactions = DALManager.GetAllTransactions();
                accounts     = DALManager.GetAllAccounts();

                cboRange_SelectedIndexChanged(this, null);
            }
            catch (Exception ex)
            {
                MyLog.Logging.Log("TransactionsViewer.RefreshData", ex.Message, ex.StackTrace);
                throw;
            }

            //adding conditional formatting
            gvTransactions.FormatConditions.Clear();

            if (DBManager.Instance.Profile.EnableColoring)
            {
                StyleFormatCondition addPaymentText = new StyleFormatCondition();
                addPaymentText.Appearance.ForeColor = DBManager.Instance.Profile.PaymentColor;
                addPaymentText.Appearance.Options.UseForeColor = true;
                addPaymentText.ApplyToRow = true;
                addPaymentText.Column = colTransactionType1;
                addPaymentText.Condition = DevExpress.XtraGrid.FormatConditionEnum.Equal;
                addPaymentText.Value1 = TransactionType.Payment;


                StyleFormatCondition addDepositText = new StyleFormatCondition();
                addDepositText.Appearance.ForeColor = DBManager.Instance.Profile.DepositColor;
                addDepositText.Appearance.Options.UseForeColor = true;
                addDepositText.ApplyToRow = true;
                addDepositText.Column = colTransactionType1;
                addDepositText.Condition = DevExpress.XtraGrid.FormatConditionEnum.Equal;
                addDepositText.Value1 = TransactionType.Deposit;


                StyleFormatCondition addTransferText = new StyleFormatCondition();
                addTransferText.Appearance.ForeColor = DBManager.Instance.Profile.TransferColor;
                addTransferText.Appearance.Options.UseForeColor = true;
                addTransferText.ApplyToRow = true;
                addTransferText.Column = colTransactionType1;
                addTransferText.Condition = DevExpress.XtraGrid.FormatConditionEnum.Equal;
                addTransferText.Value1 = TransactionType.Transfer;



                StyleFormatCondition addScheduledText = new StyleFormatCondition();
                addScheduledText.Appearance.ForeColor = DBManager.Instance.Profile.SpecialColor;
                addScheduledText.Appearance.Options.UseForeColor = true;
                addScheduledText.ApplyToRow = true;
                addScheduledText.Column = colTransactionType1;
                addScheduledText.Condition = DevExpress.XtraGrid.FormatConditionEnum.Equal;
                addScheduledText.Value1 = TransactionType.Special;



                this.gvTransactions.FormatConditions.AddRange(new StyleFormatCondition[] {
                    addPaymentText,
                    addDepositText,
                    addTransferText,
                    addScheduledText});
            }
        }

        public void OnAdd(TransactionType transactionType)
        {
            // prevents adding a transaction in "transfer" mode, if there are not at least 2 accounts
            if (transactionType == TransactionType.Transfer && DALManager.GetAllAccounts().Count < 2)
            {
                MyMessageBox.ShowBox(
                    Config.ApplicationNameWithoutVersion,
                    Config.Language.GetTranslation("NoTransferPossible", "You need at least two accounts to perform a transfer transaction."),
                    Config.Language.GetTranslation("Ok", "Ok"),
                    MyMessageBoxImage.ExclamationMark);
                return;
            }


            if (transactionType == TransactionType.Special)
            {
                AddTransactionFromBooking dlg = new AddTransactionFromBooking();
                if (dlg.ShowDialog() == DialogResult.OK)
                {
                    if (dlg.Result != null)
                    {
                        bsTransactions.Add(dlg.Result);

                        if (dlg.Result.TransactionType == TransactionType.Transfer)
                        {
                            Transaction pendingTransaction = DALManager.getComplementaryTransaction(dlg.Result);
                            if (pendingTransaction != null)
                            {
                                bsTransactions.Add(pendingTransaction);
                            }
                        }
                    }
                }

                return;
            }

            string selectedAccountId = null;
            try
            {
                int[] targettedRows = this.gvTransactions.GetSelectedRows();
                Transaction selectedTransaction = (Transaction)this.gvTransactions.GetRow(targettedRows[0]);
                selectedAccountId = selectedTransaction.AccountID;
            }
            catch (Exception ex)
            {
            }

            ManageTransaction dlg1 = new ManageTransaction(Guid.Empty.ToString(), transactionType, selectedAccountId);
            if (dlg1.ShowDialog() == DialogResult.OK)
            {
                if (dlg1.Result != null)
                {
                    bsTransactions.Add(dlg1.Result);

                    if (transactionType == TransactionType.Transfer)
                    {
                        Transaction pendingTransaction = DALManager.getComplementaryTransaction(dlg1.Result);
                        if (pendingTransaction != null)
                        {
                            bsTransactions.Add(pendingTransaction);
                        }
                    }
                }
            }
        }

        public void OnEdit()
        {
            // exit if no selection or nothing found
            if (gvTransactions.SelectedRowsCount == 0)
            {
                return;
            }

            // prevent editing of more than one transaction
            if (gvTransactions.SelectedRowsCount > 1)
            {
                string msg = Config.Language.GetTranslation("TransactionsViewer.MultipleEdit", "Multiple Transactions cannot be edited");
                MyMessageBox.ShowBox(
                    Config.ApplicationName,
                    msg,
                    Config.Language.GetTranslation("Ok", "Ok"),
                    MyMessageBoxImage.Info);
                return;
            }

            int[] selectedRows = gvTransactions.GetSelectedRows();
            Transaction trow = (Transaction)gvTransactions.GetRow(selectedRows[0]);
            if (trow == null)
            {
                return;
            }

            // make sure we don't edit the opening a new year transactions
            if (trow.CategoryName == CategoryTranslation.getAccountTranslation() && trow.SubCategoryName == CategoryTranslation.getOpeningTranslation())
            {
                Transactions.EditOpeningTransaction dlg = new Transactions.EditOpeningTransaction(trow.ID);

                if (dlg.ShowDialog() == DialogResult.OK)
                {
                    if (dlg.Result != null)
                    {
                        bsTransactions.Remove(trow);
                        bsTransactions.Add(dlg.Result);

                    }
                }
            }
            else
            {
                ManageTransaction dlg = new ManageTransaction(trow.ID, trow.TransactionType, null);
                if (dlg.ShowDialog() == DialogResult.OK)
                {
                    if (dlg.Result != null)
                    {
                        if (dlg.Result.TransactionType == TransactionType.Transfer)
                        {
                            Transaction t = DALManager.GetTransaction(dlg.Result.ID);
                            Transaction pendingTransaction = DALManager.getComplementaryTransaction(t);
                            if(t != null)
                            {
                                 foreach (Transaction tx in bsTransactions)
                                {
                                    if (tx.ID == t.ID && tx.AccountID == t.AccountID)
	                                {
                                        bsTransactions.Remove(tx);
		                                break;
	                                }
                                }
                                 bsTransactions.Add(t);
                            }
                            if(pendingTransaction != null)
                            {
                                 foreach (Transaction tx in bsTransactions)
                                {
                                    if (tx.ID == pendingTransaction.ID && tx.AccountID == pendingTransaction.AccountID)
	                                {
                                        bsTransactions.Remove(tx);
		                                break;
	                                }
                                }
                                bsTransactions.Add(pendingTransaction);
                            }

                        }
                        else
                        {
                            bsTransactions.Remove(trow);
                            bsTransactions.Add(dlg.Result);
                        }
                    }
                }
            }
        }

        public void OnDelete()
        {
            // exit if no selection or nothing found
            if (gvTransactions.SelectedRowsCount == 0)
            {
                return;
            }

            string msg = "";
            int[]            selectedRows = gvTransactions.GetSelectedRows();
            if (selectedRows.Length > 0)
            {
                if (selectedRows.Length == 1)
                {
                    int handle = gvTransactions.GetSelectedRows()[0];
                    Transaction row = (Transaction)gvTransactions.GetRow(handle);
                    if (row == null)
                    {
                        return;
                    }

                    // make sure we don't delete the opening a new year transactions
                    if (row.CategoryName == CategoryTranslation.getAccountTranslation() && row.SubCategoryName == CategoryTranslation.getOpeningTranslation())
                    {
                        msg = Config.Language.GetTranslation("TransactionsViewer.NonEditableTransaction", "Transactions of this type cannot be edited");

                        MyMessageBox.ShowBox(
                            Config.ApplicationName,
                            msg,
                            Config.Language.GetTranslation("Ok", "Ok"),
                            MyMessageBoxImage.Info);
                        return;
                    }

                    msg = Config.Language.GetTranslation("TransactionsViewer.ConfirmDelete", "Are you sure you want to delete this transaction?");
                    if (MyMessageBox.ShowBox(
                        Config.ApplicationName,
                        msg,
                        Config.Language.GetTranslation("Yes", "Yes"),
                        Config.Language.GetTranslation("No", "No"),
                        MyMessageBoxImage.QuestionMark) == DialogResult.Cancel)
                    {
                        return;
                    }

                    //check for pending DTA transfers before deletion and delete them as well
                    Transaction complementaryTransaction = null;
                    if (row.TransactionType == TransactionType.Transfer)
                    {
                        complementaryTransaction = DALManager.getComplementaryTransaction(row);
                    }

                    // delete transaction and remove from view
                    DALManager.DeleteTransaction(row.ID);
                    bsTransactions.Remove(row);

                    if (complementaryTransaction != null)
                    {
                        bsTransactions.Remove(complementaryTransaction);
                    }
                }
                else if (selectedRows.Length > 0)
                {
                    // get valid records in list
                    List<Transaction> items = new List<Transaction>();
                    foreach (int handle in selectedRows)
                    {
                        Transaction row = (Transaction)gvTransactions.GetRow(handle);
                        if (row == null)
                        {
                            continue;
                        }
                        // make sure we don't delete the opening a new year transactions
                        if (row.CategoryName == CategoryTranslation.getAccountTranslation() && row.SubCategoryName == CategoryTranslation.getOpeningTranslation())
                        {
                            msg = Config.Language.GetTranslation("TransactionsViewer.NonEditableTransaction", "Transactions of this type cannot be edited");
                        }
                        else
                        {
                            items.Add(row);
                        }
                    }

                    if (items.Count == 0)
                    {
                        MyMessageBox.ShowBox(
                            Config.ApplicationName,
                            msg,
                            Config.Language.GetTranslation("Ok", "Ok"),
                            MyMessageBoxImage.Info);
                        return;
                    }

                    // confirm deletion
                    msg = Config.Language.GetTranslation("TransactionsViewer.ConfirmDeletePlural", "Are you sure you want to delete this transactions?");
                    if (MyMessageBox.ShowBox(
                        Config.ApplicationName,
                        msg,
                        Config.Language.GetTranslation("Yes", "Yes"),
                        Config.Language.GetTranslation("No", "No"),
                        MyMessageBoxImage.QuestionMark) == DialogResult.Cancel)
                    {
                        return;
                    }

                    // delete and remove from view
                    foreach (Transaction tx in items)
                    {
                        //check for pending DTA transfers before deletion and delete them as well
                        Transaction complementaryTransaction = null;
                        if (tx.TransactionType == TransactionType.Transfer)
                        {
                            complementaryTransaction = DALManager.getComplementaryTransaction(tx);
                        }

                        DALManager.DeleteTransaction(tx.ID);
                        bsTransactions.Remove(tx);
                        if (complementaryTransaction != null)
                        {
                            bsTransactions.Remove(complementaryTransaction);
                        }
                    }
                }
            }
        }

        private void cboRange_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboRange.SelectedIndex == -1)
            {
                return;
            }

            // filter by date range
            DateTime[] dates = DateHelper.GetDateRange((DateRange)cboRange.SelectedIndex);
            List<Transaction> result = transactions.FindAll(t => t.Date >= dates[0] && t.Date <= dates[1]);

            // add starting balances
            if (accounts != null && dates[0].Month == 1 && dates[0].Day == 1)
            {
                foreach (Account account in accounts)
                {
                    // check for existing transaction
                    Transaction t = result.Find(p => p.AccountID == account.ID && p.CategoryName == CategoryTranslation.getAccountTranslation() && p.SubCategoryName == CategoryTranslation.getOpeningTranslation());
                    if (t == null)
                    {
                        Transaction newT = new Transaction();
                        newT.AccountID = account.ID;
                        newT.AccountName = account.Name;
                        newT.CategoryName = CategoryTranslation.getAccountTranslation();
                        newT.SubCategoryName = CategoryTranslation.getNewYearTranslation();
                        newT.CurrencyCode = account.CurrencyCode;
                        newT.TransactionType = TransactionType.Special;
                        newT.Date = dates[0];
                        newT.Amount = 0;
                        newT.Amount2 = 0;

                        result.Add(newT);
                    }
                }
            }

            // set datasource
            bsTransactions.DataSource = result;
            gvTransactions.RefreshData();
        }

        public void Export()
        {
            CompositeLink link = new CompositeLink(new PrintingSystem());
            link.Landscape = true;

            PrintableComponentLink pcl = new PrintableComponentLink();
            pcl.Component = grdTransactions;
            link.Links.Add(pcl);

            // Show the report.
            link.CreateDocument();

            // now save in various formats
            ExportFileDialog dlg = new ExportFileDialog();
            string default_name = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop),
                Config.Language.GetTranslation("Mainform.grpTransactions", "Transactions"));

            if (dlg.ShowFileDialog(default_name) == DialogResult.OK)
            {
                switch (dlg.Format)
                {
                    case ExportFileFormat.Pdf :
                        link.PrintingSystem.ExportToPdf(dlg.FileName);
                        break;
                    
                    case ExportFileFormat.Html: 
                        link.PrintingSystem.ExportToHtml(dlg.FileName);
                        break;
                    
                    case ExportFileFormat.Excel: 
                        link.PrintingSystem.ExportToXls(dlg.FileName);
                        break;
                    
                    case ExportFileFormat.Rtf: 
                        link.PrintingSystem.ExportToRtf(dlg.FileName);
                        break;
                    
                    default:
                        break;
                }
            }
        }

        public void Print()
        {
            CompositeLink link = new CompositeLink(new PrintingSystem());
            link.Landscape = true;

            PrintableComponentLink pcl = new PrintableComponentLink();
            pcl.Component = grdTransactions;
            link.Links.Add(pcl);

            // Show the report.
            link.CreateDocument();
            link.ShowPreviewDialog();

        }

        private void editToolStripMenuItem_Click(object sender, EventArgs e)
        {
            OnEdit();
        }

        private void deleteToolStripMenuItem_Click(object sender, EventArgs e)
        {
            OnDelete();
        }
        
        private void addPaymentTransactionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            OnAdd(TransactionType.Payment);
            
        }

        private void addDepositTransactionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            OnAdd(TransactionType.Deposit);
        }

        private void addTransferTransactionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            OnAdd(TransactionType.Transfer);
        }
        private void addBookingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            OnAdd(TransactionType.Special);
        }

        private void btnFilter_Click(object sender, EventArgs e)
        {
            gvTransactions.ShowFilterEditor(colCategoryName);
        }

        private void gvTransactions_CustomColumnDisplayText(object sender, CustomColumnDisplayTextEventArgs e)
        {
            // display amounts with the correct currency
            if (e.Column == colAmount && e.RowHandle >= 0)
            {
                Transaction trow = this.gvTransactions.GetRow(e.RowHandle) as Transaction;
                e.DisplayText = MoneyFormatter.Default.Format(trow.CurrencyCode, e.Value);
            }

            // display balance in correct currency
            if (e.Column == colBalance && e.RowHandle >= 0)
            {
                Transaction trow = this.gvTransactions.GetRow(e.RowHandle) as Transaction;
                double balance   = 0;
                var matching_transactions = transactions.FindAll(t => t.AccountID == trow.AccountID && t.Date <= trow.Date);

                foreach (Transaction tt in matching_transactions)
                {
                    balance += tt.Amount;
                }

                e.DisplayText = MoneyFormatter.Default.Format(trow.CurrencyCode, balance);
            }
        }

        private void gvTransactions_CustomDrawCell(object sender, RowCellCustomDrawEventArgs e)
        {
        }

        private void gvTransactions_CustomDrawGroupRow(object sender, RowObjectCustomDrawEventArgs e)
        {
            GridGroupRowInfo group = e.Info as GridGroupRowInfo;

            // hilight account group row
            if (group.Column == colAccountName)
            {
                Rectangle buttonRect = group.ButtonBounds;
                Rectangle r = group.Bounds;
                Brush backgroundBrush = new System.Drawing.Drawing2D.LinearGradientBrush(r, e.Painter.DefaultAppearance.BackColor, e.Painter.DefaultAppearance.BackColor2, System.Drawing.Drawing2D.LinearGradientMode.Horizontal);
                Brush foreColor = Brushes.Black;
                if (e.RowHandle == this.gvTransactions.FocusedRowHandle)
                {
                    backgroundBrush = SystemBrushes.Highlight;
                    foreColor = SystemBrushes.HighlightText;
                }
                e.Graphics.FillRectangle(backgroundBrush, r);

                // paint button rect
                if (!buttonRect.IsEmpty)
                {
                    r.Width = r.Right - (buttonRect.Right + 4);
                    r.X = buttonRect.Right + 4;

                    int x = buttonRect.X;
                    int y = r.Y + (r.Height - this.imgButtons.ImageSize.Height) / 2;
                    e.Graphics.DrawImageUnscaled(this.imgButtons.Images[this.gvTransactions.GetRowExpanded(e.RowHandle) ? 1 : 0], x, y);
                }

                // write text
                string text = this.gvTransactions.GetGroupRowDisplayText(e.RowHandle);
                Account account = accounts.Find(a => a.Name == group.EditValue.ToString());
                double value = 0;
                if (account != null)
                {
                    transactions.ForEach(t =>
                    {
                        try
                        {
                            if (t.AccountID == account.ID)
                            {
                                value += t.Amount;
                            }
                        }
                        catch (Exception ex) { }
                    });

                    text += "(" + MoneyFormatter.Default.Format(account.CurrencyCode, value) + ")";
                }

                e.Graphics.DrawString(text, e.Appearance.Font, foreColor, r, e.Appearance.GetStringFormat());

                // this will prevent the default group draw
                // and will allow us to use our own draw method
                e.Handled = true;
            }
        }

        private void toolTipController_GetActiveObjectInfo(object sender, ToolTipControllerGetActiveObjectInfoEventArgs e)
        {
            if (e.SelectedControl != grdTransactions)
            {
                return;
            }
            ToolTipControlInfo info = null;
            try
            {
                GridView view = grdTransactions.GetViewAt(e.ControlMousePosition) as GridView;
                if (view == null) return;
                GridHitInfo hitInfo = view.CalcHitInfo(e.ControlMousePosition);
                if (hitInfo.Column != null && hitInfo.Column == colTransactionType)
                {
                    Transaction t = view.GetRow(hitInfo.RowHandle) as Transaction;
                    if (t == null) return;
                    info = new ToolTipControlInfo(hitInfo.Column, t.TransactionType.ToString());
                }
            }
            finally
            {
                e.Info = info;
            }
        }

        private void gvTransactions_EndGrouping(object sender, EventArgs e)
        {
        }

        private void txtSearch_Enter(object sender, EventArgs e)
        {
            if (txtSearch.Text == Config.Language.GetTranslation("TransactionsViewer.Search", "Search"))
            {
                txtSearch.Text = "";
                txtSearch.Font = new Font(txtSearch.Font, FontStyle.Regular);
            }
        }

        private void txtSearch_Leave(object sender, EventArgs e)
        {
            if (txtSearch.Text == "")
            {
                txtSearch.Text = Config.Language.GetTranslation("TransactionsViewer.Search", "Search");
                txtSearch.Font = new Font(txtSearch.Font, FontStyle.Italic);
            }
        }

        private void txtSearch_TextChanged(object sender, EventArgs e)
        {
            // remove filter
            if (txtSearch.Text.Length == 0 || txtSearch.Text == Config.Language.GetTranslation("TransactionsViewer.Search", "Search"))
            {
                gvTransactions.ActiveFilterString = "";
                return;
            }

            string inner = "[AccountName] Like '%{0}%' OR [PayeeName] Like '%{0}%' OR [CategoryName] LIKE '%{0}%' OR [SubCategoryName] LIKE '%{0}%'  OR [Number] LIKE '%{0}%' OR [Memo] LIKE '%{0}%'";


            StringBuilder sb = new StringBuilder();
            foreach (string s in txtSearch.Text.Split(" ".ToCharArray(), StringSplitOptions.RemoveEmptyEntries))
            {
                sb.AppendFormat(inner, s.Replace("'", "''"));
                sb.Append(" OR ");
            }
            if (sb.Length == 0)
            {
                gvTransactions.ActiveFilterString = "";
                return;
            }
            gvTransactions.ActiveFilterString = sb.ToString(0, sb.Length - 4);
 
        }

        private void gvTransactions_RowClick(object sender, DevExpress.XtraGrid.Views.Grid.RowClickEventArgs e)
        {
            if (row == e.RowHandle && e.RowHandle > -1)
            {
                OnEdit();                
            }

            row = e.RowHandle;
        }

        private void gvTransactions_GroupRowExpanded(object sender, RowEventArgs e)
        {
        }

        private void gvTransactions_CellValueChanging(object sender, CellValueChangedEventArgs e)
        {
            object row = gvTransactions.GetRow(e.RowHandle);

            Transaction t = row as Transaction;

            if (t != null)
            {
                t.Priority = (int)e.Value;
                DALManager.AddEditTransaction(t);

                Transaction pendingTransaction = DALManager.getComplementaryTransaction(t);

                if (pendingTransaction != null)
                {
                    foreach (Transaction tx in bsTransactions)
                    {
                        if (tx.ID == pendingTransaction.ID && tx.AccountID == pendingTransaction.AccountID)
                        {
                            bsTransactions.Remove(tx);
                            pendingTransaction.Priority = (int)e.Value;
                            bsTransactions.Add(pendingTransaction);
                            break;
                        }
                    }
                }
            }
        }
    }
}
