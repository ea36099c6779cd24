/*
 * Builds the six rows of an anti-spy status summary, each row pairing an icon with a count
 * followed by a localized text entry. The rows come in a fixed order: total checked, set to
 * preset, not set to preset, ignored, Google cookies found, YouTube cookies found. Only the
 * not-set and the two cookie rows can show Resources.error, and only when their count is above
 * zero; every other row shows Resources.Available.
 */
using System.Drawing;
using System.Collections.Generic;
using Commons.DataManager;
using Commons.Properties;

namespace AlteRex.GUIlogic.Status
{
    public class AgsSecurityStatus
    {
        public Bitmap Icon { get; set; }
        public string Label { get; set; }
        public static List<AgsSecurityStatus> GetAntiSpySecurityStatus(
            int setToPresetCount, int notSetToPresetCount, int ignroedCount, int oldBrowserCookiePairsCount, int oldYoutubeBrowserCookiePairsCount)
        {
            #region Validation
            // A negative Google cookie count is clamped to zero, so its row reads "0" with the
            // Available icon. The YouTube count is not clamped here; it is handled inline in its
            // own row.
            if (oldBrowserCookiePairsCount < 0)
                oldBrowserCookiePairsCount = 0;
            #endregion

            List<AgsSecurityStatus> retList = new List<AgsSecurityStatus>();
            AgsSecurityStatus item;
            item = new AgsSecurityStatus ();
            item.Icon = Resources.Available;
            // The total is the raw sum of the three counts. For example, 5 set, 2 not set and 1
            // ignored gives "8 " followed by the Checked entry. A negative input lowers the sum,
            // because these counts are not validated.
            item.Label = string.Format("{0} {1}",
                setToPresetCount + notSetToPresetCount + ignroedCount,
                StaticLanguageManager.language.GetEntry("AgsSecurityStatus.Checked"));
            retList.Add(item);

            item = new AgsSecurityStatus ();
            item.Icon = Resources.Available;
            item.Label = string.Format("{0} {1}", setToPresetCount, StaticLanguageManager.language.GetEntry("AgsSecurityStatus.SetToPreset"));
            retList.Add(item);

            item = new AgsSecurityStatus ();
            // The not-set row flags an error whenever even one item is not at its preset.
            item.Icon = (notSetToPresetCount == 0) ? Resources.Available : Resources.error;
            item.Label = string.Format("{0} {1}", notSetToPresetCount, StaticLanguageManager.language.GetEntry("AgsSecurityStatus.NotSetToPreset"));
            retList.Add(item);

            item = new AgsSecurityStatus ();
            item.Icon = Resources.Available;
            item.Label = string.Format("{0} {1}", ignroedCount, StaticLanguageManager.language.GetEntry("AgsSecurityStatus.Ignored"));
            retList.Add(item);

            item = new AgsSecurityStatus ();
            item.Icon = (oldBrowserCookiePairsCount==0) ? Resources.Available : Resources.error;
            item.Label = string.Format("{0} {1}", oldBrowserCookiePairsCount, StaticLanguageManager.language.GetEntry("AgsSecurityStatus.GoogleCookiesWereFound"));
            retList.Add(item);

            item = new AgsSecurityStatus();
            // A count of -1 gives the Available icon and the label "0 ...". A count of 3 gives the
            // error icon and the label "3 ...".
            item.Icon = (oldYoutubeBrowserCookiePairsCount <= 0) ? Resources.Available : Resources.error;
            item.Label = ((oldYoutubeBrowserCookiePairsCount >= 0) ? oldYoutubeBrowserCookiePairsCount.ToString() : "0") + " " + StaticLanguageManager.language.GetEntry("AgsSecurityStatus.YoutubeCookiesWereFound");
            retList.Add(item);
  
            return retList;
        }
    }
}
