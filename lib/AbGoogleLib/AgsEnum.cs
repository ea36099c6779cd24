using Commons.Enums;

namespace AbGoogleLib
{
    public static class AgsEnum
    {
        /// <summary>
        /// The state of a setting (ON, OFF) or of a trace (CLEANED, UNCLEANED), and what the user
        /// chose for it (ON, OFF, IGNORE; for a trace ON means "clean it").
        /// </summary>
        public static class CleanerSetting
        {
            public const short OFF = 0;
            public const short ON = 1;
            public const short IGNORE = 2;
            public const short CLEANED = 3;
            public const short UNCLEANED = 4;
            public const short CURRENTLY_CLEAN = 5;
        }

        public enum TaskManipulationAction : short
        {
            SwapSetting = 10,
            CleanerBrowserCookies = 11
        }
    }

    public enum TaskType : short
    {
        CheckStateIcon = 0
    }

    public static class AgsEnumHelper
    {
        public static GoogleApplicationType GetGoogleApplicationTypeForAction(AgsActions action)
        {
            string name = action.ToString();
            if (name.StartsWith("CHROME_")) return GoogleApplicationType.CHROME;
            if (name.StartsWith("DESKTOP_")) return GoogleApplicationType.DESKTOP;
            if (name.StartsWith("TOOLBAR_")) return GoogleApplicationType.TOOLBAR;
            if (name.StartsWith("EARTH_")) return GoogleApplicationType.EARTH;
            if (action == AgsActions.UPDATE_SERVICE) return GoogleApplicationType.UPDATE_SERVICE;
            if (name.StartsWith("UPDATE_")) return GoogleApplicationType.UPDATE;
            if (name.StartsWith("PICASA_")) return GoogleApplicationType.PICASA;
            return GoogleApplicationType.UNDEFINED;
        }

        /// <summary>
        /// True for the actions that clean traces; the others switch a setting.
        /// </summary>
        public static bool IsCleaner(AgsActions action)
        {
            switch (action)
            {
                case AgsActions.CHROME_HISTROY:
                case AgsActions.CHROME_CACHE:
                case AgsActions.CHROME_DOWNLOADS:
                case AgsActions.CHROME_COOKIES:
                case AgsActions.CHROME_CLEAN_ID:
                case AgsActions.EARTH_CLEAN_CACHE:
                case AgsActions.EARTH_CLEAN_HISTORY:
                case AgsActions.PICASA_CLEAN_CACHE:
                case AgsActions.GOOGLE_TRACKING_COOKIES:
                case AgsActions.GOOGLE_YOUTUBE_COOKIES:
                    return true;
                default:
                    return false;
            }
        }
    }
}
