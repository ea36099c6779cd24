/*
 * Maps an application type to its bundled logo bitmap from the project resources. Several types
 * share one image, and any value without a case falls through to null.
 */
using System.Drawing;
using Commons.Enums;

namespace AlteRex.GUIlogic.Helpers
{
    class LogoProvider
    {
        public static Bitmap GetLogo(GoogleApplicationType appType)
        {
            switch (appType)
            {
                case GoogleApplicationType.CHROME:
                    return Properties.Resources.googleChrome;
                case GoogleApplicationType.DESKTOP:
                    return Properties.Resources.googleDesktop;
                case GoogleApplicationType.EARTH:
                    return Properties.Resources.googleEarth;
                case GoogleApplicationType.PICASA:
                    return Properties.Resources.googlePicasa;
                // The three toolbar variants share one image, as do the two update types below.
                case GoogleApplicationType.TOOLBAR:
                case GoogleApplicationType.TOOLBAR_FIREFOX:
                case GoogleApplicationType.TOOLBAR_IE:
                    return Properties.Resources.googleToolbar;
                case GoogleApplicationType.TALK:
                    return Properties.Resources.googleTalk;
                case GoogleApplicationType.UPDATE_SERVICE:
                case GoogleApplicationType.UPDATE:
                    return Properties.Resources.googleupdater;
            }

            // Reached for values without a case, so callers must handle a null bitmap.
            return null;
        }
    }
}
