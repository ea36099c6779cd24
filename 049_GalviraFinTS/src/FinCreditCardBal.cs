/*
 * Credit card balance and credit card movement orders. Each builder fills the order segment it
 * gets from the base builder with the card number and, when the account has one, the sub-account
 * characteristic. The movement builder can also add a date range, an entry limit and a scroll
 * reference. Build wraps the segment in an order object. After the order runs, OnExecuteComplete
 * copies data element groups of the response into read-only properties, and the movement order
 * turns each group from the seventh on into a FinCreditCardMvmt.
 */
using System;
using System.Collections.Generic;
using Galvira.Swift;

namespace Galvira.FinTS {
 #region Class FinCreditCardBal
 /// <summary>
 /// Result of one balance query. All properties stay null or default until a response has been
 /// parsed.
 /// </summary>
 public class FinCreditCardBal : FinOrder {

  public FinCreditCardBal(FinSegment aOrderSegment)
    : base(aOrderSegment, @"FinCreditCardBal") {}

  private string m_sCreditCardNumber;
  /// <summary>Credit card number</summary>
  public string CreditCardNumber {
   get {
    return m_sCreditCardNumber;
   }
  }

  private string m_sCreditCardAcctNo;
  /// <summary>Credit card account number</summary>
  public string CreditCardAcctNo {
   get {
    return m_sCreditCardAcctNo;
   }
  }

  private SwiftBalance m_aBalance;
  public SwiftBalance Balance {
   get {
    return m_aBalance;
   }
  }

  private SwiftAmt m_tAvailableAmt;
  /// <summary>Available amount</summary>
  public SwiftAmt AvailableAmt {
   get {
    return m_tAvailableAmt;
   }
  }

  private SwiftAmt m_tPendingAmt;
  /// <summary>Claims amount</summary>
  public SwiftAmt PendingAmt {
   get {
    return m_tPendingAmt;
   }
  }

  private SwiftAmt m_tLimitAmt;
  /// <summary>Credit card limit</summary>
  public SwiftAmt LimitAmt {
   get {
    return m_tLimitAmt;
   }
  }

  private SwiftDate m_tNextSettlementDate;
  /// <summary>Next settlement date</summary>
  public SwiftDate NextSettlementDate {
   get {
    return m_tNextSettlementDate;
   }
  }

  /// <summary>
  /// Returns without changes when there is no response segment. Otherwise it reads element 1 of
  /// data element groups 2 to 8. Group 5 is read as a signed amount, while groups 6 and 7 are read
  /// as plain amounts.
  /// </summary>
  protected override void OnExecuteComplete() {
   FinSegment aResponseSegment = ResponseSegment;
   if (aResponseSegment == null) {
    return;
   }
   m_sCreditCardNumber      = aResponseSegment.GetStringElement(2, 1);
   m_sCreditCardAcctNo      = aResponseSegment.GetStringElement(3, 1);
   m_aBalance               = aResponseSegment.GetBalance(4, 1);
   m_tAvailableAmt          = aResponseSegment.GetSignedAmount(5, 1);
   m_tPendingAmt            = aResponseSegment.GetAmount(6, 1);
   m_tLimitAmt              = aResponseSegment.GetAmount(7, 1);
   m_tNextSettlementDate    = aResponseSegment.GetDateElement(8, 1);
  }
 }
 #endregion


 #region Class FinCreditCardBalBuilder
 public class FinCreditCardBalBuilder : FinOrderBuilder {

  public FinCreditCardBalBuilder(FinContact aContact)
    : base(aContact, FinAcctTypeClass.CreditCard) {

   // Only one segment version is registered, the order segment DKKKS with version 3 and response
   // DIKKSS.
   FinOrderSegmentInfo[] vOrderInfo = {
    new FinOrderSegmentInfo(@"DKKKS", @"DIKKSS", 3, 300),
   };
   this.Init(vOrderInfo);
  }

  public FinCreditCardBal Build(FinAcct aOrderAcct, string sCreditCardNumber) {
   if (aOrderAcct == null || sCreditCardNumber == null) {
    throw new ArgumentNullException();
   }
   // The card number must be digits only and at most 30 characters long. A 16-digit number passes,
   // while "1234-5678" throws ArgumentException.
   if (sCreditCardNumber.Length > 30 || !FinUtil.IsDigits(sCreditCardNumber)) {
    throw new ArgumentException();
   }

   FinSegment aSegment = base.BuildOrderSegment(aOrderAcct);
   // The card number goes into group 3. The sub-account characteristic goes into group 4 only when
   // the account has one.
   aSegment.SetStringElement(3, 1, sCreditCardNumber);
   if (aOrderAcct.SubAcctCharacteristic != null) {
    aSegment.SetStringElement(4, 1, aOrderAcct.SubAcctCharacteristic);
   }
   return new FinCreditCardBal(aSegment);
  }
 }
 #endregion


 #region Class FinCreditCardMvmt
 /// <summary>
 /// One card transaction, parsed from a single data element group of a movement response segment.
 /// Only code in this assembly can create it.
 /// </summary>
 public class FinCreditCardMvmt {

