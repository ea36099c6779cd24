namespace Obrotia.MoneyManager
{
  partial class PayeesViewer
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

    #region Component Designer generated code

    /// <summary> 
    /// Required method for Designer support - do not modify 
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      this.pnlTop = new DevExpress.XtraEditors.PanelControl();
      this.lblTitle = new DevExpress.XtraEditors.LabelControl();
      this.grdPayees = new DevExpress.XtraGrid.GridControl();
      this.bsPayees = new System.Windows.Forms.BindingSource(this.components);
      this.gvPayees = new DevExpress.XtraGrid.Views.Grid.GridView();
      this.colID = new DevExpress.XtraGrid.Columns.GridColumn();
      this.colName = new DevExpress.XtraGrid.Columns.GridColumn();
      this.colAddress = new DevExpress.XtraGrid.Columns.GridColumn();
      this.colCity = new DevExpress.XtraGrid.Columns.GridColumn();
      this.colState = new DevExpress.XtraGrid.Columns.GridColumn();
      this.colZipCode = new DevExpress.XtraGrid.Columns.GridColumn();
      this.colCountry = new DevExpress.XtraGrid.Columns.GridColumn();
      this.colPhoneNo = new DevExpress.XtraGrid.Columns.GridColumn();
      this.colFaxNo = new DevExpress.XtraGrid.Columns.GridColumn();
      this.colEmailID = new DevExpress.XtraGrid.Columns.GridColumn();
      this.colWebSite = new DevExpress.XtraGrid.Columns.GridColumn();
      this.colComment = new DevExpress.XtraGrid.Columns.GridColumn();
      ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).BeginInit();
      this.pnlTop.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.grdPayees)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.bsPayees)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.gvPayees)).BeginInit();
      this.SuspendLayout();
      // 
      // pnlTop
      // 
      this.pnlTop.Controls.Add(this.lblTitle);
      this.pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
      this.pnlTop.Location = new System.Drawing.Point(0, 0);
      this.pnlTop.Name = "pnlTop";
      this.pnlTop.Size = new System.Drawing.Size(678, 36);
      this.pnlTop.TabIndex = 1;
      // 
      // lblTitle
      // 
      this.lblTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal;
      this.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill;
      this.lblTitle.Location = new System.Drawing.Point(2, 2);
      this.lblTitle.Name = "lblTitle";
      this.lblTitle.Size = new System.Drawing.Size(674, 32);
      this.lblTitle.TabIndex = 1;
      this.lblTitle.Text = " Payees";
      // 
      // grdPayees
      // 
      this.grdPayees.DataSource = this.bsPayees;
      this.grdPayees.Dock = System.Windows.Forms.DockStyle.Fill;
      this.grdPayees.Location = new System.Drawing.Point(0, 36);
      this.grdPayees.MainView = this.gvPayees;
      this.grdPayees.Name = "grdPayees";
      this.grdPayees.Size = new System.Drawing.Size(678, 470);
      this.grdPayees.TabIndex = 2;
      this.grdPayees.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.gvPayees});
      // 
      // bsPayees
      // 
      this.bsPayees.DataSource = typeof(Obrotia.MoneyManager.BO.Payee);
      // 
      // gvPayees
      // 
      this.gvPayees.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
            this.colID,
            this.colName,
            this.colAddress,
            this.colCity,
            this.colState,
            this.colZipCode,
            this.colCountry,
            this.colPhoneNo,
            this.colFaxNo,
            this.colEmailID,
            this.colWebSite,
            this.colComment});
      this.gvPayees.GridControl = this.grdPayees;
      this.gvPayees.Name = "gvPayees";
      this.gvPayees.OptionsBehavior.Editable = false;
      this.gvPayees.OptionsFilter.AllowColumnMRUFilterList = false;
      this.gvPayees.OptionsFilter.AllowFilterEditor = false;
      this.gvPayees.OptionsSelection.EnableAppearanceFocusedCell = false;
      this.gvPayees.OptionsView.ShowGroupPanel = false;
      this.gvPayees.DoubleClick += new System.EventHandler(this.gvPayees_DoubleClick);
      // 
      // colID
      // 
      this.colID.Caption = "ID";
      this.colID.FieldName = "ID";
      this.colID.Name = "colID";
      // 
      // colName
      // 
      this.colName.Caption = "Name";
      this.colName.FieldName = "Name";
      this.colName.Name = "colName";
      this.colName.Visible = true;
      this.colName.VisibleIndex = 0;
      // 
      // colAddress
      // 
      this.colAddress.Caption = "Address";
      this.colAddress.FieldName = "Address";
      this.colAddress.Name = "colAddress";
      this.colAddress.Visible = true;
      this.colAddress.VisibleIndex = 1;
      // 
      // colCity
      // 
      this.colCity.Caption = "City";
      this.colCity.FieldName = "City";
      this.colCity.Name = "colCity";
      // 
      // colState
      // 
      this.colState.Caption = "State";
      this.colState.FieldName = "State";
      this.colState.Name = "colState";
      // 
      // colZipCode
      // 
      this.colZipCode.Caption = "ZipCode";
      this.colZipCode.FieldName = "ZipCode";
      this.colZipCode.Name = "colZipCode";
      // 
      // colCountry
      // 
      this.colCountry.Caption = "Country";
      this.colCountry.FieldName = "Country";
      this.colCountry.Name = "colCountry";
      // 
      // colPhoneNo
      // 
      this.colPhoneNo.Caption = "PhoneNo";
      this.colPhoneNo.FieldName = "PhoneNo";
      this.colPhoneNo.Name = "colPhoneNo";
      this.colPhoneNo.Visible = true;
      this.colPhoneNo.VisibleIndex = 2;
      // 
      // colFaxNo
      // 
      this.colFaxNo.Caption = "FaxNo";
      this.colFaxNo.FieldName = "FaxNo";
      this.colFaxNo.Name = "colFaxNo";
      // 
      // colEmailID
      // 
      this.colEmailID.Caption = "EmailID";
      this.colEmailID.FieldName = "EmailID";
      this.colEmailID.Name = "colEmailID";
      // 
      // colWebSite
      // 
      this.colWebSite.Caption = "WebSite";
      this.colWebSite.FieldName = "WebSite";
      this.colWebSite.Name = "colWebSite";
      // 
      // colComment
      // 
      this.colComment.Caption = "Comment";
      this.colComment.FieldName = "Comment";
      this.colComment.Name = "colComment";
      this.colComment.Visible = true;
      this.colComment.VisibleIndex = 3;
      // 
      // PayeesViewer
      // 
      this.Appearance.BackColor = System.Drawing.Color.White;
      this.Appearance.Options.UseBackColor = true;
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.Controls.Add(this.grdPayees);
      this.Controls.Add(this.pnlTop);
      this.Name = "PayeesViewer";
      this.Size = new System.Drawing.Size(678, 506);
      ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).EndInit();
      this.pnlTop.ResumeLayout(false);
      ((System.ComponentModel.ISupportInitialize)(this.grdPayees)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.bsPayees)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.gvPayees)).EndInit();
      this.ResumeLayout(false);

    }

    #endregion

    private DevExpress.XtraEditors.PanelControl pnlTop;
    private DevExpress.XtraGrid.GridControl grdPayees;
    private System.Windows.Forms.BindingSource bsPayees;
    private DevExpress.XtraGrid.Views.Grid.GridView gvPayees;
    private DevExpress.XtraGrid.Columns.GridColumn colID;
    private DevExpress.XtraGrid.Columns.GridColumn colName;
    private DevExpress.XtraGrid.Columns.GridColumn colAddress;
    private DevExpress.XtraGrid.Columns.GridColumn colCity;
    private DevExpress.XtraGrid.Columns.GridColumn colState;
    private DevExpress.XtraGrid.Columns.GridColumn colZipCode;
    private DevExpress.XtraGrid.Columns.GridColumn colCountry;
    private DevExpress.XtraGrid.Columns.GridColumn colPhoneNo;
    private DevExpress.XtraGrid.Columns.GridColumn colFaxNo;
    private DevExpress.XtraGrid.Columns.GridColumn colEmailID;
    private DevExpress.XtraGrid.Columns.GridColumn colWebSite;
    private DevExpress.XtraGrid.Columns.GridColumn colComment;
    private DevExpress.XtraEditors.LabelControl lblTitle;

  }
}
