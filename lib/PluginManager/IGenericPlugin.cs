using System.Collections.Generic;
using System.Windows.Forms;
using Commons.DataManager;

namespace PluginManager.Interfaces
{
    public delegate void PluginSelectedEvent(IGenericPlugin plugin);

    /// <summary>
    /// A plug-in of the browser tool: the host lists it by OrderIndex and shows its menu controls.
    /// </summary>
    public interface IGenericPlugin
    {
        event PluginSelectedEvent PluginSelected;

        int OrderIndex { get; }
        bool PluginEnabled { get; }
        bool PluginVisible { get; }
        string DisplayedPluginName { get; }
        /// <summary>The file name of the plug-in's assembly.</summary>
        string PluginID { get; }
        Control LeftMenuControl { get; }
        Control RighMenuControl { get; }
        int pluginVersion { get; }

        bool OffersSchedulingOptions();
        List<SchedulingOption> SchedulingOptions { get; }
    }
}
