/*
 * Plain data holder for one TAN medium parsed from an HITAB response. ToString shows the medium
 * name, falling back to the TAN list number, then the card number, then the default type name.
 */
using Galvira.Swift;

namespace Galvira.FinTS
{
  public class FinTanMedia
  {
    public string TanMediaClass;
    public FinTanMediaStatus TanMediaStatus;
    public string CardNumber;
    public string CardSequenceNumber;
    public int CardType;
    /// <summary>
    /// Set only when the response carries an account number.
    /// </summary>
    public FinAcct OrderingCustAcct;

    public SwiftDate ValidFrom;
    public SwiftDate ValidTo;

    public string TanListNumber;
    public string TanMediaName;

    public string MobilePhoneNumberMasked;
    public string MobilePhoneNumber;
    public FinAcct SmsChargingAcct;

    public int AvailableTANCount;
    public SwiftDate LastUseDate;
    public SwiftDate ActivationDate;

    public override string ToString()
    {
      if (TanMediaName != null)
        return TanMediaName;
      if (TanListNumber != null)
        return TanListNumber;
      if (CardNumber != null)
        return CardNumber;

      return base.ToString();
    }
  }
}
