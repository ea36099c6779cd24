/*
 * Provides the help screen: a link to the support website, a link that opens the manual, and
 * introduction videos. The tab headers are hidden, so only code switches between the first page
 * (support and manual) and the second page (two German video links). RefreshData returns to the
 * first page and applies translated texts. The video handler does nothing while offline. Otherwise
 * it shows the second page for German users, or starts the video helper with English arguments.
 * Each second-page link starts the helper with a German video number and then goes back to the
 * first page.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;

using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraTab;

using Obrotia.Configuration;

using AbCommons.Internet;
using System.IO;

namespace Obrotia.MoneyManager.Help
{
    /// <summary>
    /// Class for control for showing help files
    /// </summary>
  
    public partial class HelpControl : UserControl
    {
        #region Constructors

        /// <summary>
        /// Creates new help control
        /// </summary>
       
        public HelpControl()
        {
            InitializeComponent();
            // With the headers hidden, the user cannot switch pages, so only the SelectedTabPage
            // assignments below move between pages.
            xtraTabControl1.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
            // Runs here so the translated texts replace the English designer defaults before the
            // control is first shown.
            RefreshData();
        }
        #endregion

        #region RefreshData

        /// <summary>
        /// Updates data text
        /// </summary>
       
        public void RefreshData()
        {
            // Resetting to the first page means a language refresh never leaves the video page
            // open.
            xtraTabControl1.SelectedTabPage = xtraTabPage1;

            // Each GetTranslation call passes a key and an English fallback text, which matches
            // the designer default.
            commandLink_Support.Text = Config.Language.GetTranslation("Help.Support", "Support");
            commandLink_Support.Description = Config.Language.GetTranslation("Help.Redirect", "You will be redirected to the support website");

            commandLink_Manual.Text = Config.Language.GetTranslation("Help.Manual", "Manual");
            commandLink_Manual.Description = Config.Language.GetTranslation("Help.ManualDescription", "The manual will be opend with your standard pdf reader");
        }
        #endregion
        #region Eventhandler

        /// <summary>
        /// Event to show website
        /// </summary>
        /// <param name="sender">event sender</param>
        /// <param name="e">event agruments</param>
        
        private void commandLink_Support_Click(object sender, EventArgs e)
        {
            try
            {
                InternetTools.OpenURL(Config.SupportUrl);
            }
            catch (Exception ex)
            {
                // Logs the exception and its inner exception, then shows the URL so the user can
                // open it by hand.
                MyLog.Logging.Log(ex.ToString() + ex.InnerException);
                MessageBox.Show(string.Format(Config.Language.GetTranslation("Docmentation.WebsiteError", "Website couldn´t be opend! Please open your favorite browser and go to {0}."), Config.SupportUrl));
            }
        }

        /// <summary>
        /// Event to show manual
        /// </summary>
        /// <param name="sender">event sender</param>
        /// <param name="e">event agruments</param>
        
        private void commandLink_Manual_Click(object sender, EventArgs e)
        {
            try
            {
                // Passing a file path to Process.Start lets the shell open the manual with
                // whatever program is associated with it.
                Process.Start(Config.Manual);
            }
            catch (Exception)
            {
                // After a failed start, this check tells a missing viewer (the file exists) apart
                // from a missing file.
                if (File.Exists(Config.Manual))
                {
                    MessageBox.Show(Config.Language.GetTranslation("Docmentation.ProgramError", "Documentation opening failed. Maybe a program to open PDF-files is missing on your system."));
                }
                else
                {
                    MessageBox.Show(String.Format(Config.Language.GetTranslation("Docmentation.Misses", "Documentation file is missing. {0} seems to be installed incorrectly."), Config.ApplicationNameWithoutVersion));
                }
            }
        }

        /// <summary>
        /// Event to show support videos
        /// </summary>
        /// <param name="sender">event sender</param>
        /// <param name="e">event agruments</param>
       
        private void commandLink_SupportVideos_Click(object sender, EventArgs e)
        {
            // When offline, nothing happens and no message is shown.
            if (InternetTools.IsOnline())
            {
                if (Config.isGerman)
                {
                    xtraTabControl1.SelectedTabPage = xtraTabPage2;
                }
                else
                {
                    try
                    {
                        // The arguments give a language code and a video number to the helper
                        // executable in the start folder, here "en 1".
                        ProcessStartInfo processInfo = new ProcessStartInfo(Path.Combine(Config.StartPath, "HelpVideo.exe"), "en 1");
                        Process.Start(processInfo);
                    }
                    catch (Exception)
                    {
                        MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, Config.Language.GetTranslation("NoobleNor", "Internet connection failed! Video not available."), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.Error);
                    }
                }
            }
        }
        #endregion

        private void commandLink1_Click(object sender, EventArgs e)
        {
            try
            {
                // "de 1" here and "de 2" below select the two German videos, and a failure to
                // start is ignored without any message.
                ProcessStartInfo processInfo = new ProcessStartInfo(Path.Combine(Config.StartPath, "HelpVideo.exe"), "de 1");
                Process.Start(processInfo);
            }
            catch (Exception)
            {
            }
            // Goes back to the first page whether or not the video started.
            xtraTabControl1.SelectedTabPage = xtraTabPage1;
        }

        private void commandLink2_Click(object sender, EventArgs e)
        {
            try
            {
                ProcessStartInfo processInfo = new ProcessStartInfo(Path.Combine(Config.StartPath, "HelpVideo.exe"), "de 2");
                Process.Start(processInfo);
            }
            catch (Exception)
            {
               
            }
            xtraTabControl1.SelectedTabPage = xtraTabPage1;
        }
    }
}
