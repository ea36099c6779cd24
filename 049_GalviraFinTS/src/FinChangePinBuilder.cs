using System;

namespace Galvira.FinTS
{
  /// <summary>
  /// The FinChangePinBuilder is a FinOrderBuilder specialized for the building of the
  /// "HKPAE" Change PIN order and its "HIPAES" result segments.
  /// </summary>
  /// <remarks>
  /// <para>
  /// You use this builder to create a PIN changing order. It may only be used with a
  /// PIN/TAN contact. Note that not all banks may support this kind of order.
  /// </para>
  /// <para>These are the combinations which are granted by this class:
  /// <br/>- use order segment HKPAE with format HIPAES
  /// <br/>- use order segment DKPAE with format DIPAES
  /// </para>
  /// </remarks>
  public class FinChangePinBuilder : FinOrderBuilder
  {
    public FinOrder Build(string sNewPin)
    {
      if (sNewPin == null)
        throw new ArgumentNullException();
      // The limit of 99 characters matches the largest PIN length the BPD getters ever report.
      if (sNewPin.Length == 0 || sNewPin.Length > 99)
        throw new ArgumentException();

      FinSegment aHKPAE = BuildOrderSegment();
      aHKPAE.SetStringElement(2, 1, sNewPin);

      // Visualization class 63 is passed on to the order unchanged.
      return new FinOrder(aHKPAE, "FinOrder") { OrderVisualizationClass = 63 };
    }

    /// <summary>
    /// Constructs a change PIN builder for the given PIN/TAN contact.
    /// </summary>
    public FinChangePinBuilder(FinContact aContact)
      : base(aContact, FinAcctTypeClass.Giro)
    {
      if (!aContact.IsPinTan)
        throw new InvalidOperationException();

      FinOrderSegmentInfo[] vFinOrderSegmentInfo =
      {
        new FinOrderSegmentInfo("HKPAE", "HIPAES", 1, 300),
        new FinOrderSegmentInfo("DKPAE", "DIPAES", 1, 220)
      };
      Init(vFinOrderSegmentInfo);
    }
  }
}
