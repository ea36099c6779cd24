/*
 * Application kinds with implicit values from 0. UNDEFINED comes first, so default-initialized
 * fields read UNDEFINED.
 */
namespace Commons.Enums {
    public enum GoogleApplicationType {
        UNDEFINED,
        CHROME,
        UPDATE,
        UPDATE_SERVICE,
        DESKTOP,
        EARTH,
        TOOLBAR_FIREFOX,
        TOOLBAR_IE,
        TOOLBAR,
        PICASA,
        TALK,
        SEARCH_APP,
        SKETCHUP
    }
}
