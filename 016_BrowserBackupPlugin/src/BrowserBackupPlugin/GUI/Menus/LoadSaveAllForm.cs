using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using BrowserBackupPlugin.BrowserFunktions;
using Commons.DataManager;
using DevExpress.XtraEditors;

namespace BrowserBackupPlugin.GUI.Menus
{
    /// <summary>
    /// Saves every installed browser at once, one zip per browser, and shows how far it got.
    /// </summary>
    public class LoadSaveAllForm : XtraForm
    {
        /// <summary>
        /// The profile choices of the browsers, one per browser.
        /// </summary>
        public static List<ProfileControl> PC = new List<ProfileControl>();

        private readonly LabelControl lblProgress = new LabelControl { Dock = DockStyle.Fill };

        public LoadSaveAllForm()
        {
            Text = StaticLanguageManager.language.GetEntry("_SaveAll");
            Size = new System.Drawing.Size(400, 120);
            StartPosition = FormStartPosition.CenterScreen;
            Controls.Add(lblProgress);
        }

        /// <summary>
        /// Writes &lt;browser&gt;.zip into the folder for each installed browser, encrypted with the
        /// password when isEncrypted says "true".
        /// </summary>
        public void SaveAll(string destination, bool showForm, string isEncrypted, string password)
        {
            bool encrypted;
            bool.TryParse(isEncrypted, out encrypted);
            Directory.CreateDirectory(destination);
            if (showForm)
                Show();
            try
            {
                foreach (basic browser in basic.GetBrowserFunktions())
                {
                    if (!browser.IsInstalled)
                        continue;
                    lblProgress.Text = browser.CurrentBrowserName;
                    Application.DoEvents();
                    browser.SaveBackup(Path.Combine(destination, browser.CurrentBrowserName + ".zip"), encrypted ? password : null);
                }
            }
            finally
            {
                if (showForm)
                    Close();
            }
        }
    }

    /// <summary>
    /// Tells that a profile is to be chosen.
    /// </summary>
    public class ChooseAProfileControl : XtraUserControl
    {
        public ChooseAProfileControl()
        {
            Controls.Add(new LabelControl
            {
                Dock = DockStyle.Fill,
                ForeColor = System.Drawing.Color.Red,
                Text = StaticLanguageManager.language.GetEntry("_ChoseRestoreFirefoxProfile")
            });
        }
    }
}
