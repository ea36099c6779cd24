/*
 * Defines three enums: application kinds with fixed explicit values, a four-way status for a
 * feature setting, and a flat list of action identifiers grouped by application.
 */
using PListConverter;

namespace Commons.Enums
{
    /// <summary>
    /// to which component does a COOKIE/upgrade-cabinet-file belongs to...?
    /// </summary>
    public enum GoogleApplicationType
    {
        /// <summary>
        /// Values are explicit, so they stay the same if members are reordered; UNDEFINED is 0 and
        /// is therefore what an uninitialized field holds.
        /// </summary>
        UNDEFINED = 0,
        CHROME = 1,
        UPDATE = 2,
        UPDATE_SERVICE = 3,
        DESKTOP = 4,
        EARTH = 5,
        TOOLBAR_FIREFOX = 6,
        TOOLBAR_IE = 7,
        TOOLBAR = 8,
        PICASA = 9,
        TALK = 10
    }

    /// <summary>
    /// SET_TO_DEFINED is 0, so a status that was never assigned reads as set rather than NO_INFO.
    /// </summary>
    public enum FeatureStatusType
    {
        SET_TO_DEFINED = 0,
        NOT_SET_TO_DEFINED = 1,
        NO_INFO = 2,
        IGNORED = 3
    }

    /// <summary>
    /// No explicit values here: each action's number is its position, so adding one mid-list
    /// renumbers all that follow; the groups exist only in the comments.
    /// </summary>
    public enum AgsActions
    {
        //Chrome Options stuff:
        CHROME_AUTOCOMPLETE_FORMS, CHROME_CLEAN_ID, CHROME_PASSWORD_CACHING
        , CHROME_CRASH_REPORTS, CHROME_MISSPELLED_URLS, CHROME_COMPLETE_URLS, CHROME_PHISHING_FILTER,
        CHROME_HISTROY, CHROME_CACHE, CHROME_DOWNLOADS, CHROME_COOKIES, CHROME_DNS_PREFETCH,
        // Google Desktop:
        DESKTOP_USERID, DESKTOP_REMOTE_SEARCHING, DESKTOP_CRASH_REPORTS, DESKTOP_FILE_ENCRYPTION, DESKTOP_PHISHING_FILTER,
       // Google-Toolbar:
        TOOLBAR_SEARCH_HISTORY, TOOLBAR_AUTOCOMPLETE_FORMS, TOOLBAR_STATISTICS, TOOLBAR_MISSPELLED_URLS, TOOLBAR_PAGE_RANK, TOOLBAR_ONLINE_BOOKMARKS, TOOLBAR_SUGGEST_SEARCH_STRINGS,
       // Google Earth:
        EARTH_USER_ID, EARTH_CLEAN_CACHE, EARTH_USAGE_STATISTICS, EARTH_CLEAN_HISTORY, 
        //Google Update Cabinet
        UPDATE_SERVICE, UPDATE_USERID, UPDATE_STATISTICS, UPDATE_AUTOUPDATE, 
         // Google Picasa
        PICASA_CLEAN_CACHE, PICASA_STATISTICS,
        GOOGLE_TRACKING_COOKIES,
        GOOGLE_YOUTUBE_COOKIES,
        INFO_AUTOUPDATE,
    }
}
