/*
 * Maps each GoogleApplicationType value to a fixed English display name through one static switch,
 * and gives an empty string for any value without a case.
 */
using Commons.Enums;


namespace AlteRex.GUIlogic.Helpers
{
    public class EnumHelper
    {

        public static string GetGoogleApplicationTypeEnumName(GoogleApplicationType element)
        {
            switch (element)
            {
                // The names are fixed literals, not entries looked up through
                // StaticLanguageManager as the status labels are, so they stay the same in every
                // UI language.
                case GoogleApplicationType.CHROME: return "Google Chrome";
                case GoogleApplicationType.DESKTOP: return "Google Desktop";
                case GoogleApplicationType.EARTH: return "Google Earth";
                case GoogleApplicationType.PICASA: return "Google Picasa";
                case GoogleApplicationType.TALK: return "Google Talk";
                case GoogleApplicationType.TOOLBAR_FIREFOX: return "Google Toolbar (Firefox)";
                case GoogleApplicationType.TOOLBAR_IE: return"Google Toolbar (IE)";
                case GoogleApplicationType.TOOLBAR: return"Google Toolbar";
                case GoogleApplicationType.UPDATE: return "Google Update";
                case GoogleApplicationType.UPDATE_SERVICE: return "Google Update Service";
                case GoogleApplicationType.SEARCH_APP: return "Google Search App";
                case GoogleApplicationType.SKETCHUP: return "Google SketchUp";
                // Any enum value not listed above returns an empty string rather than throwing, so
                // a caller sees a blank name and has to test for empty itself.
                default:
                    return "";
            }
        }
    }
}
