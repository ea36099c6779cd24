/*
 * Contracts for cleanup helpers covering browser cache, index files and offline content, each
 * pairing a clean action with a CleanNeeded check.
 */
namespace CleanupPlugin.Logic.HelperClasses.Interfaces
{
    public interface ICleanCache
    {
        void CleanBrowserCache();

        bool CleanNeeded();
    }

    public interface ICleanIndex
    {
        void CleanIndexFiles();

        bool CleanNeeded();
    }

    public interface ICleanOfflineContent
    {
        void CleanOfflineContent();
        bool CleanNeeded();
    }
}
