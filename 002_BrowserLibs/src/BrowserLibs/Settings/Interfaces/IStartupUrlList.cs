namespace BrowserLibs.Settings.Interfaces
{
    /// <summary>
    /// Reports and deletes a browser's list of startup URLs.
    /// </summary>
    public interface IStartupUrlList
    {
        bool IsUrlStartupListExisting();
        void DeleteUrlStartupList();
    }
}
