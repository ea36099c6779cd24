/*
 * Names the categories of browser data whose cleanup state the program tracks and reports.
 */
namespace BrowserLibs.Cleanup
{
    public enum CleanupStatusType
    {
        HISTORY, CACHE, DOWNLOADS, COOKIES, FF_DOM_COOKIES, FLASH_PLAYER_COOKIES, OFFLINE_CONTENT,
        FORMS_DATA, SAVED_PASSWORD, ICON_CACHE, 
        SILVERLIGHT_COOKIES, IE_DOM_COOKIES, SF_DOM_COOKIES
    }
}
