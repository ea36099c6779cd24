/*
 * Enumerates browser kinds and a few other targets as one flat list of names, with default
 * zero-based values in declaration order.
 */
using Commons.StaticSettingsKeeper;
using AbUpdateBugReporter;
using Commons.UsefulHelpers;
using Commons.UsefulHelpers.StringCatcher;
using Commons.UsefulHelpers.PathControl;
using Commons.UsefulHelpers.RegistryControl;
using Commons.PathBuilder;
using Commons.GUI;
using Commons.DataManager.TabData;
using Commons.UsefulHelpers.FileHelper;
using System.Windows.Forms;
using Commons.Helper;
namespace Commons.DataManager.BrowserTypeFinder
{
    public enum BrowserType
    {
        /// <summary>
        /// Versions get their own members, FIREFOX_2 and FIREFOX_3 and OPERA_10 beside OPERA, and
        /// inserting a member mid-list shifts the value of every later one.
        /// </summary>
        INTERNET_EXPLORER, FIREFOX_2, FIREFOX_3, OPERA, CHROME, NAVIGATOR, SAFARI, UNKNOWN_BROWSER_TYPE, FLASH_PLAYER, TELEKOM, OPERA_10,GLOBAL_SETTINGS
    }
}
