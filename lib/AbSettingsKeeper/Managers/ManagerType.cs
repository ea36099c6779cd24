namespace AbSettingsKeeper.Managers
{
    /// <summary>
    /// Where a SettingsKeeper keeps its entries.
    /// </summary>
    public enum ManagerType
    {
        /// <summary>An XML file.</summary>
        XML,
        /// <summary>An INI file (key=value lines).</summary>
        INI,
        /// <summary>HKEY_CURRENT_USER\Software\&lt;name&gt;.</summary>
        Registry,
        /// <summary>No Access driver is to be had here: the data is kept in the XML form at the given path.</summary>
        MSAccess
    }
}
