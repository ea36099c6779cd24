namespace BrowserLibs.Settings.Interfaces
{
    /// <summary>
    /// Reports and deletes a browser's stored DNS prefetch history.
    /// </summary>
    public interface IDnsPrefetchHistory
    {
        bool IsDnsPrefetchHistoryExisting();
        void DeleteDnsPrefetchHistory();
    }
}
