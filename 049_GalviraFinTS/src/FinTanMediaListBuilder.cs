/*
 * Builds the HKTAB order that requests the customer's TAN media, registering versions 4 down to 1
 * with HITABS as the parameter segment. Build translates the requested media type into the code
 * for the chosen version and returns a FinTanMediaList, which parses the answer itself.
 */
using System;

namespace Galvira.FinTS
{
  public class FinTanMediaListBuilder : FinOrderBuilder
  {
    //===================================================================================================
    // Constructors

    public FinTanMediaListBuilder(FinContact aContact)
      : base(aContact, FinAcctTypeClass.Giro)
    {
      FinOrderSegmentInfo[] vOrderSegmentInfos = new FinOrderSegmentInfo[] 
			{ 
				new FinOrderSegmentInfo("HKTAB", "HITABS", 4, 300),
				new FinOrderSegmentInfo("HKTAB", "HITABS", 3, 300),
        new FinOrderSegmentInfo("HKTAB", "HITABS", 2, 300),
				new FinOrderSegmentInfo("HKTAB", "HITABS", 1, 300)
			};
      Init(vOrderSegmentInfos);
    }

    //===================================================================================================

    public FinTanMediaList Build(FinTanMediaType nTanMediaType, string sTanMediaClass)
    {
      FinSegment aHKTAB = BuildOrderSegment();
      
      int nSegV = aHKTAB.Version;
      // Up to version 2, Active maps to 2 and Available to 3; from version 3 they map to 1 and 2.
      // Any other type leaves 0.
      int nTanMedOpt = 0;

      if (nSegV <= 2)
      {
        switch (nTanMediaType)
        {
          case FinTanMediaType.Active:
            nTanMedOpt = 2;
            break;
          case FinTanMediaType.Available:
            nTanMedOpt = 3;
            break;
        }
      }
      else
      {
        switch (nTanMediaType)
        {
          case FinTanMediaType.Active:
            nTanMedOpt = 1;
            break;
          case FinTanMediaType.Available:
            nTanMedOpt = 2;
            break;
        }
      }

      aHKTAB.SetIntegerElement(2, 1, nTanMedOpt);      // Auswahlhilfe für TAN-Medium

      // Only version 4 sends the media class, defaulting to "A" when none is given.
      if (nSegV >= 4)
        aHKTAB.SetStringElement(3, 1, (sTanMediaClass == null) ? "A" : sTanMediaClass);

      return new FinTanMediaList(aHKTAB);
    }

  }
}
