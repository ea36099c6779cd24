/*
 * Configuration dialog reached through one lazily created instance. It keeps its embedded settings
 * control current and applies autostart registration on close. The constructor localizes the texts
 * and starts a one-second timer that reloads the control while the form is hidden. Each visibility
 * change reloads the settings and records StartAtLogon. On close, a changed value is registered
 * for autostart and reverted if registration throws.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using Commons.DataManager;
using Commons.Helper;
using Commons.SettingsClasses;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.XtraEditors;

namespace GoogleRadar {
    public partial class ConfigGoogleRadarForm : XtraForm {



        /// <summary>
        /// StartAtLogon as recorded at the last visibility change. FormClosed compares against it
        /// and restores it when registration fails.
        /// </summary>
        private bool _oldStartAtSystemStart;

        #region Instance

        public ConfigGoogleRadarForm() {
            InitializeComponent();

            Localize();

            timerRefershSettings.Start();
        }

        #endregion

        private static readonly object s_SyncLock = new object();
        private static ConfigGoogleRadarForm _instance;

        /// <summary>
        /// The lock keeps two threads from both seeing a null _instance and building two forms.
        /// Later calls return the first form created.
        /// </summary>
        public static ConfigGoogleRadarForm Instance {
            get {
                lock (s_SyncLock) {
                    return _instance ?? (_instance = new ConfigGoogleRadarForm());
                }
            }
        }
        #region Event-Handling

        private void Localize() {
            try {
                Text = StaticLanguageManager.language.GetEntry("GoogleRadar.ConfigureDialog.WindowTitle");
                labelControl1.Text = StaticLanguageManager.language.GetEntry("GoogleRadar.ConfigureDialog.Headline");
            }
            catch (Exception ex) {
                Logger.LogException(ex);
            }
        }

        private void ConfigGoogleRadarForm_VisibleChanged(object sender, EventArgs e) {
            configureGoogleRadarControl1.LoadSettings();
            _oldStartAtSystemStart = GoogleRadarSettings.StartAtLogon;

        }

        /// <summary>
        /// Nothing is registered when the setting is unchanged. A Win32Exception is logged as
        /// expected and any other exception as unexpected. Both set error, so the stored setting
        /// returns to its old value.
        /// </summary>
        private void ConfigGoogleRadarForm_FormClosed(object sender, FormClosedEventArgs e) {

            bool startAtSystemStart = GoogleRadarSettings.StartAtLogon;
            if (_oldStartAtSystemStart == startAtSystemStart)
                return;

            bool error = false;

            // register autostart
            try {
                AutostartHelper.RegisterForAutostart(startAtSystemStart, Path.Combine(Application.StartupPath, "GoogleRadar.exe"));
            }
            catch (System.ComponentModel.Win32Exception exception) {
                error = true;
                Logger.LogExpectedException(exception);
            }
            catch (Exception exception) {
                error = true;
                Logger.LogException(exception);
            }

            // restore if something fails
            if (error)
                GoogleRadarSettings.StartAtLogon = _oldStartAtSystemStart;
        }

        /// <summary>
        /// When the Windows principal is not an administrator, the runas verb makes the shell ask
        /// for elevation. Arguments are joined with trailing spaces and then trimmed, e.g.
        /// {"-a","b"} gives "-a b " and then "-a b".
        /// </summary>
        private static void RunElevated(string fileName, ICollection<string> args) {

            // Provide authentication to execute elevated commands
            AppDomain domain = AppDomain.CurrentDomain;
            domain.SetPrincipalPolicy(System.Security.Principal.PrincipalPolicy.WindowsPrincipal);
            var principal = (System.Security.Principal.WindowsPrincipal)System.Threading.Thread.CurrentPrincipal;
            var admin = principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) || principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator);

            Logger.Log("Elvevating application rights: " + !admin);

            var process = new ProcessStartInfo();
            if (!admin)
                process.Verb = "runas";
            process.FileName = fileName;

            if (args.Count > 0) {
                process.Arguments = "";
                foreach (string arg in args)
                    process.Arguments += arg + " ";
            }

            // trim to remove last " "
            process.Arguments = process.Arguments.Trim();

            Process.Start(process);
        }

        /// <summary>
        /// Reloading only while hidden keeps the control from overwriting what the user is editing.
        /// </summary>
        private void timerRefershSettings_Tick(object sender, EventArgs e) {
            if (!Visible)
                configureGoogleRadarControl1.LoadSettings();
        }

        #endregion
    }
}
