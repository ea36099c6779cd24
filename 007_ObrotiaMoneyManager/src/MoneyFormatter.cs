using System;
using System.Collections.Generic;
using System.Globalization;
using Obrotia.MoneyManager.DAL;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// Formats an amount as money of a currency, e.g. "1,234.50 €" for EUR under de-DE. A format string
    /// of three letters is taken as the currency code; otherwise the profile's default currency is used.
    /// </summary>
    public class MoneyFormatter : ICustomFormatter, IFormatProvider
    {
        private static MoneyFormatter instance = new MoneyFormatter();
        private readonly Dictionary<string, CultureInfo> cultures = new Dictionary<string, CultureInfo>();

        public static MoneyFormatter Default
        {
            get { return instance; }
        }

        public object GetFormat(Type type)
        {
            return this;
        }

        public string Format(string currencyCode, object value)
        {
            return Format(currencyCode, value, null);
        }

        public string Format(string format, object arg, IFormatProvider provider)
        {
            if (arg == null || arg is DBNull)
            {
                return "";
            }
            if (!(arg is IConvertible) || arg is string)
            {
                return arg.ToString();
            }
            string code = format != null && format.Length == 3 && char.IsLetter(format, 0) ? format : null;
            if (code == null && DBManager.Instance.Profile != null)
            {
                code = DBManager.Instance.Profile.DefaultCurrencyCode;
            }
            return Convert.ToDecimal(arg).ToString("C", GetCulture(code));
        }

        /// <summary>
        /// The current culture with the currency's symbol, found from a region that uses the currency;
        /// the code itself is the symbol when no region does.
        /// </summary>
        public CultureInfo GetCulture(string currencyCode)
        {
            if (string.IsNullOrEmpty(currencyCode))
            {
                return CultureInfo.CurrentCulture;
            }
            CultureInfo culture;
            if (!cultures.TryGetValue(currencyCode, out culture))
            {
                culture = (CultureInfo)CultureInfo.CurrentCulture.Clone();
                culture.NumberFormat.CurrencySymbol = currencyCode;
                foreach (CultureInfo specific in CultureInfo.GetCultures(CultureTypes.SpecificCultures))
                {
                    try
                    {
                        RegionInfo region = new RegionInfo(specific.Name);
                        if (region.ISOCurrencySymbol == currencyCode)
                        {
                            culture.NumberFormat.CurrencySymbol = region.CurrencySymbol;
                            break;
                        }
                    }
                    catch (ArgumentException)
                    {
                    }
                }
                cultures[currencyCode] = culture;
            }
            return culture;
        }
    }
}
