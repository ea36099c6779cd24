namespace AlteRex.GUI.UserControls.Features
{
    partial class FeatureStatusControl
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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.groupControl = new DevExpress.XtraEditors.GroupControl();
            this.labelStatus = new DevExpress.XtraEditors.LabelControl();
            this.labelLink = new DevExpress.XtraEditors.LabelControl();
            this.pictureStatus = new Commons.GUI.StateIconControl();
            this.label = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl)).BeginInit();
            this.groupControl.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupControl
            // 
            this.groupControl.AppearanceCaption.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupControl.AppearanceCaption.Options.UseFont = true;
            this.groupControl.Controls.Add(this.labelStatus);
            this.groupControl.Controls.Add(this.labelLink);
            this.groupControl.Controls.Add(this.pictureStatus);
            this.groupControl.Controls.Add(this.label);
            this.groupControl.Cursor = System.Windows.Forms.Cursors.Hand;
            this.groupControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupControl.Location = new System.Drawing.Point(0, 0);
            this.groupControl.Name = "groupControl";
            this.groupControl.Size = new System.Drawing.Size(386, 97);
            this.groupControl.TabIndex = 15;
            this.groupControl.Text = "Feature Title";
            this.groupControl.MouseClick += new System.Windows.Forms.MouseEventHandler(this.MouseClicked);
            this.groupControl.MouseEnter += new System.EventHandler(this.InvolkeShowInfoEvent);
            // 
            // labelStatus
            // 
            this.labelStatus.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.labelStatus.Appearance.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelStatus.Appearance.Options.UseFont = true;
            this.labelStatus.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelStatus.Location = new System.Drawing.Point(5, 69);
            this.labelStatus.Name = "labelStatus";
            this.labelStatus.Padding = new System.Windows.Forms.Padding(0, 5, 0, 5);
            this.labelStatus.Size = new System.Drawing.Size(271, 23);
            this.labelStatus.TabIndex = 56;
            this.labelStatus.Text = "Status: not available";
            this.labelStatus.MouseClick += new System.Windows.Forms.MouseEventHandler(this.MouseClicked);
            // 
            // labelLink
            // 
            this.labelLink.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.labelLink.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelLink.Appearance.ForeColor = System.Drawing.Color.Blue;
            this.labelLink.Appearance.Options.UseFont = true;
            this.labelLink.Appearance.Options.UseForeColor = true;
            this.labelLink.Appearance.Options.UseTextOptions = true;
            this.labelLink.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.labelLink.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelLink.Cursor = System.Windows.Forms.Cursors.Hand;
            this.labelLink.Location = new System.Drawing.Point(266, 69);
            this.labelLink.Name = "labelLink";
            this.labelLink.Padding = new System.Windows.Forms.Padding(0, 5, 0, 5);
            this.labelLink.Size = new System.Drawing.Size(115, 26);
            this.labelLink.TabIndex = 58;
            this.labelLink.Text = "Swap status";
            this.labelLink.MouseClick += new System.Windows.Forms.MouseEventHandler(this.MouseClicked);
            // 
            // pictureStatus
            // 
            this.pictureStatus.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left)));
            this.pictureStatus.BackColor = System.Drawing.Color.Transparent;
            this.pictureStatus.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.pictureStatus.Location = new System.Drawing.Point(25, 27);
            this.pictureStatus.Name = "pictureStatus";
            this.pictureStatus.Size = new System.Drawing.Size(38, 38);
            this.pictureStatus.TabIndex = 54;
            this.pictureStatus.TooltipKind = Commons.GUI.StateIconControl.TooltipKindType.ANTI_SPY;
            // 
            // label
            // 
            this.label.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.label.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label.Appearance.Options.UseFont = true;
            this.label.Appearance.Options.UseTextOptions = true;
            this.label.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center;
            this.label.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.label.Location = new System.Drawing.Point(76, 33);
            this.label.Name = "label";
            this.label.Padding = new System.Windows.Forms.Padding(0, 5, 0, 5);
            this.label.Size = new System.Drawing.Size(305, 26);
            this.label.TabIndex = 25;
            this.label.Text = "Feature description";
            this.label.MouseClick += new System.Windows.Forms.MouseEventHandler(this.MouseClicked);
            // 
            // FeatureStatusControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupControl);
            this.Name = "FeatureStatusControl";
            this.Size = new System.Drawing.Size(386, 97);
            this.EnabledChanged += new System.EventHandler(this.FeatureStatusControl_EnabledChanged);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl)).EndInit();
            this.groupControl.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        private DevExpress.XtraEditors.GroupControl groupControl;
        private DevExpress.XtraEditors.LabelControl labelStatus;
        private DevExpress.XtraEditors.LabelControl labelLink;
        private Commons.GUI.StateIconControl pictureStatus;
        private DevExpress.XtraEditors.LabelControl label;
    }
}
