using System;
using System.Windows.Forms;
using DevExpress.Skins;
using DevExpress.LookAndFeel;
using DevExpress.UserSkins;
using DevExpress.XtraEditors;
using AbFlexTrans;
using AbCommons.Internet;
using DevExpress.XtraTab.ViewInfo;

namespace RalreVex.BuyForms
{
    partial class UpgradeForm
    {
      private DateTime formShown;
      /// <summary>
      /// Gibt an ob sich der Link Nein Danke, weiter im aktiven Zustand befindet.
      /// Ist der Wert false so wartet das Formulars 7 Sekunden nachdem es angezeigt wird, bis auf den Link reagiert wird. Die Wartezeit wird im Label angegeben
       /// </summary>
      private bool NoThanksLinkEnabled = true;
      /// <summary>
      /// Setzt NoThanksLinkEnabled auf false. Diese Property deaktiviert 7 Sekunden lang den Hyperlink zum Schließen des Formulars
      /// </summary>
      private void DisableLink()
      {
          NoThanksLinkEnabled = false;
      }
      /// <summary>
      /// Setzt die Property NoThanksLinkEnabled auf true
      /// </summary>
      private void EnableLink()
      {
          NoThanksLinkEnabled = true;
      }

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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new global::RalreVex.Properties.BlankResources(typeof(UpgradeForm));
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.xtraTabControl1 = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPage1 = new DevExpress.XtraTab.XtraTabPage();
            this.lblCountdown = new DevExpress.XtraEditors.LabelControl();
            this.lnkLblClose = new System.Windows.Forms.LinkLabel();
            this.xtraTabMoreInfo = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPage9 = new DevExpress.XtraTab.XtraTabPage();
            this.lnkLblMoreInformation = new System.Windows.Forms.LinkLabel();
            this.pictureBox6 = new System.Windows.Forms.PictureBox();
            this.xtraTabMoreAdvantages = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPage8 = new DevExpress.XtraTab.XtraTabPage();
            this.lnkLblMoreAdvantages = new System.Windows.Forms.LinkLabel();
            this.pictureBox7 = new System.Windows.Forms.PictureBox();
            this.xtraTabBuyOnline = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPage3 = new DevExpress.XtraTab.XtraTabPage();
            this.pictureBox5 = new System.Windows.Forms.PictureBox();
            this.pictureBox4 = new System.Windows.Forms.PictureBox();
            this.lblPhoneDesc = new DevExpress.XtraEditors.LabelControl();
            this.lblBuyEmailDescription = new DevExpress.XtraEditors.LabelControl();
            this.lblAdressCity = new DevExpress.XtraEditors.LabelControl();
            this.pictureBox3 = new System.Windows.Forms.PictureBox();
            this.lblAdressStreet = new DevExpress.XtraEditors.LabelControl();
            this.lblAdressCompany = new DevExpress.XtraEditors.LabelControl();
            this.lnkLblBuyEmail = new System.Windows.Forms.LinkLabel();
            this.linkLabelMailPurchase = new System.Windows.Forms.LinkLabel();
            this.lnkLblBuyOnline = new System.Windows.Forms.LinkLabel();
            this.lblBuyOnlineDescription = new DevExpress.XtraEditors.LabelControl();
            this.lblDescription = new DevExpress.XtraEditors.LabelControl();
            this.lblTitle = new DevExpress.XtraEditors.LabelControl();
            this.xtraTabControl2 = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPage2 = new DevExpress.XtraTab.XtraTabPage();
            this.lblProfessionalDescription = new DevExpress.XtraEditors.LabelControl();
            this.lblRegistrationTitle = new DevExpress.XtraEditors.LabelControl();
            this.lblTestEnds = new System.Windows.Forms.Label();
            this.progressBarUsable = new System.Windows.Forms.ProgressBar();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.xtraTabPage7 = new DevExpress.XtraTab.XtraTabPage();
            this.timerWaitForClose = new System.Windows.Forms.Timer(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl1)).BeginInit();
            this.xtraTabControl1.SuspendLayout();
            this.xtraTabPage1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabMoreInfo)).BeginInit();
            this.xtraTabMoreInfo.SuspendLayout();
            this.xtraTabPage9.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox6)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabMoreAdvantages)).BeginInit();
            this.xtraTabMoreAdvantages.SuspendLayout();
            this.xtraTabPage8.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox7)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabBuyOnline)).BeginInit();
            this.xtraTabBuyOnline.SuspendLayout();
            this.xtraTabPage3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl2)).BeginInit();
            this.xtraTabControl2.SuspendLayout();
            this.xtraTabPage2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            this.SuspendLayout();
            // 
            // pictureBox1
            // 
            this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Top;
            this.pictureBox1.Image = global::RalreVex.Properties.Resources._8th_logolong_try;
            this.pictureBox1.Location = new System.Drawing.Point(0, 0);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(723, 85);
            this.pictureBox1.TabIndex = 0;
            this.pictureBox1.TabStop = false;
            // 
            // xtraTabControl1
            // 
            this.xtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xtraTabControl1.Location = new System.Drawing.Point(4, 85);
            this.xtraTabControl1.Name = "xtraTabControl1";
            this.xtraTabControl1.SelectedTabPage = this.xtraTabPage1;
            this.xtraTabControl1.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
            this.xtraTabControl1.Size = new System.Drawing.Size(719, 483);
            this.xtraTabControl1.TabIndex = 1;
            this.xtraTabControl1.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage1});
            // 
            // xtraTabPage1
            // 
            this.xtraTabPage1.Controls.Add(this.lblCountdown);
            this.xtraTabPage1.Controls.Add(this.lnkLblClose);
            this.xtraTabPage1.Controls.Add(this.xtraTabMoreInfo);
            this.xtraTabPage1.Controls.Add(this.xtraTabMoreAdvantages);
            this.xtraTabPage1.Controls.Add(this.xtraTabBuyOnline);
            this.xtraTabPage1.Controls.Add(this.lblDescription);
            this.xtraTabPage1.Controls.Add(this.lblTitle);
            this.xtraTabPage1.Controls.Add(this.xtraTabControl2);
            this.xtraTabPage1.Name = "xtraTabPage1";
            this.xtraTabPage1.Size = new System.Drawing.Size(711, 475);
            this.xtraTabPage1.Text = "xtraTabPage1";
            this.xtraTabPage1.Paint += new System.Windows.Forms.PaintEventHandler(this.xtraTabPage1_Paint);
            // 
            // lblCountdown
            // 
            this.lblCountdown.Location = new System.Drawing.Point(333, 451);
            this.lblCountdown.Name = "lblCountdown";
            this.lblCountdown.Size = new System.Drawing.Size(83, 13);
            this.lblCountdown.TabIndex = 11;
            this.lblCountdown.Text = "Noch 3 Sekunden";
            this.lblCountdown.Visible = false;
            // 
            // lnkLblClose
            // 
            this.lnkLblClose.AutoSize = true;
            this.lnkLblClose.Font = new System.Drawing.Font("Segoe UI", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lnkLblClose.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline;
            this.lnkLblClose.Location = new System.Drawing.Point(193, 446);
            this.lnkLblClose.Name = "lnkLblClose";
            this.lnkLblClose.Size = new System.Drawing.Size(134, 20);
            this.lnkLblClose.TabIndex = 10;
            this.lnkLblClose.TabStop = true;
            this.lnkLblClose.Text = "Nein Danke, weiter";
            this.lnkLblClose.MouseClick += new System.Windows.Forms.MouseEventHandler(this.lnkLblClose_MouseClick);
            // 
            // xtraTabMoreInfo
            // 
            this.xtraTabMoreInfo.Cursor = System.Windows.Forms.Cursors.Hand;
            this.xtraTabMoreInfo.Location = new System.Drawing.Point(529, 84);
            this.xtraTabMoreInfo.Name = "xtraTabMoreInfo";
            this.xtraTabMoreInfo.SelectedTabPage = this.xtraTabPage9;
            this.xtraTabMoreInfo.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
            this.xtraTabMoreInfo.Size = new System.Drawing.Size(170, 247);
            this.xtraTabMoreInfo.TabIndex = 9;
            this.xtraTabMoreInfo.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage9});
            this.xtraTabMoreInfo.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabMoreInfo_MouseClick);
            this.xtraTabMoreInfo.MouseEnter += new System.EventHandler(this.xtraTabMoreInfo_MouseEnter);
            this.xtraTabMoreInfo.MouseLeave += new System.EventHandler(this.xtraTabMoreInfo_MouseLeave);
            // 
            // xtraTabPage9
            // 
            this.xtraTabPage9.Controls.Add(this.lnkLblMoreInformation);
            this.xtraTabPage9.Controls.Add(this.pictureBox6);
            this.xtraTabPage9.Cursor = System.Windows.Forms.Cursors.Hand;
            this.xtraTabPage9.Name = "xtraTabPage9";
            this.xtraTabPage9.Size = new System.Drawing.Size(162, 239);
            this.xtraTabPage9.Text = "xtraTabPage9";
            this.xtraTabPage9.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabMoreInfo_MouseClick);
            this.xtraTabPage9.MouseEnter += new System.EventHandler(this.xtraTabMoreInfo_MouseEnter);
            this.xtraTabPage9.MouseLeave += new System.EventHandler(this.xtraTabMoreInfo_MouseLeave);
            // 
            // lnkLblMoreInformation
            // 
            this.lnkLblMoreInformation.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lnkLblMoreInformation.Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lnkLblMoreInformation.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline;
            this.lnkLblMoreInformation.Location = new System.Drawing.Point(3, 206);
            this.lnkLblMoreInformation.Name = "lnkLblMoreInformation";
            this.lnkLblMoreInformation.Size = new System.Drawing.Size(158, 18);
            this.lnkLblMoreInformation.TabIndex = 1;
            this.lnkLblMoreInformation.TabStop = true;
            this.lnkLblMoreInformation.Text = "Mehr Informationen";
            this.lnkLblMoreInformation.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.lnkLblMoreInformation.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabMoreInfo_MouseClick);
            this.lnkLblMoreInformation.MouseEnter += new System.EventHandler(this.xtraTabMoreInfo_MouseEnter);
            this.lnkLblMoreInformation.MouseLeave += new System.EventHandler(this.xtraTabMoreInfo_MouseLeave);
            // 
            // pictureBox6
            // 
            this.pictureBox6.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBox6.Dock = System.Windows.Forms.DockStyle.Top;
            this.pictureBox6.Image = global::RalreVex.Properties.Resources.boxshot;
            this.pictureBox6.Location = new System.Drawing.Point(0, 0);
            this.pictureBox6.Name = "pictureBox6";
            this.pictureBox6.Size = new System.Drawing.Size(162, 200);
            this.pictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox6.TabIndex = 0;
            this.pictureBox6.TabStop = false;
            this.pictureBox6.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabMoreInfo_MouseClick);
            this.pictureBox6.MouseEnter += new System.EventHandler(this.xtraTabMoreInfo_MouseEnter);
            this.pictureBox6.MouseLeave += new System.EventHandler(this.xtraTabMoreInfo_MouseLeave);
            // 
            // xtraTabMoreAdvantages
            // 
            this.xtraTabMoreAdvantages.Cursor = System.Windows.Forms.Cursors.Hand;
            this.xtraTabMoreAdvantages.Location = new System.Drawing.Point(529, 338);
            this.xtraTabMoreAdvantages.Name = "xtraTabMoreAdvantages";
            this.xtraTabMoreAdvantages.SelectedTabPage = this.xtraTabPage8;
            this.xtraTabMoreAdvantages.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
            this.xtraTabMoreAdvantages.Size = new System.Drawing.Size(168, 88);
            this.xtraTabMoreAdvantages.TabIndex = 8;
            this.xtraTabMoreAdvantages.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage8});
            this.xtraTabMoreAdvantages.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabMoreAdvantages_MouseClick);
            this.xtraTabMoreAdvantages.MouseEnter += new System.EventHandler(this.xtraTabMoreAdvantages_MouseEnter);
            this.xtraTabMoreAdvantages.MouseLeave += new System.EventHandler(this.xtraTabMoreAdvantages_MouseLeave);
            // 
            // xtraTabPage8
            // 
            this.xtraTabPage8.Controls.Add(this.lnkLblMoreAdvantages);
            this.xtraTabPage8.Controls.Add(this.pictureBox7);
            this.xtraTabPage8.Cursor = System.Windows.Forms.Cursors.Hand;
            this.xtraTabPage8.Name = "xtraTabPage8";
            this.xtraTabPage8.Size = new System.Drawing.Size(160, 80);
            this.xtraTabPage8.Text = "xtraTabPage8";
            this.xtraTabPage8.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabMoreAdvantages_MouseClick);
            this.xtraTabPage8.MouseEnter += new System.EventHandler(this.xtraTabMoreAdvantages_MouseEnter);
            this.xtraTabPage8.MouseLeave += new System.EventHandler(this.xtraTabMoreAdvantages_MouseLeave);
            // 
            // lnkLblMoreAdvantages
            // 
            this.lnkLblMoreAdvantages.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lnkLblMoreAdvantages.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lnkLblMoreAdvantages.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline;
            this.lnkLblMoreAdvantages.Location = new System.Drawing.Point(-3, 49);
            this.lnkLblMoreAdvantages.Name = "lnkLblMoreAdvantages";
            this.lnkLblMoreAdvantages.Size = new System.Drawing.Size(160, 16);
            this.lnkLblMoreAdvantages.TabIndex = 17;
            this.lnkLblMoreAdvantages.TabStop = true;
            this.lnkLblMoreAdvantages.Text = "Weitere Vorteile";
            this.lnkLblMoreAdvantages.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lnkLblMoreAdvantages.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkLblMoreAdvantages_LinkClicked);
            this.lnkLblMoreAdvantages.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabMoreAdvantages_MouseClick);
            this.lnkLblMoreAdvantages.MouseEnter += new System.EventHandler(this.xtraTabMoreAdvantages_MouseEnter);
            this.lnkLblMoreAdvantages.MouseLeave += new System.EventHandler(this.xtraTabMoreAdvantages_MouseLeave);
            // 
            // pictureBox7
            // 
            this.pictureBox7.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBox7.Image = global::RalreVex.Properties.Resources.buy_now;
            this.pictureBox7.Location = new System.Drawing.Point(64, 8);
            this.pictureBox7.Name = "pictureBox7";
            this.pictureBox7.Size = new System.Drawing.Size(31, 32);
            this.pictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox7.TabIndex = 0;
            this.pictureBox7.TabStop = false;
            this.pictureBox7.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabMoreAdvantages_MouseClick);
            this.pictureBox7.MouseEnter += new System.EventHandler(this.xtraTabMoreAdvantages_MouseEnter);
            this.pictureBox7.MouseLeave += new System.EventHandler(this.xtraTabMoreAdvantages_MouseLeave);
            // 
            // xtraTabBuyOnline
            // 
            this.xtraTabBuyOnline.Cursor = System.Windows.Forms.Cursors.Default;
            this.xtraTabBuyOnline.Location = new System.Drawing.Point(16, 240);
            this.xtraTabBuyOnline.Name = "xtraTabBuyOnline";
            this.xtraTabBuyOnline.SelectedTabPage = this.xtraTabPage3;
            this.xtraTabBuyOnline.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
            this.xtraTabBuyOnline.Size = new System.Drawing.Size(506, 186);
            this.xtraTabBuyOnline.TabIndex = 4;
            this.xtraTabBuyOnline.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage3});
            // 
            // xtraTabPage3
            // 
            this.xtraTabPage3.Controls.Add(this.pictureBox5);
            this.xtraTabPage3.Controls.Add(this.pictureBox4);
            this.xtraTabPage3.Controls.Add(this.lblPhoneDesc);
            this.xtraTabPage3.Controls.Add(this.lblBuyEmailDescription);
            this.xtraTabPage3.Controls.Add(this.lblAdressCity);
            this.xtraTabPage3.Controls.Add(this.pictureBox3);
            this.xtraTabPage3.Controls.Add(this.lblAdressStreet);
            this.xtraTabPage3.Controls.Add(this.lblAdressCompany);
            this.xtraTabPage3.Controls.Add(this.lnkLblBuyEmail);
            this.xtraTabPage3.Controls.Add(this.linkLabelMailPurchase);
            this.xtraTabPage3.Controls.Add(this.lnkLblBuyOnline);
            this.xtraTabPage3.Controls.Add(this.lblBuyOnlineDescription);
            this.xtraTabPage3.Cursor = System.Windows.Forms.Cursors.Default;
            this.xtraTabPage3.Name = "xtraTabPage3";
            this.xtraTabPage3.Size = new System.Drawing.Size(498, 178);
            this.xtraTabPage3.Text = "xtraTabPage3";
            // 
            // pictureBox5
            // 
            this.pictureBox5.Cursor = System.Windows.Forms.Cursors.Default;
            this.pictureBox5.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox5.Image")));
            this.pictureBox5.Location = new System.Drawing.Point(234, 109);
            this.pictureBox5.Name = "pictureBox5";
            this.pictureBox5.Size = new System.Drawing.Size(37, 29);
            this.pictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox5.TabIndex = 128;
            this.pictureBox5.TabStop = false;
            // 
            // pictureBox4
            // 
            this.pictureBox4.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBox4.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox4.Image")));
            this.pictureBox4.Location = new System.Drawing.Point(16, 110);
            this.pictureBox4.Name = "pictureBox4";
            this.pictureBox4.Size = new System.Drawing.Size(32, 32);
            this.pictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox4.TabIndex = 2;
            this.pictureBox4.TabStop = false;
            this.pictureBox4.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabBuyEmail_MouseClick);
            this.pictureBox4.MouseEnter += new System.EventHandler(this.xtraTabBuyEmail_MouseEnter);
            this.pictureBox4.MouseLeave += new System.EventHandler(this.xtraTabBuyEmail_MouseLeave);
            // 
            // lblPhoneDesc
            // 
            this.lblPhoneDesc.Appearance.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblPhoneDesc.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal;
            this.lblPhoneDesc.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblPhoneDesc.Location = new System.Drawing.Point(395, 128);
            this.lblPhoneDesc.Name = "lblPhoneDesc";
            this.lblPhoneDesc.Size = new System.Drawing.Size(79, 13);
            this.lblPhoneDesc.TabIndex = 124;
            this.lblPhoneDesc.Text = "0000 - 000 000";
            // 
            // lblBuyEmailDescription
            // 
            this.lblBuyEmailDescription.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblBuyEmailDescription.Location = new System.Drawing.Point(57, 129);
            this.lblBuyEmailDescription.Name = "lblBuyEmailDescription";
            this.lblBuyEmailDescription.Size = new System.Drawing.Size(113, 13);
            this.lblBuyEmailDescription.TabIndex = 1;
            this.lblBuyEmailDescription.Text = "software@shop.example";
            this.lblBuyEmailDescription.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabBuyEmail_MouseClick);
            this.lblBuyEmailDescription.MouseEnter += new System.EventHandler(this.xtraTabBuyEmail_MouseEnter);
            this.lblBuyEmailDescription.MouseLeave += new System.EventHandler(this.xtraTabBuyEmail_MouseLeave);
            // 
            // lblAdressCity
            // 
            this.lblAdressCity.Appearance.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAdressCity.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblAdressCity.Location = new System.Drawing.Point(280, 157);
            this.lblAdressCity.Name = "lblAdressCity";
            this.lblAdressCity.Size = new System.Drawing.Size(111, 13);
            this.lblAdressCity.TabIndex = 127;
            this.lblAdressCity.Text = "D-00000 Musterstadt";
            // 
            // pictureBox3
            // 
            this.pictureBox3.Image = global::RalreVex.Properties.Resources.browser;
            this.pictureBox3.Location = new System.Drawing.Point(3, 3);
            this.pictureBox3.Name = "pictureBox3";
            this.pictureBox3.Size = new System.Drawing.Size(80, 82);
            this.pictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox3.TabIndex = 2;
            this.pictureBox3.TabStop = false;
            this.pictureBox3.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabBuyOnline_MouseClick);
            this.pictureBox3.MouseEnter += new System.EventHandler(this.xtraTabBuyOnline_MouseEnter);
            this.pictureBox3.MouseLeave += new System.EventHandler(this.xtraTabBuyOnline_MouseLeave);
            // 
            // lblAdressStreet
            // 
            this.lblAdressStreet.Appearance.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAdressStreet.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblAdressStreet.Location = new System.Drawing.Point(280, 141);
            this.lblAdressStreet.Name = "lblAdressStreet";
            this.lblAdressStreet.Size = new System.Drawing.Size(91, 13);
            this.lblAdressStreet.TabIndex = 126;
            this.lblAdressStreet.Text = "Musterstr. 1";
            // 
            // lblAdressCompany
            // 
            this.lblAdressCompany.Appearance.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAdressCompany.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblAdressCompany.Location = new System.Drawing.Point(280, 126);
            this.lblAdressCompany.Name = "lblAdressCompany";
            this.lblAdressCompany.Size = new System.Drawing.Size(83, 13);
            this.lblAdressCompany.TabIndex = 125;
            this.lblAdressCompany.Text = "Obrotia GmbH";
            // 
            // lnkLblBuyEmail
            // 
            this.lnkLblBuyEmail.AutoSize = true;
            this.lnkLblBuyEmail.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lnkLblBuyEmail.Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lnkLblBuyEmail.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline;
            this.lnkLblBuyEmail.Location = new System.Drawing.Point(54, 109);
            this.lnkLblBuyEmail.Name = "lnkLblBuyEmail";
            this.lnkLblBuyEmail.Size = new System.Drawing.Size(124, 17);
            this.lnkLblBuyEmail.TabIndex = 0;
            this.lnkLblBuyEmail.TabStop = true;
            this.lnkLblBuyEmail.Text = "Per E-Mail bestellen";
            this.lnkLblBuyEmail.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabBuyEmail_MouseClick);
            this.lnkLblBuyEmail.MouseEnter += new System.EventHandler(this.xtraTabBuyEmail_MouseEnter);
            this.lnkLblBuyEmail.MouseLeave += new System.EventHandler(this.xtraTabBuyEmail_MouseLeave);
            // 
            // linkLabelMailPurchase
            // 
            this.linkLabelMailPurchase.AutoSize = true;
            this.linkLabelMailPurchase.Cursor = System.Windows.Forms.Cursors.Default;
            this.linkLabelMailPurchase.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.linkLabelMailPurchase.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline;
            this.linkLabelMailPurchase.LinkColor = System.Drawing.Color.Black;
            this.linkLabelMailPurchase.Location = new System.Drawing.Point(277, 109);
            this.linkLabelMailPurchase.Name = "linkLabelMailPurchase";
            this.linkLabelMailPurchase.Size = new System.Drawing.Size(166, 13);
            this.linkLabelMailPurchase.TabIndex = 123;
            this.linkLabelMailPurchase.TabStop = true;
            this.linkLabelMailPurchase.Text = "Per Post oder Telefon bestellen";
            // 
            // lnkLblBuyOnline
            // 
            this.lnkLblBuyOnline.AutoSize = true;
            this.lnkLblBuyOnline.Font = new System.Drawing.Font("Segoe UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lnkLblBuyOnline.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline;
            this.lnkLblBuyOnline.Location = new System.Drawing.Point(89, 15);
            this.lnkLblBuyOnline.Name = "lnkLblBuyOnline";
            this.lnkLblBuyOnline.Size = new System.Drawing.Size(122, 21);
            this.lnkLblBuyOnline.TabIndex = 1;
            this.lnkLblBuyOnline.TabStop = true;
            this.lnkLblBuyOnline.Text = "Online bestellen";
            this.lnkLblBuyOnline.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabBuyOnline_MouseClick);
            this.lnkLblBuyOnline.MouseEnter += new System.EventHandler(this.xtraTabBuyOnline_MouseEnter);
            this.lnkLblBuyOnline.MouseLeave += new System.EventHandler(this.xtraTabBuyOnline_MouseLeave);
            // 
            // lblBuyOnlineDescription
            // 
            this.lblBuyOnlineDescription.Appearance.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblBuyOnlineDescription.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblBuyOnlineDescription.Location = new System.Drawing.Point(93, 39);
            this.lblBuyOnlineDescription.Name = "lblBuyOnlineDescription";
            this.lblBuyOnlineDescription.Size = new System.Drawing.Size(307, 13);
            this.lblBuyOnlineDescription.TabIndex = 0;
            this.lblBuyOnlineDescription.Text = "Jetzt ganz einfach Online bestellen und sofort downloaden";
            this.lblBuyOnlineDescription.MouseClick += new System.Windows.Forms.MouseEventHandler(this.xtraTabBuyOnline_MouseClick);
            this.lblBuyOnlineDescription.MouseEnter += new System.EventHandler(this.xtraTabBuyOnline_MouseEnter);
            this.lblBuyOnlineDescription.MouseLeave += new System.EventHandler(this.xtraTabBuyOnline_MouseLeave);
            // 
            // lblDescription
            // 
            this.lblDescription.Appearance.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDescription.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblDescription.Location = new System.Drawing.Point(17, 34);
            this.lblDescription.Name = "lblDescription";
            this.lblDescription.Size = new System.Drawing.Size(682, 26);
            this.lblDescription.TabIndex = 3;
            this.lblDescription.Text = resources.GetString("lblDescription.Text");
            // 
            // lblTitle
            // 
            this.lblTitle.Appearance.Font = new System.Drawing.Font("Segoe UI", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTitle.Location = new System.Drawing.Point(17, 3);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(356, 25);
            this.lblTitle.TabIndex = 2;
            this.lblTitle.Text = "Upgrade auf RalreVex 2010 Professional";
            // 
            // xtraTabControl2
            // 
            this.xtraTabControl2.Location = new System.Drawing.Point(13, 84);
            this.xtraTabControl2.Name = "xtraTabControl2";
            this.xtraTabControl2.SelectedTabPage = this.xtraTabPage2;
            this.xtraTabControl2.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
            this.xtraTabControl2.Size = new System.Drawing.Size(506, 153);
            this.xtraTabControl2.TabIndex = 0;
            this.xtraTabControl2.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage2});
            // 
            // xtraTabPage2
            // 
            this.xtraTabPage2.Controls.Add(this.lblProfessionalDescription);
            this.xtraTabPage2.Controls.Add(this.lblRegistrationTitle);
            this.xtraTabPage2.Controls.Add(this.lblTestEnds);
            this.xtraTabPage2.Controls.Add(this.progressBarUsable);
            this.xtraTabPage2.Controls.Add(this.pictureBox2);
            this.xtraTabPage2.Name = "xtraTabPage2";
            this.xtraTabPage2.Size = new System.Drawing.Size(498, 145);
            this.xtraTabPage2.Text = "xtraTabPage2";
            // 
            // lblProfessionalDescription
            // 
            this.lblProfessionalDescription.Appearance.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblProfessionalDescription.Appearance.ForeColor = System.Drawing.Color.Red;
            this.lblProfessionalDescription.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblProfessionalDescription.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblProfessionalDescription.Location = new System.Drawing.Point(12, 109);
            this.lblProfessionalDescription.Name = "lblProfessionalDescription";
            this.lblProfessionalDescription.Size = new System.Drawing.Size(459, 26);
            this.lblProfessionalDescription.TabIndex = 6;
            this.lblProfessionalDescription.Text = "Diese Funktion bietet RalreVex nur in der Professional-Version an. Bitte bestellen Sie RalreVex 2010 Professional, um diese Funktion auch weiterhin nutzen zu können.";
            this.lblProfessionalDescription.Visible = false;
            // 
            // lblRegistrationTitle
            // 
            this.lblRegistrationTitle.Appearance.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblRegistrationTitle.Appearance.ForeColor = System.Drawing.Color.Red;
            this.lblRegistrationTitle.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            this.lblRegistrationTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblRegistrationTitle.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblRegistrationTitle.Location = new System.Drawing.Point(187, 70);
            this.lblRegistrationTitle.Name = "lblRegistrationTitle";
            this.lblRegistrationTitle.Size = new System.Drawing.Size(228, 13);
            this.lblRegistrationTitle.TabIndex = 5;
            this.lblRegistrationTitle.Text = "Registration needed after 10 days";
            this.lblRegistrationTitle.Visible = false;
            this.lblRegistrationTitle.Click += new System.EventHandler(this.lblRegistrationTitle_Click);
            // 
            // lblTestEnds
            // 
            this.lblTestEnds.AutoSize = true;
            this.lblTestEnds.Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTestEnds.ForeColor = System.Drawing.Color.Red;
            this.lblTestEnds.Location = new System.Drawing.Point(9, 18);
            this.lblTestEnds.Name = "lblTestEnds";
            this.lblTestEnds.Size = new System.Drawing.Size(358, 17);
            this.lblTestEnds.TabIndex = 3;
            this.lblTestEnds.Text = "RalreVex Free is still usable without registration for X days";
            // 
            // progressBarUsable
            // 
            this.progressBarUsable.Location = new System.Drawing.Point(12, 41);
            this.progressBarUsable.Maximum = 30;
            this.progressBarUsable.Name = "progressBarUsable";
            this.progressBarUsable.Size = new System.Drawing.Size(459, 23);
            this.progressBarUsable.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
            this.progressBarUsable.TabIndex = 1;
            this.progressBarUsable.Value = 10;
            // 
            // pictureBox2
            // 
            this.pictureBox2.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBox2.Image = global::RalreVex.Properties.Resources.arrow3;
            this.pictureBox2.Location = new System.Drawing.Point(149, 62);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(32, 41);
            this.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox2.TabIndex = 2;
            this.pictureBox2.TabStop = false;
            this.pictureBox2.Visible = false;
            this.pictureBox2.Click += new System.EventHandler(this.pictureBox2_Click);
            // 
            // panel1
            // 
            this.panel1.Dock = System.Windows.Forms.DockStyle.Left;
            this.panel1.Location = new System.Drawing.Point(0, 85);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(4, 483);
            this.panel1.TabIndex = 2;
            // 
            // xtraTabPage7
            // 
            this.xtraTabPage7.Name = "xtraTabPage7";
            this.xtraTabPage7.Size = new System.Drawing.Size(181, 144);
            this.xtraTabPage7.Text = "xtraTabPage6";
            // 
            // timerWaitForClose
            // 
            this.timerWaitForClose.Tick += new System.EventHandler(this.timerWaitForClose_Tick);
            // 
            // UpgradeForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.ClientSize = new System.Drawing.Size(723, 568);
            this.ControlBox = false;
            this.Controls.Add(this.xtraTabControl1);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.pictureBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "UpgradeForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "UpgradeForm";
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl1)).EndInit();
            this.xtraTabControl1.ResumeLayout(false);
            this.xtraTabPage1.ResumeLayout(false);
            this.xtraTabPage1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabMoreInfo)).EndInit();
            this.xtraTabMoreInfo.ResumeLayout(false);
            this.xtraTabPage9.ResumeLayout(false);
            this.xtraTabPage9.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox6)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabMoreAdvantages)).EndInit();
            this.xtraTabMoreAdvantages.ResumeLayout(false);
            this.xtraTabPage8.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox7)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabBuyOnline)).EndInit();
            this.xtraTabBuyOnline.ResumeLayout(false);
            this.xtraTabPage3.ResumeLayout(false);
            this.xtraTabPage3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl2)).EndInit();
            this.xtraTabControl2.ResumeLayout(false);
            this.xtraTabPage2.ResumeLayout(false);
            this.xtraTabPage2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            this.ResumeLayout(false);
        }

        #region Neu hinzugefügte Properties

        private System.Windows.Forms.PictureBox pictureBox1;
        private DevExpress.XtraTab.XtraTabControl xtraTabControl1;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage1;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.ProgressBar progressBarUsable;
        private DevExpress.XtraTab.XtraTabControl xtraTabControl2;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage2;
        private DevExpress.XtraEditors.LabelControl lblDescription;
        private DevExpress.XtraEditors.LabelControl lblTitle;
        private System.Windows.Forms.PictureBox pictureBox2;
        private System.Windows.Forms.Label lblTestEnds;
        private DevExpress.XtraEditors.LabelControl lblRegistrationTitle;
        private DevExpress.XtraTab.XtraTabControl xtraTabBuyOnline;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage3;
        private DevExpress.XtraEditors.LabelControl lblBuyOnlineDescription; 
        private System.Windows.Forms.LinkLabel lnkLblBuyOnline;
        private System.Windows.Forms.PictureBox pictureBox3;
        private DevExpress.XtraTab.XtraTabControl xtraTabMoreInfo;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage9;
        private DevExpress.XtraTab.XtraTabControl xtraTabMoreAdvantages;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage8;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage7;
        private System.Windows.Forms.LinkLabel lnkLblClose;
        private DevExpress.XtraEditors.LabelControl lblCountdown;
        private System.Windows.Forms.PictureBox pictureBox6;
        private System.Windows.Forms.LinkLabel lnkLblMoreInformation;
        private System.Windows.Forms.PictureBox pictureBox7;
        private System.Windows.Forms.LinkLabel lnkLblMoreAdvantages;
        private System.Windows.Forms.Timer timerWaitForClose;
        private DevExpress.XtraEditors.LabelControl lblProfessionalDescription;
        private System.Windows.Forms.PictureBox pictureBox5;
        private DevExpress.XtraEditors.LabelControl lblPhoneDesc;
        private DevExpress.XtraEditors.LabelControl lblAdressCity;
        private DevExpress.XtraEditors.LabelControl lblAdressStreet;
        private DevExpress.XtraEditors.LabelControl lblAdressCompany;
        private System.Windows.Forms.LinkLabel linkLabelMailPurchase;
        private System.Windows.Forms.PictureBox pictureBox4;
        private DevExpress.XtraEditors.LabelControl lblBuyEmailDescription;
        private System.Windows.Forms.LinkLabel lnkLblBuyEmail;
        #endregion    

    }
}
