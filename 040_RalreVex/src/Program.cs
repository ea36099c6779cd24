using System;
using System.Threading;
using System.Windows.Forms;
using AbFlexTrans;
using DevExpress.UserSkins;
using RalreVex.Environment.Configuration;

namespace RalreVex
{
    static class Program
    {
        /// <summary>
        /// The viewer; SendPrintJob starts it ("RalreVex.exe SendPrintJob") when no viewer holds "Obrotia.CPSManager".
        /// </summary>
        [STAThread]
        static void Main()
        {
            try
            {
                LanguageManager.InitializeLanguageManager(RalreVexSettings.Instance.SettingsKeeper);
                BonusSkins.Register();

                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);

                ProgramManager.CreateFolders();
                ProgramManager.CreateRegistryEntries();

                bool createdNew;
                using (Mutex cpsManagerMutex = new Mutex(false, @"Obrotia.CPSManager", out createdNew))
                {
                    // A running viewer picks the new job up from the print job folder itself.
                    if (!createdNew) return;
                    Application.Run(new RalreVexMainForm());
                }
            }
            catch (Exception e)
            {
                ProgramManager.BugreportManagerCall(e);
            }
        }
    }
}
