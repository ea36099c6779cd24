/*
 * Builds the order that enables a TAN list, registering HKTLF versions 2 and 1 and a DKTLF variant
 * with DITLFS parameters. The DKTLF version is 2 when the contact's security function lies in 900
 * to 997, and 1 otherwise. The two properties report whether the bank wants the list number and
 * the list TAN: parameter element 1 is read as a flag for DITLFS and as a code otherwise.
 */
using System;

namespace Galvira.FinTS
{
  public class FinTanListEnableBuilder : FinOrderBuilder
  {
    //===================================================================================================
    // Public Properties

    public bool TanListNoReqd
    {
      get
      {
        // Both properties need the bank parameter segment and throw InvalidOperationException
        // without one.
        if (BankParamSegment == null)
          throw new InvalidOperationException();

        // For a non-DITLFS segment, code 2 requires the number only, 1 the TAN only, and 3 both;
        // for example, code 3 makes both properties true.
        if (BankParamSegment.Type == "DITLFS")
          return GetBoolParameter(1);
        else {
          int n = GetIntegerParameter(1);
          return (n == 2 || n == 3);
        }
      }
    }

    public bool TanListTanReqd
    {
      get
      {
        if (BankParamSegment == null)
          throw new InvalidOperationException();

        // A DITLFS segment always requires the TAN.
        if (BankParamSegment.Type == "DITLFS")
          return true;
        else {
          int n = GetIntegerParameter(1);
          return (n == 1 || n == 3);
        }
      }
    }

    //===================================================================================================

    public FinOrder Build(string sTanListNo, string sTanListTan)
    {
      FinSegment aHKTLF = BuildOrderSegment();

      // Null arguments leave data elements 2 and 3 empty.
      if (sTanListTan != null)
        aHKTLF.SetStringElement(2, 1, sTanListTan);
      if (sTanListNo != null)
        aHKTLF.SetStringElement(3, 1, sTanListNo);

      // FinTanBuilder.Build sends OrderVisualizationClass in version 5 HKTAN segments, so this
      // value reaches the TAN request.
      return new FinOrder(aHKTLF, "FinOrder") { OrderVisualizationClass = 64 };
    }

    //===================================================================================================
    // Constructors

    public FinTanListEnableBuilder(FinContact aContact)
      : base(aContact, FinAcctTypeClass.Giro)
    {
      FinOrderSegmentInfo[] vOrderSegmentInfos;
      int n = aContact.SecurityFunction;
      if (n >= 900 && n <= 997)
      {
        vOrderSegmentInfos = new FinOrderSegmentInfo[] 
        {
          new FinOrderSegmentInfo("HKTLF", "HITLFS", 2, 300),
          new FinOrderSegmentInfo("HKTLF", "HITLFS", 1, 300) ,
          new FinOrderSegmentInfo("DKTLF",  "DITLFS", 2, 220) 
        };
      }
      else
      {
        vOrderSegmentInfos = new FinOrderSegmentInfo[] 
        {
        new FinOrderSegmentInfo("HKTLF", "HITLFS", 2, 300),
        new FinOrderSegmentInfo("HKTLF", "HITLFS", 1, 300),
        new FinOrderSegmentInfo("DKTLF",  "DITLFS", 1, 220) 
        };
      }
      Init(vOrderSegmentInfos);
    }
    
  }
}
