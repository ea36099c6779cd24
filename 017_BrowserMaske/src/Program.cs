using System;
using System.Threading;
using System.Windows.Forms;
using Commons.Helper;

namespace BrowserMaske
{
    /// <summary>
    /// -enable / -disable switch the mask of the browsers' user agents and its start at logon on or
    /// off; -exit asks a running mask to end; no argument runs the tray window, once per session.
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            Logger.LogfileName = "BrowserMask.log";
            string command = args != null && args.Length > 0 ? args[0] : string.Empty;
            switch (command)
            {
                case "-enable":
                case "-disable":
                    bool enable = command == "-enable";
                    SettingsHelper.StartAtLogon = enable;
                    BrowserSettingsChanger.AnonymizeAll(enable);
                    return;
                case "-exit":
                    // The running mask ends when it finds this mutex held (see TimerCloseBrowserMaskTick).
                    using (new Mutex(true, StaticVariables.APPLICATION_EXIT_MUTEX))
                        Thread.Sleep(3000);
                    return;
            }

            bool createdNew;
            using (new Mutex(true, StaticVariables.APPLICATION_MUTEX_NAME, out createdNew))
            {
                if (!createdNew)
                    return;
                Application.EnableVisualStyles();
                Application.Run(new BrowserMask());
            }
        }
    }
}
