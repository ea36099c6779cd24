using System.Drawing;
using Commons.Enums;

namespace AlteRex.GUIlogic.Helpers
{
    class LogoProvider
    {
        /// <summary>
        /// Toolbar variants share one logo, as do both updater versions.
        /// </summary>
        public static Bitmap GetLogo(GoogleApplicationType appType)
        {
            switch (appType)
            {
                case GoogleApplicationType.GoogleChrome:
                    return Properties.Resources.googleChrome;
                case GoogleApplicationType.GoogleDesktop:
                    return Properties.Resources.googleDesktop;
                case GoogleApplicationType.GoogleEarth:
                    return Properties.Resources.googleEarth;
                case GoogleApplicationType.GooglePicasa:
                    return Properties.Resources.googlePicasa;
                case GoogleApplicationType.GoogleToolbar:
                case GoogleApplicationType.GoogleToolbarFirefox:
                case GoogleApplicationType.GoogleToolbarIE:
                    return Properties.Resources.googleToolbar;
                case GoogleApplicationType.GoogleTalk:
                    return Properties.Resources.googleTalk;
                case GoogleApplicationType.GoogleUpdaterV19:
                case GoogleApplicationType.GoogleUpdaterV20:
                    return Properties.Resources.googleupdater;
            }

            // Any type without a case gets null, so callers must handle a missing logo.
            return null;
        }
    }
}
