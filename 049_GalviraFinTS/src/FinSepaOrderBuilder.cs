using System;
using System.Collections.ObjectModel;

using Galvira.Swift;
using Galvira.Sepa;


//-------------------------------------------------------
namespace Galvira.FinTS
//-------------------------------------------------------
{


public abstract class FinSepaOrderBuilder : FinOrderBuilder
{

// ______________________________________________________
private static FinSepaOrderBuilder Create(
    FinContact aContact, string sSegmentType)
{
    FinSepaOrderBuilder aBuilder = null;
    switch (sSegmentType) {
    case "HKCCM":
        aBuilder = new FinSepaMultRemittBuilder(aContact);
        break;
    case "HKCCS":
        aBuilder = new FinSepaSingRemittBuilder(aContact);
        break;
    case "HKCUM":
        aBuilder = new FinSepaReclassBuilder(aContact);
        break;
    case "HKCDE":
        aBuilder = new FinSepaSetupStoBuilder(aContact);
        break;
    case "HKCDL":
        aBuilder = new FinSepaCancelStoBuilder(aContact);
        break;
    case "HKCDN":
        aBuilder = new FinSepaModifyStoBuilder(aContact);
        break;
    case "HKBME":
        aBuilder = new FinSepaSubmitPostdatedBusinessMultDirDebBuilder(aContact);
        break;
    case "HKBSE":
        aBuilder = new FinSepaSubmitPostdatedBusinessSingDirDebBuilder(aContact);
        break;
    case "HKDMC":
        aBuilder = new FinSepaSubmitPostdatedCor1MultDirDebBuilder(aContact);
        break;
    case "HKDSC":
        aBuilder = new FinSepaSubmitPostdatedCor1SingDirDebBuilder(aContact);
        break;
    case "HKDME":
        aBuilder = new FinSepaSubmitPostdatedMultDirDebBuilder(aContact);
        break;
    case "HKDSE":
        aBuilder = new FinSepaSubmitPostdatedSingDirDebBuilder(aContact);
        break;
    case "HKBSL":
        aBuilder = new FinSepaCancelPostdatedBusinessSingDirDebBuilder(aContact);
        break;
    case "HKDSL":
        aBuilder = new FinSepaCancelPostdatedSingDirDebBuilder(aContact);
        break;
    case "HKCME":
        aBuilder = new FinSepaSubmitPostdatedMultRemittBuilder(aContact);
        break;
    case "HKCSE":
        aBuilder = new FinSepaSubmitPostdatedSingRemittBuilder(aContact);
        break;
    case "HKCSL":
        aBuilder = new FinSepaCancelPostdatedSingRemittBuilder(aContact);
        break;
    }
    return aBuilder;
}


// ______________________________________________________
protected FinSepaOrderBuilder(
    FinContact    aContact,
    SepaMessageType nMessageType,
    bool          fIsMultOrderBuilder = false)
        : base(aContact, FinAcctTypeClass.Giro)
{
    switch (nMessageType) {
    case SepaMessageType.PAIN001:
    case SepaMessageType.PAIN008:
        m_nMessageType = nMessageType;
        m_fIsMultOrderBuilder = fIsMultOrderBuilder;
        break;
    default:
        throw new ArgumentException();
    }
}


public SepaMessageType MessageType
{
    get { return m_nMessageType; }
}


protected bool IsMultipleOrderBuilder
{
    get { return m_fIsMultOrderBuilder; }
}


/// <summary>
/// Returns the max. possible number of TxInfs to build a single not-multiple order
/// in a FinOrder object.
/// </summary>
public virtual int MaxNumberOfTransactions
{
    get { return 1; }
}


/// <summary>
/// Returns true if the total PmtInf amount must be given for a multiple order.
/// </summary>
public virtual bool TotalAmountRequired
{
    get { return false; }
}


public virtual bool SingleBookgAllowed
{
    get { return false; }
}


/// <summary>
/// Returns the supported SEPA formats as ISO country code as IS0 3166 + Pain format number
/// as String, optionally with Pain format versions, e.g. "DE pain.001.001.02"
/// May be null if not supported by bank.
/// </summary>
public virtual string[] SupportedSepaFormats
{
    // Returns null when the contact has no SEPA account info builder. Otherwise it returns the
    // bank formats filtered to this message type.
    get {
        FinSepaAcctInfoBuilder aSepaAcctInfoBuilder = Contact.SepaAcctInfoBuilder;
        if (aSepaAcctInfoBuilder == null) {
            return null;
        }
        return FinSepaAcctInfoBuilder.FilterSepaFormats(aSepaAcctInfoBuilder.SupportedSepaFormats, m_nMessageType);
    }
}


/// <summary>
/// Returns the supported Pain formats, e.g. "pain.001.001.02".
/// May be null if not supported.
/// </summary>
public virtual string[] SupportedPainFormats
{
    get { return FinSepaAcctInfoBuilder.GetPainFormats(SupportedSepaFormats); }
}


public virtual string[] SupportedPurposeCodes
{
    get { return new string[0]; }
}


public string FindSepaFormat(string sSepaFormat)
{
    return FinSepaAcctInfoBuilder.FindSepaFormat(SupportedSepaFormats, sSepaFormat);
}


/// <summary>
/// The document must hold exactly one PmtInf with at least one TxInf. Builders that are not
/// multi-order builders require exactly one TxInf. The order account needs both IBAN and BIC.
/// </summary>
public FinOrder Build(
    FinAcct   aAcct,
    SepaDocument aSepaDoc)
{
    if (aAcct == null || aSepaDoc == null) {
        throw new ArgumentNullException();
    }
    if (aAcct.IBAN == null || aAcct.IBAN == "" ||
        aAcct.BIC == null || aAcct.BIC == "") {
        throw new ArgumentException("IBAN or BIC missing in order account!");
    }
    SepaPaymentInitiation aDocMsg = (SepaPaymentInitiation) aSepaDoc.Message;
    if (aDocMsg == null) {
        throw new ArgumentException("Empty SEPA document!");
    }
    Collection<SepaPaymentInformation> aPIs = aDocMsg.PaymentInformations;
    if (aPIs.Count != 1) {
        throw new ArgumentException("SEPA document must contain a single PmtInf only!");
    }
    SepaPaymentInformation aPmtInf = aPIs[0];
    SepaTransactionInformations aTxInfs = aPmtInf.TransactionInformations;
    if (aTxInfs.Count == 0) {
        throw new ArgumentException("SEPA document doesn't contain any TxInf!");
    }
    if (!m_fIsMultOrderBuilder && aTxInfs.Count != 1) {
        throw new ArgumentException("SEPA document must contain a single TxInf only!");
    }
    int nNoTxInfs = aTxInfs.Count;
    int nMaxNoTxInfs = MaxNumberOfTransactions;
    // Single orders clear batch booking so that no batch flag reaches the bank.
    if (!m_fIsMultOrderBuilder) {
        aPmtInf.BatchBooking = SepaTriState.Unspecified;
    }
    // The hook runs before FinSepaRemitt is built, so any change it makes to the PmtInf is
    // included in the order.
    OnPreparePaymentInformation(aAcct, aPmtInf);
    FinSepaRemitt aSepaRemitt = new FinSepaRemitt(aAcct, aSepaDoc);
    FinSegment    aOrderSegment = BuildSepaSegment(aSepaRemitt);
    return _BuildSepaOrder(aOrderSegment, aSepaRemitt);
}


protected virtual void OnPreparePaymentInformation(
    FinAcct            aAcct,
    SepaPaymentInformation aPmtInf)
{
    // no-op
}


protected FinSegment BuildSepaSegment(
    FinSepaRemitt aSepaRemitt)
{
    FinSegment aOrderSegment = BuildOrderSegment();
    // Element positions are assigned in sequence. Multi-order segments insert amount and booking
    // flag, which shifts the format and data elements by two.
    int nParam = 2;
    aOrderSegment.SetIntlAccount(nParam++, 1, aSepaRemitt.OrderingCustAcct, SepaDomesticAcctAllowed);
    if (m_fIsMultOrderBuilder) {
        aOrderSegment.SetAmount(nParam++, 1, aSepaRemitt.Amount);
        // The booking flag is written only when the bank allows single booking and the document
        // states a preference. Batch false means single booking true. If the bank does not allow
        // single booking, false is always sent.
        if (SingleBookgAllowed) {
            SepaTriState  nBatchBooking = aSepaRemitt.BatchBooking;
            if (SepaTriState.Unspecified != nBatchBooking) {
                bool fSingleBooking = (SepaTriState.False == nBatchBooking);
                aOrderSegment.SetBoolElement(nParam, 1, fSingleBooking);
            }
        }
        else {
            aOrderSegment.SetBoolElement(nParam, 1, false);
        }
        // The flag slot is consumed even when left empty, which keeps later positions stable.
        nParam++;
    }

    // negotiate SEPA format
    string sSepaFormat = aSepaRemitt.SepaFormat;
    // The format name the bank itself reported is sent, rather than the caller's string. If the
    // bank supports no matching format, this throws.
    string sFoundSepaFormat = FindSepaFormat(sSepaFormat);
    if (sFoundSepaFormat == null) {
        throw new ArgumentException("Pain Format " + sSepaFormat + " not supported by Bank");
    }

    aOrderSegment.SetStringElement(nParam++, 1, sFoundSepaFormat);
    aOrderSegment.SetBinaryElement(nParam++, 1, aSepaRemitt.SepaBuffer);
    return aOrderSegment;
}


private FinOrder _BuildSepaOrder(
    FinSegment   aSegment,
    FinSepaRemitt aSepaRemitt)
{
    FinAcct          aAcct = aSepaRemitt.OrderingCustAcct;
    int              nCount = aSepaRemitt.Count;
    SwiftAmt         aAmt = aSepaRemitt.Amount;
    decimal          lAmt = aAmt.Value;
    SwiftDate        aOrderDate = aSepaRemitt.ScheduleDate;
    string           sIBAN = aSepaRemitt.PayeePayerIBAN;
    string           sBIC =  aSepaRemitt.PayeePayerBIC;

    FinOrder aOrder = null;
    switch (aSegment.Type) {
    case "HKCCS":
    case "HKCCM":
    case "HKCUM":
        aOrder = new FinOrder(aSegment, "FinOrder");
        break;
    case "HKCSE":
    case "HKCME":
    case "HKBSE":
    case "HKDSE":
    case "HKDSC":
    case "HKBME":
    case "HKDME":
    case "HKDMC":
        aOrder = new FinSepaSubmitPostdatedOrder(aSegment);
        break;
    default:
        aOrder = new FinOrder(aSegment, "FinOrder");
        break;
    }

    aOrder.OrderAcct = aAcct;
    aOrder.OrderAmount = aAmt;
    // Multi orders use challenge class 61 with the transaction count. Single orders use the payee
    // or payer IBAN.
    if (m_fIsMultOrderBuilder) {
        aOrder.OrderChallengeClass = 61;
        aOrder.OrderChallengeParameter = nCount.ToString();
    }
    else {
        aOrder.OrderChallengeClass = (FinUtil.DigitCount(sIBAN) < 2) ? 23 : 22;
        aOrder.OrderChallengeParameter = sIBAN;
    }

    switch (aSegment.Type) {
    case "HKCCS":
        aOrder.OrderVisualizationClass = 9;
        aOrder.AddOrderVisualizationParameter(new FinDataElement(lAmt));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(sIBAN));
        aOrder.AddOrderVisualizationParameter(String.IsNullOrEmpty(sBIC) ?
            null /* kein bankgeführtes Konto */ : new FinDataElement(sBIC));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(aAcct.IBAN));
        break;
    case "HKCCM":
        aOrder.OrderVisualizationClass = 13;
        aOrder.AddOrderVisualizationParameter(new FinDataElement(nCount));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(lAmt));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(aAcct.IBAN));
        break;
    case "HKCSE":
        aOrder.OrderVisualizationClass = 23;
        aOrder.AddOrderVisualizationParameter(new FinDataElement(lAmt));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(sIBAN));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(aOrderDate));
        break;
    case "HKCME":
        aOrder.OrderVisualizationClass = 26;
        aOrder.AddOrderVisualizationParameter(new FinDataElement(nCount));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(lAmt));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(aAcct.IBAN));
        aOrder.AddOrderVisualizationParameter(null);
        aOrder.AddOrderVisualizationParameter(new FinDataElement(aOrderDate));
        break;
    case "HKBSE":
    case "HKDSE":
    case "HKDSC":
        aOrder.OrderVisualizationClass = 29;
        aOrder.AddOrderVisualizationParameter(new FinDataElement(lAmt));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(sIBAN));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(aOrderDate));
        break;
    case "HKBME":
    case "HKDME":
    case "HKDMC":
        aOrder.OrderVisualizationClass = 32;
        aOrder.AddOrderVisualizationParameter(new FinDataElement(nCount));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(lAmt));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(aAcct.IBAN));
        aOrder.AddOrderVisualizationParameter(null);
        aOrder.AddOrderVisualizationParameter(new FinDataElement(aOrderDate));
        break;
    case "HKCUM":
        aOrder.OrderVisualizationClass = 5;
        aOrder.AddOrderVisualizationParameter(new FinDataElement(lAmt));
        aOrder.AddOrderVisualizationParameter(new FinDataElement(sIBAN));
        break;
    default:
        // Segment types without a visualization mapping fail after the order has been created, so
        // a new builder needs an entry here.
        throw new InvalidOperationException();
    }
    return aOrder;
}


