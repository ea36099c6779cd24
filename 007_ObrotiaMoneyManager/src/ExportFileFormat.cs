namespace Obrotia.MoneyManager
{
    /// <summary>
    /// different file formats for the report export
    /// </summary>
    public enum ExportFileFormat
    {
        /// <summary>
        /// Target formats a report can be exported to.
        /// </summary>
        Pdf,
        Html,
        Excel,
        Rtf
    }
}
