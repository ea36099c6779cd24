using System;
using System.Windows.Forms;
using AbCommons.Internet;
using DevExpress.XtraEditors;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// The trial notice: how many of the 30 trial days are left, or that the trial has ended, and a
    /// button to buy the full edition.
    /// </summary>
    public class BuyNowForm : DialogForm
    {
        private readonly LabelControl lblText;

        public BuyNowForm()
            : base(Config.ApplicationName)
        {
            StartPosition = FormStartPosition.CenterScreen;
            lblText = AddRow(null, new LabelControl { AutoSize = false }, 60);
        }

        /// <summary>Fills the texts for the time since the trial began.</summary>
        public void InitLanguage(TimeSpan span)
        {
            int daysLeft = 30 - (int)span.TotalDays;
            lblText.Text = span.TotalDays > 30
                ? Config.Language.GetTranslation("BuyNow.Expired", "Your trial period has ended. Please buy the full version to go on using the program.")
                : string.Format(Config.Language.GetTranslation("BuyNow.DaysLeft", "You are using the trial version. {0} days of your trial period are left."), Math.Max(0, daysLeft));
            btnOK.Text = Config.Language.GetTranslation("BuyNow.Buy", "Buy now");
            btnCancel.Text = span.TotalDays > 30 ? Config.Language.GetTranslation("Common.Close", "Close") : Config.Language.GetTranslation("BuyNow.Continue", "Continue trial");
        }

        /// <summary>Opens the shop; the notice stays open.</summary>
        protected override bool Save()
        {
            InternetTools.OpenURL(Config.UpgradeURL);
            return false;
        }
    }
}
