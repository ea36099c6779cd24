/*
 * Builds a customer message order (HKKDM) from an account, a plain-text message and an optional
 * subject and recipient. It returns a generic FinOrder, and the element layout it writes depends
 * on the segment version in use.
 */
using System;

namespace Galvira.FinTS {
 #region Class FinCustMsgBuilder
 public class FinCustMsgBuilder : FinOrderBuilder {

  public FinCustMsgBuilder(FinContact aContact)
    : base(aContact, FinAcctTypeClass.Giro) {

   FinOrderSegmentInfo[] vOrderInfo = {
    new FinOrderSegmentInfo(@"HKKDM", @"HIKDMS", 5, 300),
    new FinOrderSegmentInfo(@"HKKDM", @"HIKDMS", 4, 220),
    new FinOrderSegmentInfo(@"HKKDM", @"HIKDMS", 3, 210),
    new FinOrderSegmentInfo(@"HKKDM", @"HIKDMS", 2, 201),
   };
   base.Init(vOrderInfo); 
  }

  public int MaxLen {
   get {
    return this.GetIntegerParameter(1);
   }
  }

  public FinOrder Build(
    FinAcct aOrderingCustAcct,
    string sPlainTextMsg,
    string sSubject,
    string sRecipient
  ) {
   if (sPlainTextMsg == null) {
    throw new ArgumentNullException();
   }
   // The message must be 1 to 2048 characters long. The subject and recipient may be null or up to
   // 35 characters.
   if (sPlainTextMsg == "" || sPlainTextMsg.Length > 2048) {
    throw new ArgumentException();
   }
   if (sSubject != null && sSubject.Length > 35) {
    throw new ArgumentException();
   }
   if (sRecipient != null && sRecipient.Length > 35) {
    throw new ArgumentException();
   }

   FinSegment aSegment = base.BuildOrderSegment(aOrderingCustAcct);
   // Below version 4 the currency takes group 3 and shifts the rest up by one. Version 3 puts the
   // text in group 4, subject in 5 and recipient in 6. Version 5 puts the text in 3, subject in 4
   // and recipient in 5. Version 2 has no recipient slot.
   int nDEG = 3;
   if (aSegment.Version < 4) {
    aSegment.SetStringElement(nDEG++, 1, aOrderingCustAcct.Currency);
   }
   aSegment.SetStringElement(nDEG++, 1, sPlainTextMsg);
   if (sSubject != null) {
    aSegment.SetStringElement(nDEG, 1, sSubject);
   }
   // Advances even when there is no subject, so the recipient still lands in its own group.
   nDEG++;
   if (aSegment.Version >= 3) {
    if (sRecipient != null) {
     aSegment.SetStringElement(nDEG, 1, sRecipient);
    }
    nDEG++;
   }
   FinOrder aOrder = new FinOrder(aSegment, @"FinOrder");
   aOrder.OrderVisualizationClass = 63;
   return aOrder;
  }
 }
 #endregion

} // end of Galvira.FinTS namespace
