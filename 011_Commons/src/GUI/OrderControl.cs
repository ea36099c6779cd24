using System.Windows.Forms;
using AbCommons.Enums;
using AbCommons.Internet;
using Commons.DataManager;
using DevExpress.XtraEditors;

namespace Commons.GUI
{
    /// <summary>
    /// The order box of the buy screens: a link to the shop for the full version.
    /// </summary>
    public class OrderControl : XtraUserControl
    {
        public OrderControl()
        {
            var link = new LinkLabel { Dock = DockStyle.Fill, Text = StaticLanguageManager.language.GetEntry("OrderNow") };
            link.LinkClicked += (sender, e) => InternetTools.OpenURL(VersionInfo.VersionInfo.GetBuyURL(
                StaticLanguageManager.language, LicenseTypeEnum.BOVersionFull, StaticSettingsKeeper.Settings.ApplicationName));
            Controls.Add(link);
        }
    }
}
