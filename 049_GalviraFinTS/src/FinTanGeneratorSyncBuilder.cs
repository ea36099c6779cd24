/*
 * Builds a single order that carries an ATC value, a TAN and optional card identifiers,
 * registering HKTSY version 1 with HITSYS as its parameter segment. The two properties read
 * parameter elements 1 and 2, so callers can check them before deciding which card values to pass
 * to Build.
 */
using System;

namespace Galvira.FinTS
{
  public class FinTanGeneratorSyncBuilder : FinOrderBuilder
  {
    //===================================================================================================
    // Constructors

    public FinTanGeneratorSyncBuilder(FinContact aContact)
      : base(aContact, FinAcctTypeClass.Giro)
    {
      FinOrderSegmentInfo[] vOrderSegmentInfos = new FinOrderSegmentInfo[] 
      { 
        new FinOrderSegmentInfo("HKTSY", "HITSYS", 
          1, 300),
      };
      Init(vOrderSegmentInfos);

    }

    public bool CardNumberReqd
    {
      get { return GetBoolParameter(1); }
    }

    public bool CardSequenceNumberReqd
    {
      get { return GetBoolParameter(2); }
    }

    //===================================================================================================

    public FinOrder Build(int nATC, string sTAN, string sCardNumber, string sCardSequenceNumber)
    {
      // The TAN is required, and null or empty throws. Null card values only leave their slot
      // empty; every slot index is still advanced, so the order of the elements stays fixed.
      if (sTAN == null)
        throw new ArgumentNullException();
      if (sTAN == "")
        throw new ArgumentException();

      FinSegment aHKTLF = BuildOrderSegment();
      int nHKTLF = 2;

      aHKTLF.SetIntegerElement(nHKTLF, 1, nATC);       // 1) ATC
      nHKTLF++;

      aHKTLF.SetStringElement(nHKTLF, 1, sTAN);        // 2) TAN
      nHKTLF++;

      if (sCardNumber != null)
        aHKTLF.SetStringElement(nHKTLF, 1, sCardNumber);     // 3) Gkk-Partnr.
      nHKTLF++;

      if (sCardSequenceNumber != null)
        aHKTLF.SetStringElement(nHKTLF, 1, sCardSequenceNumber); // 4) Gkk-Seq.
      nHKTLF++;

      return new FinOrder(aHKTLF, "FinOrder");
    }
    
  }
}
