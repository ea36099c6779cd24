/*
 * Shows the details of a stored backup, held in static members of basic, and restores it into the
 * matching browser when the user confirms. The constructor fills the value labels and, for the
 * three profile-based browsers, lists their profiles and keeps the restore button disabled. Once a
 * profile is picked, the combo box handlers store it in basic.CurrentProfileName and enable the
 * button. The restore handler then picks a browser class by basic.BrowserName and passes it to
 * CopyBrowserData with the shared temp extraction folder, so the backup data must already be
 * extracted there.
 */
using System;
using System.Collections.Generic;
using BrowserBackupPlugin.BrowserFunktions;
using Commons;
using Commons.DataManager;
using BrowserTypeFinder = Commons.DataManager.BrowserTypeFinder;
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using ICSharpCode.SharpZipLib.Zip;
using System.IO;
using System.Windows.Forms;
using Commons.Helper;

namespace BrowserBackupPlugin.GUI.Forms
{
    public partial class LoadBackupForm : DevExpress.XtraEditors.XtraForm
    {

        #region Constructor

        /// <summary>
        /// Value labels are filled before LoadLanguage runs, and LoadLanguage only sets the
        /// captions, so the two never overwrite each other.
        /// </summary>
        public LoadBackupForm()
        {
            InitializeComponent();
            lblBrowserValue.Text = basic.BrowserName;
            lblCreationDatumValue.Text = basic.DateTime;
            lblCommentValue.Text = basic.CurrentComment;
            lblBrowserVersionValue.Text = basic.BrowserVersion;
            LoadLanguage();
            // Each of these three branches hides nothing and only adds a profile step; any other
            // browser name keeps the restore button enabled as the designer leaves it.
            if (basic.BrowserName == "FireFox3")
            {
                cbProfileSelector.Visible = true;
                lblFirefoxProfile.Visible = true;
                // Restoring stays blocked until cbProfileSelector_TextChanged sees a selected
                // profile and enables the button again.
                btnSelectPath.Enabled = false;
                cntrlChooseAProfile.Visible = true;


                FireFox3 f3 = new FireFox3();
                // The profile list comes from the browser class for the stored browser name, so
                // the combo box holds that browser's profiles.
                cbProfileSelector.Properties.Items.AddRange(f3.GetProfiles());
            }
            if (basic.BrowserName == "FireFox")
            {
                cbProfileSelector.Visible = true;
                lblFirefoxProfile.Visible = true;
                btnSelectPath.Enabled = false;
                cntrlChooseAProfile.Visible = true;
                FireFox2 f2 = new FireFox2();
                cbProfileSelector.Properties.Items.AddRange(f2.GetProfiles());
            }
            if (basic.BrowserName == "Netscape")
            {
                cbProfileSelector.Visible = true;
                lblFirefoxProfile.Visible = true;
                btnSelectPath.Enabled = false;
                cntrlChooseAProfile.Visible = true;

                Netscape n = new Netscape();
                cbProfileSelector.Properties.Items.AddRange(n.GetProfiles());
            }
        }

        #endregion

        #region Funktionen
        /// <summary>
        /// Methode für die Übersetzung
        /// </summary>
        private void LoadLanguage()
        {
            // If one lookup throws, the exception is only logged, and that caption and every
            // caption after it keep their designer text.
            try
            {

                this.Text = StaticLanguageManager.language.GetEntry(StaticSettingsKeeper.Settings.ApplicationName + "_LoadBackupForm");
                headlineControl1.HeadlineText = StaticLanguageManager.language.GetEntry(StaticSettingsKeeper.Settings.ApplicationName + "_LoadBackupForm");
                lblBackUpInformations.Text = StaticLanguageManager.language.GetEntry("_bookInfotitle");
                lblBrowser.Text = StaticLanguageManager.language.GetEntry("_RestoreMenuBrowser");
                lblCreationDatum.Text = StaticLanguageManager.language.GetEntry("_RestoreMenuDate");
                lblComment.Text = StaticLanguageManager.language.GetEntry("_RestoreMenuComment");
                lblFirefoxProfile.Text = StaticLanguageManager.language.GetEntry("_BackupProfile");
                btnSelectPath.Text = StaticLanguageManager.language.GetEntry("_RestoreMenuRestore");
                btnCancel.Text = StaticLanguageManager.language.GetEntry("_RestoreMenuCancel");


            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }


        /// <summary>
        /// Runs every copy step in a fixed order with the same direction flag and path; every call
        /// in this form passes false and a folder to read from.
        /// </summary>
        public void CopyBrowserData(basic basis, bool writeread, string path)
        {
            // The type test is done once up front, so the extra step below runs only for
            // InternetExplorer instances, after all the shared copy steps.
            bool ie = basis is InternetExplorer;
            basis.CopyBookMarks(writeread, path);
            basis.CopyHistory(writeread, path);
            basis.CopyCookie(writeread, path);
            basis.CopyPassword(writeread, path);
            basis.CopyContact(writeread, path);
            basis.CopySettings(writeread, path);
            basis.CopyZertificate(writeread, path);
            basis.CopyFormData(writeread, path);
            basis.CopyAddOns(writeread, path);
            if (ie == true)
            {
                basis.CopyOblenorBbuFileToBeRestored();

            }

        }


        /// <summary>
        /// Abbruch
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            // The dialog is hidden first when visible and is then closed in either case.
            if (Visible)
            {
                Hide();
            }
            Close();
        }