private SepaMessageType m_nMessageType;
private bool m_fIsMultOrderBuilder;

} // FinSepaOrderBuilder







/// <summary>
/// This class offers a builder for retrieval of outstanding SEPA postdated order bookings, i.e.
/// all orders that have been accepted by the bank but whose corresponding execution date is still
/// in the future. It also includes orders that have
/// successfully debited the client's account but whose execution date is still in the future, e.g.
/// general ledger postings in integrated accounts (SEPA Commercial Debit), postdated orders that
/// have been
/// entered for a later date - all posted into an outstanding order account or in any other way
/// earmarked.
/// </summary>
public class FinSepaOutstandingPostdatedBusinessSingDirDebBuilder : FinSepaOutstandingPostdatedOrderBuilder
{

// ______________________________________________________
public FinSepaOutstandingPostdatedBusinessSingDirDebBuilder(
    FinContact aContact)
        : base(aContact, SepaMessageType.PAIN008)
{
    FinOrderSegmentInfo[] a_aOrderSegmentInfos = new FinOrderSegmentInfo[] {
        new FinOrderSegmentInfo("HKBBS", "HIBBSS", 1, 300, true)
    };
    Init(a_aOrderSegmentInfos);
}

} // FinSepaOutstandingPostdatedBusinessSingDirDebBuilder







