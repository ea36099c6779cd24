/*
 * Describes this module to the plugin host: a fixed ID, display name and sort position, plus one
 * right-hand menu control. Whether the plugin is enabled and visible both follow
 * StaticDataManager.EnableAntiGooleSpy, read on each access. It offers no left menu and no
 * scheduling. Plugins sort by OrderIndex through CompareTo.
 */
#region

using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Commons.DataManager;
using PluginManager.Interfaces;

#endregion

namespace AlteRex
{
    public class Plugin : IGenericPlugin, IComparable
    {
        public static String displayedPluginName = "GoogleClean";

        /// <summary>
        /// Returned as PluginID, so the ID is this file name.
        /// </summary>
        private const string dllName = "AlteRex.dll";
        private readonly Control rightMenu;

        public Plugin()
        {
            // Built once per Plugin instance; RighMenuControl hands back this same control on
            // every read.
            rightMenu = new GUI.Menus.Menu();
        }

        #region IGenericPlugin Members

        public event PluginSelectedEvent PluginSelected;

        public int OrderIndex
        {
            get { return 50; }
        }

        public bool PluginEnabled
        {
            // Read on every access, so a change to the flag takes effect at the next query without
            // a new Plugin.
            get { return StaticDataManager.EnableAntiGooleSpy; }
        }

        public String DisplayedPluginName
        {
            get { return displayedPluginName; }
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
            get { return StaticDataManager.EnableAntiGooleSpy; }
        }

        public int pluginVersion
        {
            get { return 1; }
        }

        /// <summary>
        /// Consistent with SchedulingOptions returning null below.
        /// </summary>
        public bool OffersSchedulingOptions()
        {
            return false;
        }

        public List<SchedulingOption> SchedulingOptions
        {
            get
            {
                return null;
            }
        }

        public int CompareTo(object obj)
        {
            // Any object that is not an IGenericPlugin, including null, compares as -1, so this
            // plugin sorts before it.
            var plugin = obj as IGenericPlugin;
            if (plugin == null)
            {
                return -1;
            }
            // For example, against a plugin with OrderIndex 30 this gives 50 - 30 = 20, so this
            // plugin sorts after it.
            return OrderIndex - plugin.OrderIndex;
        }

        #endregion
    }
}
