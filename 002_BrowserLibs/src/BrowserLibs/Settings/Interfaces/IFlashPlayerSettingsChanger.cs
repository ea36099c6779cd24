/*
 * Contract for Flash Player cookie settings, plus a check that Flash is installed.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface IFlashPlayerSettingsChanger
    {
        bool isFlashPlayerCookiesEnabled();
        void enableFlashCookies();
        void disableFlashCookies();
        bool isFlashInstalled();
    }
}