/// <summary>
/// This class represents an order retrieving pending postdated SEPA orders.
/// </summary>
public class FinSepaOutstandingPostdatedOrder : FinOrder
{

// ______________________________________________________
public FinSepaOutstandingPostdatedOrder(
    FinSegment aOrderSegment) : base(aOrderSegment, "FinSepaOutstandingPostdatedOrder")
{
}


public FinSepaRemitt[] Remitts
{
    get { return m_vaRemitts; }
}


/// <summary>
/// Each response segment holds one pending order: account, format, pain data and order ID.
/// </summary>
protected override void OnExecuteComplete()
{
    int nCount = ResponseSegments.Count;
    m_vaRemitts = new FinSepaRemitt[nCount];
    for (int ii=0; ii<nCount; ii++) {
        FinSegment aSegment = ResponseSegments[ii];
        FinSepaRemitt aSepaRemitt = new FinSepaRemitt();
        aSepaRemitt.OrderingCustAcct = aSegment.GetIntlAccount(2, 1);
        aSepaRemitt.SepaFormat = aSegment.GetStringElement(3, 1);
        aSepaRemitt.SepaBuffer = aSegment.GetBinaryElement(4, 1);
        aSepaRemitt.OrderID = aSegment.GetStringElement(5, 1);
        m_vaRemitts[ii] = aSepaRemitt;
    }
}


protected override bool InsertScrollRef(string sScrollRef)
{
    if (sScrollRef == null) {
        throw new ArgumentNullException();
    }
    // A scroll reference must have 1 to 35 characters.
    if (sScrollRef.Length == 0 || sScrollRef.Length > 35) {
        throw new ArgumentOutOfRangeException();
    }
    OrderSegment.SetStringElement(7, 1, sScrollRef);
    return true;
}


private FinSepaRemitt[] m_vaRemitts;

} // FinSepaOutstandingPostdatedOrder







