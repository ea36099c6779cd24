/*
 * Shows a fixed dialog whose texts are replaced with translated entries when it is built. Pressing
 * its button hides and closes the form, and only then raises ProgramRestartEvent, so the owner
 * reacts once the dialog is already gone.
 */
using System;
using System.Windows.Forms;
using Commons.DataManager;

namespace Commons.GUI
{
    public partial class RestartApplicationForm : DevExpress.XtraEditors.XtraForm
    {
        /// <summary>
        /// Raised with this form as sender and null event data; if nothing is attached, the button
        /// only closes the dialog.
        /// </summary>
        public EventHandler ProgramRestartEvent;

        public RestartApplicationForm()
        {
            InitializeComponent();
            try
            {
                try
                {
                    // An exception here is caught, so the form still opens, keeping whatever texts
                    // were set before the failure.
                    ReTranslateLanguage();
                }
                catch (Exception ex)
                { }
            }
            catch (Exception ex)
            { }
        }

        private void ReTranslateLanguage()
        {
            // The title bar and the bold caption share one entry.
            this.Text = StaticLanguageManager.language.GetEntry("AntiSpy_Runs_Again_0002RestoreOriginalState");
            
            this.dialogCaption.Text = StaticLanguageManager.language.GetEntry("AntiSpy_Runs_Again_0002RestoreOriginalState");
            this.dialogMessage.Text = StaticLanguageManager.language.GetEntry("AntiSpy_Runs_Again_0003PressOkPleaseRestart");
            this.btnOK.Text = StaticLanguageManager.language.GetEntry("o_k");
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (Visible)
                Hide();
            this.Close();
            // Checked after Close, so a handler runs only once the dialog has been hidden and
            // closed.
            if (ProgramRestartEvent != null)
                ProgramRestartEvent(this, null);
        }
    }
}
