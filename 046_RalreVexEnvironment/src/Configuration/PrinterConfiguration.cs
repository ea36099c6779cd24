namespace RalreVex.Environment.Configuration
{
    /// <summary>
    /// Output mode of the printer: page files for the viewer, or one PDF file for a PDF export.
    /// </summary>
    public static class PrinterConfiguration
    {
        private static string PdfExportKey
        {
            get { return RalreVexSettings.Instance.SettingsKeeper.AppName + ".Printer.PdfExport"; }
        }

        public static bool IsPdfExportMode()
        {
            return RalreVexSettings.Instance.SettingsKeeper.GetValue(PdfExportKey, false);
        }

        /// <summary>
        /// Writes the printer's settings in their normal mode (page files for the viewer).
        /// </summary>
        public static void InstallPrinterSubkey()
        {
            RalreVexSettings.Instance.SettingsKeeper.SetEntry(PdfExportKey, false);
        }
    }
}
