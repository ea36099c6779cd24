using System;
using DevExpress.XtraEditors;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// Asks for the name and monthly limit of a category or subcategory; the caller stores them.
    /// </summary>
    public class AddEditCategory : DialogForm
    {
        private readonly TextEdit txtName;
        private readonly SpinEdit txtLimit;

        public AddEditCategory(bool isCategory, string name, double monthlyLimit)
            : base(isCategory ? Config.Language.GetTranslation("AddEditCategory.Category", "Category")
                              : Config.Language.GetTranslation("AddEditCategory.SubCategory", "Subcategory"))
        {
            txtName = AddRow(Config.Language.GetTranslation("ManageAccount.lblName", "Name"), new TextEdit { Text = name });
            txtLimit = AddRow(Config.Language.GetTranslation("Mainform.CategoriesViewer.MonthlyLimit", "Monthly limit"), new SpinEdit());
            txtLimit.EditValue = (decimal)monthlyLimit;
        }

        public string NewName
        {
            get { return txtName.Text.Trim(); }
        }

        public double NewMonthlyLimit
        {
            get { return Convert.ToDouble(txtLimit.EditValue); }
        }

        protected override bool Save()
        {
            if (NewName.Length == 0)
            {
                error.SetError(txtName, Config.Language.GetTranslation("AddEditCategory.NoName", "Please enter a name!"));
                return false;
            }
            return true;
        }
    }
}
