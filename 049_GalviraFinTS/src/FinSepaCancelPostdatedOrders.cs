/*
 * Cancels a postdated SEPA order. A shared builder holds the logic, and three subclasses each bind
 * it to one segment pair and one pain message type. Build wraps the account and SEPA document in a
 * FinSepaRemitt and lets BuildSepaSegment fill the common elements. It then writes the order ID
 * and returns a FinOrder carrying challenge and visualization data. Each subclass constructor
 * passes a single version-1 segment pair to Init.
 */
using System;

using Galvira.Swift;
using Galvira.Sepa;


//-------------------------------------------------------
namespace Galvira.FinTS
//-------------------------------------------------------
{


/// <summary>
/// This class offers a builder for SEPA Direct Debit cancellations.
/// </summary>
public class FinSepaCancelPostdatedBusinessSingDirDebBuilder : FinSepaCancelPostdatedOrderBuilder
{

// ______________________________________________________
public FinSepaCancelPostdatedBusinessSingDirDebBuilder(
    FinContact aContact)
        : base(aContact, SepaMessageType.PAIN008)
{
    // This builder is a business direct debit variant. Like the plain direct debit one, it uses
    // the PAIN008 message type.
    FinOrderSegmentInfo[] a_aOrderSegmentInfos = new FinOrderSegmentInfo[] {
        new FinOrderSegmentInfo("HKBSL", "HIBSLS", 1, 300, true)
    };
    Init(a_aOrderSegmentInfos);
}

} // FinSepaCancelPostdatedBusinessSingDirDebBuilder







/// <summary>
/// This class offers a builder for SEPA postdated order cancellations.
/// </summary>
public class FinSepaCancelPostdatedOrderBuilder : FinSepaOrderBuilder
{

// ______________________________________________________
internal FinSepaCancelPostdatedOrderBuilder(
    FinContact    aContact,
    SepaMessageType nMsgType)
        : base(aContact, nMsgType, false)
{
}


public bool OrderDataRequired
{
    get { return GetBoolParameter(1); }
}


public FinOrder Build(
    FinAcct aAcct,
    SepaDocument aSepaDoc,
    string       sOrderID)
{
    // All three arguments are required. Any null throws before the segment is built.
    if (aAcct == null ||
        aSepaDoc == null ||
        sOrderID == null) {
        throw new ArgumentNullException();
    }
    FinSepaRemitt aSepaRemitt = new FinSepaRemitt(aAcct, aSepaDoc);

    string       sPayeePayerIBAN   = aSepaRemitt.PayeePayerIBAN;

    FinSegment   aHKCSL = BuildSepaSegment(aSepaRemitt);
    // The base is constructed as a non-multiple builder, so BuildSepaSegment fills element 2 with
    // the account, 3 with the format and 4 with the SEPA buffer. That leaves element 5 as the next
    // free slot for the order ID.
    aHKCSL.SetStringElement(5, 1, sOrderID);

    FinOrder aOrder = new FinOrder(aHKCSL, "FinOrder");
    aOrder.OrderAcct = aAcct;
    aOrder.OrderAmount = aSepaRemitt.Amount;
    // The class is chosen from FinUtil.DigitCount of the counterparty IBAN: a count below 2 gives
    // 23, anything else gives 22. The same IBAN becomes the challenge parameter.
    aOrder.OrderChallengeClass =
        (FinUtil.DigitCount(sPayeePayerIBAN) < 2) ? 23 /* Zahlungspflichtigen-Konto */
                                                  : 22 /* Zahlungsempfänger-Konto */;
    aOrder.OrderChallengeParameter = sPayeePayerIBAN;
    aOrder.OrderVisualizationClass = 40;
    // Six parameters are added in a fixed sequence, and the nulls keep the first and fifth
    // positions empty. Reordering these calls would shift every later value.
    aOrder.AddOrderVisualizationParameter(null /*Auftraggeberkonto entfällt*/);
    aOrder.AddOrderVisualizationParameter(new FinDataElement(sOrderID));
    aOrder.AddOrderVisualizationParameter(new FinDataElement(aSepaRemitt.Amount.Value));
    aOrder.AddOrderVisualizationParameter(new FinDataElement(aAcct.IBAN));
    aOrder.AddOrderVisualizationParameter(null /*Auftraggeber-Name*/);
    aOrder.AddOrderVisualizationParameter(new FinDataElement(aSepaRemitt.PayeePayerIBAN));
    return aOrder;
}

} // FinSepaCancelPostdatedOrderBuilder







/// <summary>
/// This class offers a builder for SEPA Direct Debit cancellations.
/// </summary>
public class FinSepaCancelPostdatedSingDirDebBuilder : FinSepaCancelPostdatedOrderBuilder
{

// ______________________________________________________
public FinSepaCancelPostdatedSingDirDebBuilder(
    FinContact aContact)
        : base(aContact, SepaMessageType.PAIN008)
{
    FinOrderSegmentInfo[] a_aOrderSegmentInfos = new FinOrderSegmentInfo[] {
        new FinOrderSegmentInfo("HKDSL", "HIDSLS", 1, 300, true)
    };
    Init(a_aOrderSegmentInfos);
}

} // FinSepaCancelPostdatedSingDirDebBuilder







/// <summary>
/// This class offers a builder for SEPA Transfer cancellations.
/// </summary>
public class FinSepaCancelPostdatedSingRemittBuilder : FinSepaCancelPostdatedOrderBuilder
{

// ______________________________________________________
public FinSepaCancelPostdatedSingRemittBuilder(
    FinContact aContact)
        : base(aContact, SepaMessageType.PAIN001)
{
    // This is the transfer variant, so it uses PAIN001 instead of PAIN008.
    FinOrderSegmentInfo[] a_aOrderSegmentInfos = new FinOrderSegmentInfo[] {
        new FinOrderSegmentInfo("HKCSL", "HICSLS", 1, 300, true)
    };
    Init(a_aOrderSegmentInfos);
}

} // FinSepaCancelPostdatedSingRemittBuilder


} // global namespace
