namespace RalreVex.Statistics
{
    partial class StatisticsForm
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

		public StatisticsForm() {
			InitializeComponent();

			this.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.Title");
			lPrintedPagesTotal.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.lPrintedPagesTotal");
			lExpensesTotal.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.lExpensesTotal");
			lExpensesSaved.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.lExpensesSaved");
			lPagesSaved.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.lPagesSaved");
			linkResetData.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.linkResetData");
			lSavedWood.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.lSavedWood");
			lSavedCo2.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.lSavedCo2");
			lSavedWater.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.lSavedWater");
			lSavedEnergy.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.lSavedEnergy");

			lblThanks.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.lblThanks");
			lblExplanation.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.lblExplanation");
			lblResultTitle.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.lblResultTitle");
			linkMoreInfo.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.linkMoreInfo");

			UpdateData();
		}
		private void UpdateData() {
			lblPrintedPagesTotal.Text = Statistics.Instance.PagesPrintedTotal.ToString("#,0");

			lblSavedCo2Total.Text = Statistics.Instance.GetSavedCo2Total();

			lblSavedPagesTotal.Text = Statistics.Instance.GetSavedPagesTotal().ToString("#,0");

			lblSavedWoodTotal.Text = Statistics.Instance.GetSavedWood();

			lblExpensesTotal.Text = Statistics.Instance.GetTotalExpenses();
			lblExpensesSaved.Text = Statistics.Instance.GetSavedExpenses();

			progBarPlus1.Value = Statistics.Instance.GetSavedPagesTotal();

			lblSavedWater.Text = Statistics.Instance.GetSavedWater();
			lblSavedEnergy.Text = Statistics.Instance.GetSavedEnergy();
		}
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
			System.ComponentModel.ComponentResourceManager resources = new global::RalreVex.Properties.BlankResources(typeof(StatisticsForm));
			this.lblTitle2 = new System.Windows.Forms.Label();
			this.lblTitle = new System.Windows.Forms.Label();
			this.lPagesSaved = new System.Windows.Forms.Label();
			this.lExpensesSaved = new System.Windows.Forms.Label();
			this.lSavedWood = new System.Windows.Forms.Label();
			this.lblSavedPagesTotal = new System.Windows.Forms.Label();
			this.lblExpensesSaved = new System.Windows.Forms.Label();
			this.lblSavedWoodTotal = new System.Windows.Forms.Label();
			this.lblTitleSaved = new DevExpress.XtraEditors.LabelControl();
			this.lblPrintedPagesTotal = new System.Windows.Forms.Label();
			this.lPrintedPagesTotal = new System.Windows.Forms.Label();
			this.lblExpensesTotal = new System.Windows.Forms.Label();
			this.lExpensesTotal = new System.Windows.Forms.Label();
			this.lblSavedCo2Total = new System.Windows.Forms.Label();
			this.lSavedCo2 = new System.Windows.Forms.Label();
			this.linkResetData = new DevExpress.XtraEditors.HyperLinkEdit();
			this.lblSavedWater = new System.Windows.Forms.Label();
			this.lSavedWater = new System.Windows.Forms.Label();
			this.lblSavedEnergy = new System.Windows.Forms.Label();
			this.lSavedEnergy = new System.Windows.Forms.Label();
			this.progBarPlus1 = new ProgBar.ProgBarPlus();
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.pictureBox2 = new System.Windows.Forms.PictureBox();
			this.lblResultTitle = new DevExpress.XtraEditors.LabelControl();
			this.lblThanks = new DevExpress.XtraEditors.LabelControl();
			this.lblExplanation = new DevExpress.XtraEditors.LabelControl();
			this.linkMoreInfo = new DevExpress.XtraEditors.HyperLinkEdit();
			((System.ComponentModel.ISupportInitialize)(this.linkResetData.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.linkMoreInfo.Properties)).BeginInit();
			this.SuspendLayout();
			// 
			// lblTitle2
			// 
			this.lblTitle2.AutoSize = true;
			this.lblTitle2.Font = new System.Drawing.Font("Segoe UI", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblTitle2.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
			this.lblTitle2.Location = new System.Drawing.Point(114, 97);
			this.lblTitle2.Name = "lblTitle2";
			this.lblTitle2.Size = new System.Drawing.Size(85, 20);
			this.lblTitle2.TabIndex = 4;
			this.lblTitle2.Text = "SaveMoney";
			// 
			// lblTitle
			// 
			this.lblTitle.AutoSize = true;
			this.lblTitle.Font = new System.Drawing.Font("Segoe UI", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblTitle.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
			this.lblTitle.Location = new System.Drawing.Point(12, 93);
			this.lblTitle.Name = "lblTitle";
			this.lblTitle.Size = new System.Drawing.Size(105, 25);
			this.lblTitle.TabIndex = 3;
			this.lblTitle.Text = "RalreVex";
			// 
			// lPagesSaved
			// 
			this.lPagesSaved.AutoSize = true;
			this.lPagesSaved.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold);
			this.lPagesSaved.Location = new System.Drawing.Point(25, 190);
			this.lPagesSaved.Name = "lPagesSaved";
			this.lPagesSaved.Size = new System.Drawing.Size(109, 16);
			this.lPagesSaved.TabIndex = 7;
			this.lPagesSaved.Text = "Seiten gespart:";
			// 
			// lExpensesSaved
			// 
			this.lExpensesSaved.AutoSize = true;
			this.lExpensesSaved.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold);
			this.lExpensesSaved.Location = new System.Drawing.Point(278, 190);
			this.lExpensesSaved.Name = "lExpensesSaved";
			this.lExpensesSaved.Size = new System.Drawing.Size(152, 16);
			this.lExpensesSaved.TabIndex = 8;
			this.lExpensesSaved.Text = "Ausgaben eingespart:";
			// 
			// lSavedWood
			// 
			this.lSavedWood.AutoSize = true;
			this.lSavedWood.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold);
			this.lSavedWood.Location = new System.Drawing.Point(46, 320);
			this.lSavedWood.Name = "lSavedWood";
			this.lSavedWood.Size = new System.Drawing.Size(40, 16);
			this.lSavedWood.TabIndex = 9;
			this.lSavedWood.Text = "Holz:";
			// 
			// lblSavedPagesTotal
			// 
			this.lblSavedPagesTotal.AutoSize = true;
			this.lblSavedPagesTotal.Font = new System.Drawing.Font("Tahoma", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblSavedPagesTotal.Location = new System.Drawing.Point(139, 185);
			this.lblSavedPagesTotal.Name = "lblSavedPagesTotal";
			this.lblSavedPagesTotal.Size = new System.Drawing.Size(23, 25);
			this.lblSavedPagesTotal.TabIndex = 10;
			this.lblSavedPagesTotal.Text = "0";
			// 
			// lblExpensesSaved
			// 
			this.lblExpensesSaved.AutoSize = true;
			this.lblExpensesSaved.Font = new System.Drawing.Font("Tahoma", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblExpensesSaved.Location = new System.Drawing.Point(437, 186);
			this.lblExpensesSaved.Name = "lblExpensesSaved";
			this.lblExpensesSaved.Size = new System.Drawing.Size(62, 25);
			this.lblExpensesSaved.TabIndex = 11;
			this.lblExpensesSaved.Text = "0.00€";
			// 
			// lblSavedWoodTotal
			// 
			this.lblSavedWoodTotal.AutoSize = true;
			this.lblSavedWoodTotal.Font = new System.Drawing.Font("Tahoma", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblSavedWoodTotal.ForeColor = System.Drawing.Color.Green;
			this.lblSavedWoodTotal.Location = new System.Drawing.Point(134, 313);
			this.lblSavedWoodTotal.Name = "lblSavedWoodTotal";
			this.lblSavedWoodTotal.Size = new System.Drawing.Size(80, 25);
			this.lblSavedWoodTotal.TabIndex = 12;
			this.lblSavedWoodTotal.Text = "14,9 kg";
			// 
			// lblTitleSaved
			// 
			this.lblTitleSaved.Appearance.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblTitleSaved.Location = new System.Drawing.Point(16, 165);
			this.lblTitleSaved.Name = "lblTitleSaved";
			this.lblTitleSaved.Size = new System.Drawing.Size(374, 13);
			this.lblTitleSaved.TabIndex = 17;
			this.lblTitleSaved.Text = "Bisher eingespart gegenüber normalem Drucken ohne RalreVex:";
			// 
			// lblPrintedPagesTotal
			// 
			this.lblPrintedPagesTotal.AutoSize = true;
			this.lblPrintedPagesTotal.Font = new System.Drawing.Font("Tahoma", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblPrintedPagesTotal.Location = new System.Drawing.Point(207, 124);
			this.lblPrintedPagesTotal.Name = "lblPrintedPagesTotal";
			this.lblPrintedPagesTotal.Size = new System.Drawing.Size(20, 23);
			this.lblPrintedPagesTotal.TabIndex = 20;
			this.lblPrintedPagesTotal.Text = "0";
			// 
			// lPrintedPagesTotal
			// 
			this.lPrintedPagesTotal.AutoSize = true;
			this.lPrintedPagesTotal.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lPrintedPagesTotal.Location = new System.Drawing.Point(25, 129);
			this.lPrintedPagesTotal.Name = "lPrintedPagesTotal";
			this.lPrintedPagesTotal.Size = new System.Drawing.Size(156, 16);
			this.lPrintedPagesTotal.TabIndex = 19;
			this.lPrintedPagesTotal.Text = "Gedruckte Seiten gesamt:";
			// 
			// lblExpensesTotal
			// 
			this.lblExpensesTotal.AutoSize = true;
			this.lblExpensesTotal.Font = new System.Drawing.Font("Tahoma", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblExpensesTotal.Location = new System.Drawing.Point(438, 124);
			this.lblExpensesTotal.Name = "lblExpensesTotal";
			this.lblExpensesTotal.Size = new System.Drawing.Size(56, 23);
			this.lblExpensesTotal.TabIndex = 22;
			this.lblExpensesTotal.Text = "0.00€";
			// 
			// lExpensesTotal
			// 
			this.lExpensesTotal.AutoSize = true;
			this.lExpensesTotal.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lExpensesTotal.Location = new System.Drawing.Point(278, 129);
			this.lExpensesTotal.Name = "lExpensesTotal";
			this.lExpensesTotal.Size = new System.Drawing.Size(115, 16);
			this.lExpensesTotal.TabIndex = 21;
			this.lExpensesTotal.Text = "Ausgaben gesamt:";
			// 
			// lblSavedCo2Total
			// 
			this.lblSavedCo2Total.AutoSize = true;
			this.lblSavedCo2Total.Font = new System.Drawing.Font("Tahoma", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblSavedCo2Total.ForeColor = System.Drawing.Color.Green;
			this.lblSavedCo2Total.Location = new System.Drawing.Point(383, 313);
			this.lblSavedCo2Total.Name = "lblSavedCo2Total";
			this.lblSavedCo2Total.Size = new System.Drawing.Size(42, 25);
			this.lblSavedCo2Total.TabIndex = 24;
			this.lblSavedCo2Total.Text = "0 g";
			// 
			// lSavedCo2
			// 
			this.lSavedCo2.AutoSize = true;
			this.lSavedCo2.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold);
			this.lSavedCo2.Location = new System.Drawing.Point(322, 321);
			this.lSavedCo2.Name = "lSavedCo2";
			this.lSavedCo2.Size = new System.Drawing.Size(38, 16);
			this.lSavedCo2.TabIndex = 23;
			this.lSavedCo2.Text = "CO2:";
			// 
			// linkResetData
			// 
			this.linkResetData.EditValue = "Reset data";
			this.linkResetData.Location = new System.Drawing.Point(426, 91);
			this.linkResetData.Name = "linkResetData";
			this.linkResetData.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.linkResetData.Properties.Appearance.Options.UseBackColor = true;
			this.linkResetData.Properties.Appearance.Options.UseTextOptions = true;
			this.linkResetData.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
			this.linkResetData.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.linkResetData.Size = new System.Drawing.Size(162, 18);
			this.linkResetData.TabIndex = 26;
			this.linkResetData.OpenLink += new DevExpress.XtraEditors.Controls.OpenLinkEventHandler(this.hyperLinkEdit1_OpenLink);
			// 
			// lblSavedWater
			// 
			this.lblSavedWater.AutoSize = true;
			this.lblSavedWater.Font = new System.Drawing.Font("Tahoma", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblSavedWater.ForeColor = System.Drawing.Color.Green;
			this.lblSavedWater.Location = new System.Drawing.Point(134, 347);
			this.lblSavedWater.Name = "lblSavedWater";
			this.lblSavedWater.Size = new System.Drawing.Size(74, 25);
			this.lblSavedWater.TabIndex = 28;
			this.lblSavedWater.Text = "260,5 l";
			// 
			// lSavedWater
			// 
			this.lSavedWater.AutoSize = true;
			this.lSavedWater.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold);
			this.lSavedWater.Location = new System.Drawing.Point(46, 355);
			this.lSavedWater.Name = "lSavedWater";
			this.lSavedWater.Size = new System.Drawing.Size(62, 16);
			this.lSavedWater.TabIndex = 27;
			this.lSavedWater.Text = "Wasser:";
			// 
			// lblSavedEnergy
			// 
			this.lblSavedEnergy.AutoSize = true;
			this.lblSavedEnergy.Font = new System.Drawing.Font("Tahoma", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblSavedEnergy.ForeColor = System.Drawing.Color.Green;
			this.lblSavedEnergy.Location = new System.Drawing.Point(383, 347);
			this.lblSavedEnergy.Name = "lblSavedEnergy";
			this.lblSavedEnergy.Size = new System.Drawing.Size(99, 25);
			this.lblSavedEnergy.TabIndex = 30;
			this.lblSavedEnergy.Text = "53,5 kWh";
			// 
			// lSavedEnergy
			// 
			this.lSavedEnergy.AutoSize = true;
			this.lSavedEnergy.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold);
			this.lSavedEnergy.Location = new System.Drawing.Point(322, 354);
			this.lSavedEnergy.Name = "lSavedEnergy";
			this.lSavedEnergy.Size = new System.Drawing.Size(61, 16);
			this.lSavedEnergy.TabIndex = 29;
			this.lSavedEnergy.Text = "Energie:";
			// 
			// progBarPlus1
			// 
			this.progBarPlus1.BackgroundImage = global::RalreVex.Properties.Resources.forest_blackwhite_small;
			this.progBarPlus1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
			this.progBarPlus1.BarBackColor = System.Drawing.Color.Transparent;
			ProgBar.cBlendItems cBlendItems1 = new ProgBar.cBlendItems();
			cBlendItems1.iColor = new System.Drawing.Color[] {
        System.Drawing.Color.Navy,
        System.Drawing.Color.Blue};
			cBlendItems1.iPoint = new float[] {
        0F,
        1F};
			this.progBarPlus1.BarColorBlend = cBlendItems1;
			this.progBarPlus1.BarColorSolid = System.Drawing.Color.Blue;
			this.progBarPlus1.BarColorSolidB = System.Drawing.Color.White;
			this.progBarPlus1.BarLength = ProgBar.ProgBarPlus.eBarLength.UserPercent;
			this.progBarPlus1.BarLengthValue = ((short)(25));
			this.progBarPlus1.BarPadding = new System.Windows.Forms.Padding(0);
			this.progBarPlus1.BarStyleFill = ProgBar.ProgBarPlus.eBarStyle.Texture;
			this.progBarPlus1.BarStyleHatch = System.Drawing.Drawing2D.HatchStyle.SmallCheckerBoard;
			this.progBarPlus1.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
			this.progBarPlus1.BarStyleTexture = global::RalreVex.Properties.Resources.forest_small;
			this.progBarPlus1.BarStyleWrapMode = System.Drawing.Drawing2D.WrapMode.Tile;
			this.progBarPlus1.BarType = ProgBar.ProgBarPlus.eBarType.Solid;
			this.progBarPlus1.BorderWidth = ((short)(0));
			this.progBarPlus1.Corners.All = ((short)(0));
			this.progBarPlus1.Corners.LowerLeft = ((short)(0));
			this.progBarPlus1.Corners.LowerRight = ((short)(0));
			this.progBarPlus1.Corners.UpperLeft = ((short)(0));
			this.progBarPlus1.Corners.UpperRight = ((short)(0));
			this.progBarPlus1.CornersApply = ProgBar.ProgBarPlus.eCornersApply.None;
			this.progBarPlus1.CylonInterval = ((short)(1));
			this.progBarPlus1.CylonMove = 5F;
			this.progBarPlus1.FillDirection = ProgBar.ProgBarPlus.eFillDirection.LeftToRight;
			ProgBar.cFocalPoints cFocalPoints1 = new ProgBar.cFocalPoints();
			cFocalPoints1.CenterPoint = ((System.Drawing.PointF)(resources.GetObject("cFocalPoints1.CenterPoint")));
			cFocalPoints1.FocusScales = ((System.Drawing.PointF)(resources.GetObject("cFocalPoints1.FocusScales")));
			this.progBarPlus1.FocalPoints = cFocalPoints1;
			this.progBarPlus1.Location = new System.Drawing.Point(12, 449);
			this.progBarPlus1.Max = 3000;
			this.progBarPlus1.Name = "progBarPlus1";
			this.progBarPlus1.Orientation = ProgBar.ProgBarPlus.eOrientation.Horizontal;
			this.progBarPlus1.Shape = ProgBar.ProgBarPlus.eShape.Rectangle;
			this.progBarPlus1.ShapeTextFont = new System.Drawing.Font("Arial Black", 30F);
			this.progBarPlus1.ShapeTextRotate = ProgBar.ProgBarPlus.eRotateText.None;
			this.progBarPlus1.Size = new System.Drawing.Size(571, 126);
			this.progBarPlus1.TabIndex = 25;
			this.progBarPlus1.TextAlignment = System.Drawing.StringAlignment.Center;
			this.progBarPlus1.TextAlignmentVert = System.Drawing.StringAlignment.Center;
			this.progBarPlus1.TextFormat = "Process {1}% Done";
			this.progBarPlus1.TextPlacement = ProgBar.ProgBarPlus.eTextPlacement.Inside;
			this.progBarPlus1.TextRotate = ProgBar.ProgBarPlus.eRotateText.None;
			this.progBarPlus1.TextShow = ProgBar.ProgBarPlus.eTextShow.None;
			this.progBarPlus1.Value = 0;
			// 
			// pictureBox1
			// 
			this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Top;
			this.pictureBox1.Image = global::RalreVex.Properties.Resources._8th_logo_try;
			this.pictureBox1.Location = new System.Drawing.Point(0, 0);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new System.Drawing.Size(600, 80);
			this.pictureBox1.TabIndex = 5;
			this.pictureBox1.TabStop = false;
			// 
			// pictureBox2
			// 
			this.pictureBox2.Image = global::RalreVex.Properties.Resources.tree1_small_arrow;
			this.pictureBox2.Location = new System.Drawing.Point(16, 223);
			this.pictureBox2.Name = "pictureBox2";
			this.pictureBox2.Size = new System.Drawing.Size(54, 48);
			this.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this.pictureBox2.TabIndex = 31;
			this.pictureBox2.TabStop = false;
			// 
			// lblResultTitle
			// 
			this.lblResultTitle.Appearance.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblResultTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.lblResultTitle.Location = new System.Drawing.Point(21, 277);
			this.lblResultTitle.Name = "lblResultTitle";
			this.lblResultTitle.Size = new System.Drawing.Size(553, 26);
			this.lblResultTitle.TabIndex = 32;
			this.lblResultTitle.Text = "Diese Menge an Ressourcen haben Sie bereits eingespart. Vielen Dank dafür, dass S" +
    "ie RalreVex verwenden und die Natur schonen!";
			// 
			// lblThanks
			// 
			this.lblThanks.Appearance.Font = new System.Drawing.Font("Tahoma", 20.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblThanks.Location = new System.Drawing.Point(79, 231);
			this.lblThanks.Name = "lblThanks";
			this.lblThanks.Size = new System.Drawing.Size(94, 33);
			this.lblThanks.TabIndex = 33;
			this.lblThanks.Text = "Danke!";
			// 
			// lblExplanation
			// 
			this.lblExplanation.Appearance.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblExplanation.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.lblExplanation.Location = new System.Drawing.Point(21, 385);
			this.lblExplanation.Name = "lblExplanation";
			this.lblExplanation.Size = new System.Drawing.Size(562, 39);
			this.lblExplanation.TabIndex = 34;
			this.lblExplanation.Text = resources.GetString("lblExplanation.Text");
			// 
			// linkMoreInfo
			// 
			this.linkMoreInfo.EditValue = "Mehr Informationen";
			this.linkMoreInfo.Location = new System.Drawing.Point(21, 421);
			this.linkMoreInfo.Name = "linkMoreInfo";
			this.linkMoreInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.linkMoreInfo.Properties.Appearance.Options.UseBackColor = true;
			this.linkMoreInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.linkMoreInfo.Size = new System.Drawing.Size(162, 18);
			this.linkMoreInfo.TabIndex = 35;
			this.linkMoreInfo.Visible = false;
			this.linkMoreInfo.OpenLink += new DevExpress.XtraEditors.Controls.OpenLinkEventHandler(this.linkMoreInfo_OpenLink);
			// 
			// StatisticsForm
			// 
			this.Appearance.BackColor = System.Drawing.Color.White;
			this.Appearance.Options.UseBackColor = true;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(600, 589);
			this.Controls.Add(this.linkMoreInfo);
			this.Controls.Add(this.lblExplanation);
			this.Controls.Add(this.lblThanks);
			this.Controls.Add(this.lblResultTitle);
			this.Controls.Add(this.pictureBox2);
			this.Controls.Add(this.lblSavedEnergy);
			this.Controls.Add(this.lSavedEnergy);
			this.Controls.Add(this.lblSavedWater);
			this.Controls.Add(this.lSavedWater);
			this.Controls.Add(this.linkResetData);
			this.Controls.Add(this.progBarPlus1);
			this.Controls.Add(this.lblSavedCo2Total);
			this.Controls.Add(this.lSavedCo2);
			this.Controls.Add(this.lblExpensesTotal);
			this.Controls.Add(this.lExpensesTotal);
			this.Controls.Add(this.lblPrintedPagesTotal);
			this.Controls.Add(this.lPrintedPagesTotal);
			this.Controls.Add(this.lblTitleSaved);
			this.Controls.Add(this.lblSavedWoodTotal);
			this.Controls.Add(this.lblExpensesSaved);
			this.Controls.Add(this.lblSavedPagesTotal);
			this.Controls.Add(this.lSavedWood);
			this.Controls.Add(this.lExpensesSaved);
			this.Controls.Add(this.lPagesSaved);
			this.Controls.Add(this.lblTitle2);
			this.Controls.Add(this.lblTitle);
			this.Controls.Add(this.pictureBox1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.LookAndFeel.SkinName = "The Asphalt World";
			this.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Office2003;
			this.MaximizeBox = false;
			this.Name = "StatisticsForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "StatisticsForm";
			((System.ComponentModel.ISupportInitialize)(this.linkResetData.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.linkMoreInfo.Properties)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label lblTitle2;
        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.Label lPagesSaved;
        private System.Windows.Forms.Label lExpensesSaved;
        private System.Windows.Forms.Label lSavedWood;
        private System.Windows.Forms.Label lblSavedPagesTotal;
        private System.Windows.Forms.Label lblExpensesSaved;
        private System.Windows.Forms.Label lblSavedWoodTotal;
        private DevExpress.XtraEditors.LabelControl lblTitleSaved;
        private System.Windows.Forms.Label lblPrintedPagesTotal;
        private System.Windows.Forms.Label lPrintedPagesTotal;
        private System.Windows.Forms.Label lblExpensesTotal;
        private System.Windows.Forms.Label lExpensesTotal;
        private System.Windows.Forms.Label lblSavedCo2Total;
        private System.Windows.Forms.Label lSavedCo2;
        private ProgBar.ProgBarPlus progBarPlus1;
        private DevExpress.XtraEditors.HyperLinkEdit linkResetData;
        private System.Windows.Forms.Label lblSavedWater;
        private System.Windows.Forms.Label lSavedWater;
        private System.Windows.Forms.Label lblSavedEnergy;
        private System.Windows.Forms.Label lSavedEnergy;
		private System.Windows.Forms.PictureBox pictureBox2;
		private DevExpress.XtraEditors.LabelControl lblResultTitle;
		private DevExpress.XtraEditors.LabelControl lblThanks;
		private DevExpress.XtraEditors.LabelControl lblExplanation;
		private DevExpress.XtraEditors.HyperLinkEdit linkMoreInfo;
	}
}