  private string m_sCreditCardNumber;
  public string CreditCardNumber {
   get {
    return m_sCreditCardNumber;
   }
  }

  private SwiftDate m_tReceiptDate;
  public SwiftDate ReceiptDate {
   get {
    return m_tReceiptDate;
   }
  }

  private SwiftDate m_tBookingDate;
  public SwiftDate BookingDate {
   get {
    return m_tBookingDate;
   }
  }

  private SwiftDate m_tValueDate;
  public SwiftDate ValueDate {
   get {
    return m_tValueDate;
   }
  }

  private SwiftAmt m_tOriginalAmount;
  public SwiftAmt OriginalAmount {
   get {
    return m_tOriginalAmount;
   }
  }

  private decimal m_dExchangeRate;
  public decimal ExchangeRate {
   get {
    return m_dExchangeRate;
   }
  }

  private SwiftAmt m_tBookedAmount;
  public SwiftAmt BookedAmount {
   get {
    return m_tBookedAmount;
   }
  }

  private List<string> m_vsTransactionText;
  public string[] TransactionText {
   get {
    // Returns a new array on each call, so changes to it do not affect the stored text lines.
    return m_vsTransactionText.ToArray();
   }
  }

  private string m_sCountryCode;
  public string CountryCode {
   get {
    return m_sCountryCode;
   }
  }

  private bool m_fSettled;
  public bool Settled {
   get {
    return m_fSettled;
   }
  }

  private string m_sBookingRef;
  public string BookingRef {
   get {
    return m_sBookingRef;
   }
  }

  private string m_sChargingCode;
  public string ChargingCode {
   get {
    return m_sChargingCode;
   }
  }

  private string m_sSettlementCode;
  public string SettlementCode {
   get {
    return m_sSettlementCode;
   }
  }

  private string m_sCashChargeInfo;
  public string CashChargeInfo {
   get {
    return m_sCashChargeInfo;
   }
  }

  private string m_sForeignChargeInfo;
  public string ForeignChargeInfo {
   get {
    return m_sForeignChargeInfo;
   }
  }

  /// <summary>
  /// Reads the elements of group nDEG by position: card number 1, dates 2 to 4, original amount 5,
  /// exchange rate 8 and booked amount 9. Elements 6, 7, 10 and 11 are not read.
  /// </summary>
  internal FinCreditCardMvmt(FinSegment aDIKKU, int nDEG) {
   m_vsTransactionText = new List<string>();
   m_sCreditCardNumber        = aDIKKU.GetStringElement(nDEG, 1);
   m_tReceiptDate             = aDIKKU.GetDateElement(nDEG, 2);
   m_tBookingDate             = aDIKKU.GetDateElement(nDEG, 3);
   m_tValueDate               = aDIKKU.GetDateElement(nDEG, 4);
   m_tOriginalAmount          = aDIKKU.GetSignedAmount(nDEG, 5);
   m_dExchangeRate            = aDIKKU.GetDecimalElement(nDEG, 8);
   m_tBookedAmount            = aDIKKU.GetSignedAmount(nDEG, 9);
   // Elements 12 through 19 give up to eight text lines. Missing ones are skipped, so an index in
   // TransactionText need not match the element position.
   for (int i = 12; i < 20; i++) {
    string sText = aDIKKU.GetStringElement(nDEG, i);
    if (sText != null) {
     m_vsTransactionText.Add(sText);
    }
   }
   m_sCountryCode             = aDIKKU.GetStringElement(nDEG, 20);
   m_fSettled                 = aDIKKU.GetBoolElement(nDEG, 21);
   m_sBookingRef              = aDIKKU.GetStringElement(nDEG, 22);
   m_sChargingCode            = aDIKKU.GetStringElement(nDEG, 23);
   m_sSettlementCode          = aDIKKU.GetStringElement(nDEG, 24);
   m_sCashChargeInfo          = aDIKKU.GetStringElement(nDEG, 25);
   m_sForeignChargeInfo       = aDIKKU.GetStringElement(nDEG, 26);
  }
 }
 #endregion


 #region Class FinCreditCardMvmts
 public class FinCreditCardMvmts : FinOrder {

  public FinCreditCardMvmts(FinSegment aOrderSegment)
    : base(aOrderSegment, @"FinCreditCardMvmts") {
   m_vCreditCardMvmts = new List<FinCreditCardMvmt>();
  }

