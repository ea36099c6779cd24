using AbSettingsKeeper;
using AbSettingsKeeper.Managers;

namespace RalreVex.Environment.Configuration
{
    /// <summary>
    /// Settings of the virtual printer, kept under HKEY_CURRENT_USER\Software\RalreVex.
    /// </summary>
    public class RalreVexSettings
    {
        private static RalreVexSettings instance;
        private readonly SettingsKeeper settingsKeeper;
        private bool saveAllowed = true;

        private RalreVexSettings()
        {
            settingsKeeper = new SettingsKeeper(ManagerType.Registry, "RalreVex");
        }

        public static RalreVexSettings Instance
        {
            get
            {
                if (instance == null)
                    instance = new RalreVexSettings();
                return instance;
            }
        }

        public SettingsKeeper SettingsKeeper
        {
            get { return settingsKeeper; }
        }

        /// <summary>
        /// False while the jobs come from a .clpr archive opened from the shell: they are not saved over it.
        /// </summary>
        public bool SaveAllowed
        {
            get { return saveAllowed; }
            set { saveAllowed = value; }
        }

        public string CurrentPrinterName
        {
            get { return Get("CurrentPrinterName", ""); }
            set { Set("CurrentPrinterName", value); }
        }

        public bool IsRemoveGraphics
        {
            get { return Get("IsRemoveGraphics", false); }
            set { Set("IsRemoveGraphics", value); }
        }

        public int PagesToPrintTotal
        {
            get { return Get("PagesToPrintTotal", 0); }
            set { Set("PagesToPrintTotal", value); }
        }

        public int PagesPrintedTotal
        {
            get { return Get("PagesPrintedTotal", 0); }
            set { Set("PagesPrintedTotal", value); }
        }

        /// <summary>
        /// Target file of a PDF export.
        /// </summary>
        public string PDFExportPath
        {
            get { return Get("PDFExportPath", ""); }
            set { Set("PDFExportPath", value); }
        }

        private T Get<T>(string name, T defaultValue)
        {
            return settingsKeeper.GetValue(settingsKeeper.AppName + "." + name, defaultValue);
        }

        private void Set(string name, object value)
        {
            settingsKeeper.SetEntry(settingsKeeper.AppName + "." + name, value);
        }
    }
}
