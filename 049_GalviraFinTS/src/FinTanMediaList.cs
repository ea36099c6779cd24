/*
 * An order built around an HKTAB segment whose response is parsed when execution completes.
 * OnExecuteComplete scans every HITAB response segment, reads the use option from data element 2
 * and turns each later data element into a FinTanMedia through _GetTanMedia, whose field layout
 * depends on the segment version. The properties hold results only after that call; before it,
 * TanMedias is null and TanMediaUseOption is 0.
 */
using System;
using System.Collections.Generic;

using Galvira.Swift;

namespace Galvira.FinTS
{
  public class FinTanMediaList : FinOrder
  {
    private int m_nTanMediaUseOption;
    private FinTanMedia[] m_vTanMedias;

    //===================================================================================================
    // Constructors

    public FinTanMediaList(FinSegment aHKTAB)
      : base(aHKTAB, "FinTanMediaList")
    {
    }

    //===================================================================================================
    // Public Properties

    public int TanMediaUseOption
    {
      get { return m_nTanMediaUseOption; }
    }

    public FinTanMedia[] TanMedias
    {
      get { return m_vTanMedias; }
    }

    //===================================================================================================

    protected override void OnExecuteComplete()
    {
      List<FinTanMedia> vTanMedias = new List<FinTanMedia>();

      foreach (FinSegment aSeg in ResponseSegments)
      {
        if (aSeg.Type == "HITAB")
        {
          // With several HITAB segments the last one's option is kept, while media from all of
          // them are collected.
          m_nTanMediaUseOption = aSeg.GetIntegerElement(2, 1);          // Auswahlhilfe für TAN-Medium

          // iterate TAN medium identifiers
          for (int dGD = aSeg.MaxDEG - 2, i = 0; i < dGD; i++)
          {
            FinTanMedia aTanMed = _GetTanMedia(aSeg, 3 + i);		        // Segment DEG = 3 .. undefined
            vTanMedias.Add(aTanMed);
          }
        }
      }

      // Replaced on each completion, with an empty array when no HITAB segment arrived.
      m_vTanMedias = vTanMedias.ToArray();
    }

    //===================================================================================================
    
    private static FinTanMedia _GetTanMedia(FinSegment aHITAB, int nDEG)
    {
      FinTanMedia aMed = new FinTanMedia();

      // iGD walks the group elements, and every field read advances it, so later fields land at
      // the version's positions.
      int iGD = 1;

      // basetype
      aMed.TanMediaClass = aHITAB.GetStringElement(nDEG, iGD++);             // TAN-Medium-Art
      aMed.TanMediaStatus = (FinTanMediaStatus)aHITAB.GetIntegerElement(nDEG, iGD++);  // Status
      aMed.CardNumber = aHITAB.GetStringElement(nDEG, iGD++);                   // Kartennummer
      aMed.CardSequenceNumber = aHITAB.GetStringElement(nDEG, iGD++);           // Gkk-Partnernr.

      if (aHITAB.Version >= 2)
      {
        aMed.CardType = aHITAB.GetIntegerElement(nDEG, iGD++);                  // Kartenart

        FinAcct aAcct = new FinAcct();
        aAcct.AcctNo = aHITAB.GetStringElement(nDEG, iGD++);                    // Kontonummer
        aAcct.SubAcctCharacteristic = aHITAB.GetStringElement(nDEG, iGD++);     // Unterkontomerkmal
        aAcct.CountryCode = aHITAB.GetStringElement(nDEG, iGD++);               // Ländercode Kreditinstitutscode
        aAcct.BankCode = aHITAB.GetStringElement(nDEG, iGD++);                  // Kreditinstitutscode 

        // The account is attached only when it has an account number; otherwise OrderingCustAcct
        // stays null.
        if (aAcct.AcctNo != null)
          aMed.OrderingCustAcct = aAcct;

        aMed.ValidFrom = aHITAB.GetDateElement(nDEG, iGD++);                    // gültig von
        aMed.ValidTo = aHITAB.GetDateElement(nDEG, iGD++);                      // gültig bis
      }

      aMed.TanListNumber = aHITAB.GetStringElement(nDEG, iGD++);                // TAN-Liste

      if (aHITAB.Version >= 2)
      {
        aMed.TanMediaName = aHITAB.GetStringElement(nDEG, iGD++);               // Bezeichnung des TAN-Mediums

        if (aHITAB.Version >= 3)
        {
          aMed.MobilePhoneNumberMasked = aHITAB.GetStringElement(nDEG, iGD++);    // Mobiltelefonnummer, verdeckt
        }
        if (aHITAB.Version >= 4)
        {
          aMed.MobilePhoneNumber = aHITAB.GetStringElement(nDEG, iGD++);          // Mobiltelefonnummer
        }
        // The SMS charging account spans six group elements starting here, so iGD jumps by six
        // afterwards.
        aMed.SmsChargingAcct = aHITAB.GetIntlAccount(nDEG, iGD);                // SMS- Gebührenkonto
        iGD += 6;
      }

      aMed.AvailableTANCount = aHITAB.GetIntegerElement(nDEG, iGD++);           // Anzahl verfügbarer TANs
      aMed.LastUseDate = aHITAB.GetDateElement(nDEG, iGD++);                    // letzte Benutzung
      aMed.ActivationDate = aHITAB.GetDateElement(nDEG, iGD++);                 // Aktivierungsdatum

      return aMed;
    }
  }
}
