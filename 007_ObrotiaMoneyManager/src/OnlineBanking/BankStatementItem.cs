/*
 * Shows one account's name, bank account and online account in a fixed-size panel, with a button
 * that hands those three texts to subscribers. Text is set through the constructor or the three
 * properties. Clicking the button raises the click event with whatever the labels currently show.
 */
using System;
using System.Windows.Forms;

namespace Obrotia.MoneyManager.OnlineBanking
{
    public partial class BankStatementItem : DevExpress.XtraEditors.XtraUserControl
    {

        #region Public Properties
        public string Konto
        {
            get { return label_Konto.Text; }
            // Null is ignored, so the label keeps its previous text rather than being cleared.
            set { if (value != null)  label_Konto.Text = value; }
        }
     

        public string Account
        {
            get { return labelBankAccount.Text; }
            set { if (value != null)  labelBankAccount.Text = value; }
        }


        public string Onlinekonto
        {
            get { return labelOnlineKonto.Text; }
            set { if (value != null) labelOnlineKonto.Text = value; }
        }

        /// <summary>
        /// Raised with the label texts in the order Konto, Account, Onlinekonto.
        /// </summary>
        public event Click click;
        #endregion


        #region Constuctor 
        public BankStatementItem()
        {
            InitializeComponent();
        }


        /// <summary>
        /// Null arguments leave the placeholder texts "Konto", "Account" and "Onlinekonto" in
        /// place.
        /// </summary>
        public BankStatementItem(string name, string account, string onlineAccount)
        {
            InitializeComponent();

            if (name != null) this.label_Konto.Text = name;
            if (account != null) this.labelBankAccount.Text = account;
            if (onlineAccount != null) this.labelOnlineKonto.Text = onlineAccount;

        }
        #endregion


        #region Events


        private void commandLink1_Click(object sender, EventArgs e)
        {
            // With no subscriber the click does nothing; invoking the null delegate would throw.
            if(click != null)
                click(this.label_Konto.Text, this.labelBankAccount.Text, this.labelOnlineKonto.Text);
        }
        #endregion
    }
}
