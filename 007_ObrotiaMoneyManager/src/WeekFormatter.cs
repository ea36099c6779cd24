/*
 * Turns a value into a week label, prefixing a translated week symbol.
 */
using System;

namespace Obrotia.MoneyManager
{
    public class WeekFormatter : System.ICustomFormatter, System.IFormatProvider
    {
        public string Format(string format, object arg, System.IFormatProvider provider)
        {
            // Ignores format and provider; with symbol W, 12 yields W12.
            return string.Format(this.format, arg);
        }

        public object GetFormat(System.Type type)
        {
            return this;
        }

        public void weekSymbol()
        {
            string temp = Obrotia.Configuration.Config.Language.GetTranslation("SummaryView.WeekSymbol", "W");
            format = temp + "{0}";
        }


        /// <summary>
        /// Pattern in use until weekSymbol first runs.
        /// </summary>
        private string format = "W{0}";
        public static WeekFormatter Default
        {
            get
            {
                // Rebuilds the pattern from the current translation on each access to the shared
                // instance.
                instance.weekSymbol();
                return instance;
            }
        }
        private static WeekFormatter instance = new WeekFormatter();
    }
}
