namespace SchedulingPlugin.GUI.Controls
{
    partial class TimingControl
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
            this.eventGroup = new DevExpress.XtraEditors.GroupControl();
            this.labelEvent = new DevExpress.XtraEditors.LabelControl();
            this.caseSystemEvent = new DevExpress.XtraEditors.CheckEdit();
            this.comboEvent = new DevExpress.XtraEditors.ComboBoxEdit();
            this.weekdaysGroup = new DevExpress.XtraEditors.GroupControl();
            this.caseWeekly = new DevExpress.XtraEditors.CheckEdit();
            this.checkSunday = new DevExpress.XtraEditors.CheckEdit();
            this.checkSaturday = new DevExpress.XtraEditors.CheckEdit();
            this.checkFriday = new DevExpress.XtraEditors.CheckEdit();
            this.checkThursday = new DevExpress.XtraEditors.CheckEdit();
            this.checkWednesday = new DevExpress.XtraEditors.CheckEdit();
            this.checkTuesday = new DevExpress.XtraEditors.CheckEdit();
            this.checkMonday = new DevExpress.XtraEditors.CheckEdit();
            this.intervalGroup = new DevExpress.XtraEditors.GroupControl();
            this.caseBooking = new DevExpress.XtraEditors.CheckEdit();
            this.labelHours = new DevExpress.XtraEditors.LabelControl();
            this.hours = new DevExpress.XtraEditors.CheckEdit();
            this.hoursInterval = new DevExpress.XtraEditors.ComboBoxEdit();
            this.labelMinutes = new DevExpress.XtraEditors.LabelControl();
            this.minutes = new DevExpress.XtraEditors.CheckEdit();
            this.minutesInterval = new DevExpress.XtraEditors.ComboBoxEdit();
            this.labelPoint = new DevExpress.XtraEditors.LabelControl();
            this.button1 = new DevExpress.XtraEditors.SimpleButton();
            this.button2 = new DevExpress.XtraEditors.SimpleButton();
            ((System.ComponentModel.ISupportInitialize)(this.eventGroup)).BeginInit();
            this.eventGroup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.caseSystemEvent.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboEvent.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.weekdaysGroup)).BeginInit();
            this.weekdaysGroup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.caseWeekly.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkSunday.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkSaturday.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkFriday.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkThursday.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkWednesday.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkTuesday.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkMonday.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.intervalGroup)).BeginInit();
            this.intervalGroup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.caseBooking.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.hours.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.hoursInterval.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.minutes.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.minutesInterval.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // eventGroup
            // 
            this.eventGroup.Controls.Add(this.labelEvent);
            this.eventGroup.Controls.Add(this.caseSystemEvent);
            this.eventGroup.Controls.Add(this.comboEvent);
            this.eventGroup.Location = new System.Drawing.Point(4, 15);
            this.eventGroup.Name = "eventGroup";
            this.eventGroup.Size = new System.Drawing.Size(385, 126);
            this.eventGroup.TabIndex = 0;
            this.eventGroup.Text = Lang.Instance.TimingEventGroup;
            // 
            // labelEvent
            // 
            this.labelEvent.Location = new System.Drawing.Point(21, 52);
            this.labelEvent.Name = "labelEvent";
            this.labelEvent.Size = new System.Drawing.Size(50, 13);
            this.labelEvent.TabIndex = 2;
            this.labelEvent.Text = Lang.Instance.TimingEventLabel;
            // 
            // caseSystemEvent
            // 
            this.caseSystemEvent.Location = new System.Drawing.Point(7, 24);
            this.caseSystemEvent.Name = "caseSystemEvent";
            this.caseSystemEvent.Properties.Caption = Lang.Instance.TimingSystemEventCaption;
            this.caseSystemEvent.Size = new System.Drawing.Size(373, 19);
            this.caseSystemEvent.TabIndex = 1;
            this.caseSystemEvent.CheckedChanged += new System.EventHandler(this.caseSystemEvent_CheckedChanged);
            // 
            // comboEvent
            // 
            this.comboEvent.Enabled = false;
            this.comboEvent.Location = new System.Drawing.Point(77, 49);
            this.comboEvent.Name = "comboEvent";
            this.comboEvent.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.comboEvent.Properties.Items.AddRange(new object[] {
            Lang.Instance.TimingPointEventOnLogin,
            Lang.Instance.TimingPointEventOnLogout,
            Lang.Instance.TimingPointEventOnShutdown});
            this.comboEvent.Size = new System.Drawing.Size(183, 20);
            this.comboEvent.TabIndex = 0;
            this.comboEvent.SelectedIndexChanged += new System.EventHandler(this.comboEvent_SelectedIndexChanged);
            // 
            // weekdaysGroup
            // 
            this.weekdaysGroup.Controls.Add(this.caseWeekly);
            this.weekdaysGroup.Controls.Add(this.checkSunday);
            this.weekdaysGroup.Controls.Add(this.checkSaturday);
            this.weekdaysGroup.Controls.Add(this.checkFriday);
            this.weekdaysGroup.Controls.Add(this.checkThursday);
            this.weekdaysGroup.Controls.Add(this.checkWednesday);
            this.weekdaysGroup.Controls.Add(this.checkTuesday);
            this.weekdaysGroup.Controls.Add(this.checkMonday);
            this.weekdaysGroup.Location = new System.Drawing.Point(4, 147);
            this.weekdaysGroup.Name = "weekdaysGroup";
            this.weekdaysGroup.Size = new System.Drawing.Size(385, 124);
            this.weekdaysGroup.TabIndex = 1;
            this.weekdaysGroup.Text = Lang.Instance.TimingWeekdaysGroup;
            // 
            // caseWeekly
            // 
            this.caseWeekly.Location = new System.Drawing.Point(7, 23);
            this.caseWeekly.Name = "caseWeekly";
            this.caseWeekly.Properties.Caption = Lang.Instance.TimingWeeklyCaption;
            this.caseWeekly.Size = new System.Drawing.Size(373, 19);
            this.caseWeekly.TabIndex = 2;
            this.caseWeekly.CheckedChanged += new System.EventHandler(this.caseWeekly_CheckedChanged);
            // 
            // checkSunday
            // 
            this.checkSunday.Enabled = false;
            this.checkSunday.Location = new System.Drawing.Point(271, 48);
            this.checkSunday.Name = "checkSunday";
            this.checkSunday.Properties.Caption = Lang.Instance.TimingPointString12;
            this.checkSunday.Size = new System.Drawing.Size(75, 19);
            this.checkSunday.TabIndex = 6;
            this.checkSunday.CheckedChanged += new System.EventHandler(this.checkSunday_CheckedChanged);
            // 
            // checkSaturday
            // 
            this.checkSaturday.Enabled = false;
            this.checkSaturday.Location = new System.Drawing.Point(157, 98);
            this.checkSaturday.Name = "checkSaturday";
            this.checkSaturday.Properties.Caption = Lang.Instance.TimingPointString11;
            this.checkSaturday.Size = new System.Drawing.Size(75, 19);
            this.checkSaturday.TabIndex = 5;
            this.checkSaturday.CheckedChanged += new System.EventHandler(this.checkSaturday_CheckedChanged);
            // 
            // checkFriday
            // 
            this.checkFriday.Enabled = false;
            this.checkFriday.Location = new System.Drawing.Point(157, 73);
            this.checkFriday.Name = "checkFriday";
            this.checkFriday.Properties.Caption = Lang.Instance.TimingPointString10;
            this.checkFriday.Size = new System.Drawing.Size(75, 19);
            this.checkFriday.TabIndex = 4;
            this.checkFriday.CheckedChanged += new System.EventHandler(this.checkFriday_CheckedChanged);
            // 
            // checkThursday
            // 
            this.checkThursday.Enabled = false;
            this.checkThursday.Location = new System.Drawing.Point(157, 48);
            this.checkThursday.Name = "checkThursday";
            this.checkThursday.Properties.Caption = Lang.Instance.TimingPointString13;
            this.checkThursday.Size = new System.Drawing.Size(75, 19);
            this.checkThursday.TabIndex = 3;
            this.checkThursday.CheckedChanged += new System.EventHandler(this.checkThursday_CheckedChanged);
            // 
            // checkWednesday
            // 
            this.checkWednesday.Enabled = false;
            this.checkWednesday.Location = new System.Drawing.Point(34, 98);
            this.checkWednesday.Name = "checkWednesday";
            this.checkWednesday.Properties.Caption = Lang.Instance.TimingPointString6;
            this.checkWednesday.Size = new System.Drawing.Size(87, 19);
            this.checkWednesday.TabIndex = 2;
            this.checkWednesday.CheckedChanged += new System.EventHandler(this.checkWednesday_CheckedChanged);
            // 
            // checkTuesday
            // 
            this.checkTuesday.Enabled = false;
            this.checkTuesday.Location = new System.Drawing.Point(34, 73);
            this.checkTuesday.Name = "checkTuesday";
            this.checkTuesday.Properties.Caption = Lang.Instance.TimingPointString4;
            this.checkTuesday.Size = new System.Drawing.Size(75, 19);
            this.checkTuesday.TabIndex = 1;
            this.checkTuesday.CheckedChanged += new System.EventHandler(this.checkTuesday_CheckedChanged);
            // 
            // checkMonday
            // 
            this.checkMonday.Enabled = false;
            this.checkMonday.Location = new System.Drawing.Point(34, 48);
            this.checkMonday.Name = "checkMonday";
            this.checkMonday.Properties.Caption = Lang.Instance.TimingPointString3;
            this.checkMonday.Size = new System.Drawing.Size(75, 19);
            this.checkMonday.TabIndex = 0;
            this.checkMonday.CheckedChanged += new System.EventHandler(this.checkMonday_CheckedChanged);
            // 
            // intervalGroup
            // 
            this.intervalGroup.Controls.Add(this.caseBooking);
            this.intervalGroup.Controls.Add(this.labelHours);
            this.intervalGroup.Controls.Add(this.hours);
            this.intervalGroup.Controls.Add(this.hoursInterval);
            this.intervalGroup.Controls.Add(this.labelMinutes);
            this.intervalGroup.Controls.Add(this.minutes);
            this.intervalGroup.Controls.Add(this.minutesInterval);
            this.intervalGroup.Location = new System.Drawing.Point(3, 277);
            this.intervalGroup.Name = "intervalGroup";
            this.intervalGroup.Size = new System.Drawing.Size(385, 144);
            this.intervalGroup.TabIndex = 2;
            this.intervalGroup.Text = Lang.Instance.TimingIntervalGroup;
            // 
            // caseBooking
            // 
            this.caseBooking.Location = new System.Drawing.Point(8, 23);
            this.caseBooking.Name = "caseBooking";
            this.caseBooking.Properties.Caption = Lang.Instance.TimingIntervalCaption;
            this.caseBooking.Size = new System.Drawing.Size(373, 19);
            this.caseBooking.TabIndex = 7;
            this.caseBooking.CheckedChanged += new System.EventHandler(this.caseBooking_CheckedChanged);
            // 
            // labelHours
            // 
            this.labelHours.Location = new System.Drawing.Point(243, 76);
            this.labelHours.Name = "labelHours";
            this.labelHours.Size = new System.Drawing.Size(31, 13);
            this.labelHours.TabIndex = 5;
            this.labelHours.Text = Lang.Instance.TimingHoursLabel;
            // 
            // hours
            // 
            this.hours.Enabled = false;
            this.hours.Location = new System.Drawing.Point(35, 73);
            this.hours.Name = "hours";
            this.hours.Properties.Caption = Lang.Instance.TimingEveryCaption;
            this.hours.Size = new System.Drawing.Size(115, 19);
            this.hours.TabIndex = 4;
            this.hours.CheckedChanged += new System.EventHandler(this.hours_CheckedChanged);
            // 
            // hoursInterval
            // 
            this.hoursInterval.Enabled = false;
            this.hoursInterval.Location = new System.Drawing.Point(154, 73);
            this.hoursInterval.Name = "hoursInterval";
            this.hoursInterval.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.hoursInterval.Properties.Items.AddRange(new object[] {
            Lang.Instance.IntervalItem1,
            Lang.Instance.IntervalItem2,
            Lang.Instance.IntervalItem3,
            Lang.Instance.IntervalItem4,
            Lang.Instance.IntervalItem5,
            Lang.Instance.IntervalItem6,
            Lang.Instance.IntervalItem7,
            Lang.Instance.IntervalItem8,
            Lang.Instance.IntervalItem9,
            Lang.Instance.IntervalItem10,
            Lang.Instance.IntervalItem11,
            Lang.Instance.IntervalItem12,
            Lang.Instance.IntervalItem13,
            Lang.Instance.IntervalItem14,
            Lang.Instance.IntervalItem15,
            Lang.Instance.IntervalItem16,
            Lang.Instance.IntervalItem17,
            Lang.Instance.IntervalItem18,
            Lang.Instance.IntervalItem19,
            Lang.Instance.IntervalItem20,
            Lang.Instance.IntervalItem21,
            Lang.Instance.IntervalItem22,
            Lang.Instance.IntervalItem23,
            Lang.Instance.IntervalItem24});
            this.hoursInterval.Size = new System.Drawing.Size(81, 20);
            this.hoursInterval.TabIndex = 3;
            this.hoursInterval.SelectedIndexChanged += new System.EventHandler(this.hoursInterval_SelectedIndexChanged);
            // 
            // labelMinutes
            // 
            this.labelMinutes.Location = new System.Drawing.Point(243, 51);
            this.labelMinutes.Name = "labelMinutes";
            this.labelMinutes.Size = new System.Drawing.Size(41, 13);
            this.labelMinutes.TabIndex = 2;
            this.labelMinutes.Text = Lang.Instance.TimingMinutesLabel;
            // 
            // minutes
            // 
            this.minutes.Enabled = false;
            this.minutes.Location = new System.Drawing.Point(35, 48);
            this.minutes.Name = "minutes";
            this.minutes.Properties.Caption = Lang.Instance.TimingEveryCaption;
            this.minutes.Size = new System.Drawing.Size(115, 19);
            this.minutes.TabIndex = 1;
            this.minutes.CheckedChanged += new System.EventHandler(this.minutes_CheckedChanged);
            // 
            // minutesInterval
            // 
            this.minutesInterval.Enabled = false;
            this.minutesInterval.Location = new System.Drawing.Point(154, 48);
            this.minutesInterval.Name = "minutesInterval";
            this.minutesInterval.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.minutesInterval.Properties.Items.AddRange(new object[] {
            Lang.Instance.IntervalItem5,
            Lang.Instance.IntervalItem10,
            Lang.Instance.IntervalItem15,
            Lang.Instance.IntervalItem20,
            Lang.Instance.IntervalItem25,
            Lang.Instance.IntervalItem26,
            Lang.Instance.IntervalItem27,
            Lang.Instance.IntervalItem28,
            Lang.Instance.IntervalItem29,
            Lang.Instance.IntervalItem30,
            Lang.Instance.IntervalItem31});
            this.minutesInterval.Size = new System.Drawing.Size(81, 20);
            this.minutesInterval.TabIndex = 0;
            this.minutesInterval.SelectedIndexChanged += new System.EventHandler(this.minutesInterval_SelectedIndexChanged);
            // 
            // labelPoint
            // 
            this.labelPoint.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelPoint.Location = new System.Drawing.Point(4, 437);
            this.labelPoint.Name = "labelPoint";
            this.labelPoint.Size = new System.Drawing.Size(380, 13);
            this.labelPoint.TabIndex = 3;
            this.labelPoint.Text = Lang.Instance.TimingPointLabel;
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(296, 477);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(75, 23);
            this.button1.TabIndex = 4;
            this.button1.Text = Lang.Instance.TimingButton1;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // button2
            // 
            this.button2.Location = new System.Drawing.Point(13, 477);
            this.button2.Name = "button2";
            this.button2.Size = new System.Drawing.Size(75, 23);
            this.button2.TabIndex = 5;
            this.button2.Text = Lang.Instance.TimingButton2;
            // 
            // TimingControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.button2);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.labelPoint);
            this.Controls.Add(this.intervalGroup);
            this.Controls.Add(this.weekdaysGroup);
            this.Controls.Add(this.eventGroup);
            this.Name = "TimingControl";
            this.Size = new System.Drawing.Size(392, 516);
            ((System.ComponentModel.ISupportInitialize)(this.eventGroup)).EndInit();
            this.eventGroup.ResumeLayout(false);
            this.eventGroup.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.caseSystemEvent.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboEvent.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.weekdaysGroup)).EndInit();
            this.weekdaysGroup.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.caseWeekly.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkSunday.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkSaturday.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkFriday.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkThursday.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkWednesday.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkTuesday.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkMonday.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.intervalGroup)).EndInit();
            this.intervalGroup.ResumeLayout(false);
            this.intervalGroup.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.caseBooking.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.hours.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.hoursInterval.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.minutes.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.minutesInterval.Properties)).EndInit();
            this.ResumeLayout(false);
        }

        private DevExpress.XtraEditors.GroupControl eventGroup;
        private DevExpress.XtraEditors.GroupControl weekdaysGroup;
        private DevExpress.XtraEditors.GroupControl intervalGroup;
        private DevExpress.XtraEditors.ComboBoxEdit comboEvent;
        private DevExpress.XtraEditors.CheckEdit checkSunday;
        private DevExpress.XtraEditors.CheckEdit checkSaturday;
        private DevExpress.XtraEditors.CheckEdit checkFriday;
        private DevExpress.XtraEditors.CheckEdit checkThursday;
        private DevExpress.XtraEditors.CheckEdit checkWednesday;
        private DevExpress.XtraEditors.CheckEdit checkTuesday;
        private DevExpress.XtraEditors.CheckEdit checkMonday;
        private DevExpress.XtraEditors.CheckEdit caseSystemEvent;
        private DevExpress.XtraEditors.CheckEdit caseWeekly;
        private DevExpress.XtraEditors.CheckEdit minutes;
        private DevExpress.XtraEditors.ComboBoxEdit minutesInterval;
        private DevExpress.XtraEditors.LabelControl labelHours;
        private DevExpress.XtraEditors.CheckEdit hours;
        private DevExpress.XtraEditors.ComboBoxEdit hoursInterval;
        private DevExpress.XtraEditors.LabelControl labelMinutes;
        private DevExpress.XtraEditors.CheckEdit caseBooking;
        private DevExpress.XtraEditors.LabelControl labelPoint;
        private DevExpress.XtraEditors.LabelControl labelEvent;
        private DevExpress.XtraEditors.SimpleButton button1;
        private DevExpress.XtraEditors.SimpleButton button2;
    }
}
