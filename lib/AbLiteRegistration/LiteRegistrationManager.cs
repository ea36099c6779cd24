using System.Net;
using System.Windows.Forms;
using AbFlexTrans;
using AbSettingsKeeper;

namespace AbLiteRegistration
{
    /// <summary>
    /// The registration of a program: an e-mail address and a code that the registration server confirms.
    /// Only the server's answer counts; what is stored alone registers nothing.
    /// </summary>
    public class LiteRegistrationManager
    {
        private readonly LanguageInfo language;
        private readonly SettingsKeeper settingsKeeper;
        private readonly string affiliate;

        public LiteRegistrationManager(LanguageInfo language, SettingsKeeper settingsKeeper, string affiliate)
        {
            this.language = language;
            this.settingsKeeper = settingsKeeper;
            this.affiliate = affiliate;
        }

        private string EMailKey { get { return settingsKeeper.AppName + ".Registration.EMail"; } }
        private string CodeKey { get { return settingsKeeper.AppName + ".Registration.Code"; } }

        public bool IsRegistered()
        {
            return IsRegistered(true, null, true);
        }

        /// <summary>
        /// Asks the registration server about the stored registration.
        /// </summary>
        /// <param name="askServer">False: nothing is confirmed, so the answer is false.</param>
        /// <param name="silent">False: a refusal is shown to the user.</param>
        public bool IsRegistered(bool askServer, IWebProxy proxy, bool silent)
        {
            SettingEntry eMail = settingsKeeper.GetEntry(EMailKey);
            SettingEntry code = settingsKeeper.GetEntry(CodeKey);
            if (!askServer || eMail == null || code == null)
            {
                return false;
            }
            return Confirm(eMail.Value, code.Value, proxy, silent);
        }

        /// <summary>
        /// Stores the registration when the server confirms it.
        /// </summary>
        public bool Register(string eMail, string code)
        {
            if (!Confirm(eMail, code, null, false))
            {
                return false;
            }
            settingsKeeper.SetEntry(EMailKey, eMail);
            settingsKeeper.SetEntry(CodeKey, code);
            return true;
        }

        private bool Confirm(string eMail, string code, IWebProxy proxy, bool silent)
        {
            bool confirmed = RegistrationService.Confirm(eMail, code, affiliate, proxy);
            if (!confirmed && !silent)
            {
                MessageBox.Show(language.GetEntry("AbCore.AbLiteRegistrationGUI.Refused"),
                    language.GetEntry("AbCore.AbLiteRegistrationGUI.Title"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            return confirmed;
        }
    }
}
