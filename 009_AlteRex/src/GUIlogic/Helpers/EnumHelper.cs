using Commons.Enums;


namespace AlteRex.GUIlogic.Helpers
{
    public class EnumHelper
    {

        /// <summary>
        /// Maps each application type to its display name. Any value without a case, including one
        /// added to the enum later, yields an empty string rather than throwing, so a new type
        /// shows no name until a case is added here.
        /// </summary>
        public static string GetGoogleApplicationTypeEnumName(GoogleApplicationType element)
        {
            switch (element)
            {
                case GoogleApplicationType.Chrome: return "Google Chrome";
                case GoogleApplicationType.GoogleDesktop: return "Google Desktop";
                case GoogleApplicationType.GoogleEarth: return "Google Earth";
                case GoogleApplicationType.GooglePicasa: return "Google Picasa";
                case GoogleApplicationType.GoogleTalk: return "Google Talk";
                case GoogleApplicationType.GoogleToolbarForFirefox: return "Google Toolbar (Firefox)";
                case GoogleApplicationType.GoogleToolbarForIE: return"Google Toolbar (IE)";
                case GoogleApplicationType.GoogleToolbarForOunknownBrowser: return"Google Toolbar";
                case GoogleApplicationType.GoogleUpdate: return "Google Update";
                case GoogleApplicationType.GoogleUpdateService: return "Google Update Service";
                default:
                    // Empty string, not null, so callers can concatenate or display the result
                    // without a null check.
                    return "";
            }
        }
    }
}
