using System.Collections.Generic;
using DevExpress.XtraEditors;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;

namespace Obrotia.MoneyManager.Transactions
{
    /// <summary>
    /// Lets the user pick one of the given bookings (templates).
    /// </summary>
    public class TemplateSelection : DialogForm
    {
        private readonly ListBoxControl lstBookings;

        public TemplateSelection(List<Booking> bookings)
            : base(Config.Language.GetTranslation("Transaction.UseTemplate", "Use template"))
        {
            lstBookings = AddRow(null, new ListBoxControl(), 160);
            foreach (Booking booking in bookings)
            {
                lstBookings.Items.Add(booking);
            }
            if (bookings.Count > 0)
            {
                lstBookings.SelectedIndex = 0;
            }
            lstBookings.DoubleClick += delegate { btnOK.PerformClick(); };
        }

        public Booking Selection
        {
            get { return lstBookings.SelectedItem as Booking; }
        }

        protected override bool Save()
        {
            if (Selection == null)
            {
                error.SetError(lstBookings, Config.Language.GetTranslation("TemplateSelection.NoSelection", "Please select a booking!"));
                return false;
            }
            return true;
        }
    }
}
