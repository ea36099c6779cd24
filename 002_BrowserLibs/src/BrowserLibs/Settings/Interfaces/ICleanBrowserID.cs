/*
 * Contract for clearing, restoring and checking a browser identifier setting.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface ICleanBrowserID
    {
        void CleanIEBrowserID();

        void RestoreBrowserID();

        bool isBrowsetIDClean();
    }
}
