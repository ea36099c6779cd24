namespace Commons.GUI.InfoForms
{
    public partial class GetFullFromTestForm
    {
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.PictureBox picBuyProduct;
        private HeadlineControl headlineControl1;
        private DevExpress.XtraEditors.SimpleButton btnSeparator;
        private DevExpress.XtraEditors.LabelControl lblLine1;
        private DevExpress.XtraEditors.LabelControl lblSince;
        private DevExpress.XtraEditors.LabelControl lblMoreInfo;
        private DevExpress.XtraEditors.LabelControl lblLine5;
        private System.Windows.Forms.PictureBox picLine5;
        private System.Windows.Forms.PictureBox picLine3;
        private DevExpress.XtraEditors.LabelControl lblLine4;
        private DevExpress.XtraEditors.GroupControl bxInfo;
        private System.Windows.Forms.PictureBox picLine4;
        private DevExpress.XtraEditors.LabelControl lblLine2;
        private System.Windows.Forms.PictureBox picLine2;
        private DevExpress.XtraEditors.LabelControl lblLine3;
        private System.Windows.Forms.PictureBox picLogo;
        private DevExpress.XtraEditors.LabelControl lblDays;
        private DevExpress.XtraEditors.LabelControl lblLeft;
        private DevExpress.XtraEditors.ProgressBarControl prgBarDaysLeft;
        private DevExpress.XtraEditors.LabelControl lblDaysLeft;
        private DevExpress.LookAndFeel.DefaultLookAndFeel defaultLookAndFeel1;
        private OrderControl orderControl;
        private DevExpress.XtraEditors.PictureEdit picIE;
        private DevExpress.XtraEditors.PictureEdit picFirefox;
        private DevExpress.XtraEditors.PictureEdit picChrome;
        private DevExpress.XtraEditors.PictureEdit picOpera;
        private DevExpress.XtraEditors.PictureEdit picNetscape;
        private DevExpress.XtraEditors.PictureEdit picSafari;
        private DevExpress.XtraEditors.LabelControl lblBuyProduct;
        private DevExpress.XtraEditors.PictureEdit picClose;
        private DevExpress.XtraEditors.LabelControl lblTryAgain;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new global::Commons.Properties.BlankResources(typeof(GetFullFromTestForm));
            this.btnSeparator = new DevExpress.XtraEditors.SimpleButton();
            this.lblLine1 = new DevExpress.XtraEditors.LabelControl();
            this.lblSince = new DevExpress.XtraEditors.LabelControl();
            this.lblMoreInfo = new DevExpress.XtraEditors.LabelControl();
            this.lblLine5 = new DevExpress.XtraEditors.LabelControl();
            this.lblLine4 = new DevExpress.XtraEditors.LabelControl();
            this.bxInfo = new DevExpress.XtraEditors.GroupControl();
            this.picClose = new DevExpress.XtraEditors.PictureEdit();
            this.lblTryAgain = new DevExpress.XtraEditors.LabelControl();
            this.lblBuyProduct = new DevExpress.XtraEditors.LabelControl();
            this.lblDays = new DevExpress.XtraEditors.LabelControl();
            this.lblLeft = new DevExpress.XtraEditors.LabelControl();
            this.prgBarDaysLeft = new DevExpress.XtraEditors.ProgressBarControl();
            this.lblDaysLeft = new DevExpress.XtraEditors.LabelControl();
            this.picBuyProduct = new System.Windows.Forms.PictureBox();
            this.picLine5 = new System.Windows.Forms.PictureBox();
            this.picLine3 = new System.Windows.Forms.PictureBox();
            this.picLine4 = new System.Windows.Forms.PictureBox();
            this.lblLine2 = new DevExpress.XtraEditors.LabelControl();
            this.picLine2 = new System.Windows.Forms.PictureBox();
            this.lblLine3 = new DevExpress.XtraEditors.LabelControl();
            this.defaultLookAndFeel1 = new DevExpress.LookAndFeel.DefaultLookAndFeel(this.components);
            this.picSafari = new DevExpress.XtraEditors.PictureEdit();
            this.picNetscape = new DevExpress.XtraEditors.PictureEdit();
            this.picOpera = new DevExpress.XtraEditors.PictureEdit();
            this.picChrome = new DevExpress.XtraEditors.PictureEdit();
            this.picFirefox = new DevExpress.XtraEditors.PictureEdit();
            this.picIE = new DevExpress.XtraEditors.PictureEdit();
            this.picLogo = new System.Windows.Forms.PictureBox();
            this.headlineControl1 = new HeadlineControl();
            this.orderControl = new OrderControl();
            ((System.ComponentModel.ISupportInitialize)(this.bxInfo)).BeginInit();
            this.bxInfo.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picClose.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.prgBarDaysLeft.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picBuyProduct)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLine5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLine3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLine4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLine2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picSafari.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picNetscape.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picOpera.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picChrome.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFirefox.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picIE.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLogo)).BeginInit();
            this.SuspendLayout();
            // 
            // btnSeparator
            // 
            this.btnSeparator.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.btnSeparator.Enabled = false;
            this.btnSeparator.Location = new System.Drawing.Point(5, 304);
            this.btnSeparator.Name = "btnSeparator";
            this.btnSeparator.Size = new System.Drawing.Size(666, 10);
            this.btnSeparator.TabIndex = 37;
            // 
            // lblLine1
            // 
            this.lblLine1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblLine1.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblLine1.Appearance.Options.UseFont = true;
            this.lblLine1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblLine1.Location = new System.Drawing.Point(15, 38);
            this.lblLine1.Name = "lblLine1";
            this.lblLine1.Size = new System.Drawing.Size(607, 16);
            this.lblLine1.TabIndex = 36;
            this.lblLine1.Text = "lblLine1";
            // 
            // lblSince
            // 
            this.lblSince.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblSince.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSince.Appearance.Options.UseFont = true;
            this.lblSince.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblSince.Location = new System.Drawing.Point(15, 330);
            this.lblSince.Name = "lblSince";
            this.lblSince.Size = new System.Drawing.Size(607, 16);
            this.lblSince.TabIndex = 34;
            this.lblSince.Text = "lblSince";
            // 
            // lblMoreInfo
            // 
            this.lblMoreInfo.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblMoreInfo.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMoreInfo.Appearance.ForeColor = System.Drawing.Color.Blue;
            this.lblMoreInfo.Appearance.Options.UseFont = true;
            this.lblMoreInfo.Appearance.Options.UseForeColor = true;
            this.lblMoreInfo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblMoreInfo.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblMoreInfo.Location = new System.Drawing.Point(87, 374);
            this.lblMoreInfo.Name = "lblMoreInfo";
            this.lblMoreInfo.Size = new System.Drawing.Size(436, 16);
            this.lblMoreInfo.TabIndex = 35;
            this.lblMoreInfo.Text = "lblMoreInfo";
            this.lblMoreInfo.Click += new System.EventHandler(this.LblMoreInfoClick);
            // 
            // lblLine5
            // 
            this.lblLine5.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblLine5.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblLine5.Appearance.Options.UseFont = true;
            this.lblLine5.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblLine5.Location = new System.Drawing.Point(53, 168);
            this.lblLine5.Name = "lblLine5";
            this.lblLine5.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
            this.lblLine5.Size = new System.Drawing.Size(605, 24);
            this.lblLine5.TabIndex = 33;
            this.lblLine5.Text = "lblLine5";
            // 
            // lblLine4
            // 
            this.lblLine4.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblLine4.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblLine4.Appearance.Options.UseFont = true;
            this.lblLine4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblLine4.Location = new System.Drawing.Point(53, 132);
            this.lblLine4.Name = "lblLine4";
            this.lblLine4.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
            this.lblLine4.Size = new System.Drawing.Size(605, 24);
            this.lblLine4.TabIndex = 28;
            this.lblLine4.Text = "lblLine4";
            // 
            // bxInfo
            // 
            this.bxInfo.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
            this.bxInfo.AppearanceCaption.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bxInfo.AppearanceCaption.Options.UseFont = true;
            this.bxInfo.Controls.Add(this.picClose);
            this.bxInfo.Controls.Add(this.lblTryAgain);
            this.bxInfo.Controls.Add(this.lblBuyProduct);
            this.bxInfo.Controls.Add(this.lblDays);
            this.bxInfo.Controls.Add(this.lblLeft);
            this.bxInfo.Controls.Add(this.prgBarDaysLeft);
            this.bxInfo.Controls.Add(this.lblDaysLeft);
            this.bxInfo.Controls.Add(this.picBuyProduct);
            this.bxInfo.Controls.Add(this.btnSeparator);
            this.bxInfo.Controls.Add(this.lblLine1);
            this.bxInfo.Controls.Add(this.lblMoreInfo);
            this.bxInfo.Controls.Add(this.lblSince);
            this.bxInfo.Controls.Add(this.lblLine5);
            this.bxInfo.Controls.Add(this.picLine5);
            this.bxInfo.Controls.Add(this.picLine3);
            this.bxInfo.Controls.Add(this.lblLine4);
            this.bxInfo.Controls.Add(this.picLine4);
            this.bxInfo.Controls.Add(this.lblLine2);
            this.bxInfo.Controls.Add(this.picLine2);
            this.bxInfo.Controls.Add(this.lblLine3);
            this.bxInfo.Controls.Add(this.orderControl);
            this.bxInfo.Location = new System.Drawing.Point(12, 59);
            this.bxInfo.Name = "bxInfo";
            this.bxInfo.Size = new System.Drawing.Size(676, 582);
            this.bxInfo.TabIndex = 26;
            this.bxInfo.Text = "bxInfo";
            // 
            // picClose
            // 
            this.picClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.picClose.Cursor = System.Windows.Forms.Cursors.Hand;
            this.picClose.EditValue = resources.GetObject("picClose.EditValue");
            this.picClose.Location = new System.Drawing.Point(450, 544);
            this.picClose.Name = "picClose";
            this.picClose.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
            this.picClose.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picClose.Properties.Appearance.Options.UseBackColor = true;
            this.picClose.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picClose.Properties.ShowMenu = false;
            this.picClose.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picClose.Size = new System.Drawing.Size(35, 33);
            this.picClose.TabIndex = 45;
            this.picClose.Click += new System.EventHandler(this.CloseControlClick);
            // 
            // lblTryAgain
            // 
            this.lblTryAgain.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.lblTryAgain.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTryAgain.Appearance.Options.UseFont = true;
            this.lblTryAgain.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblTryAgain.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblTryAgain.Location = new System.Drawing.Point(487, 548);
            this.lblTryAgain.Name = "lblTryAgain";
            this.lblTryAgain.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
            this.lblTryAgain.Size = new System.Drawing.Size(185, 24);
            this.lblTryAgain.TabIndex = 46;
            this.lblTryAgain.Text = "lblTryAgain";
            this.lblTryAgain.Click += new System.EventHandler(this.CloseControlClick);
            // 
            // lblBuyProduct
            // 
            this.lblBuyProduct.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblBuyProduct.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblBuyProduct.Appearance.ForeColor = System.Drawing.Color.Red;
            this.lblBuyProduct.Appearance.Options.UseFont = true;
            this.lblBuyProduct.Appearance.Options.UseForeColor = true;
            this.lblBuyProduct.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblBuyProduct.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblBuyProduct.Location = new System.Drawing.Point(87, 356);
            this.lblBuyProduct.Name = "lblBuyProduct";
            this.lblBuyProduct.Size = new System.Drawing.Size(129, 16);
            this.lblBuyProduct.TabIndex = 44;
            this.lblBuyProduct.Text = "lblBuyProduct";
            // 
            // lblDays
            // 
            this.lblDays.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDays.Appearance.Options.UseFont = true;
            this.lblDays.Appearance.Options.UseTextOptions = true;
            this.lblDays.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblDays.Location = new System.Drawing.Point(626, 268);
            this.lblDays.Name = "lblDays";
            this.lblDays.Size = new System.Drawing.Size(42, 16);
            this.lblDays.TabIndex = 42;
            this.lblDays.Text = "lblDays";
            // 
            // lblLeft
            // 
            this.lblLeft.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblLeft.Appearance.Options.UseFont = true;
            this.lblLeft.Location = new System.Drawing.Point(18, 268);
            this.lblLeft.Name = "lblLeft";
            this.lblLeft.Size = new System.Drawing.Size(37, 16);
            this.lblLeft.TabIndex = 41;
            this.lblLeft.Text = "lblLeft";
            // 
            // prgBarDaysLeft
            // 
            this.prgBarDaysLeft.EditValue = 70;
            this.prgBarDaysLeft.Location = new System.Drawing.Point(15, 244);
            this.prgBarDaysLeft.Name = "prgBarDaysLeft";
            this.prgBarDaysLeft.Size = new System.Drawing.Size(656, 18);
            this.prgBarDaysLeft.TabIndex = 40;
            // 
            // lblDaysLeft
            // 
            this.lblDaysLeft.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblDaysLeft.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDaysLeft.Appearance.Options.UseFont = true;
            this.lblDaysLeft.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblDaysLeft.Location = new System.Drawing.Point(15, 219);
            this.lblDaysLeft.Name = "lblDaysLeft";
            this.lblDaysLeft.Size = new System.Drawing.Size(607, 16);
            this.lblDaysLeft.TabIndex = 39;
            this.lblDaysLeft.Text = "lblDaysLeft";
            // 
            // picBuyProduct
            // 
            this.picBuyProduct.Cursor = System.Windows.Forms.Cursors.Hand;
            this.picBuyProduct.Image = ((System.Drawing.Image)(resources.GetObject("picBuyProduct.Image")));
            this.picBuyProduct.Location = new System.Drawing.Point(30, 354);
            this.picBuyProduct.Name = "picBuyProduct";
            this.picBuyProduct.Size = new System.Drawing.Size(40, 40);
            this.picBuyProduct.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.picBuyProduct.TabIndex = 38;
            this.picBuyProduct.TabStop = false;
            // 
            // picLine5
            // 
            this.picLine5.Image = ((System.Drawing.Image)(resources.GetObject("picLine5.Image")));
            this.picLine5.Location = new System.Drawing.Point(15, 168);
            this.picLine5.Name = "picLine5";
            this.picLine5.Padding = new System.Windows.Forms.Padding(0, 0, 0, 6);
            this.picLine5.Size = new System.Drawing.Size(24, 30);
            this.picLine5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.picLine5.TabIndex = 32;
            this.picLine5.TabStop = false;
            // 
            // picLine3
            // 
            this.picLine3.Image = ((System.Drawing.Image)(resources.GetObject("picLine3.Image")));
            this.picLine3.Location = new System.Drawing.Point(15, 96);
            this.picLine3.Name = "picLine3";
            this.picLine3.Padding = new System.Windows.Forms.Padding(0, 0, 0, 6);
            this.picLine3.Size = new System.Drawing.Size(24, 30);
            this.picLine3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.picLine3.TabIndex = 31;
            this.picLine3.TabStop = false;
            // 
            // picLine4
            // 
            this.picLine4.Image = ((System.Drawing.Image)(resources.GetObject("picLine4.Image")));
            this.picLine4.Location = new System.Drawing.Point(15, 132);
            this.picLine4.Name = "picLine4";
            this.picLine4.Padding = new System.Windows.Forms.Padding(0, 0, 0, 6);
            this.picLine4.Size = new System.Drawing.Size(24, 30);
            this.picLine4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.picLine4.TabIndex = 27;
            this.picLine4.TabStop = false;
            // 
            // lblLine2
            // 
            this.lblLine2.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblLine2.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblLine2.Appearance.Options.UseFont = true;
            this.lblLine2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblLine2.Location = new System.Drawing.Point(53, 60);
            this.lblLine2.Name = "lblLine2";
            this.lblLine2.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
            this.lblLine2.Size = new System.Drawing.Size(605, 24);
            this.lblLine2.TabIndex = 26;
            this.lblLine2.Text = "lblLine2";
            // 
            // picLine2
            // 
            this.picLine2.Image = ((System.Drawing.Image)(resources.GetObject("picLine2.Image")));
            this.picLine2.Location = new System.Drawing.Point(15, 60);
            this.picLine2.Name = "picLine2";
            this.picLine2.Padding = new System.Windows.Forms.Padding(0, 0, 0, 6);
            this.picLine2.Size = new System.Drawing.Size(24, 30);
            this.picLine2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.picLine2.TabIndex = 25;
            this.picLine2.TabStop = false;
            // 
            // lblLine3
            // 
            this.lblLine3.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblLine3.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblLine3.Appearance.Options.UseFont = true;
            this.lblLine3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblLine3.Location = new System.Drawing.Point(53, 96);
            this.lblLine3.Name = "lblLine3";
            this.lblLine3.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
            this.lblLine3.Size = new System.Drawing.Size(605, 24);
            this.lblLine3.TabIndex = 23;
            this.lblLine3.Text = "lblLine3";
            // 
            // defaultLookAndFeel1
            // 
            this.defaultLookAndFeel1.LookAndFeel.SkinName = "Blue";
            // 
            // picSafari
            // 
            this.picSafari.EditValue = global::Commons.Properties.Resources.Safari_small;
            this.picSafari.Enabled = false;
            this.picSafari.Location = new System.Drawing.Point(634, 647);
            this.picSafari.Name = "picSafari";
            this.picSafari.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
            this.picSafari.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picSafari.Properties.Appearance.Options.UseBackColor = true;
            this.picSafari.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picSafari.Properties.ShowMenu = false;
            this.picSafari.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picSafari.Size = new System.Drawing.Size(49, 43);
            this.picSafari.TabIndex = 33;
            // 
            // picNetscape
            // 
            this.picNetscape.EditValue = global::Commons.Properties.Resources.Netscape_small;
            this.picNetscape.Enabled = false;
            this.picNetscape.Location = new System.Drawing.Point(579, 647);
            this.picNetscape.Name = "picNetscape";
            this.picNetscape.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
            this.picNetscape.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picNetscape.Properties.Appearance.Options.UseBackColor = true;
            this.picNetscape.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picNetscape.Properties.ShowMenu = false;
            this.picNetscape.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picNetscape.Size = new System.Drawing.Size(49, 43);
            this.picNetscape.TabIndex = 32;
            // 
            // picOpera
            // 
            this.picOpera.EditValue = global::Commons.Properties.Resources.Opera_small;
            this.picOpera.Enabled = false;
            this.picOpera.Location = new System.Drawing.Point(524, 647);
            this.picOpera.Name = "picOpera";
            this.picOpera.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
            this.picOpera.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picOpera.Properties.Appearance.Options.UseBackColor = true;
            this.picOpera.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picOpera.Properties.ShowMenu = false;
            this.picOpera.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picOpera.Size = new System.Drawing.Size(49, 43);
            this.picOpera.TabIndex = 31;
            // 
            // picChrome
            // 
            this.picChrome.EditValue = global::Commons.Properties.Resources.Chrome_small;
            this.picChrome.Enabled = false;
            this.picChrome.Location = new System.Drawing.Point(469, 647);
            this.picChrome.Name = "picChrome";
            this.picChrome.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
            this.picChrome.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picChrome.Properties.Appearance.Options.UseBackColor = true;
            this.picChrome.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picChrome.Properties.ShowMenu = false;
            this.picChrome.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picChrome.Size = new System.Drawing.Size(49, 43);
            this.picChrome.TabIndex = 30;
            // 
            // picFirefox
            // 
            this.picFirefox.EditValue = global::Commons.Properties.Resources.Firefox_small;
            this.picFirefox.Enabled = false;
            this.picFirefox.Location = new System.Drawing.Point(414, 647);
            this.picFirefox.Name = "picFirefox";
            this.picFirefox.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
            this.picFirefox.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picFirefox.Properties.Appearance.Options.UseBackColor = true;
            this.picFirefox.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picFirefox.Properties.ShowMenu = false;
            this.picFirefox.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picFirefox.Size = new System.Drawing.Size(49, 43);
            this.picFirefox.TabIndex = 29;
            // 
            // picIE
            // 
            this.picIE.EditValue = global::Commons.Properties.Resources.IE_small;
            this.picIE.Enabled = false;
            this.picIE.Location = new System.Drawing.Point(359, 647);
            this.picIE.Name = "picIE";
            this.picIE.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
            this.picIE.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picIE.Properties.Appearance.Options.UseBackColor = true;
            this.picIE.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picIE.Properties.ShowMenu = false;
            this.picIE.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picIE.Size = new System.Drawing.Size(49, 43);
            this.picIE.TabIndex = 28;
            // 
            // picLogo
            // 
            this.picLogo.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
            this.picLogo.Cursor = System.Windows.Forms.Cursors.Hand;
            this.picLogo.Image = ((System.Drawing.Image)(resources.GetObject("picLogo.Image")));
            this.picLogo.Location = new System.Drawing.Point(12, 647);
            this.picLogo.Name = "picLogo";
            this.picLogo.Padding = new System.Windows.Forms.Padding(10, 0, 10, 0);
            this.picLogo.Size = new System.Drawing.Size(60, 40);
            this.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.picLogo.TabIndex = 27;
            this.picLogo.TabStop = false;
            // 
            // headlineControl1
            // 
            this.headlineControl1.Dock = System.Windows.Forms.DockStyle.Top;
            this.headlineControl1.HeadlineText = "headlineControl1";
            this.headlineControl1.Location = new System.Drawing.Point(0, 0);
            this.headlineControl1.Name = "headlineControl1";
            this.headlineControl1.Size = new System.Drawing.Size(700, 47);
            this.headlineControl1.TabIndex = 19;
            // 
            // orderControl
            // 
            this.orderControl.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
            this.orderControl.Location = new System.Drawing.Point(14, 416);
            this.orderControl.Name = "orderControl";
            this.orderControl.Size = new System.Drawing.Size(389, 146);
            this.orderControl.TabIndex = 43;
            // 
            // GetFullFromTestForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(700, 706);
            this.Controls.Add(this.picSafari);
            this.Controls.Add(this.picNetscape);
            this.Controls.Add(this.picOpera);
            this.Controls.Add(this.picChrome);
            this.Controls.Add(this.picFirefox);
            this.Controls.Add(this.picIE);
            this.Controls.Add(this.headlineControl1);
            this.Controls.Add(this.bxInfo);
            this.Controls.Add(this.picLogo);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "GetFullFromTestForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "GetFullFromTestForm";
            ((System.ComponentModel.ISupportInitialize)(this.bxInfo)).EndInit();
            this.bxInfo.ResumeLayout(false);
            this.bxInfo.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picClose.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.prgBarDaysLeft.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picBuyProduct)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLine5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLine3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLine4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLine2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picSafari.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picNetscape.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picOpera.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picChrome.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFirefox.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picIE.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLogo)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
