#region

using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Commons.DataManager;
using PluginManager.Interfaces;

#endregion

namespace BrowserBackupPlugin
{
    /// <summary>
    /// The browser backup plug-in: its page saves and restores browser profiles, and it offers the
    /// scheduler a backup of every browser.
    /// </summary>
    public class Plugin : IGenericPlugin, IComparable
    {
        private const string dllName = "BrowserBackupPlugin.dll";
        private readonly Control rightMenu;
        private readonly List<SchedulingOption> schedulingOptions;

        public Plugin()
        {
            rightMenu = new BackupMenuControl();
            schedulingOptions = new List<SchedulingOption>
            {
                new BackupSchedulingOption(StaticLanguageManager.language.GetEntry("BrowserBackupPlugin.ScheduledBackup"))
                {
                    Description = StaticLanguageManager.language.GetEntry("BrowserBackupPlugin.ScheduledBackupDescription")
                }
            };
        }

        #region IGenericPlugin Members

        public event PluginSelectedEvent PluginSelected;

        public int OrderIndex
        {
            get { return 70; }
        }

        public bool PluginEnabled
        {
            get { return StaticDataManager.EnableBackup; }
        }

        public String DisplayedPluginName
        {
            get { return StaticLanguageManager.language.GetEntry("BrowserBackupPlugin.MenuTitle"); }
        }

        public String PluginID
        {
            get { return dllName; }
        }

        public Control LeftMenuControl
        {
            get { return null; }
        }

        public Control RighMenuControl
        {
            get { return rightMenu; }
        }

        public bool PluginVisible
        {
            get { return StaticDataManager.EnableBackup; }
        }

        public int pluginVersion
        {
            get { return 1; }
        }

        public bool OffersSchedulingOptions()
        {
            return true;
        }

        public List<SchedulingOption> SchedulingOptions
        {
            get { return schedulingOptions; }
        }

        public int CompareTo(object obj)
        {
            var plugin = obj as IGenericPlugin;
            if (plugin == null)
            {
                return -1;
            }
            return OrderIndex - plugin.OrderIndex;
        }

        #endregion
    }
}
