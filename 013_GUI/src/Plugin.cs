#region

using System;
using System.Collections.Generic;
using System.Windows.Forms;
using AbScheduler;
using Commons.DataManager;
using PluginManager.Interfaces;
using SchedulingPlugin.Logic;

#endregion

namespace SchedulingPlugin
{
    /// <summary>
    /// The scheduling plug-in: its page lists the scheduling options the other plug-ins offer and
    /// sets when they run; at that time the options enabled there run. It offers none of its own.
    /// </summary>
    public class Plugin : IGenericPlugin, IComparable
    {
        private const string dllName = "SchedulingPlugin.dll";
        private readonly Control rightMenu;

        public Plugin()
        {
            rightMenu = new SchedulerMenuControl();
            ScheduleTask.RegisterTaskMethod(TaskThreadMethodName.TENTACLEJOBWIZARD, EventManager.ExecuteScheduledOptions);
        }

        #region IGenericPlugin Members

        public event PluginSelectedEvent PluginSelected;

        public int OrderIndex
        {
            get { return 60; }
        }

        public bool PluginEnabled
        {
            get { return StaticDataManager.EnableScheduling; }
        }

        public String DisplayedPluginName
        {
            get { return StaticLanguageManager.language.GetEntry("SchedulingPlugin.Title"); }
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
            get { return StaticDataManager.EnableScheduling; }
        }

        public int pluginVersion
        {
            get { return 1; }
        }

        public bool OffersSchedulingOptions()
        {
            return false;
        }

        public List<SchedulingOption> SchedulingOptions
        {
            get { return null; }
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
