/*
 * Turns a chosen date range into a pair of dates, built from today's local date and the current
 * culture's first day of the week, and supplies the translated names shown for those ranges.
 * GetDateRange always returns the earlier date first. GetWeekOfYear numbers weeks with the same
 * culture settings.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// date helper class
    /// </summary>
    public class DateHelper
    {
        /// <summary>
        /// gets list with date range names
        /// </summary>
        /// <returns></returns>
        public static string[] GetDateRangeNames()
        {
            // The thirteen names follow the same order as the cases of the switch in GetDateRange.
            return new List<string>
                          {
                              Config.Language.GetTranslation("Common.AllDates", "All Dates"),
                              Config.Language.GetTranslation("Common.CurrentWeek", "Current Week"),
                              Config.Language.GetTranslation("Common.CurrentMonth", "Current Month"),
                              Config.Language.GetTranslation("Common.CurrentQuarter", "Current Quarter"),
                              Config.Language.GetTranslation("Common.CurrentYear", "Current Year"),
                              Config.Language.GetTranslation("Common.PreviousWeek", "Previous Week"),
                              Config.Language.GetTranslation("Common.PreviousMonth", "Previous Month"),
                              Config.Language.GetTranslation("Common.PreviousQuarter", "Previous Quarter"),
                              Config.Language.GetTranslation("Common.PreviousYear", "Previous Year"),
                              Config.Language.GetTranslation("Common.Last30Days", "Last 30 Days"),
                              Config.Language.GetTranslation("Common.Last3Months", "Last 3 Months"),
                              Config.Language.GetTranslation("Common.Last6Months", "Last 6 Months"),
                              Config.Language.GetTranslation("Common.Last12Months", "Last 12 Months"),
                          }.ToArray();
        }

        /// <summary>
        /// get date range from enum value
        /// </summary>
        /// <param name="range"></param>
        /// <returns>array with fromDate and toDate</returns>
        public static DateTime[] GetDateRange(DateRange range)
        {
            // Both starting values are always overwritten, because every named case sets them and
            // any other value throws.
            var maxDate = DateTime.Now;
            var minDate = DateTime.Now;
            var now = DateTime.Now.Date;
            // This is the number of days since the culture's first day of the week. For example, a
            // Wednesday (3) with Monday (1) as the first day gives 2.
            int currentWeekDay = (int)now.DayOfWeek - (int)DateTimeFormatInfo.CurrentInfo.FirstDayOfWeek;
            if (currentWeekDay < 0)
            {
                // This wraps negative results. For example, Sunday (0) with Monday first gives -1,
                // which becomes 6, so Sunday counts as the last day of that week.
                currentWeekDay += 7;
            }
            switch (range)
            {
                case DateRange.AllDates:
                    // The range reaches from 100 years before to 100 years after today.
                    minDate = now.AddYears(-100);
                    maxDate = now.AddYears(100);
                    break;

                case DateRange.CurrentWeek:
                    // This steps back to the first day of the current week. The end is the same
                    // weekday one week later.
                    minDate = now.AddDays(-currentWeekDay);
                    maxDate = minDate.AddDays(7);
                    break;

                case DateRange.CurrentMonth:
                    // Subtracting Day-1 moves to the 1st of the current month.
                    minDate = now.AddDays(-now.Day + 1);
                    maxDate = minDate.AddMonths(1);
                    break;

                case DateRange.CurrentQuarter:
                    DateTime t = now.AddDays(-now.Day + 1);
                    // C# % keeps the sign of the left side, so this gives 0, -1 or -2 months back
                    // to the quarter start. For example, May gives (1-5)%3 = -1, so May 1 becomes
                    // April 1; March gives -2, which leads to January 1.
                    int nDiff = (1 - now.Month) % 3;
                    minDate = t.AddMonths(nDiff);

                    maxDate = minDate.AddMonths(3);
                    break;

                case DateRange.CurrentYear:
                    minDate = now.AddDays(-now.DayOfYear + 1);
                    // Like the other cases, this end is January 1 of the next year.
                    maxDate = minDate.AddYears(1);
                    break;

                case DateRange.PreviousWeek:
                    // This is the start of the current week moved back seven more days.
                    minDate = now.AddDays(-currentWeekDay - 7);
                    maxDate = minDate.AddDays(7);
                    break;

                case DateRange.PreviousMonth:
                    minDate = now.AddDays(-now.Day + 1).AddMonths(-1);
                    maxDate = minDate.AddMonths(1);
                    break;

                case DateRange.PreviousQuarter:
                    t = now.AddDays(-now.Day + 1);
                    nDiff = (1 - now.Month) % 3;
                    // This is the current quarter's start moved back three more months.
                    minDate = t.AddMonths(-3 + nDiff);

                    maxDate = minDate.AddMonths(3);
                    break;

                case DateRange.PreviousYear:
                    minDate = now.AddDays(-now.DayOfYear + 1).AddYears(-1);
                    maxDate = minDate.AddYears(1);
                    break;

                case DateRange.LastDays30:
                    // These two values come out reversed, with maxDate before minDate. The swap at
                    // the end fixes the order. For example, on May 31 the result is [May 2, June
                    // 1].
                    maxDate = now.AddDays(-30 + 1);
                    minDate = now.AddDays(1);
                    break;

                case DateRange.LastMonths3:
                    // This starts on the 1st of the month two months back and spans three whole
                    // months. For example, May 17 gives March 1 to June 1, which includes the
                    // current month.
                    minDate = now.AddDays(-now.Day + 1).AddMonths(-2);
                    maxDate = minDate.AddMonths(3);
                    break;

                case DateRange.LastMonths6:
                    minDate = now.AddDays(-now.Day + 1).AddMonths(-5);
                    maxDate = minDate.AddMonths(6);
                    break;

                case DateRange.LastMonths12:
                    minDate = now.AddDays(-now.Day + 1).AddMonths(-11);
                    maxDate = minDate.AddMonths(12);
                    break;
                default:
                    // Any value that is not one of the listed cases throws here.
                    throw new ArgumentOutOfRangeException("range");
            }
            //Return range Dates
            if (maxDate > minDate)
            {
                return new[]
                           {
                               minDate, maxDate
                           };
            }
            return new[]
                       {
                           maxDate, minDate
                       };
        }

        /// <summary>
        /// gets the num of week for the specified day
        /// </summary>
        public static int GetWeekOfYear(DateTime time)
        {
            DateTimeFormatInfo dateTimeFormatInfo = DateTimeFormatInfo.CurrentInfo;
            // The week number depends on the current culture's calendar, its week rule and its
            // first day of the week.
            return CultureInfo.CurrentCulture.Calendar.GetWeekOfYear(time, dateTimeFormatInfo.CalendarWeekRule, dateTimeFormatInfo.FirstDayOfWeek);
        }

    }
}
