/*
 * Runs a borderless, top-most splash form on its own background thread with its own message loop.
 * A timer fades the form in and later closes it when another thread asks. ShowSplashScreen starts
 * the thread, ShowForm creates the form and blocks in Application.Run, and CloseForm signals
 * through the static volatile flag and the instance flag that the timer tick reads. The
 * constructor picks which background picture and labels are visible from Crypt flags, and setTexts
 * fills the status label from a numeric code returned by Crypt.
 */
using Commons.Encryption;
using System;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.LookAndFeel;
using Commons.DataManager;
using Commons.Helper;


namespace Commons.GUI {
  /// Splash Screen
  public class SplashScreen : XtraForm {
    /// The Main Splash Form
    private static SplashScreen _ssForm;
    /// Our Worker thread for Splash
    private static Thread _ssThread;
    /// <summary>
    /// Once this is true, the next timer tick closes the form instead of fading it.
    /// </summary>
    private bool isCloseing;
    private static bool _isBeta;
    /// <summary>
    /// Volatile because callers write it while the splash thread's tick reads it. It also carries a
    /// close request made before _ssForm exists.
    /// </summary>
    private static volatile bool _closeRequested;

    private System.ComponentModel.IContainer components = null;
    private System.Windows.Forms.PictureBox pictureBoxStandardCleaner;
    private System.Windows.Forms.Timer timerForm;
    private DevExpress.XtraEditors.LabelControl fLogoLabel;
    private DevExpress.XtraEditors.PictureEdit picturePB;
    private DevExpress.XtraEditors.LabelControl betaLabel;
    private DevExpress.XtraEditors.LabelControl languageLinkLabel;
    private System.Windows.Forms.PictureBox pictureBoxCB;
    private System.Windows.Forms.PictureBox pictureBoxCBS;

    public SplashScreen()
    {
      //
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			
      // This static setting turns off cross-thread call checks for every control in the process,
      // not just this form.
      System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = false;
      // Starts the fade-in from Opacity 0.01, adding 0.10 every 12 ms. The timer is switched off
      // on the first tick whose starting opacity is at least 0.95, which is roughly the eleventh
      // tick.
      timerForm.Enabled = true;

        betaLabel.Visible = _isBeta;
            setTexts();

            // In this branch, one of two full-size pictures replaces the standard one and the link
            // and logo labels are hidden. picturePB moves right by 110 px only in the pictureBoxCB
            // case.
            if (Crypt.IsForZalneTia) {
                short xAddition = 0;
                if (Crypt.IsForZalneTiaSwiat) {
                    pictureBoxCBS.Visible = true;
                } else {
                    pictureBoxCB.Visible = true;
                    xAddition = 110;
                }
                pictureBoxStandardCleaner.Visible = false;
                languageLinkLabel.Visible = false;
                picturePB.Location = new Point(picturePB.Location.X + xAddition, picturePB.Location.Y);
                fLogoLabel.Visible = false;
            } else {
                pictureBoxCB.Visible = false;
                pictureBoxCBS.Visible = false;
                pictureBoxStandardCleaner.Visible = true;
            }
    }

        private void setTexts() {
            try {
                // Crypt.CreateLowerRoundRectangle is called once per comparison, and each result
                // is cast to int and checked against 200, 300 or 400. A result matching none of
                // them hides the label.
                bool unRegistered = (int)Crypt.CreateLowerRoundRectangle() == 200;
                bool newReleaseAvailable = (int)Crypt.CreateLowerRoundRectangle() == 300;
                bool registered = (int)Crypt.CreateLowerRoundRectangle() == 400;

                fLogoLabel.Text = StaticLanguageManager.language.GetEntry("fLogoLabel");

                if (unRegistered)
                {
                    languageLinkLabel.Text = StaticLanguageManager.language.GetEntry("SplashFormUnregistered"); ;
                }
                else if (newReleaseAvailable)
                {
                    languageLinkLabel.Text = Crypt.IsForZalneTia ? StaticLanguageManager.language.GetEntry("SplashNewReleaseAvailableCB") : StaticLanguageManager.language.GetEntry("SplashNewReleaseAvailable");
                }
                else if (registered)
                {
                    languageLinkLabel.Text = StaticLanguageManager.language.GetEntry("SplashRegisteredTo");
                } else {
                    languageLinkLabel.Visible = false;
                }
            } catch (Exception exp) {
                // Errors are handed to Logger.HandleFatalException instead of escaping the
                // constructor.
                Logger.HandleFatalException(exp);
            }
       }

