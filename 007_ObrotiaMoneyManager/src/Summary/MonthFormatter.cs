using System;
using System.Globalization;

namespace Obrotia.MoneyManager.Summary
{
    /// <summary>
    /// Formats a month number as the month's name in the current culture, e.g. 3 gives "March".
    /// </summary>
    public class MonthFormatter : ICustomFormatter, IFormatProvider
    {
        public string Format(string format, object arg, IFormatProvider provider)
        {
            int month;
            if (arg == null || !int.TryParse(arg.ToString(), out month) || month < 1 || month > 12)
            {
                return Convert.ToString(arg);
            }
            return CultureInfo.CurrentCulture.DateTimeFormat.GetMonthName(month);
        }

        public object GetFormat(Type type)
        {
            return this;
        }

        private static MonthFormatter instance = new MonthFormatter();
        public static MonthFormatter Default
        {
            get { return instance; }
        }
    }

    /// <summary>
    /// Formats a quarter number by putting it after the translated quarter symbol, e.g. 2 gives "Q2".
    /// </summary>
    public class QuarterFormatter : ICustomFormatter, IFormatProvider
    {
        public string Format(string format, object arg, IFormatProvider provider)
        {
            return Obrotia.Configuration.Config.Language.GetTranslation("SummaryView.QuarterSymbol", "Q") + arg;
        }

        public object GetFormat(Type type)
        {
            return this;
        }

        private static QuarterFormatter instance = new QuarterFormatter();
        public static QuarterFormatter Default
        {
            get { return instance; }
        }
    }
}
