// Plays the host process for the StealthBrowser page (023) in BrowserTools2.Tests: shows the page of the BrowserMask
// plug-in and clicks its "enable" or "disable" link, as a user would, once the page's timer has looked whether the
// mask runs; three seconds later it ends. For "disable" it holds the mask's mutex, as the running mask would (named
// mutexes are not shared between processes under Mono).
using System;
using System.Threading;
using System.Windows.Forms;

namespace MaskPageDriver
{
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            bool disable = args.Length > 0 && args[0] == "disable";
            using (disable ? new Mutex(true, BrowserMaske.StaticVariables.APPLICATION_MUTEX_NAME) : null)
            using (var host = new Form())
            {
                Control page = new BrowserMaskPlugin.Plugin().RighMenuControl;
                host.Controls.Add(page);
                var clock = new System.Windows.Forms.Timer { Interval = 2500 };
                bool clicked = false;
                clock.Tick += (s, e) =>
                {
                    if (clicked)
                    {
                        host.Close();
                        return;
                    }
                    clicked = true;
                    ((Button)page.Controls.Find(disable ? "btnDisableBrowserMask" : "btnEnableBrowserMask", true)[0]).PerformClick();
                    clock.Interval = 3000;
                };
                clock.Start();
                Application.Run(host);
            }
        }
    }
}
