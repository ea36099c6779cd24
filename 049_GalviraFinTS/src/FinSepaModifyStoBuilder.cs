/*
 * Builds standing order modification segments and exposes the bank's parameters for them as typed
 * properties. Parameters 1 to 3 are counts and lead times, 4 to 12 are flags saying which fields
 * may change, and 13 to 16 are strings listing the allowed periods and days. A scheduled date is
 * reported as supported only when the bank allows at least one scheduled modification.
 */
using Galvira.Swift;
using Galvira.Sepa;


//-------------------------------------------------------
namespace Galvira.FinTS
//-------------------------------------------------------
{


/// <summary>
/// This class offers a builder for changes of standing orders.
/// </summary>
public class FinSepaModifyStoBuilder : FinSepaStoBuilder
{

// ______________________________________________________
public FinSepaModifyStoBuilder(
    FinContact aContact)
        : base(aContact)
{
    FinOrderSegmentInfo[] a_aOrderSegmentInfos = new FinOrderSegmentInfo[] {
        new FinOrderSegmentInfo("HKCDN", "HICDNS", 1, 300, true)
    };
    Init(a_aOrderSegmentInfos);
}


protected override bool ScheduledDateSupported
{
    // A value of zero, or any negative value, disables the scheduled date.
    get { return (MaxScheduledModifications > 0); }
}


public int MaxScheduledModifications
{
    get { return GetIntegerParameter(1); }
}


public int MinLeadTime
{
    get { return GetIntegerParameter(2); }
}


public int MaxLeadTime
{
    get { return GetIntegerParameter(3); }
}


public string PeriodLenInMonths
{ // possible monthly periodic lengths in months,
  // e.g. "1 2 3 4 5 6 7 8 9 10 11 12"
    get { return GetStringParameter(13); }
}


/// <summary>
/// Read from parameter 14, directly after the monthly period lengths. Like the other string
/// parameters, it is returned unparsed.
/// </summary>
public string MonthDaysAvailable
{
    get { return GetStringParameter(14); }
}


public string PeriodLenInWeeks
{ // possible weekly periodic lengths in weeks,
  // e.g. "1 2 3 4 5 6 7 8 9 10 11 12 13 14 15 16 17 18 19 20 21 22 23 24 25 26"
    get { return GetStringParameter(15); }
}


public string WeekDaysAvailable
{
    get { return GetStringParameter(16); }
}


/// <summary>
/// Flags 4 through 12 each report whether one field of an existing standing order may be changed.
/// </summary>
public bool PayeeAcctModifiable
{
    get { return GetBoolParameter(4); }
}


public bool PayeeNameModifiable
{
    get { return GetBoolParameter(5); }
}


public bool AmtModifiable
{
    get { return GetBoolParameter(6); }
}


public bool PaymtPurposeModifiable
{
    get { return GetBoolParameter(7); }
}


public bool FirstScheduledDateMod
{
    get { return GetBoolParameter(8); }
}


public bool TimeUnitModifiable // monthly/weekly
{
    get { return GetBoolParameter(9); }
}


public bool PeriodLenModifiable
{
    get { return GetBoolParameter(10); }
}


public bool ExecDayModifiable
{
    get { return GetBoolParameter(11); }
}


public bool LastScheduledDateModif
{
    get { return GetBoolParameter(12); }
}

} // FinSepaModifyStoBuilder


} // global namespace
