namespace RalreVex.Helper.Schirmfoto.Tools
{
    /// <summary>
    /// All compatible Email client types for sending via mailto:// protocol
    /// </summary>
    public enum EmailClientType
    {
        /// <summary>
        /// Members have implicit values from 0, so inserting one shifts every later number,
        /// including Custom.
        /// </summary>
        Outlook,
        Thunderbird,
        Hotmail,
        Yahoo,
        AOL,
        Gmail,
        Gmx,
        WebDe,
        Custom
    }

}