  protected override void OnExecuteComplete() {
   // Every response segment overwrites the card, balance and date fields, so the values from the
   // last segment remain. Movements, by contrast, are added from all segments.
   foreach (FinSegment aResponseSegment in ResponseSegments) {
    m_sCreditCardNumber      = aResponseSegment.GetStringElement(2, 1);
    m_sCreditCardAcctNo      = aResponseSegment.GetStringElement(3, 1);
    m_aBalance               = aResponseSegment.GetBalance(4, 1);
    m_tLastSettlementDate    = aResponseSegment.GetDateElement(5, 1);
    m_tNextSettlementDate    = aResponseSegment.GetDateElement(6, 1);

    // Groups 7 through MaxDEG each become one movement. For example, a MaxDEG of 9 gives groups 7,
    // 8 and 9, so three movements. When MaxDEG is below 7, the segment adds none.
    int nThisDEGCount = aResponseSegment.MaxDEG;
    for (int i = 7; i <= nThisDEGCount; i++) {
     FinCreditCardMvmt aCreditCardMvmt = new FinCreditCardMvmt(aResponseSegment, i);
     m_vCreditCardMvmts.Add(aCreditCardMvmt);
    }
   }
  }

  /// <summary>
  /// Writes the scroll reference into group 8, the same slot Build uses. A null reference throws
  /// ArgumentNullException, and an empty one or one longer than 35 characters throws
  /// ArgumentOutOfRangeException.
  /// </summary>
  protected override bool InsertScrollRef(string sScrollRef) {
   if (sScrollRef == null) {
    throw new ArgumentNullException();
   }
   if (sScrollRef.Length == 0 || sScrollRef.Length > 35) {
    throw new ArgumentOutOfRangeException();
   }
   OrderSegment.SetStringElement(8, 1, sScrollRef);
   return true;
  }

  private string m_sCreditCardNumber;
  /// <summary>Credit card number</summary>
  public string CreditCardNumber {
   get {
    return m_sCreditCardNumber;
   }
  }

  private string m_sCreditCardAcctNo;
  public string CreditCardAcctNo {
   get {
    return m_sCreditCardAcctNo;
   }
  }

  private SwiftBalance m_aBalance;
  public SwiftBalance Balance {
   get {
    return m_aBalance;
   }
  }

  private SwiftDate m_tLastSettlementDate;
  public SwiftDate LastSettlementDate {
   get {
    return m_tLastSettlementDate;
   }
  }

  private SwiftDate m_tNextSettlementDate;
  public SwiftDate NextSettlementDate {
   get {
    return m_tNextSettlementDate;
   }
  }

  private List<FinCreditCardMvmt> m_vCreditCardMvmts;
  /// <summary>
  /// Returns a copy, so callers cannot change the collected list.
  /// </summary>
  public FinCreditCardMvmt[] CreditCardMvmts {
   get {
    return m_vCreditCardMvmts.ToArray();
   }
  }
 } // end of FinCreditCardMvmts class
 #endregion


 #region Class FinCreditCardMvmtsBuilder
 public class FinCreditCardMvmtsBuilder : FinOrderBuilder {

  public FinCreditCardMvmtsBuilder(FinContact aContact)
    : base(aContact, FinAcctTypeClass.CreditCard) {

   // Only one segment version is registered, the order segment DKKKU with version 2 and response
   // DIKKUS.
   FinOrderSegmentInfo[] vOrderInfo = {
    new FinOrderSegmentInfo(@"DKKKU", @"DIKKUS", 2, 300),
   };
   this.Init(vOrderInfo);
  }

  /// <summary>
  /// These three properties read the builder's parameters 1, 2 and 3. Build does not check its
  /// arguments against them.
  /// </summary>
  public int CreditCardMvmtDataCutoff {
   get {
    return this.GetIntegerParameter(1);
   }
  }

  public bool MaxEntriesAllowed {
   get {
    return this.GetBoolParameter(2);
   }
  }

  public bool SpecificPeriodAllowed {
   get {
    return this.GetBoolParameter(3);
   }
  }

  public FinCreditCardMvmts Build(
    FinAcct aOrderAcct,
    string sCreditCardNumber,
    SwiftDate aStartDate,
    SwiftDate aEndDate,
    int nMaxNoEntries,
    string sScrollRef
  ) {
   if (aOrderAcct == null || sCreditCardNumber == null) {
    throw new ArgumentNullException();
   }
   if (sCreditCardNumber.Length > 30 || !FinUtil.IsDigits(sCreditCardNumber)) {
    throw new ArgumentException();
   }

   FinSegment aSegment = base.BuildOrderSegment(aOrderAcct);
   aSegment.SetStringElement(3, 1, sCreditCardNumber);
   if (aOrderAcct.SubAcctCharacteristic != null) {
    aSegment.SetStringElement(4, 1, aOrderAcct.SubAcctCharacteristic);
   }
   // Each optional element is written only when given. A date is written only when it is not
   // IsNull, an entry limit only when it is above 0, and a scroll reference only when it is not
   // null.
   if (!aStartDate.IsNull) {
    aSegment.SetDateElement(5, 1, aStartDate);
   }
   if (!aEndDate.IsNull) {
    aSegment.SetDateElement(6, 1, aEndDate);
   }
   if (nMaxNoEntries > 0) {
    aSegment.SetIntegerElement(7, 1, nMaxNoEntries);
   }
   if (sScrollRef != null) {
    aSegment.SetStringElement(8, 1, sScrollRef);
   }
   return new FinCreditCardMvmts(aSegment);
  }
 }
 #endregion

} // end of Galvira.FinTS namespace
