using System;
using DevExpress.XtraEditors;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// Adds or edits a payee: an empty or null ID adds one. OK saves it.
    /// </summary>
    public class ManagePayee : DialogForm
    {
        private readonly Payee payee;
        private readonly TextEdit txtName, txtAddress, txtCity, txtZipCode, txtCountry, txtPhone, txtEMail, txtWebSite;
        private readonly MemoEdit txtComment;

        public ManagePayee(string payeeID)
            : base(Config.Language.GetTranslation("ManagePayee.Title", "Manage Payee"))
        {
            payee = string.IsNullOrEmpty(payeeID) || payeeID == Guid.Empty.ToString()
                ? new Payee() : DALManager.GetAllPayees().Find(p => p.ID == payeeID);
            txtName = AddRow(Config.Language.GetTranslation("ManagePayee.lblName", "Name"), new TextEdit { Text = payee.Name });
            txtAddress = AddRow(Config.Language.GetTranslation("ManagePayee.lblAddress", "Address"), new TextEdit { Text = payee.Address });
            txtZipCode = AddRow(Config.Language.GetTranslation("ManagePayee.lblZipCode", "Zip code"), new TextEdit { Text = payee.ZipCode });
            txtCity = AddRow(Config.Language.GetTranslation("ManagePayee.lblCity", "City"), new TextEdit { Text = payee.City });
            txtCountry = AddRow(Config.Language.GetTranslation("ManagePayee.lblCountry", "Country"), new TextEdit { Text = payee.Country });
            txtPhone = AddRow(Config.Language.GetTranslation("ManagePayee.lblPhone", "Phone"), new TextEdit { Text = payee.PhoneNo });
            txtEMail = AddRow(Config.Language.GetTranslation("ManagePayee.lblEMail", "E-mail"), new TextEdit { Text = payee.EmailID });
            txtWebSite = AddRow(Config.Language.GetTranslation("ManagePayee.lblWebSite", "Website"), new TextEdit { Text = payee.WebSite });
            txtComment = AddRow(Config.Language.GetTranslation("ManageAccount.lblComment", "Comment"), new MemoEdit { Text = payee.Comment }, 48);
        }

        /// <summary>The saved payee.</summary>
        public Payee Payee
        {
            get { return payee; }
        }

        protected override bool Save()
        {
            string name = txtName.Text.Trim();
            if (name.Length == 0)
            {
                error.SetError(txtName, Config.Language.GetTranslation("ManagePayee.NoName", "Please enter a name!"));
                return false;
            }
            if (DALManager.GetAllPayees().Exists(p => p.Name.ToLower() == name.ToLower() && p.ID != payee.ID))
            {
                error.SetError(txtName, Config.Language.GetTranslation("Payee.NameExists", "A payee with this name still exists!"));
                return false;
            }
            payee.Name = name;
            payee.Address = txtAddress.Text;
            payee.ZipCode = txtZipCode.Text;
            payee.City = txtCity.Text;
            payee.Country = txtCountry.Text;
            payee.PhoneNo = txtPhone.Text;
            payee.EmailID = txtEMail.Text;
            payee.WebSite = txtWebSite.Text;
            payee.Comment = txtComment.Text;
            DALManager.AddEditPayee(payee);
            return true;
        }
    }
}
