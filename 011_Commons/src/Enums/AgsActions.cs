/*
 * Defines action identifiers, grouped by a product prefix in their names, and a short-backed
 * three-state value that an action can take.
 */
namespace Commons.Enums {

    /// <summary>
    /// Values are explicit and contiguous from 0 to 37, so casting any int in that range gives a
    /// member, and reordering lines changes no value.
    /// </summary>
    public enum AgsActions {
        CHROME_AUTOCOMPLETE_FORMS = 0,
        CHROME_CLEAN_ID = 1,
        CHROME_PASSWORD_CACHING = 2,
        CHROME_CRASH_REPORTS = 3,
        CHROME_MISSPELLED_URLS = 4,
        CHROME_COMPLETE_URLS = 5,
        CHROME_PHISHING_FILTER = 6,
        CHROME_HISTROY = 7,
        CHROME_CACHE = 8,
        CHROME_DOWNLOADS = 9,
        CHROME_COOKIES = 10,
        CHROME_DNS_PREFETCH = 11,
        DESKTOP_USERID = 12,
        DESKTOP_REMOTE_SEARCHING = 13,
        DESKTOP_CRASH_REPORTS = 14,
        DESKTOP_FILE_ENCRYPTION = 15,
        DESKTOP_PHISHING_FILTER = 16,
        TOOLBAR_SEARCH_HISTORY = 17,
        TOOLBAR_AUTOCOMPLETE_FORMS = 18,
        TOOLBAR_STATISTICS = 19,
        TOOLBAR_MISSPELLED_URLS = 20,
        TOOLBAR_PAGE_RANK = 21,
        TOOLBAR_ONLINE_BOOKMARKS = 22,
        TOOLBAR_SUGGEST_SEARCH_STRINGS = 23,
        EARTH_USER_ID = 24,
        EARTH_CLEAN_CACHE = 25,
        EARTH_USAGE_STATISTICS = 26,
        EARTH_CLEAN_HISTORY = 27,
        UPDATE_SERVICE = 28,
        UPDATE_USERID = 29,
        UPDATE_STATISTICS = 30,
        UPDATE_AUTOUPDATE = 31,
        PICASA_CLEAN_CACHE = 32,
        PICASA_STATISTICS = 33,
        GOOGLE_TRACKING_COOKIES = 34,
        GOOGLE_YOUTUBE_COOKIES = 35,
        INFO_AUTOUPDATE = 36,
        GOOGLE_ANALYTICS_DISABLE = 37,
    }

    /// <summary>
    /// OFF is 0, so default(AgsActionsValues) and new arrays of this type read OFF. IGNORE (2) is a
    /// third state beside on and off.
    /// </summary>
    public enum AgsActionsValues : short {
        ON = 1,
        OFF = 0,
        IGNORE = 2
    }
}
