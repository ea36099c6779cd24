/*
 * Shows a fixed row of seven browser icons that start disabled, so they look dimmed until lit.
 * Callers light them either by a single BrowserType or by a text naming browsers.
 * EnableBrowserFromString turns that text into one on/off flag per icon and passes each flag
 * through EnableBrowserIcon, which maps browser types onto the picture boxes.
 */
using System;
using System.Windows.Forms;
using Commons.DataManager.BrowserTypeFinder;
using DevExpress.XtraEditors;

namespace BrowserBackupPlugin.GUI.Controls
{
    public partial class BrowserIconsControl : XtraUserControl
    {

        public BrowserIconsControl()
        {
            // The designer part creates every icon with Enabled false, so all browsers start
            // dimmed until a call below enables them.
            InitializeComponent();
        }

        /// <summary>
        /// 处理浏览器的图标, 如果BrowserType类型为指定的类型, 那么让他高亮显示, 此函数用于初始化控件.
        /// </summary>
        /// <param name="bType">需要高亮显示的指定的BrowserType</param>
        /// <param name="enabled">是否高亮其图标</param>
        public void EnableBrowserIcon(BrowserType bType, bool enabled)
        {
            switch (bType)
            {
                // A type with no case of its own leaves every icon unchanged.
                default:
                    break;
                // FireFox and GreenBrowser share the Firefox icon, so whichever of the two is set
                // last decides its state.
                case BrowserType.FireFox:
                case BrowserType.GreenBrowser:
                    //如果是Firefox, 那么开启相应的图标.
                    picFirefox.Enabled = enabled;
                    break;

                case BrowserType.Maxthon:
                    picMaxthon.Enabled = enabled;
                    break;
                case BrowserType.IE:
                    picInternetExplorer.Enabled = enabled;
                    break;
                case BrowserType.Opera:
                    picOpera.Enabled = enabled;
                    break;
                case BrowserType.UnKown:
                    picOtherBrowser.Enabled = enabled;
                    break;
                case BrowserType.Safari:
                    picSafari.Enabled = enabled;
                    break;
                case BrowserType.Chrome:
                case BrowserType.Chromium:
                    picChrome.Enabled = enabled;
                    break;
            }
        }

        /// <summary>
        /// 处理浏览器的图标, 跟据字符串的分析判断浏览器类型, 然后处理其图标.
        /// </summary>
        public void EnableBrowserFromString(string browserString)
        {
            // A null string returns at once and keeps the current icon states.
            if (browserString == null)
            {
                return;
            }
            // Lowercasing makes the substring matches case-insensitive, for example "Google
            // Chrome" matches "chrome".
            browserString = browserString.ToLower();

            var ieEnabled = browserString.Contains("internet explorer");
            var fireFoxEnabled = browserString.Contains("firefox");
            var mayThonEnabled = browserString.Contains("maxthon");
            var safariEnabled = browserString.Contains("safari");
            var chromeEnabled = browserString.Contains("chrome");
            var otherBrowserEnabled = browserString.Contains("other browser");
            var operaBrowserEnabled = browserString.Contains("opera");

            // Each icon is set either way, so one not named in the string is disabled again; for
            // "Chrome, Safari" only those two stay lit.
            this.EnableBrowserIcon(BrowserType.IE, ieEnabled);
            this.EnableBrowserIcon(BrowserType.Chrome, chromeEnabled);
            this.EnableBrowserIcon(BrowserType.Safari, safariEnabled);
            this.EnableBrowserIcon(BrowserType.Opera, operaBrowserEnabled);
            this.EnableBrowserIcon(BrowserType.FireFox, fireFoxEnabled);
            // This passes the same flag as the FireFox call, so the shared icon keeps the Firefox
            // result.
            this.EnableBrowserIcon(BrowserType.GreenBrowser, fireFoxEnabled);
            this.EnableBrowserIcon(BrowserType.Maxthon, mayThonEnabled);
            this.EnableBrowserIcon(BrowserType.UnKown, otherBrowserEnabled);
        }
    }
}
