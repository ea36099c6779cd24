using System;
using System.Drawing;
using System.Windows.Forms;
using AbFlexTrans;
using AbSettingsKeeper;

namespace AbLiteRegistration
{
    /// <summary>
    /// Asks for the e-mail address and the registration code; may offer to use the program this one time.
    /// </summary>
    public class LiteRegistrationDefaultGUI : Form
    {
        private readonly LiteRegistrationManager manager;
        private readonly TextBox txtEMail = new TextBox();
        private readonly TextBox txtCode = new TextBox();

        public LiteRegistrationDefaultGUI(LiteRegistrationManager manager, LanguageInfo language, SettingsKeeper settingsKeeper)
            : this(manager, language, settingsKeeper, true, null)
        {
        }

        public LiteRegistrationDefaultGUI(LiteRegistrationManager manager, LanguageInfo language, SettingsKeeper settingsKeeper,
            bool allowOnetimeUsage, Image logo)
        {
            this.manager = manager;
            Text = language.GetEntry("AbCore.AbLiteRegistrationGUI.Title");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(420, 200);
            int left = 12;
            if (logo != null)
            {
                Controls.Add(new PictureBox { Image = logo, Bounds = new Rectangle(12, 12, 64, 64), SizeMode = PictureBoxSizeMode.Zoom });
                left = 88;
            }
            Controls.Add(new Label { Text = language.GetEntry("AbCore.AbLiteRegistrationGUI.Info"), Bounds = new Rectangle(left, 12, 408 - left, 40) });
            Controls.Add(new Label { Text = language.GetEntry("AbCore.AbLiteRegistrationGUI.EMail"), Bounds = new Rectangle(left, 60, 100, 20) });
            txtEMail.Bounds = new Rectangle(left + 104, 58, 304 - left, 20);
            Controls.Add(txtEMail);
            Controls.Add(new Label { Text = language.GetEntry("AbCore.AbLiteRegistrationGUI.Code"), Bounds = new Rectangle(left, 90, 100, 20) });
            txtCode.Bounds = new Rectangle(left + 104, 88, 304 - left, 20);
            Controls.Add(txtCode);

            Button btnRegister = new Button { Text = language.GetEntry("AbCore.AbLiteRegistrationGUI.Register"), Bounds = new Rectangle(12, 160, 120, 28) };
            btnRegister.Click += btnRegister_Click;
            Controls.Add(btnRegister);
            if (allowOnetimeUsage)
            {
                Button btnOnce = new Button { Text = language.GetEntry("AbCore.AbLiteRegistrationGUI.OneTime"), Bounds = new Rectangle(144, 160, 130, 28) };
                btnOnce.Click += btnOnce_Click;
                Controls.Add(btnOnce);
            }
            Button btnClose = new Button { Text = language.GetEntry("AbCore.AbLiteRegistrationGUI.Close"), Bounds = new Rectangle(286, 160, 120, 28), DialogResult = DialogResult.Cancel };
            Controls.Add(btnClose);
            AcceptButton = btnRegister;
            CancelButton = btnClose;
        }

        /// <summary>True when the user chose to use the program this one time without registering.</summary>
        public bool ClosedForOnetimeProgramUsage { get; private set; }

        /// <summary>
        /// Shows the dialog unless the program is registered. True when it is registered or the user chose one-time usage.
        /// </summary>
        public static bool ShowRegistrationDialogIfNecessary(LanguageInfo language, SettingsKeeper settingsKeeper, string affiliate,
            string applicationName, bool allowOnetimeUsage, bool topMost, Image logo, bool showInTaskbar, Icon icon)
        {
            LiteRegistrationManager manager = new LiteRegistrationManager(language, settingsKeeper, affiliate);
            if (manager.IsRegistered())
            {
                return true;
            }
            using (LiteRegistrationDefaultGUI dialog = new LiteRegistrationDefaultGUI(manager, language, settingsKeeper, allowOnetimeUsage, logo))
            {
                if (!string.IsNullOrEmpty(applicationName))
                {
                    dialog.Text = applicationName + " - " + dialog.Text;
                }
                dialog.TopMost = topMost;
                dialog.ShowInTaskbar = showInTaskbar;
                if (icon != null)
                {
                    dialog.Icon = icon;
                }
                dialog.ShowDialog();
                return dialog.DialogResult == DialogResult.OK || dialog.ClosedForOnetimeProgramUsage;
            }
        }

        private void btnRegister_Click(object sender, EventArgs e)
        {
            if (manager.Register(txtEMail.Text.Trim(), txtCode.Text.Trim()))
            {
                DialogResult = DialogResult.OK;
            }
        }

        private void btnOnce_Click(object sender, EventArgs e)
        {
            ClosedForOnetimeProgramUsage = true;
            Close();
        }
    }
}
