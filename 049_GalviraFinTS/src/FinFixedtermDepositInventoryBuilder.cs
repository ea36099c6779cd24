using System;

namespace Galvira.FinTS {
  public class FinFixedtermDepositInventoryBuilder : FinOrderBuilder
  {
    public FinFixedtermDepositInventoryBuilder( FinContact aContact )
      : base(aContact, FinAcctTypeClass.FixedtermDeposit)
    {
      // Parameters for all order types that can be build by this class
      FinOrderSegmentInfo[] avOrderInfo = new FinOrderSegmentInfo[]{
        new FinOrderSegmentInfo("HKFGB", "HIFGBS", 4, 300),
        new FinOrderSegmentInfo("HKFGB", "HIFGBS", 3, 220),
        new FinOrderSegmentInfo("HKFGB", "HIFGBS", 2, 210),
        new FinOrderSegmentInfo("HKFGB", "HIFGBS", 2, 201)
      };

      // The segment versions are listed newest first. Init receives them in that order.
      Init(avOrderInfo);
    }
    /// <summary>
    /// Null references and a non-positive maximum leave their elements unset, so the request omits
    /// them. The all-accounts flag is always written.
    /// </summary>
    public FinFixedtermDepositInventory Build( FinAcct aDepositAcct, string sContractRef, bool fAllAcct, int nMaxNoEntries, string sScrollRef )
    {
      FinSegment aOrderSeg = BuildOrderSegment(aDepositAcct);
      if (sContractRef != null)
	aOrderSeg.SetStringElement( 3, 1, sContractRef );  // Vertragsnummer
      aOrderSeg.SetBoolElement(   4, 1, fAllAcct );      // Alle Auftraege
      if (nMaxNoEntries > 0)
	aOrderSeg.SetIntegerElement(5, 1, nMaxNoEntries); // Max Eintrage
      if (sScrollRef != null)
	aOrderSeg.SetStringElement( 6, 1, sScrollRef );   // Aufsetzpunkt
      return new FinFixedtermDepositInventory(aOrderSeg);
    }
  }
}
