using System;
using System.Windows.Forms;
using Commons.DataManager;
using Commons.SettingsClasses;
using DevExpress.XtraEditors;

namespace GoogleRadar
{
    /// <summary>
    /// The radar's settings: start at logon, tell of traces found, tell of traces deleted.
    /// </summary>
    public class ConfigureGoogleRadarControl : XtraUserControl
    {
        private readonly CheckBox checkStartAtLogon = new CheckBox { Dock = DockStyle.Top, Height = 30 };
        private readonly CheckBox checkShowTracesFound = new CheckBox { Dock = DockStyle.Top, Height = 30 };
        private readonly CheckBox checkShowTracesDeleted = new CheckBox { Dock = DockStyle.Top, Height = 30 };
        private bool loading;

        public ConfigureGoogleRadarControl()
        {
            checkStartAtLogon.Text = StaticLanguageManager.language.GetEntry("GoogleRadar.ConfigureDialog.StartAtLogon");
            checkShowTracesFound.Text = StaticLanguageManager.language.GetEntry("GoogleRadar.ConfigureDialog.ShowTracesFound");
            checkShowTracesDeleted.Text = StaticLanguageManager.language.GetEntry("GoogleRadar.ConfigureDialog.ShowTracesDeleted");
            Controls.AddRange(new Control[] { checkShowTracesDeleted, checkShowTracesFound, checkStartAtLogon });
            checkStartAtLogon.CheckedChanged += SaveSettings;
            checkShowTracesFound.CheckedChanged += SaveSettings;
            checkShowTracesDeleted.CheckedChanged += SaveSettings;
        }

        public void LoadSettings()
        {
            loading = true;
            checkStartAtLogon.Checked = GoogleRadarSettings.StartAtLogon;
            checkShowTracesFound.Checked = GoogleRadarSettings.ShowTracesFound;
            checkShowTracesDeleted.Checked = GoogleRadarSettings.ShowTracesDeleted;
            loading = false;
        }

        private void SaveSettings(object sender, EventArgs e)
        {
            if (loading)
                return;
            if (sender == checkStartAtLogon)
                GoogleRadarSettings.StartAtLogon = checkStartAtLogon.Checked;
            else if (sender == checkShowTracesFound)
                GoogleRadarSettings.ShowTracesFound = checkShowTracesFound.Checked;
            else
                GoogleRadarSettings.ShowTracesDeleted = checkShowTracesDeleted.Checked;
        }
    }

    /// <summary>
    /// What the StealthBrowser is.
    /// </summary>
    public class WhatIsBrowserMaskForm : XtraForm
    {
        public WhatIsBrowserMaskForm()
        {
            Text = StaticLanguageManager.language.GetEntry("WhatIsStealthBrowser");
            Size = new System.Drawing.Size(500, 260);
            StartPosition = FormStartPosition.CenterParent;
            Controls.Add(new Label
            {
                Dock = DockStyle.Fill,
                Padding = new Padding(12),
                Text = StaticLanguageManager.language.GetEntry("HeadLineFingerPrintsDesc") + Environment.NewLine + Environment.NewLine +
                       StaticLanguageManager.language.GetEntry("EnableStralthBrowserDesc")
            });
        }
    }

    /// <summary>
    /// Starts a program at logon through this user's Run key, under the program's file name.
    /// </summary>
    internal static class AutostartHelper
    {
        public static void RegisterForAutostart(bool register, string exePath)
        {
            using (Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Run"))
            {
                string name = System.IO.Path.GetFileNameWithoutExtension(exePath);
                if (register)
                    key.SetValue(name, "\"" + exePath + "\"");
                else
                    key.DeleteValue(name, false);
            }
        }
    }
}
