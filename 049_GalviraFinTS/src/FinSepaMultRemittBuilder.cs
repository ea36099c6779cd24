using System;

using Galvira.Swift;
using Galvira.Sepa;


//-------------------------------------------------------
namespace Galvira.FinTS
//-------------------------------------------------------
{


/// <summary>
/// This class offers a builder for SEPA Credit Transfers.
/// </summary>
public sealed class FinSepaMultRemittBuilder : FinSepaOrderBuilder
{

// ______________________________________________________
public FinSepaMultRemittBuilder(
    FinContact aContact)
        : base(aContact, SepaMessageType.PAIN001, true)
{
    FinOrderSegmentInfo[] a_aOrderSegmentInfos = new FinOrderSegmentInfo[] {
        new FinOrderSegmentInfo("HKCCM", "HICCMS", 1, 300, true)
    };
    Init(a_aOrderSegmentInfos);
}


/// <summary>
/// Returns the maximum possible number of TxInfs per order.
/// </summary>
public override int MaxNumberOfTransactions
{
    get { return GetIntegerParameter(1); }
}


/// <summary>
/// Returns true if client must add total PmtInf amount.
/// </summary>
public override bool TotalAmountRequired
{
    get { return GetBoolParameter(2); }
}


public override bool SingleBookgAllowed
{
    get { return GetBoolParameter(3); }
}


/// <summary>
/// The bank ignores the execution date for this order, but the PmtInf still needs one, so an early
/// fixed date is set. The cast assumes a pain.001 credit transfer PmtInf.
/// </summary>
protected override void OnPreparePaymentInformation(
    FinAcct            aAcct,
    SepaPaymentInformation aPmtInf)
{
    // set any low-enough date, has no meaning, will be ignored
    DateTime dtExecutionDate = new DateTime(1999, 1, 1);
    ((SepaCreditTransferPaymentInformation) aPmtInf).RequestedExecutionDate = dtExecutionDate;
}

} // FinSepaMultRemittBuilder


} // global namespace