/// <summary>
/// This class offers a builder for retrieval of outstanding SEPA postdated order bookings, i.e.
/// all orders that have been accepted by the bank but whose corresponding execution date is still
/// in the future. It also includes orders that have
/// successfully debited the client's account but whose execution date is still in the future, e.g.
/// general ledger postings in integrated accounts (SEPA Commercial Debit), postdated banking
/// customer orders that have been entered for a later date - all posted into an outstanding order
/// account or in any other way earmarked.
/// </summary>
public class FinSepaOutstandingPostdatedOrderBuilder : FinOrderBuilder
{

// ______________________________________________________
protected FinSepaOutstandingPostdatedOrderBuilder(
    FinContact    aContact,
    SepaMessageType nMessageType)
        : base(aContact, FinAcctTypeClass.Giro)
{
    switch (nMessageType) {
    case SepaMessageType.PAIN001:
    case SepaMessageType.PAIN008:
        m_nMessageType = nMessageType;
        break;
    default:
        throw new ArgumentException();
    }
}


public bool MaxEntriesAllowed
{
    get { return GetBoolParameter(1); }
}


public bool TimePeriodPossible
{
    get { return GetBoolParameter(2); }
}


/// <summary>
/// If vsSupportedSepaFormats is null, it falls back to the contact's formats filtered by message
/// type. That requires a SEPA account info builder. Null dates, zero entries and a null scroll
/// reference omit their fields.
/// </summary>
public FinSepaOutstandingPostdatedOrder Build(
    FinAcct        aOrderAcct,
    string[]       vsSupportedSepaFormats,
    SwiftDate      aStartDate,
    SwiftDate      aEndDate,
    int            nMaxNoEntries,
    string         sScrollRef)
{
    FinSegment aHKCWB = BuildOrderSegment();
    aHKCWB.SetIntlAccount(2, 1, aOrderAcct, SepaDomesticAcctAllowed);
    if (vsSupportedSepaFormats == null) {
        vsSupportedSepaFormats = FinSepaAcctInfoBuilder.FilterSepaFormats(
            Contact.SepaAcctInfoBuilder.SupportedSepaFormats, m_nMessageType);
    }
    for (int ii=0; ii<vsSupportedSepaFormats.Length; ii++) {
        aHKCWB.SetStringElement(3, 1+ii, vsSupportedSepaFormats[ii]);
    }

    if (!aStartDate.IsNull) {
        aHKCWB.SetDateElement(4, 1, aStartDate);
    }
    if (!aEndDate.IsNull) {
        aHKCWB.SetDateElement(5, 1, aEndDate);
    }
    if (nMaxNoEntries > 0) {
        aHKCWB.SetIntegerElement(6, 1, nMaxNoEntries);
    }
    if (sScrollRef != null) {
        aHKCWB.SetStringElement(7, 1, sScrollRef);
    }
    return new FinSepaOutstandingPostdatedOrder(aHKCWB);
}


private SepaMessageType m_nMessageType;

} // FinSepaOutstandingPostdatedOrderBuilder







