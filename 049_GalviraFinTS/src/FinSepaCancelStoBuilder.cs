using Galvira.Swift;
using Galvira.Sepa;


//-------------------------------------------------------
namespace Galvira.FinTS
//-------------------------------------------------------
{


/// <summary>
/// This class offers a builder for cancellations of SEPA Transfers that were set
/// up for standing orders.
/// </summary>
public class FinSepaCancelStoBuilder : FinSepaStoBuilder
{

// ______________________________________________________
public FinSepaCancelStoBuilder(
    FinContact aContact)
        : base(aContact)
{
    FinOrderSegmentInfo[] a_aOrderSegmentInfos = new FinOrderSegmentInfo[] {
        new FinOrderSegmentInfo("HKCDL", "HICDLS", 1, 300, true)
    };
    Init(a_aOrderSegmentInfos);
}


/// <summary>
/// A scheduled cancellation date is offered only when the bank permits postdated cancellation.
/// </summary>
protected override bool ScheduledDateSupported
{
    get { return PostdatedCancelPossible; }
}


public int MinLeadTime
{
    get { return GetIntegerParameter(1); }
}


public int MaxLeadTime
{
    get { return GetIntegerParameter(2); }
}


public bool PostdatedCancelPossible
{
    get { return GetBoolParameter(3); }
}


public bool OrderDataRequired
{
    get { return GetBoolParameter(4); }
}

} // FinSepaCancelStoBuilder


} // global namespace
