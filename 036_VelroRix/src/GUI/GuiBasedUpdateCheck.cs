using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using AbFlexTrans;
using VelroRix.Languages;
using VelroRix.Model.Enums;
using VelroRix.Model.Languages;

namespace VelroRix.GUI
{
    /// <summary>
    /// The update dialog: checks for an update when shown, tells what it found, and on
    /// "continue" downloads the update and starts it.
    /// </summary>
    public class GuiBasedUpdateCheck : Form
    {
        private readonly ManualUpdateCheck updateCheck;
        private readonly UpdateMessages messages = new UpdateMessagesDE();
        private readonly Label lblMessage = new Label();
        private readonly Button btnContinue = new Button();
        private readonly Button btnCancel = new Button();

        public GuiBasedUpdateCheck(ManualUpdateCheck updateCheck, LanguageInfo language)
            : this(updateCheck, language, updateCheck.AppName)
        {
        }

        public GuiBasedUpdateCheck(ManualUpdateCheck updateCheck, LanguageInfo language, string applicationName)
        {
            this.updateCheck = updateCheck;
            Text = applicationName + " - " + messages.MessageUpdate;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(380, 130);
            lblMessage.Bounds = new Rectangle(12, 12, 356, 70);
            btnContinue.Bounds = new Rectangle(160, 92, 100, 26);
            btnContinue.Text = messages.MessageContinue;
            btnContinue.Enabled = false;
            btnContinue.Click += ContinueClick;
            btnCancel.Bounds = new Rectangle(268, 92, 100, 26);
            btnCancel.Text = messages.MessageCancel;
            btnCancel.DialogResult = DialogResult.Cancel;
            Controls.Add(lblMessage);
            Controls.Add(btnContinue);
            Controls.Add(btnCancel);
            CancelButton = btnCancel;
            Shown += delegate { Check(); };
        }

        private void Check()
        {
            lblMessage.Text = messages.MessageConnect;
            Refresh();
            updateCheck.DownloadUpdateInfo();
            switch (updateCheck.Phase)
            {
                case PhaseEnum.READY_SUCCESS_MAJOR:
                    lblMessage.Text = messages.MessageSuccessMajorUpdate;
                    btnContinue.Enabled = true;
                    break;
                case PhaseEnum.READY_SUCCESS_MINOR:
                    lblMessage.Text = messages.MessageSuccessSettingUpdate;
                    btnContinue.Enabled = true;
                    break;
                case PhaseEnum.READY_FAILURE:
                    lblMessage.Text = messages.MessageFailure;
                    break;
                default:
                    lblMessage.Text = messages.MessageSuccessNoUpdate;
                    break;
            }
        }

        private void ContinueClick(object sender, EventArgs e)
        {
            btnContinue.Enabled = false;
            lblMessage.Text = messages.MessageDownload;
            Refresh();
            try
            {
                string file = updateCheck.DownloadUpdate();
                lblMessage.Text = messages.MessageReady;
                if (file != null)
                {
                    Process.Start(file);
                    DialogResult = DialogResult.OK;
                }
            }
            catch (Exception)
            {
                lblMessage.Text = messages.MessageFailure;
            }
        }
    }
}
