using System.Collections.Generic;
using DevExpress.XtraEditors;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;

namespace Obrotia.MoneyManager.OnlineBanking
{
    /// <summary>
    /// Lets the user pick which of several matching templates assigns a bank statement line.
    /// </summary>
    public class MatchingSelection : DialogForm
    {
        private readonly List<OnlineBankingTemplate> templates;
        private readonly ListBoxControl lstTemplates;

        public MatchingSelection(List<OnlineBankingTemplate> templates, BankTransaction transaction)
            : base(Config.Language.GetTranslation("MatchingSelection.Title", "Several templates match"))
        {
            this.templates = templates;
            AddRow(null, new LabelControl { Text = transaction.BookingDate.ToShortDateString() + "  " + transaction.Amount + "  " + transaction.Purpose });
            lstTemplates = AddRow(null, new ListBoxControl(), 140);
            foreach (OnlineBankingTemplate template in templates)
            {
                lstTemplates.Items.Add(template.TypeString + ": " + template.Content);
            }
            lstTemplates.SelectedIndex = 0;
        }

        public OnlineBankingTemplate GetSelection()
        {
            return lstTemplates.SelectedIndex < 0 ? null : templates[lstTemplates.SelectedIndex];
        }
    }
}