        /// <summary>
        /// Wenn der User ein Profil gewählt hat, wird es übernommen
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbProfileSelector_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Empty text shows the prompt control again; enabling the restore button is left to
            // the TextChanged handler.
            if (cbProfileSelector.Text.Length == 0) //hier wird abgefragt, ob der Benutzer kein Profil gewählt hat
            {
                cntrlChooseAProfile.Visible = true; //falls ja, wird angezeigt, das ein Profil gewählt werden muss
            }
            else
            {
                cntrlChooseAProfile.Visible = false;
                // The chosen profile is written to the static basic.CurrentProfileName, where
                // later copy steps can read it.
                basic.CurrentProfileName = cbProfileSelector.SelectedItem.ToString(); // falls ja, wird dieses übernommen
            }
        }

        /// <summary>
        /// Backup wird wiederhergestellt
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnSelectPath_Click(object sender, EventArgs e)
        {
            try
            {
                // Every browser case reads from this same temp subfolder, so it must hold the
                // extracted backup before the button is clicked.
                String extractPath = Path.Combine(StaticDataManager.TempDirectoryPath, "browserdata"); //temporäre ExtrahierPfad
                // A browser name with no case copies nothing, but still reaches the code below
                // that marks the restore and closes the form.
                switch (basic.BrowserName)
                {
                    case "FireFox3"://In Abhängkigkeit der gewünschten Methode wird das entsprechen verwendet
                        FireFox3 f3 = new FireFox3();
                        CopyBrowserData(f3, false, extractPath);
                        break;
                    case "FireFox":
                        FireFox3 f2 = new FireFox3();
                        CopyBrowserData(f2, false, extractPath);
                        break;
                    case "Safari":
                        Safari s = new Safari();
                        CopyBrowserData(s, false, extractPath);
                        break;
                    case "Chrome":
                        Chrome c = new Chrome();
                        CopyBrowserData(c, false, extractPath);
                        break;
                    case "InternetExplorer":
                        // The target path is emptied before the restore so files already there do
                        // not mix with the restored ones.
                        StaticDataManager.RecursivelyDeleteFilesOrDirectories(basic.OblenorBrowserBbuPath);
                        InternetExplorer ie = new InternetExplorer();
                        CopyBrowserData(ie, false, extractPath);
                        String PathOblenorBuu = basic.GetOblenorBrowserBbuFilePath();
                        // The second restore runs only when the TELEKOM browser type is reported
                        // installed and the file path from basic exists; its data is read from the
                        // folder returned by dezipp, not from extractPath.
                        if ((BrowserTypeFinder.BrowserFinder.IsBrowserVersionInstalled(BrowserTypeFinder.BrowserType.TELEKOM)) && (File.Exists(PathOblenorBuu)))
                        {
                            String unzip = basic.dezipp(PathOblenorBuu);
                            OnlineBrowserBackup TB9 = new OnlineBrowserBackup();
                            CopyBrowserData(TB9, false, unzip);
                        }
                        break;
                    case "Netscape":
                        Netscape N = new Netscape();
                        CopyBrowserData(N, false, extractPath);
                        break;
                    case "Opera":
                        Opera o = new Opera();
                        CopyBrowserData(o, false, extractPath);
                        break;

                    case "Opera10":
                        Opera10 o10 = new Opera10();
                        CopyBrowserData(o10, false, extractPath);
                        break;

                  
                }
                // Reached only if no copy threw; on an exception the error is logged and the form
                // stays open.
                BrowserSelectionControl.LastErrorMessage = "Restore";
                Close();
                
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }

        /// <summary>
        /// falls gewünscht, wird das Profil durch die Eingabe, dem User hinzugefügt
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbProfileSelector_TextChanged(object sender, EventArgs e)
        {
            // Every non-empty selection unlocks the restore and shows the chosen profile name
            // through a translated text built from the combo box text.
            if (!string.IsNullOrEmpty(cbProfileSelector.SelectedItem.ToString()))
            {
                basic.CurrentProfileName = cbProfileSelector.SelectedItem.ToString();
                cntrlChooseAProfile.Visible = false;
                btnSelectPath.Enabled = true;
                lblParentProfile.Visible = true;
                lblParentProfile.Text = StaticLanguageManager.language.GetEntry("_ChoseRestoreFirefoxProfile2", cbProfileSelector.Text);
            }
            else
            {
                // With no usable selection the prompt returns and restoring is blocked again.
                cntrlChooseAProfile.Visible = true;
                btnSelectPath.Enabled = false;
                lblParentProfile.Visible = false;
            }
        }
        #endregion
    }
}
