/*
 * Runs a borderless, topmost splash form on its own background thread with its own message loop,
 * fading it in and out through timer3. ShowSplashScreen starts that thread, and ShowForm creates
 * the form in a static field and runs it. CloseForm can be called from any thread: it sets a
 * volatile flag and, if the form's handle exists, posts StartFadeOut to the splash thread. The
 * Shown handler checks the same flag, so a close requested before the handle existed still starts
 * the fade-out.
 */
using System;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using Commons.DataManager;
using Commons.Encryption;
using Commons.Helper;

namespace Commons.GUI
{
    public partial class SplashScreen : DevExpress.XtraEditors.XtraForm
    {
        /// <summary>
        /// Assigned on the splash thread inside ShowForm; once it is set, ShowSplashScreen returns
        /// early.
        /// </summary>
        static SplashScreen ms_frmSplash = null;
        static System.Threading.Thread ms_oThread = null;

        private System.Windows.Forms.PictureBox statusPictureBox;
        /// <summary>
        /// Ticks every 12 ms, raising Opacity by 0.03 until it reaches 0.95 and then stopping
        /// itself; after StartFadeOut it lowers Opacity by 0.03 until 0.05 and then closes the
        /// form. Starting from 0.01, fading in takes about thirty ticks.
        /// </summary>
        private System.Windows.Forms.Timer timer3;
        /// <summary>
        /// False while fading in; only StartFadeOut sets it, which turns timer3 into a fade-out.
        /// </summary>
        bool kapan = false;
        private static bool isBetaVersion = false;
        /// <summary>
        /// Written by CloseForm on the caller's thread and read on the splash thread, so it is
        /// volatile.
        /// </summary>
        private static volatile bool ms_closeRequested = false;


        public SplashScreen()
        {
            InitializeComponent();
            // This is a process-wide setting. CloseForm marshals its changes to kapan and timer3
            // onto the splash thread.
            Control.CheckForIllegalCrossThreadCalls = false;
            timer3.Enabled = true;
            // ShowSplashScreen stores isBetaVersion before starting the thread, so the value is
            // ready here.
            this.labelBeta.Visible = isBetaVersion;
            this.setLanguageVersion();
            // In this mode the pcbCB image replaces statusPictureBox, the version and restore
            // labels are hidden, and pcbCopyright moves 110 px right, for example from x 0 to x
            // 110.
            if (Crypt.IsForZalneTia)
            {
                this.pcbCB.Visible = true;
                statusPictureBox.Visible = false;
                labelRestore.Visible = false;
                pcbCopyright.Location = new System.Drawing.Point(pcbCopyright.Location.X + 110, pcbCopyright.Location.Y);
                labelVersion.Visible = false;
            }
            else
            {
                this.pcbCB.Visible = false;
                statusPictureBox.Visible = true;
            }
        }

        public static SplashScreen SplashForm
        {
            get { return ms_frmSplash; }
        }

        private void setLanguageVersion()
        {
            try
            {
                // The same call is compared with 200, 300 and 400. Only a match gives labelRestore
                // a text; any other value hides it.
                bool isR_S = (int)Crypt.CreateLowerRoundRectangle() == 200;
                bool isR_B = (int)Crypt.CreateLowerRoundRectangle() == 300;
                bool isR_E = (int)Crypt.CreateLowerRoundRectangle() == 400;

                labelVersion.Text = StaticLanguageManager.language.GetEntry("0007As_Runs_akehurst");

                if (isR_S)
                    labelRestore.Text = StaticLanguageManager.language.GetEntry("0008As_Runs_George");
                else if (isR_B)
                    labelRestore.Text = Crypt.IsForZalneTia ? StaticLanguageManager.language.GetEntry("0009As_Runs_GeorgeCB") : StaticLanguageManager.language.GetEntry("0009As_Runs_George");
                else if (isR_E)
                    labelRestore.Text = StaticLanguageManager.language.GetEntry("0010As_Runs_PetrosParaschos");
                else
                    labelRestore.Visible = false;
            }
            catch (Exception ee)
            {
                // Any failure while reading entries is handed to the logger instead of stopping
                // construction.
                Logger.HandleFatalException(ee);
            }
        }


        /// <summary>
        /// Runs on the splash thread; Application.Run blocks there until the form closes.
        /// </summary>
        private static void ShowForm()
        {
            ms_frmSplash = new SplashScreen();
            SplashScreen frm = ms_frmSplash;
            // Covers a CloseForm call made before the handle existed, when CloseForm returned
            // without posting anything.
            frm.Shown += (s, e) => { if (ms_closeRequested) frm.StartFadeOut(); };
            Application.Run(ms_frmSplash);
        }

        private void StartFadeOut()
        {
            kapan = true;
            // Re-enabling is needed because the fade-in may already have stopped the timer.
            timer3.Enabled = true;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Public Static Functions

        /// <summary>
        /// A static method to close the SplashScreen
        /// </summary>
        public static void CloseForm()
        {
            // Set first, so that even when no form or handle exists yet, the Shown handler will
            // start the fade-out.
            ms_closeRequested = true;
            SplashScreen frm = ms_frmSplash;
            if (frm == null)
                return;
            if (frm.IsHandleCreated)
                frm.BeginInvoke(new MethodInvoker(frm.StartFadeOut));
        }

        /// <summary>
        /// A static method to create the SplashScreen.
        /// </summary>
        public static void ShowSplashScreen()
        {
            // Refreshed on every call, but only a newly constructed form reads it.
            isBetaVersion = StaticDataManager.IsBetaVersion();
            // Make sure it's only launched once.
            if (ms_frmSplash != null)
                return;
            Thread oThread = new Thread(new ThreadStart(SplashScreen.ShowForm));
            // A background thread does not keep the process alive after the main threads end.
            oThread.IsBackground = true;
            // Clears an earlier close request before the new form can see it.
            ms_closeRequested = false;
            ms_oThread = oThread;
            ms_oThread.Start();
        }

        /// <summary>
        /// A static helper function to update the status dynamically
        /// </summary>
        /// <param name="newStatus">The current status message</param>
        public static void SetStatus(string newStatus)
        {
            SplashScreen ss = ms_frmSplash;
            if (ss == null)
                return;
        }
        #endregion

        private void SplashScreen_Click(object sender, EventArgs e)
        {

        }
    }
}
