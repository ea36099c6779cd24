/*
 * Contract for Silverlight cookie settings, plus a check that Silverlight is installed.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface ISilverlightSettingChanger
    {
        bool isSilverlightCookiesEnabled();
        void enableSilverlightCookies();
        void disableSilverlightCookies();
        bool isSilverlightInstalled();
    }
}
