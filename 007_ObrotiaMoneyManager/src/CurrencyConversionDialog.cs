using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using Obrotia.Configuration;
using Obrotia.MoneyManager.DAL;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// Shows the exchange rates as the value of one unit of the default currency, e.g. 1 EUR = 1.10 USD,
    /// and saves the user's changes.
    /// </summary>
    public class CurrencyConversionDialog : DialogForm
    {
        private readonly DataTable table = new DataTable();

        public CurrencyConversionDialog(string defaultCurrencyCode)
            : base(Config.Language.GetTranslation("SettingsView.CurrencyRates", "Currency rates") + " (1 " + defaultCurrencyCode + ")")
        {
            Dictionary<string, double> rates = DBManager.Instance.GetRates();
            double unit = rates[defaultCurrencyCode];
            table.Columns.Add(Config.Language.GetTranslation("ManageAccount.lblCurrency", "Currency"), typeof(string)).ReadOnly = true;
            table.Columns.Add(Config.Language.GetTranslation("SettingsView.Rate", "Rate"), typeof(double));
            foreach (KeyValuePair<string, double> rate in rates)
            {
                table.Rows.Add(rate.Key, unit == 0 ? 0 : rate.Value / unit);
            }
            AddRow(null, new DataGridView { DataSource = table, AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersVisible = false, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill }, 240);
        }

        protected override bool Save()
        {
            Dictionary<string, double> rates = new Dictionary<string, double>();
            foreach (DataRow row in table.Rows)
            {
                rates[(string)row[0]] = Convert.ToDouble(row[1]);
            }
            DBManager.Instance.SaveRates(rates);
            return true;
        }
    }
}
