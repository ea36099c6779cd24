using System.Threading;
using System.Windows.Forms;
using Commons.DataManager;
using DevExpress.XtraEditors;

namespace BrowserMaskPlugin.GUI
{
    /// <summary>
    /// The StealthBrowser tile of the start page: whether the mask program runs.
    /// </summary>
    public class BrowserMaskStatusControl : XtraUserControl
    {
        private readonly GroupControl group = new GroupControl { Dock = DockStyle.Fill };
        private readonly LabelControl lblStatus = new LabelControl { Dock = DockStyle.Fill };

        public BrowserMaskStatusControl()
        {
            group.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.BrowserMask.Title");
            group.Controls.Add(lblStatus);
            Controls.Add(group);
            bool createdNew;
            using (var mutex = new Mutex(true, BrowserMaske.StaticVariables.APPLICATION_MUTEX_NAME, out createdNew))
            {
                lblStatus.Text = StaticLanguageManager.language.GetEntry(createdNew ? "StralthBrowserNotRunning" : "StralthBrowserRunning");
                if (createdNew)
                    mutex.ReleaseMutex();
            }
        }
    }
}