/// <summary>
/// This class offers a builder for retrieval of outstanding SEPA postdated order bookings, i.e.
/// all orders that have been accepted by the bank but whose corresponding execution date is still
/// in the future. It also includes orders that have
/// successfully debited the client's account but whose execution date is still in the future, e.g.
/// general ledger postings in integrated accounts (SEPA Commercial Debit), postdated banking
/// customer orders that have been entered for a later date - all posted into an outstanding order
/// account or in any other way earmarked.
/// </summary>
public class FinSepaOutstandingPostdatedSingDirDebBuilder : FinSepaOutstandingPostdatedOrderBuilder
{

// ______________________________________________________
public FinSepaOutstandingPostdatedSingDirDebBuilder(
    FinContact aContact)
        : base(aContact, SepaMessageType.PAIN008)
{
    FinOrderSegmentInfo[] a_aOrderSegmentInfos = new FinOrderSegmentInfo[] {
        new FinOrderSegmentInfo("HKDBS", "HIDBSS", 1, 300, true)
    };
    Init(a_aOrderSegmentInfos);
}

} // FinSepaOutstandingPostdatedSingDirDebBuilder







/// <summary>
/// This class offers a builder for retrieval of outstanding SEPA postdated order bookings, i.e.
/// all orders that have
/// been accepted by the bank but whose corresponding execution date is still in the future.
/// It also includes orders that have
/// successfully debited the client's account but whose execution date is still in the future, e.g.
/// general ledger postings in integrated accounts (SEPA Commercial Debit), postdated banking
/// customer orders that have been entered for a later date - all posted into an outstanding order
/// account or in any other way earmarked.
/// </summary>
public class FinSepaOutstandingPostdatedSingRemittBuilder : FinSepaOutstandingPostdatedOrderBuilder
{

// ______________________________________________________
public FinSepaOutstandingPostdatedSingRemittBuilder(
    FinContact aContact)
        : base(aContact, SepaMessageType.PAIN001)
{
    FinOrderSegmentInfo[] a_aOrderSegmentInfos = new FinOrderSegmentInfo[] {
        new FinOrderSegmentInfo("HKCSB", "HICSBS", 1, 300, true)
    };
    Init(a_aOrderSegmentInfos);
}

} // FinSepaOutstandingPostdatedSingRemittBuilder


} // global namespace
