namespace Obrotia.MoneyManager
{
    partial class ManageRepeatingTransactions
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.btnCancel = new DevExpress.XtraEditors.SimpleButton();
            this.btnOK = new DevExpress.XtraEditors.SimpleButton();
            this.cboBookings = new DevExpress.XtraEditors.ComboBoxEdit();
            this.tabRecurrence = new DevExpress.XtraTab.XtraTabControl();
            this.tpWeekly = new DevExpress.XtraTab.XtraTabPage();
            this.weeklyRecurrenceControl = new DevExpress.XtraScheduler.UI.WeeklyRecurrenceControl();
            this.tpMonthly = new DevExpress.XtraTab.XtraTabPage();
            this.comboBoxEditStartMonth = new DevExpress.XtraEditors.ComboBoxEdit();
            this.monthlyRecurrenceControl = new DevExpress.XtraScheduler.UI.MonthlyRecurrenceControl();
            this.labelControlStartMonth = new DevExpress.XtraEditors.LabelControl();
            this.tpYearly = new DevExpress.XtraTab.XtraTabPage();
            this.yearlyRecurrenceControl = new DevExpress.XtraScheduler.UI.YearlyRecurrenceControl();
            this.radioRecurrence = new DevExpress.XtraEditors.RadioGroup();
            this.grpSchedule = new DevExpress.XtraEditors.GroupControl();
            this.lblSelectBooking = new DevExpress.XtraEditors.LabelControl();
            this.btnAddBooking = new DevExpress.XtraEditors.DropDownButton();
            this.mnuAddBooking = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.addPaymentBookingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addDepositBookingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addTransferBookingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.dxErrorProvider1 = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(this.components);
            this.linkEditBooking = new System.Windows.Forms.LinkLabel();
            this.labelControlError = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.cboBookings.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tabRecurrence)).BeginInit();
            this.tabRecurrence.SuspendLayout();
            this.tpWeekly.SuspendLayout();
            this.tpMonthly.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEditStartMonth.Properties)).BeginInit();
            this.monthlyRecurrenceControl.SuspendLayout();
            this.tpYearly.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.radioRecurrence.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.grpSchedule)).BeginInit();
            this.grpSchedule.SuspendLayout();
            this.mnuAddBooking.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).BeginInit();
            this.SuspendLayout();
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(578, 229);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 24);
            this.btnCancel.TabIndex = 16;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(486, 229);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 24);
            this.btnOK.TabIndex = 15;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // cboBookings
            // 
            this.cboBookings.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cboBookings.Location = new System.Drawing.Point(169, 13);
            this.cboBookings.Name = "cboBookings";
            this.cboBookings.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboBookings.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cboBookings.Size = new System.Drawing.Size(308, 20);
            this.cboBookings.TabIndex = 21;
            this.cboBookings.SelectedIndexChanged += new System.EventHandler(this.cboBookings_SelectedIndexChanged);
            // 
            // tabRecurrence
            // 
            this.tabRecurrence.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.tabRecurrence.Appearance.Options.UseBackColor = true;
            this.tabRecurrence.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.tabRecurrence.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.tabRecurrence.Location = new System.Drawing.Point(56, 58);
            this.tabRecurrence.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat;
            this.tabRecurrence.LookAndFeel.UseDefaultLookAndFeel = false;
            this.tabRecurrence.Name = "tabRecurrence";
            this.tabRecurrence.SelectedTabPage = this.tpWeekly;
            this.tabRecurrence.Size = new System.Drawing.Size(551, 102);
            this.tabRecurrence.TabIndex = 17;
            this.tabRecurrence.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.tpWeekly,
            this.tpMonthly,
            this.tpYearly});
            // 
            // tpWeekly
            // 
            this.tpWeekly.Controls.Add(this.weeklyRecurrenceControl);
            this.tpWeekly.Name = "tpWeekly";
            this.tpWeekly.Size = new System.Drawing.Size(551, 80);
            this.tpWeekly.Text = "Weekly";
            // 
            // weeklyRecurrenceControl
            // 
            this.weeklyRecurrenceControl.Appearance.BackColor = System.Drawing.Color.White;
            this.weeklyRecurrenceControl.Appearance.Options.UseBackColor = true;
            this.weeklyRecurrenceControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.weeklyRecurrenceControl.Location = new System.Drawing.Point(0, 0);
            this.weeklyRecurrenceControl.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat;
            this.weeklyRecurrenceControl.Name = "weeklyRecurrenceControl";
            this.weeklyRecurrenceControl.Size = new System.Drawing.Size(551, 80);
            this.weeklyRecurrenceControl.TabIndex = 0;
            // 
            // tpMonthly
            // 
            this.tpMonthly.Controls.Add(this.comboBoxEditStartMonth);
            this.tpMonthly.Controls.Add(this.monthlyRecurrenceControl);
            this.tpMonthly.Name = "tpMonthly";
            this.tpMonthly.Size = new System.Drawing.Size(551, 80);
            this.tpMonthly.Text = "Monthly";
            // 
            // comboBoxEditStartMonth
            // 
            this.comboBoxEditStartMonth.Location = new System.Drawing.Point(409, 48);
            this.comboBoxEditStartMonth.Name = "comboBoxEditStartMonth";
            this.comboBoxEditStartMonth.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.comboBoxEditStartMonth.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.comboBoxEditStartMonth.Size = new System.Drawing.Size(130, 20);
            this.comboBoxEditStartMonth.TabIndex = 2;
            // 
            // monthlyRecurrenceControl
            // 
            this.monthlyRecurrenceControl.Appearance.BackColor = System.Drawing.Color.White;
            this.monthlyRecurrenceControl.Appearance.Options.UseBackColor = true;
            this.monthlyRecurrenceControl.Controls.Add(this.labelControlStartMonth);
            this.monthlyRecurrenceControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.monthlyRecurrenceControl.Location = new System.Drawing.Point(0, 0);
            this.monthlyRecurrenceControl.Name = "monthlyRecurrenceControl";
            this.monthlyRecurrenceControl.Size = new System.Drawing.Size(551, 80);
            this.monthlyRecurrenceControl.TabIndex = 0;
            // 
            // labelControlStartMonth
            // 
            this.labelControlStartMonth.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.labelControlStartMonth.Location = new System.Drawing.Point(409, 21);
            this.labelControlStartMonth.Name = "labelControlStartMonth";
            this.labelControlStartMonth.Size = new System.Drawing.Size(57, 13);
            this.labelControlStartMonth.TabIndex = 1;
            this.labelControlStartMonth.Text = "Start month";
            // 
            // tpYearly
            // 
            this.tpYearly.Controls.Add(this.yearlyRecurrenceControl);
            this.tpYearly.Name = "tpYearly";
            this.tpYearly.Size = new System.Drawing.Size(551, 80);
            this.tpYearly.Text = "Yearly";
            // 
            // yearlyRecurrenceControl
            // 
            this.yearlyRecurrenceControl.Appearance.BackColor = System.Drawing.Color.White;
            this.yearlyRecurrenceControl.Appearance.Options.UseBackColor = true;
            this.yearlyRecurrenceControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.yearlyRecurrenceControl.Location = new System.Drawing.Point(0, 0);
            this.yearlyRecurrenceControl.Name = "yearlyRecurrenceControl";
            this.yearlyRecurrenceControl.Size = new System.Drawing.Size(551, 80);
            this.yearlyRecurrenceControl.TabIndex = 0;
            // 
            // radioRecurrence
            // 
            this.radioRecurrence.EditValue = "Weekly";
            this.radioRecurrence.Location = new System.Drawing.Point(56, 25);
            this.radioRecurrence.Name = "radioRecurrence";
            this.radioRecurrence.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.radioRecurrence.Properties.Appearance.Options.UseBackColor = true;
            this.radioRecurrence.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.radioRecurrence.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem("Weekly", "Weekly"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem("Monthly", "Monthly"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem("Yearly", "Yearly")});
            this.radioRecurrence.Size = new System.Drawing.Size(520, 27);
            this.radioRecurrence.TabIndex = 18;
            this.radioRecurrence.SelectedIndexChanged += new System.EventHandler(this.radioRecurrence_SelectedIndexChanged);
            // 
            // grpSchedule
            // 
            this.grpSchedule.Appearance.BackColor = System.Drawing.Color.White;
            this.grpSchedule.Appearance.Options.UseBackColor = true;
            this.grpSchedule.Controls.Add(this.radioRecurrence);
            this.grpSchedule.Controls.Add(this.tabRecurrence);
            this.grpSchedule.Location = new System.Drawing.Point(58, 49);
            this.grpSchedule.LookAndFeel.SkinName = "McSkin";
            this.grpSchedule.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat;
            this.grpSchedule.Name = "grpSchedule";
            this.grpSchedule.Size = new System.Drawing.Size(614, 165);
            this.grpSchedule.TabIndex = 19;
            this.grpSchedule.Text = "Schedule Booking";
            // 
            // lblSelectBooking
            // 
            this.lblSelectBooking.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblSelectBooking.Location = new System.Drawing.Point(58, 16);
            this.lblSelectBooking.Name = "lblSelectBooking";
            this.lblSelectBooking.Size = new System.Drawing.Size(105, 13);
            this.lblSelectBooking.TabIndex = 20;
            this.lblSelectBooking.Text = "Select Booking";
            // 
            // btnAddBooking
            // 
            this.btnAddBooking.ContextMenuStrip = this.mnuAddBooking;
            this.btnAddBooking.Location = new System.Drawing.Point(486, 10);
            this.btnAddBooking.Name = "btnAddBooking";
            this.btnAddBooking.ShowArrowButton = false;
            this.btnAddBooking.Size = new System.Drawing.Size(186, 23);
            this.btnAddBooking.TabIndex = 23;
            this.btnAddBooking.Text = "Create new Booking Template";
            this.btnAddBooking.Click += new System.EventHandler(this.btnAddBooking_Click);
            // 
            // mnuAddBooking
            // 
            this.mnuAddBooking.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.addPaymentBookingToolStripMenuItem,
            this.addDepositBookingToolStripMenuItem,
            this.addTransferBookingToolStripMenuItem});
            this.mnuAddBooking.Name = "mnuAddBooking";
            this.mnuAddBooking.Size = new System.Drawing.Size(190, 92);
            // 
            // addPaymentBookingToolStripMenuItem
            // 
            this.addPaymentBookingToolStripMenuItem.Name = "addPaymentBookingToolStripMenuItem";
            this.addPaymentBookingToolStripMenuItem.Size = new System.Drawing.Size(189, 22);
            this.addPaymentBookingToolStripMenuItem.Text = "Add Payment Booking";
            this.addPaymentBookingToolStripMenuItem.Click += new System.EventHandler(this.addPaymentBookingToolStripMenuItem_Click);
            // 
            // addDepositBookingToolStripMenuItem
            // 
            this.addDepositBookingToolStripMenuItem.Name = "addDepositBookingToolStripMenuItem";
            this.addDepositBookingToolStripMenuItem.Size = new System.Drawing.Size(189, 22);
            this.addDepositBookingToolStripMenuItem.Text = "Add Deposit Booking";
            this.addDepositBookingToolStripMenuItem.Click += new System.EventHandler(this.addDepositBookingToolStripMenuItem_Click);
            // 
            // addTransferBookingToolStripMenuItem
            // 
            this.addTransferBookingToolStripMenuItem.Name = "addTransferBookingToolStripMenuItem";
            this.addTransferBookingToolStripMenuItem.Size = new System.Drawing.Size(189, 22);
            this.addTransferBookingToolStripMenuItem.Text = "Add Transfer Booking";
            this.addTransferBookingToolStripMenuItem.Click += new System.EventHandler(this.addTransferBookingToolStripMenuItem_Click);
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox1.Image = global::Obrotia.MoneyManager.Properties.Resources.Gnome_View_Refresh_32;
            this.pictureBox1.Location = new System.Drawing.Point(5, 4);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(32, 32);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox1.TabIndex = 24;
            this.pictureBox1.TabStop = false;
            // 
            // dxErrorProvider1
            // 
            this.dxErrorProvider1.ContainerControl = this;
            // 
            // linkEditBooking
            // 
            this.linkEditBooking.BackColor = System.Drawing.Color.Transparent;
            this.linkEditBooking.Enabled = false;
            this.linkEditBooking.Location = new System.Drawing.Point(169, 36);
            this.linkEditBooking.Name = "linkEditBooking";
            this.linkEditBooking.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.linkEditBooking.Size = new System.Drawing.Size(308, 13);
            this.linkEditBooking.TabIndex = 25;
            this.linkEditBooking.TabStop = true;
            this.linkEditBooking.Text = "Edit booking template";
            this.linkEditBooking.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.linkEditBooking.Click += new System.EventHandler(this.linkEditBooking_Click);
            // 
            // labelControlError
            // 
            this.labelControlError.Appearance.ForeColor = System.Drawing.Color.DarkRed;
            this.labelControlError.Location = new System.Drawing.Point(58, 220);
            this.labelControlError.Name = "labelControlError";
            this.labelControlError.Size = new System.Drawing.Size(24, 13);
            this.labelControlError.TabIndex = 1;
            this.labelControlError.Text = "Error";
            this.labelControlError.Visible = false;
            // 
            // ManageRepeatingTransactions
            // 
            this.AcceptButton = this.btnOK;
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(684, 274);
            this.Controls.Add(this.labelControlError);
            this.Controls.Add(this.linkEditBooking);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.btnAddBooking);
            this.Controls.Add(this.cboBookings);
            this.Controls.Add(this.lblSelectBooking);
            this.Controls.Add(this.grpSchedule);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.LookAndFeel.SkinName = "McSkin";
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ManageRepeatingTransactions";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "ManageTransaction";
            ((System.ComponentModel.ISupportInitialize)(this.cboBookings.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tabRecurrence)).EndInit();
            this.tabRecurrence.ResumeLayout(false);
            this.tpWeekly.ResumeLayout(false);
            this.tpMonthly.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEditStartMonth.Properties)).EndInit();
            this.monthlyRecurrenceControl.ResumeLayout(false);
            this.monthlyRecurrenceControl.PerformLayout();
            this.tpYearly.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.radioRecurrence.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.grpSchedule)).EndInit();
            this.grpSchedule.ResumeLayout(false);
            this.mnuAddBooking.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private DevExpress.XtraEditors.SimpleButton btnCancel;
        private DevExpress.XtraEditors.SimpleButton btnOK;
        private DevExpress.XtraTab.XtraTabControl tabRecurrence;
        private DevExpress.XtraTab.XtraTabPage tpWeekly;
        private DevExpress.XtraTab.XtraTabPage tpMonthly;
        private DevExpress.XtraTab.XtraTabPage tpYearly;
        private DevExpress.XtraEditors.RadioGroup radioRecurrence;
        private DevExpress.XtraScheduler.UI.WeeklyRecurrenceControl weeklyRecurrenceControl;
        private DevExpress.XtraScheduler.UI.MonthlyRecurrenceControl monthlyRecurrenceControl;
        private DevExpress.XtraScheduler.UI.YearlyRecurrenceControl yearlyRecurrenceControl;
        private DevExpress.XtraEditors.GroupControl grpSchedule;
        private DevExpress.XtraEditors.LabelControl lblSelectBooking;
        private DevExpress.XtraEditors.ComboBoxEdit cboBookings;
        private DevExpress.XtraEditors.DropDownButton btnAddBooking;
        private System.Windows.Forms.ContextMenuStrip mnuAddBooking;
        private System.Windows.Forms.ToolStripMenuItem addPaymentBookingToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addDepositBookingToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addTransferBookingToolStripMenuItem;
        private System.Windows.Forms.PictureBox pictureBox1;
        private DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider dxErrorProvider1;
        private System.Windows.Forms.LinkLabel linkEditBooking;
        private DevExpress.XtraEditors.LabelControl labelControlError;
        private DevExpress.XtraEditors.ComboBoxEdit comboBoxEditStartMonth;
        private DevExpress.XtraEditors.LabelControl labelControlStartMonth;
    }
}
