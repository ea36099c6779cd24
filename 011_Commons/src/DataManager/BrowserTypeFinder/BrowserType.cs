/*
 * Lists browser and settings targets. Values are implicit from 0, so inserting a member renumbers
 * every later one.
 */
namespace Commons.DataManager.BrowserTypeFinder {
    public enum BrowserType {
        INTERNET_EXPLORER,
        FIREFOX_2,
        FIREFOX_3,
        OPERA,
        CHROME,
        NAVIGATOR,
        SAFARI,
        UNKNOWN_BROWSER_TYPE,
        FLASH_PLAYER,
        TELEKOM,
        OPERA_10,
        GLOBAL_SETTINGS
    };
}
