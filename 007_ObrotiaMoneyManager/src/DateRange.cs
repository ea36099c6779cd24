/*
 * Enumerates selectable date periods: all dates, current or previous calendar week through year,
 * and rolling spans.
 */
namespace Obrotia.MoneyManager
{
    public enum DateRange
    {
        AllDates,
        CurrentWeek,
        CurrentMonth,
        CurrentQuarter,
        CurrentYear,
        PreviousWeek,
        PreviousMonth,
        PreviousQuarter,
        PreviousYear,
        LastDays30,
        LastMonths3,
        LastMonths6,
        LastMonths12
    }
}
