#region

using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Commons.DataManager;
using PluginManager.Interfaces;

#endregion

namespace BrowserMaskPlugin
{
    /// <summary>
    /// The BrowserMask (StealthBrowser) plug-in: its page starts and stops the mask program.
    /// </summary>
    public class Plugin : IGenericPlugin, IComparable
    {
        private const string dllName = "BrowserMaskPlugin.dll";
        private readonly Control rightMenu;

        public Plugin()
        {
            rightMenu = new GUI.RightMenu();
        }

        #region IGenericPlugin Members

        public event PluginSelectedEvent PluginSelected;

        public int OrderIndex
        {
            get { return 80; }
        }

        public bool PluginEnabled
        {
            get { return true; }
        }

        public String DisplayedPluginName
        {
            get { return StaticLanguageManager.language.GetEntry("AntiBrowserSpy.BrowserMask.Title"); }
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
            get { return true; }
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
