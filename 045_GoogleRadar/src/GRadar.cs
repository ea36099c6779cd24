using System;
using System.Collections.Generic;
using System.Windows.Forms;
using AbGoogleLib;
using Commons.DataManager;
using Commons.Enums;
using Commons.SettingsClasses;
using GoogleRadar.Helper;
using GoogleRadar.Properties;

namespace GoogleRadar
{
    /// <summary>
    /// The radar: an icon in the tray. Each time a browser or Google program closes it looks for the
    /// traces the user wants cleaned (GoogleClean's preferences), tells of them and deletes them;
    /// while GoogleClean runs, that is left to GoogleClean. After a failed licence check
    /// (StaticDataManager.StopAll) it does nothing.
    /// </summary>
    public class GRadar : Form
    {
        private readonly NotifyIcon notifyIcon = new NotifyIcon();
        private readonly ProcessesObserver processesObserver;
        private BrowserMask browserMask;

        public GRadar()
        {
            ShowInTaskbar = false;
            Text = "GoogleRadar";
            notifyIcon.Icon = Resources.GoogleRadarWorking;
            notifyIcon.Text = Text;
            notifyIcon.ContextMenu = new ContextMenu(new[]
            {
                new MenuItem(Entry("GoogleRadar.Menu.Configure"), (s, e) => ConfigGoogleRadarForm.Instance.Show()),
                new MenuItem(Entry("AntiBrowserSpy.BrowserMask.Title"), (s, e) => ShowBrowserMask()),
                new MenuItem(Entry("GoogleRadar.Menu.Exit"), (s, e) => Application.Exit())
            });
            notifyIcon.Visible = true;
            processesObserver = new ProcessesObserver();
            processesObserver.ProcessClosedEvent += (s, e) => CheckForTraces();
        }

        protected override void SetVisibleCore(bool value)
        {
            // Only the tray icon shows.
            base.SetVisibleCore(false);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                notifyIcon.Dispose();
            base.Dispose(disposing);
        }

        private static string Entry(string key)
        {
            return StaticLanguageManager.language.GetEntry(key);
        }

        private void ShowBrowserMask()
        {
            if (browserMask == null || browserMask.IsDisposed)
                browserMask = new BrowserMask();
            browserMask.Show();
        }

        /// <summary>
        /// The traces found; those are deleted.
        /// </summary>
        internal List<AgsActions> CheckForTraces()
        {
            var found = new List<AgsActions>();
            if (StaticDataManager.StopAll || ProcessesObserver.IsGoogleCleanActive())
                return found;
            foreach (AgsActions action in Enum.GetValues(typeof(AgsActions)))
            {
                if (AgsEnumHelper.IsCleaner(action) && PreferencesManager.AsksForClean(PreferencesManager.GetPreference(action))
                    && ApplicationFinder.IsApplicationInstalled(AgsEnumHelper.GetGoogleApplicationTypeForAction(action))
                    && AgsTaskManager.GetCurrentStatus(action) == AgsEnum.CleanerSetting.UNCLEANED)
                    found.Add(action);
            }
            if (found.Count == 0)
                return found;
            if (GoogleRadarSettings.ShowTracesFound)
                notifyIcon.ShowBalloonTip(5000, Text, Entry("GoogleRadar.TracesFound"), ToolTipIcon.Warning);
            AgsTaskManager.SetAllSettingsToPreferences(found);
            if (GoogleRadarSettings.ShowTracesDeleted)
                notifyIcon.ShowBalloonTip(5000, Text, Entry("GoogleRadar.TracesDeleted"), ToolTipIcon.Info);
            return found;
        }
    }
}
