namespace Obrotia.MoneyManager {
	using System;
	using System.ComponentModel;
	using System.Windows.Forms;
	public partial class Alerts {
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
	if (disposing && (components != null)) {
	components.Dispose();
	}
	base.Dispose(disposing);
	}

	#region Component Designer generated code

	/// <summary> 
	/// Required method for Designer support - do not modify 
	/// the contents of this method with the code editor.
	/// </summary>
	private void InitializeComponent()
	{
	this.lblAlerts = new DevExpress.XtraEditors.LabelControl();
	this.trvOvershoots = new DevExpress.XtraTreeList.TreeList();
	this.colOverShootID = new DevExpress.XtraTreeList.Columns.TreeListColumn();
	this.colIsCategory = new DevExpress.XtraTreeList.Columns.TreeListColumn();
	this.treeListColumn6 = new DevExpress.XtraTreeList.Columns.TreeListColumn();
	this.colRemoveMessage = new DevExpress.XtraTreeList.Columns.TreeListColumn();
	this.repositoryItemHyperLinkEdit3 = new DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit();
	this.trvBookings = new DevExpress.XtraTreeList.TreeList();
	this.colRepeatingTransactionID = new DevExpress.XtraTreeList.Columns.TreeListColumn();
	this.colBookingID = new DevExpress.XtraTreeList.Columns.TreeListColumn();
	this.colBookingName = new DevExpress.XtraTreeList.Columns.TreeListColumn();
	this.colBookingAmount = new DevExpress.XtraTreeList.Columns.TreeListColumn();
	this.colOccuranceDate = new DevExpress.XtraTreeList.Columns.TreeListColumn();
	this.colAddBooking = new DevExpress.XtraTreeList.Columns.TreeListColumn();
	this.repositoryItemHyperLinkEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit();
	this.colSkipBooking = new DevExpress.XtraTreeList.Columns.TreeListColumn();
	this.repositoryItemHyperLinkEdit2 = new DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit();
	this.lblBookingsTitle = new DevExpress.XtraEditors.LabelControl();
	((System.ComponentModel.ISupportInitialize)(this.trvOvershoots)).BeginInit();
	((System.ComponentModel.ISupportInitialize)(this.repositoryItemHyperLinkEdit3)).BeginInit();
	((System.ComponentModel.ISupportInitialize)(this.trvBookings)).BeginInit();
	((System.ComponentModel.ISupportInitialize)(this.repositoryItemHyperLinkEdit1)).BeginInit();
	((System.ComponentModel.ISupportInitialize)(this.repositoryItemHyperLinkEdit2)).BeginInit();
	this.SuspendLayout();
	// 
	// lblAlerts
	// 
	this.lblAlerts.Appearance.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
	this.lblAlerts.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
	this.lblAlerts.Dock = System.Windows.Forms.DockStyle.Top;
	this.lblAlerts.Location = new System.Drawing.Point(0, 0);
	this.lblAlerts.Name = "lblAlerts";
	this.lblAlerts.Size = new System.Drawing.Size(567, 29);
	this.lblAlerts.TabIndex = 0;
	this.lblAlerts.Text = "   Alerts";
	// 
	// trvOvershoots
	// 
	this.trvOvershoots.Appearance.Row.BackColor = System.Drawing.Color.Transparent;
	this.trvOvershoots.Appearance.Row.Options.UseBackColor = true;
	this.trvOvershoots.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
	this.trvOvershoots.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
	        this.colOverShootID,
	        this.colIsCategory,
	        this.treeListColumn6,
	        this.colRemoveMessage});
	this.trvOvershoots.Dock = System.Windows.Forms.DockStyle.Fill;
	this.trvOvershoots.Location = new System.Drawing.Point(0, 125);
	this.trvOvershoots.Name = "trvOvershoots";
	this.trvOvershoots.BeginUnboundLoad();
	this.trvOvershoots.AppendNode(new object[] {
	        "The bookings in Category \'Automobile\' for this month are over the budget",
	        "Remove this message from the dashboard",
	        null,
	        null}, -1);
	this.trvOvershoots.AppendNode(new object[] {
	        "The bookings in SubCategory \'Fines\' for this month are over the budget",
	        "Remove this message from the dashboard",
	        null,
	        null}, -1);
	this.trvOvershoots.EndUnboundLoad();
	this.trvOvershoots.OptionsSelection.EnableAppearanceFocusedCell = false;
	this.trvOvershoots.OptionsSelection.EnableAppearanceFocusedRow = false;
	this.trvOvershoots.OptionsView.ShowButtons = false;
	this.trvOvershoots.OptionsView.ShowIndicator = false;
	this.trvOvershoots.OptionsView.ShowRoot = false;
	this.trvOvershoots.OptionsView.ShowVertLines = false;
	this.trvOvershoots.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] {
	        this.repositoryItemHyperLinkEdit3});
	this.trvOvershoots.RowHeight = 24;
	this.trvOvershoots.Size = new System.Drawing.Size(567, 71);
	this.trvOvershoots.TabIndex = 0;
	this.trvOvershoots.VertScrollVisibility = DevExpress.XtraTreeList.ScrollVisibility.Never;
	this.trvOvershoots.MouseClick += new MouseEventHandler(this.trvOvershoots_MouseClick);
	this.trvOvershoots.MouseMove += new MouseEventHandler(this.trvOvershoots_MouseMove);
	// 
	// colOverShootID
	// 
	this.colOverShootID.Caption = "ID";
	this.colOverShootID.FieldName = "ID";
	this.colOverShootID.Name = "colOverShootID";
	// 
	// colIsCategory
	// 
	this.colIsCategory.Caption = "IsCategory";
	this.colIsCategory.FieldName = "IsCategory";
	this.colIsCategory.Name = "colIsCategory";
	// 
	// treeListColumn6
	// 
	this.treeListColumn6.Caption = "Message";
	this.treeListColumn6.FieldName = "Message";
	this.treeListColumn6.Name = "treeListColumn6";
	this.treeListColumn6.OptionsColumn.AllowEdit = false;
	this.treeListColumn6.OptionsColumn.AllowFocus = false;
	this.treeListColumn6.Visible = true;
	this.treeListColumn6.VisibleIndex = 0;
	// 
	// colRemoveMessage
	// 
	this.colRemoveMessage.Caption = "Remote this message from the Dashboard";
	this.colRemoveMessage.ColumnEdit = this.repositoryItemHyperLinkEdit3;
	this.colRemoveMessage.FieldName = "Remote this message from the Dashboard";
	this.colRemoveMessage.Name = "colRemoveMessage";
	this.colRemoveMessage.OptionsColumn.AllowEdit = false;
	this.colRemoveMessage.OptionsColumn.AllowFocus = false;
	this.colRemoveMessage.Visible = true;
	this.colRemoveMessage.VisibleIndex = 1;
	// 
	// repositoryItemHyperLinkEdit3
	// 
	this.repositoryItemHyperLinkEdit3.AutoHeight = false;
	this.repositoryItemHyperLinkEdit3.Name = "repositoryItemHyperLinkEdit3";
	// 
	// trvBookings
	// 
	this.trvBookings.Appearance.EvenRow.BackColor = System.Drawing.Color.Transparent;
	this.trvBookings.Appearance.EvenRow.Options.UseBackColor = true;
	this.trvBookings.Appearance.OddRow.BackColor = System.Drawing.Color.Transparent;
	this.trvBookings.Appearance.OddRow.Options.UseBackColor = true;
	this.trvBookings.Appearance.Row.BackColor = System.Drawing.Color.Transparent;
	this.trvBookings.Appearance.Row.Options.UseBackColor = true;
	this.trvBookings.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
	this.trvBookings.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
	        this.colRepeatingTransactionID,
	        this.colBookingID,
	        this.colBookingName,
	        this.colBookingAmount,
	        this.colOccuranceDate,
	        this.colAddBooking,
	        this.colSkipBooking});
	this.trvBookings.Dock = System.Windows.Forms.DockStyle.Top;
	this.trvBookings.Location = new System.Drawing.Point(0, 55);
	this.trvBookings.Name = "trvBookings";
	this.trvBookings.BeginUnboundLoad();
	this.trvBookings.AppendNode(new object[] {
	        "Office rent",
	        "200",
	        "6/6/2008",
	        null,
	        null,
	        null,
	        null}, -1);
	this.trvBookings.AppendNode(new object[] {
	        "Maid Payment",
	        "100",
	        "1/1/2009",
	        null,
	        null,
	        null,
	        null}, -1);
	this.trvBookings.EndUnboundLoad();
	this.trvBookings.OptionsSelection.EnableAppearanceFocusedCell = false;
	this.trvBookings.OptionsSelection.EnableAppearanceFocusedRow = false;
	this.trvBookings.OptionsView.ShowButtons = false;
	this.trvBookings.OptionsView.ShowIndicator = false;
	this.trvBookings.OptionsView.ShowRoot = false;
	this.trvBookings.OptionsView.ShowVertLines = false;
	this.trvBookings.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] {
	        this.repositoryItemHyperLinkEdit1,
	        this.repositoryItemHyperLinkEdit2});
	this.trvBookings.RowHeight = 24;
	this.trvBookings.Size = new System.Drawing.Size(567, 70);
	this.trvBookings.TabIndex = 1;
	this.trvBookings.VertScrollVisibility = DevExpress.XtraTreeList.ScrollVisibility.Never;
	this.trvBookings.MouseClick += new MouseEventHandler(this.trvBookings_MouseClick);
	this.trvBookings.MouseMove += new MouseEventHandler(this.trvBookings_MouseMove);
	// 
	// colRepeatingTransactionID
	// 
	this.colRepeatingTransactionID.Caption = "RepeatingTransactionID";
	this.colRepeatingTransactionID.FieldName = "RepeatingTransactionID";
	this.colRepeatingTransactionID.Name = "colRepeatingTransactionID";
	// 
	// colBookingID
	// 
	this.colBookingID.Caption = "BookingID";
	this.colBookingID.FieldName = "BookingID";
	this.colBookingID.Name = "colBookingID";
	// 
	// colBookingName
	// 
	this.colBookingName.Caption = "Booking Name";
	this.colBookingName.FieldName = "Booking Name";
	this.colBookingName.Name = "colBookingName";
	this.colBookingName.OptionsColumn.AllowEdit = false;
	this.colBookingName.OptionsColumn.AllowFocus = false;
	this.colBookingName.Visible = true;
	this.colBookingName.VisibleIndex = 0;
	// 
	// colBookingAmount
	// 
	this.colBookingAmount.Caption = "Amount";
	this.colBookingAmount.FieldName = "Amount";
	this.colBookingAmount.Name = "colBookingAmount";
	this.colBookingAmount.OptionsColumn.AllowEdit = false;
	this.colBookingAmount.OptionsColumn.AllowFocus = false;
	this.colBookingAmount.Visible = true;
	this.colBookingAmount.VisibleIndex = 1;
	// 
	// colOccuranceDate
	// 
	this.colOccuranceDate.Caption = "Date";
	this.colOccuranceDate.FieldName = "Date";
	this.colOccuranceDate.Format.FormatString = "d";
	this.colOccuranceDate.Format.FormatType = DevExpress.Utils.FormatType.DateTime;
	this.colOccuranceDate.Name = "colOccuranceDate";
	this.colOccuranceDate.OptionsColumn.AllowEdit = false;
	this.colOccuranceDate.OptionsColumn.AllowFocus = false;
	this.colOccuranceDate.Visible = true;
	this.colOccuranceDate.VisibleIndex = 2;
	// 
	// colAddBooking
	// 
	this.colAddBooking.Caption = "Add this booking";
	this.colAddBooking.ColumnEdit = this.repositoryItemHyperLinkEdit1;
	this.colAddBooking.FieldName = "Add this booking";
	this.colAddBooking.Name = "colAddBooking";
	this.colAddBooking.OptionsColumn.AllowEdit = false;
	this.colAddBooking.OptionsColumn.AllowFocus = false;
	this.colAddBooking.Visible = true;
	this.colAddBooking.VisibleIndex = 3;
	// 
	// repositoryItemHyperLinkEdit1
	// 
	this.repositoryItemHyperLinkEdit1.AutoHeight = false;
	this.repositoryItemHyperLinkEdit1.Name = "repositoryItemHyperLinkEdit1";
	// 
	// colSkipBooking
	// 
	this.colSkipBooking.Caption = "Skip this booking";
	this.colSkipBooking.ColumnEdit = this.repositoryItemHyperLinkEdit2;
	this.colSkipBooking.FieldName = "Skip this booking";
	this.colSkipBooking.Name = "colSkipBooking";
	this.colSkipBooking.OptionsColumn.AllowEdit = false;
	this.colSkipBooking.OptionsColumn.AllowFocus = false;
	this.colSkipBooking.Visible = true;
	this.colSkipBooking.VisibleIndex = 4;
	// 
	// repositoryItemHyperLinkEdit2
	// 
	this.repositoryItemHyperLinkEdit2.AutoHeight = false;
	this.repositoryItemHyperLinkEdit2.Name = "repositoryItemHyperLinkEdit2";
	// 
	// lblBookingsTitle
	// 
	this.lblBookingsTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
	this.lblBookingsTitle.Dock = System.Windows.Forms.DockStyle.Top;
	this.lblBookingsTitle.Location = new System.Drawing.Point(0, 29);
	this.lblBookingsTitle.Name = "lblBookingsTitle";
	this.lblBookingsTitle.Padding = new System.Windows.Forms.Padding(5, 0, 0, 0);
	this.lblBookingsTitle.Size = new System.Drawing.Size(567, 26);
	this.lblBookingsTitle.TabIndex = 0;
	this.lblBookingsTitle.Text = "The following repeating bookings are scheduled to be entered";
	// 
	// Alerts
	// 
	this.Appearance.BackColor = System.Drawing.Color.White;
	this.Appearance.Options.UseBackColor = true;
	this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
	this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
	this.Controls.Add(this.trvOvershoots);
	this.Controls.Add(this.trvBookings);
	this.Controls.Add(this.lblBookingsTitle);
	this.Controls.Add(this.lblAlerts);
	this.Name = "Alerts";
	this.Size = new System.Drawing.Size(567, 196);
	((System.ComponentModel.ISupportInitialize)(this.trvOvershoots)).EndInit();
	((System.ComponentModel.ISupportInitialize)(this.repositoryItemHyperLinkEdit3)).EndInit();
	((System.ComponentModel.ISupportInitialize)(this.trvBookings)).EndInit();
	((System.ComponentModel.ISupportInitialize)(this.repositoryItemHyperLinkEdit1)).EndInit();
	((System.ComponentModel.ISupportInitialize)(this.repositoryItemHyperLinkEdit2)).EndInit();
	this.ResumeLayout(false);

	}
	private DevExpress.XtraEditors.LabelControl lblAlerts;
	private DevExpress.XtraTreeList.TreeList trvBookings;
	private DevExpress.XtraTreeList.Columns.TreeListColumn colBookingName;
	private DevExpress.XtraTreeList.Columns.TreeListColumn colBookingAmount;
	private DevExpress.XtraEditors.LabelControl lblBookingsTitle;
	private DevExpress.XtraTreeList.TreeList trvOvershoots;
	private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn6;
	private DevExpress.XtraTreeList.Columns.TreeListColumn colRemoveMessage;
	private DevExpress.XtraTreeList.Columns.TreeListColumn colOccuranceDate;
	private DevExpress.XtraTreeList.Columns.TreeListColumn colAddBooking;
	private DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit repositoryItemHyperLinkEdit1;
	private DevExpress.XtraTreeList.Columns.TreeListColumn colSkipBooking;
	private DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit repositoryItemHyperLinkEdit2;
	private DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit repositoryItemHyperLinkEdit3;
	private DevExpress.XtraTreeList.Columns.TreeListColumn colRepeatingTransactionID;
	private DevExpress.XtraTreeList.Columns.TreeListColumn colBookingID;
	private DevExpress.XtraTreeList.Columns.TreeListColumn colOverShootID;
	private DevExpress.XtraTreeList.Columns.TreeListColumn colIsCategory;
	#endregion
	}
}
