using AbFlexTrans;
using AbLiteRegistration;
using RalreVex.Environment.Configuration;

namespace RalreVex.BuyForms
{
    /// <summary>
    /// Registration of the program (from the upgrade window): e-mail address and code, confirmed by the registration server.
    /// </summary>
    public class ExpiredForm : LiteRegistrationDefaultGUI
    {
        public ExpiredForm()
            : base(new LiteRegistrationManager(LanguageManager.Instance.Language, RalreVexSettings.Instance.SettingsKeeper, VersionInfo.VersionInfo.Affiliate),
                LanguageManager.Instance.Language, RalreVexSettings.Instance.SettingsKeeper, false, null)
        {
        }
    }
}