    /// <summary>
    /// Runs on _ssThread and returns only after the splash form closes.
    /// </summary>
    private static void ShowForm() {
      _ssForm = new SplashScreen();
      Application.Run(_ssForm);
    }

    /// <summary>
    /// Before the splash form exists it only records the request. Otherwise it sets the flag and restarts the
    /// timer on the splash thread, so the next tick closes the form on the splash thread.
    /// </summary>
    public static void CloseForm() {
      _closeRequested = true;
      if(_ssForm == null)
        return;
      _ssForm.isCloseing = true;
      // Without a window handle BeginInvoke cannot be used, so the already-set _closeRequested
      // flag is left for the timer to see.
      if(_ssForm.IsHandleCreated)
        _ssForm.BeginInvoke(new MethodInvoker(() => _ssForm.timerForm.Enabled = true));
    }

    public static void ShowSplashScreen() {
            // Read on the caller's thread before the splash thread starts, because the constructor
            // reads _isBeta.
            _isBeta = StaticDataManager.IsBetaVersion();
            
      // A second call while a form instance exists starts nothing.
      if(_ssForm != null)
        return;

      // Clears any earlier close request so the new form is not closed on its first tick.
      _closeRequested = false;
      _ssThread = new Thread(new ThreadStart(ShowForm));
      // As a background thread it does not keep the process alive once the main threads end.
      _ssThread.IsBackground = true;
      _ssThread.Start();
    }

    public static void SetStatus(string newStatus) {
      if(_ssForm == null)
        return;
        }

    /// <summary>
    /// Returns null until the splash thread has constructed the form.
    /// </summary>
    public static SplashScreen SplashForm {
      get {
          return _ssForm;
      }
    }

