namespace Obrotia.MoneyManager
{
    partial class RepeatingTransactionsViewer
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Component Designer generated code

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

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            this.pnlTop = new DevExpress.XtraEditors.PanelControl();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblTitle = new DevExpress.XtraEditors.LabelControl();
            this.grdBookings = new DevExpress.XtraGrid.GridControl();
            this.bsRepeatingTransactions = new System.Windows.Forms.BindingSource(this.components);
            this.gvBookings = new DevExpress.XtraGrid.Views.Grid.GridView();
            this.colBookingName = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colStartDate = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colRecurrenceType = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colDescription = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colRecurrenceInfo = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colBookingID = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colID = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colNextSchedule = new DevExpress.XtraGrid.Columns.GridColumn();
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).BeginInit();
            this.pnlTop.SuspendLayout();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdBookings)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsRepeatingTransactions)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gvBookings)).BeginInit();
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
            // panel1
            // 
            this.panel1.Controls.Add(this.lblTitle);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Left;
            this.panel1.Location = new System.Drawing.Point(2, 2);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(294, 32);
            this.panel1.TabIndex = 2;
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.lblTitle.Location = new System.Drawing.Point(14, 3);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(264, 26);
            this.lblTitle.TabIndex = 1;
            this.lblTitle.Text = "  Repeating Transactions";
            // 
            // grdBookings
            // 
            this.grdBookings.DataSource = this.bsRepeatingTransactions;
            this.grdBookings.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdBookings.Location = new System.Drawing.Point(0, 36);
            this.grdBookings.MainView = this.gvBookings;
            this.grdBookings.Name = "grdBookings";
            this.grdBookings.Size = new System.Drawing.Size(590, 441);
            this.grdBookings.TabIndex = 1;
            this.grdBookings.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.gvBookings});
            // 
            // bsRepeatingTransactions
            // 
            this.bsRepeatingTransactions.DataSource = typeof(Obrotia.MoneyManager.BO.RepeatingTransaction);
            // 
            // gvBookings
            // 
            this.gvBookings.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
            this.colBookingName,
            this.colStartDate,
            this.colRecurrenceType,
            this.colDescription,
            this.colRecurrenceInfo,
            this.colBookingID,
            this.colID,
            this.colNextSchedule});
            this.gvBookings.GridControl = this.grdBookings;
            this.gvBookings.Name = "gvBookings";
            this.gvBookings.OptionsBehavior.Editable = false;
            this.gvBookings.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.gvBookings.OptionsView.ShowDetailButtons = false;
            this.gvBookings.CustomDrawCell += new DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventHandler(this.gvBookings_CustomDrawCell);
            this.gvBookings.CustomColumnSort += new DevExpress.XtraGrid.Views.Base.CustomColumnSortEventHandler(this.gvBookings_CustomColumnSort);
            this.gvBookings.CustomColumnDisplayText += new DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventHandler(this.gvBookings_CustomColumnDisplayText);
            this.gvBookings.DoubleClick += new System.EventHandler(this.gvBookings_DoubleClick);
            // 
            // colBookingName
            // 
            this.colBookingName.Caption = "Booking";
            this.colBookingName.FieldName = "BookingName";
            this.colBookingName.Name = "colBookingName";
            this.colBookingName.Visible = true;
            this.colBookingName.VisibleIndex = 0;
            this.colBookingName.Width = 105;
            // 
            // colStartDate
            // 
            this.colStartDate.Caption = "Start Date";
            this.colStartDate.FieldName = "StartDate";
            this.colStartDate.Name = "colStartDate";
            this.colStartDate.Visible = true;
            this.colStartDate.VisibleIndex = 1;
            this.colStartDate.Width = 71;
            // 
            // colRecurrenceType
            // 
            this.colRecurrenceType.AppearanceCell.Options.UseTextOptions = true;
            this.colRecurrenceType.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            this.colRecurrenceType.Caption = "Recurrence Type";
            this.colRecurrenceType.FieldName = "RecurrenceType";
            this.colRecurrenceType.Name = "colRecurrenceType";
            this.colRecurrenceType.Visible = true;
            this.colRecurrenceType.VisibleIndex = 2;
            this.colRecurrenceType.Width = 76;
            // 
            // colDescription
            // 
            this.colDescription.Caption = "Description";
            this.colDescription.FieldName = "Description";
            this.colDescription.Name = "colDescription";
            this.colDescription.Visible = true;
            this.colDescription.VisibleIndex = 3;
            this.colDescription.Width = 236;
            // 
            // colRecurrenceInfo
            // 
            this.colRecurrenceInfo.Caption = "RecurrenceInfo";
            this.colRecurrenceInfo.FieldName = "RecurrenceInfo";
            this.colRecurrenceInfo.Name = "colRecurrenceInfo";
            // 
            // colBookingID
            // 
            this.colBookingID.Caption = "BookingID";
            this.colBookingID.FieldName = "BookingID";
            this.colBookingID.Name = "colBookingID";
            // 
            // colID
            // 
            this.colID.Caption = "ID";
            this.colID.FieldName = "ID";
            this.colID.Name = "colID";
            // 
            // colNextSchedule
            // 
            this.colNextSchedule.Caption = "Next Schedule";
            this.colNextSchedule.FieldName = "colNextSchedule";
            this.colNextSchedule.Name = "colNextSchedule";
            this.colNextSchedule.SortMode = DevExpress.XtraGrid.ColumnSortMode.Custom;
            this.colNextSchedule.UnboundType = DevExpress.Data.UnboundColumnType.DateTime;
            this.colNextSchedule.Visible = true;
            this.colNextSchedule.VisibleIndex = 4;
            this.colNextSchedule.Width = 84;
            // 
            // RepeatingTransactionsViewer
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grdBookings);
            this.Controls.Add(this.pnlTop);
            this.Name = "RepeatingTransactionsViewer";
            this.Size = new System.Drawing.Size(590, 477);
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).EndInit();
            this.pnlTop.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdBookings)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsRepeatingTransactions)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gvBookings)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraEditors.PanelControl pnlTop;
        private DevExpress.XtraGrid.GridControl grdBookings;
        private DevExpress.XtraGrid.Views.Grid.GridView gvBookings;
        private System.Windows.Forms.BindingSource bsRepeatingTransactions;
        private DevExpress.XtraEditors.LabelControl lblTitle;
        private DevExpress.XtraGrid.Columns.GridColumn colBookingName;
        private DevExpress.XtraGrid.Columns.GridColumn colStartDate;
        private DevExpress.XtraGrid.Columns.GridColumn colRecurrenceType;
        private DevExpress.XtraGrid.Columns.GridColumn colDescription;
        private DevExpress.XtraGrid.Columns.GridColumn colRecurrenceInfo;
        private DevExpress.XtraGrid.Columns.GridColumn colBookingID;
        private DevExpress.XtraGrid.Columns.GridColumn colID;
        private DevExpress.XtraGrid.Columns.GridColumn colNextSchedule;
        private System.Windows.Forms.Panel panel1;
    }
}
