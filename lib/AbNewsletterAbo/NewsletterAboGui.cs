using System;
using System.Collections.Specialized;
using System.Drawing;
using System.Net;
using System.Windows.Forms;
using AbFlexTrans;
using AbSettingsKeeper;

namespace AbNewsletterAbo
{
    /// <summary>
    /// Asks for an e-mail address and signs it up for the newsletter at SubscribeURL; the address
    /// is kept in the settings store as "Newsletter.Email".
    /// </summary>
    public class NewsletterAboGui : Form
    {
        public static string SubscribeURL =
            System.Configuration.ConfigurationManager.AppSettings["SubscribeURL"] ?? "http://www.shop.example/newsletter";

        private readonly SettingsKeeper settings;
        private readonly TextBox email = new TextBox { Dock = DockStyle.Top };

        public NewsletterAboGui(LanguageInfo language, SettingsKeeper settings)
        {
            this.settings = settings;
            Text = language.GetEntry("Newsletter.Title");
            ClientSize = new Size(360, 90);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            var label = new Label { Dock = DockStyle.Top, Text = language.GetEntry("Newsletter.Email") };
            var subscribe = new Button { Dock = DockStyle.Bottom, Text = language.GetEntry("Newsletter.Subscribe"), DialogResult = DialogResult.OK };
            SettingEntry stored = settings.GetEntry("Newsletter.Email");
            if (stored != null)
                email.Text = stored.Value;
            Controls.Add(email);
            Controls.Add(label);
            Controls.Add(subscribe);
            AcceptButton = subscribe;
        }

        protected override void OnClosed(EventArgs e)
        {
            base.OnClosed(e);
            if (DialogResult != DialogResult.OK || email.Text.Trim().Length == 0)
                return;
            settings.SetEntry("Newsletter.Email", email.Text.Trim());
            try
            {
                using (var client = new WebClient())
                    client.UploadValues(SubscribeURL, new NameValueCollection { { "email", email.Text.Trim() } });
            }
            catch (WebException ex)
            {
                MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
    }
}
