using DevExpress.XtraEditors;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager.Accounts
{
    /// <summary>
    /// Explains how an online-banking access is added; the user may turn this help off.
    /// </summary>
    public class OnlineBankingHelp : DialogForm
    {
        private readonly CheckEdit chkShowAgain;

        public OnlineBankingHelp()
            : base(Config.Language.GetTranslation("ManageAccount.Creation", "Add online account"))
        {
            AddRow(null, new LabelControl
            {
                AutoSize = false,
                Text = Config.Language.GetTranslation("OnlineBankingHelp.Text",
                    "In the next window you add the access to your bank: choose \"New\", enter the bank code, your user ID and the address " +
                    "of your bank's HBCI/FinTS server. After the synchronisation your bank accounts can be linked with the program's accounts.")
            }, 80);
            chkShowAgain = AddRow(null, new CheckEdit { Text = Config.Language.GetTranslation("OnlineBankingHelp.ShowAgain", "Show this help again"), Checked = true });
            btnCancel.Visible = false;
        }

        public bool ShowAgain
        {
            get { return chkShowAgain.Checked; }
        }
    }
}
