using DevExpress.XtraEditors;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager.Summary
{
    /// <summary>
    /// Asks for the name under which the current report layout is saved.
    /// </summary>
    public class EnterName : DialogForm
    {
        private readonly TextEdit txtName;

        public EnterName()
            : base(Config.Language.GetTranslation("SummaryView.SaveView", "Save view"))
        {
            txtName = AddRow(Config.Language.GetTranslation("ManageAccount.lblName", "Name"), new TextEdit());
        }

        public string ViewName
        {
            get { return txtName.Text.Trim(); }
        }

        protected override bool Save()
        {
            // The name becomes a file name.
            if (ViewName.Length == 0 || ViewName.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0)
            {
                error.SetError(txtName, Config.Language.GetTranslation("EnterName.Invalid", "Please enter a valid name!"));
                return false;
            }
            return true;
        }
    }
}