    protected override void Dispose(bool disposing) {
      if (disposing && components != null) {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Component Designer generated code
    /// Required method for Designer support
    private void InitializeComponent()
    {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new global::Commons.Properties.BlankResources(typeof(SplashScreen));
            this.pictureBoxStandardCleaner = new System.Windows.Forms.PictureBox();
            this.timerForm = new System.Windows.Forms.Timer(this.components);
            this.fLogoLabel = new DevExpress.XtraEditors.LabelControl();
            this.picturePB = new DevExpress.XtraEditors.PictureEdit();
            this.betaLabel = new DevExpress.XtraEditors.LabelControl();
            this.languageLinkLabel = new DevExpress.XtraEditors.LabelControl();
            this.pictureBoxCB = new System.Windows.Forms.PictureBox();
            this.pictureBoxCBS = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxStandardCleaner)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picturePB.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxCB)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxCBS)).BeginInit();
            this.SuspendLayout();
            // 
            // pictureBoxStandardCleaner
            // 
            this.pictureBoxStandardCleaner.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pictureBoxStandardCleaner.Image = global::Commons.Properties.Resources.splash;
            this.pictureBoxStandardCleaner.Location = new System.Drawing.Point(0, 0);
            this.pictureBoxStandardCleaner.Name = "pictureBoxStandardCleaner";
            this.pictureBoxStandardCleaner.Size = new System.Drawing.Size(427, 182);
            this.pictureBoxStandardCleaner.TabIndex = 0;
            this.pictureBoxStandardCleaner.TabStop = false;
            this.pictureBoxStandardCleaner.Click += new System.EventHandler((object o, EventArgs ea) => { return; });
            // 
            // timerForm
            // 
            this.timerForm.Interval = 12;
            this.timerForm.Tick += new System.EventHandler((object o, EventArgs ea) => {
                if (_closeRequested)
                    isCloseing = true;
                double currentOpacity = this.Opacity;

                if (currentOpacity >= .95 && !isCloseing)
                    timerForm.Enabled = false;

                if (isCloseing)
                {
                    this.Close();
                    return;
                }
                else if (!isCloseing)
                {
                    this.Opacity += .10;
                }
                else
                {
                    this.Opacity -= .10;
                }

                this.Activate();
            });
            // 
            // fLogoLabel
            // 
            this.fLogoLabel.Appearance.BackColor = System.Drawing.Color.White;
            this.fLogoLabel.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fLogoLabel.Appearance.Options.UseBackColor = true;
            this.fLogoLabel.Appearance.Options.UseFont = true;
            this.fLogoLabel.LineColor = System.Drawing.Color.Transparent;
            this.fLogoLabel.Location = new System.Drawing.Point(34, 141);
            this.fLogoLabel.Name = "fLogoLabel";
            this.fLogoLabel.Size = new System.Drawing.Size(50, 16);
            this.fLogoLabel.TabIndex = 1;
            this.fLogoLabel.Text = "fLogoLabel";
            // 
            // picturePB
            // 
            this.picturePB.EditValue = ((object)(resources.GetObject("picturePB.EditValue")));
            this.picturePB.Location = new System.Drawing.Point(0, 133);
            this.picturePB.Name = "picturePB";
            this.picturePB.Properties.AllowFocused = false;
            this.picturePB.Properties.Appearance.BackColor = System.Drawing.Color.White;
            this.picturePB.Properties.Appearance.Options.UseBackColor = true;
            this.picturePB.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picturePB.Properties.ShowMenu = false;
            this.picturePB.Size = new System.Drawing.Size(30, 26);
            this.picturePB.TabIndex = 2;
            // 
            // betaLabel
            // 
            this.betaLabel.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.betaLabel.Appearance.Font = new System.Drawing.Font("Tahoma", 27.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.betaLabel.Appearance.ForeColor = System.Drawing.Color.Maroon;
            this.betaLabel.Appearance.Options.UseBackColor = true;
            this.betaLabel.Appearance.Options.UseFont = true;
            this.betaLabel.Appearance.Options.UseForeColor = true;
            this.betaLabel.Location = new System.Drawing.Point(112, 112);
            this.betaLabel.Name = "betaLabel";
            this.betaLabel.Size = new System.Drawing.Size(96, 45);
            this.betaLabel.TabIndex = 3;
            this.betaLabel.Text = "BETA";
            this.betaLabel.Visible = false;
            // 
            // languageLinkLabel
            // 
            this.languageLinkLabel.Appearance.BackColor = System.Drawing.Color.White;
            this.languageLinkLabel.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.languageLinkLabel.Appearance.Options.UseBackColor = true;
            this.languageLinkLabel.Appearance.Options.UseFont = true;
            this.languageLinkLabel.LineColor = System.Drawing.Color.Transparent;
            this.languageLinkLabel.Location = new System.Drawing.Point(112, 141);
            this.languageLinkLabel.Name = "languageLinkLabel";
            this.languageLinkLabel.Size = new System.Drawing.Size(75, 16);
            this.languageLinkLabel.TabIndex = 4;
            this.languageLinkLabel.Text = "languageLink";
            // 
            // pictureBoxCB
            // 
            this.pictureBoxCB.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pictureBoxCB.Image = global::Commons.Properties.Resources.splashCB;
            this.pictureBoxCB.Location = new System.Drawing.Point(0, 0);
            this.pictureBoxCB.Name = "pictureBoxCB";
            this.pictureBoxCB.Size = new System.Drawing.Size(427, 182);
            this.pictureBoxCB.TabIndex = 5;
            this.pictureBoxCB.TabStop = false;
            this.pictureBoxCB.Visible = false;
            // 
            // pictureBoxCBS
            // 
            this.pictureBoxCBS.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pictureBoxCBS.Image = global::Commons.Properties.Resources.splashCB_swiat_flat;
            this.pictureBoxCBS.InitialImage = null;
            this.pictureBoxCBS.Location = new System.Drawing.Point(0, 0);
            this.pictureBoxCBS.Name = "pictureBoxCBS";
            this.pictureBoxCBS.Size = new System.Drawing.Size(427, 182);
            this.pictureBoxCBS.TabIndex = 6;
            this.pictureBoxCBS.TabStop = false;
            this.pictureBoxCBS.Visible = false;
            // 
            // SplashScreen
            // 
            this.Appearance.BackColor = System.Drawing.Color.Red;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(427, 182);
            this.Controls.Add(this.betaLabel);
            this.Controls.Add(this.languageLinkLabel);
            this.Controls.Add(this.picturePB);
            this.Controls.Add(this.fLogoLabel);
            this.Controls.Add(this.pictureBoxStandardCleaner);
            this.Controls.Add(this.pictureBoxCB);
            this.Controls.Add(this.pictureBoxCBS);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "SplashScreen";
            this.Opacity = 0.01;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "SplashScreen";
            this.TopMost = true;
            this.TransparencyKey = System.Drawing.Color.Red;
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxStandardCleaner)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picturePB.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxCB)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxCBS)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

    }
    #endregion
  }
}
