namespace BrowserLibs.DataManager
{
    /// <summary>
    /// Ids of Internet Explorer's states in its state description file.
    /// </summary>
    public enum IeState
    {
        DOM_Cookies
    }
}
