// Example host for the browser tool: it plays the part of AntiBrowserSpy.exe, which is not in the tree. One window
// shows 008's start page and an entry for each plug-in (009, 013, 016, 023); choosing an entry shows the plug-in's
// pages, and the plug-ins' scheduling options go to the scheduler (EventManager), as the host would hand them on.
// At its start it finds the Firefox profiles for the plug-ins, as 044's main window does.
// The start page and the backup page run Commons' edition check: in a source build the program ends there.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using AntiBrowserSpy.GUI;
using Commons.DataManager;
using PluginManager.Interfaces;
using SchedulingPlugin.Logic;

namespace AntiBrowserSpyHost
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            StaticDataManager.NormalProgramStart = true;
            UserProfileFinder.InitUserProfiles(true);
            Application.Run(new HostWindow());
        }
    }

    class HostWindow : Form
    {
        private readonly FlowLayoutPanel entries = new FlowLayoutPanel { Dock = DockStyle.Left, Width = 190, FlowDirection = FlowDirection.TopDown };
        private readonly Panel pages = new Panel { Dock = DockStyle.Fill };

        public HostWindow()
        {
            Text = Commons.StaticSettingsKeeper.Settings.ApplicationName;
            Controls.Add(pages);
            Controls.Add(entries);
            Control welcomePage = null;
            AddEntry(StaticLanguageManager.language.GetEntry("StartPage_Title"), true, () => ShowPages(null, welcomePage));

            var plugins = new List<IGenericPlugin> { new AlteRex.Plugin(), new SchedulingPlugin.Plugin(), new BrowserBackupPlugin.Plugin(), new BrowserMaskPlugin.Plugin() };
            plugins.Sort();
            foreach (IGenericPlugin plugin in plugins)
            {
                if (!plugin.PluginVisible)
                    continue;
                if (plugin.OffersSchedulingOptions())
                    EventManager.AddSchedulingOptions(plugin.SchedulingOptions);
                plugin.PluginSelected += ShowPlugin;
                IGenericPlugin chosen = plugin;
                AddEntry(plugin.DisplayedPluginName, plugin.PluginEnabled, () => ShowPlugin(chosen));
            }
            // The start page's tiles read what the plug-ins and their scheduling options set up.
            welcomePage = new WelcomePage();
            ClientSize = new Size(entries.Width + welcomePage.Width, welcomePage.Height);
            ShowPages(null, welcomePage);
        }

        private void AddEntry(string text, bool enabled, Action choose)
        {
            var entry = new Button { Text = text, Enabled = enabled, Size = new Size(176, 32) };
            entry.Click += (s, e) => choose();
            entries.Controls.Add(entry);
        }

        private void ShowPlugin(IGenericPlugin plugin)
        {
            ShowPages(plugin.LeftMenuControl, plugin.RighMenuControl);
        }

        private void ShowPages(Control left, Control right)
        {
            pages.Controls.Clear();
            right.Dock = DockStyle.Fill;
            pages.Controls.Add(right);
            if (left == null)
                return;
            left.Dock = DockStyle.Left;
            pages.Controls.Add(left);
        }
    }
}
