/*
 * Shared enums. BrowserFeature names the browser options the settings layer can address, and
 * AbsBoolean is a three-state answer.
 */
namespace BrowserLibs
{
    public enum BrowserFeature
    {
        SUBMIT_ID, GOOGLE_COOKIES, GOOGLE_UPDATE, URL_COMPLETION, ERROR_URL_COMPLETION, 
        AUTOCOMPLETE_FORMS, REMEMBER_PASSWORDS, ANTI_PHISHING, CRASH_REPORTS, URL_CACHING, 
        SUGGEST_SITES, DOM_COOKIES, DNS_PREFETCH, ENABLE_FLASH_PLAYER_COOKIES, ENABLE_SILVERLIGHT_COOKIES, 
        FLASH_PLAYER_COOKIES, SILVERLIGHT_COOKIES, ENABLE_REFERRER, ENABLE_OPERA_TURBO, GOOGLE_ANALYTICS_ENABLED
    }

    public enum AbsBoolean
    {
        True,
        False,
        /// <summary>
        /// Lets a query answer with neither True nor False.
        /// </summary>
        Undefined
    }
}
