/*
 * Tracks how many pages were meant to be printed and how many actually were, and turns the
 * difference into saved-resource figures. One static instance is exposed. Every counter is read
 * and written through RalreVexSettings.Instance, so this class holds no state of its own. Each
 * converter multiplies a page count by a fixed factor and returns a formatted string with a unit.
 * The parameterless variants use the saved-pages total, and the per-pages overloads use the count
 * they are given. The numbers are formatted with the current culture's separators.
 */
using System;
using RalreVex.Environment.Configuration;

namespace RalreVex.Statistics
{
    /// <summary>
    /// Single shared instance; all counters live in RalreVexSettings, so they persist through
    /// that settings object.
    /// </summary>
    class Statistics
    {
        static private Statistics instance = new Statistics();

        static public Statistics Instance
        {
            get
            {
                return instance;
            }
        }

        public void NewlyPrintedJob(int pagesTotal, int pagesPrinted)
        {
            // Adds to both totals, so the saved figure grows by pagesTotal - pagesPrinted.
            RalreVexSettings.Instance.PagesToPrintTotal = RalreVexSettings.Instance.PagesToPrintTotal + pagesTotal;
            RalreVexSettings.Instance.PagesPrintedTotal = RalreVexSettings.Instance.PagesPrintedTotal + pagesPrinted;
        }

        public void NewlyPrintedJob(int pagesPrinted)
        {
            // Only the to-print total grows here. The printed total is left unchanged, so every
            // page passed in counts as saved.
            RalreVexSettings.Instance.PagesToPrintTotal = RalreVexSettings.Instance.PagesToPrintTotal + pagesPrinted;
        }

        public void ResetData()
        {
            RalreVexSettings.Instance.PagesPrintedTotal = 0;
            RalreVexSettings.Instance.PagesToPrintTotal = 0;
        }

        public int PagesPrintedTotal
        {
            get
            {
                return RalreVexSettings.Instance.PagesPrintedTotal;
            }
        }

        public int PagesToPrintTotal
        {
            get
            {
                return RalreVexSettings.Instance.PagesToPrintTotal;
            }
        }

        public int GetSavedPagesTotal()
        {
            // Clamped at zero. For example, 120 pages to print and 100 printed gives 20 saved,
            // while 100 to print and 120 printed gives 0.
            int savedPages = PagesToPrintTotal - PagesPrintedTotal;
            if (savedPages < 0) savedPages = 0;
            return savedPages;
        }

        public string GetSavedCo2Total()
        {
            int savedPages = GetSavedPagesTotal();
            double g = 0.0;
            try
            {
                // For 20 saved pages, 20 × 0.005289 = 0.10578, which prints as "0.11 kg" because
                // the format allows up to two decimals.
                g = savedPages * 0.005289;
            }
            catch
            {}
            return String.Format("{0:#,0.##} kg", g);
        }

        public string GetSavedCo2(int pages)
        {
            double g = 0.0;
            try
            {
                // The result is in grams, using the factor 0.0053 times 1000. For example, 20
                // pages gives 106, printed as "106 g" with no decimals.
                g = 1000 * pages * 0.0053;
            }
            catch
            {}
            return String.Format("{0:#,0} g", g);
        }

        public string GetSavedWater()
        {
            double liter = 0.0;
            try
            {
                // The total variant rounds to one decimal: 20 pages gives 5.20914, printed as "5.2
                // l".
                liter = 0.260457 * GetSavedPagesTotal();
            }
            catch
            {}
            return String.Format("{0:#,0.#} l", liter);
        }

        public string GetSavedWater(int pages)
        {
            double liter = 0.0;
            try
            {
                // The per-pages overload keeps up to two decimals, so the same 20 pages print as
                // "5.21 l".
                liter = 0.260457 * pages;
            }
            catch
            {}
            return String.Format("{0:#,0.##} l", liter);
        }

        public string GetSavedWood()
        {
            double kg = 0.0;
            try
            {
                // For 20 pages the result is 0.29898, which prints as "0.3 kg" here and also in
                // the two-decimal overload.
                kg = 0.014949 * GetSavedPagesTotal();
            }
            catch
            {}
            return String.Format("{0:#,0.#} kg", kg);
        }

        public string GetSavedWood(int pages)
        {
            double kg = 0.0;
            try
            {
                kg = 0.014949 * pages;
            }
            catch
            {}
            return String.Format("{0:#,0.##} kg", kg);
        }

        public string GetSavedEnergy()
        {
            double kvh = 0.0;
            try
            {
                // For 20 pages the result is 1.07008, printed as "1.1 kWh" here and "1.07 kWh" in
                // the per-pages overload.
                kvh = 0.053504 * GetSavedPagesTotal();
            }
            catch
            {}
            return String.Format("{0:#,0.#} kWh", kvh);
        }

        public string GetSavedEnergy(int pages)
        {
            double kvh = 0.0;
            try
            {
                kvh = 0.053504 * pages;
            }
            catch
            {}
            return String.Format("{0:#,0.##} kWh", kvh);
        }

        internal string GetSavedExpenses()
        {
            int savedPages = GetSavedPagesTotal();
            double euro = 0.0;
            try
            {
                // Charges 0.05 per saved page with two fixed decimals, so 20 pages prints as "1.00
                // €".
                euro = savedPages * 0.05;
            }
            catch
            {}
            return String.Format("{0:#,0.00} €", euro);
        }

        internal string GetTotalExpenses()
        {
            // Based on pages actually printed rather than pages saved. For example, 100 printed
            // pages gives "5.00 €".
            int totalPages = PagesPrintedTotal;
            double euro = 0.0;
            try
            {
                euro = totalPages * 0.05;
            }
            catch
            {}
            return String.Format("{0:#,0.00} €", euro);
        }
    }
}
