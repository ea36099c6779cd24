/*
 * Reads the bank's TAN process parameters from HITANS parameter segments and builds HKTAN segments
 * wrapped in FinTan objects. The constructor registers HITANS versions 5 down to 1 through Init.
 * It then walks each parameter segment it finds in strides of group elements, with the stride
 * depending on the segment version, and turns each stride into a FinTanProcessParameters entry.
 * Callers look an entry up by security function, technical identification or 1-based index and
 * pass it to Build. Build fills the HKTAN data elements in a fixed order and, for TAN process 1
 * with hashing enabled, calls ComputeOrderHash on the associated order segment.
 */
using System;
using System.Collections.Generic;

using Galvira.Swift;
using Galvira.Sepa;

namespace Galvira.FinTS
{
  public class FinTanBuilder : FinOrderBuilder
  {
    /// <summary>
    /// Filled only by the constructor. Infos are scanned from version 5 down to 1 and an
    /// identification already present is skipped, so the first occurrence found is kept.
    /// </summary>
    private List<FinTanProcessParameters> m_vTanProcessParameters;

    //===================================================================================================
    // Constructors

    internal FinTanBuilder(FinContact aContact)
      : base(aContact, FinAcctTypeClass.Giro)
    {
      m_vTanProcessParameters = new List<FinTanProcessParameters>();
      
      // Listed newest first; the same array also drives the parameter scan below, so newer
      // versions are scanned first.
      FinOrderSegmentInfo[] vOrderSegmentInfos = new FinOrderSegmentInfo[] 
      { 
				new FinOrderSegmentInfo("HKTAN", "HITANS", 5, 300),
				new FinOrderSegmentInfo("HKTAN", "HITANS", 4, 300),
        new FinOrderSegmentInfo("HKTAN", "HITANS", 3, 300),
        new FinOrderSegmentInfo("HKTAN", "HITANS", 2, 300),
        new FinOrderSegmentInfo("HKTAN", "HITANS", 1, 300) 
      };
      Init(vOrderSegmentInfos);

      //find all the TAN process parameters
      foreach (FinOrderSegmentInfo aInfo in vOrderSegmentInfos)
      {
        // On null this version contributes no entries and is skipped.
        FinSegment aInfoSeg = FindParameterSegment(aInfo);
        if (aInfoSeg != null)
        {
          int nDEG = aInfo.ParameterDEG;

          int iGD = 0;
          int dGD = 0;
          // iGD is the group element where the first TAN process starts, and dGD is how many group
          // elements each process occupies in this version. For example, version 3 starts at 4
          // with a step of 18, so processes are read at 4, 22, 40 and so on while the start stays
          // within MaxGD.
          switch (aInfoSeg.Version)
          {
            case 1: iGD = 5; dGD = 11; break;
            case 2: iGD = 4; dGD = 15; break;
            case 3: iGD = 4; dGD = 18; break;
            case 4: 
            case 5: iGD = 4; dGD = 22; break;
          }

          // MaxGD of the parameter data element bounds the scan; _GetTanProcessParameters applies
          // the same bound and returns null past it.
          while (iGD <= aInfoSeg.MaxGD(nDEG))
          {
            FinTanProcessParameters aTanProcParams = _GetTanProcessParameters(aInfoSeg, nDEG, iGD);
            // Duplicates are detected by technical identification with a case-sensitive
            // comparison.
            if (aTanProcParams != null &&
              FindTanProcessParameters(aTanProcParams.TechnicalIdentification, false) == null)
            {
              m_vTanProcessParameters.Add(aTanProcParams);
            }
            iGD += dGD;
          }
        }
      }
    }

    //===================================================================================================
    // Public Properties

    public bool SingleStepTanAllowed
    {
      // GetBoolParameter and GetIntegerParameter read elements of the bank parameter segment
      // selected by the base class.
      get { return GetBoolParameter(1); }
    }

    public bool MultipleTanOrdersAllowed
    {
      get { return GetBoolParameter(2); }
    }

    public FinHash OrderHashMode
    {
      // The raw code maps through _GetOrderHashMode: 0 gives None, 2 gives Sha1, and 1 or any
      // other value gives RipeMD160.
      get { return _GetOrderHashMode(GetIntegerParameter(3)); }
    }

    public int BankSignatureProfile //Nur im Segment HITANS Version 1 enthalten 
    {                               // (in späteren Versionen kommt dies für jedes einzelne TAN-Verfahren in HITANS)
      // Any later segment version yields 0 without reading element 4.
      get { return (this.SegmentVersion == 1) ? GetIntegerParameter(4) : 0; }
    }

    //===================================================================================================
    // Public Methods

    public FinTanProcessParameters FindTanProcessParameters(int nSecurityFunction)
    {
      // Only 0 to 999 are accepted; the first stored entry with that security function is
      // returned, or null if none matches.
      if (nSecurityFunction < 0 || nSecurityFunction >= 1000)
        throw new ArgumentOutOfRangeException();

      foreach (FinTanProcessParameters aTanProcElements in m_vTanProcessParameters)
      {
        if (aTanProcElements.SecurityFunction == nSecurityFunction)
          return aTanProcElements;
      }
      return null;
    }

    /// <summary>
    /// Null throws ArgumentNullException and an empty string throws ArgumentException; the
    /// constructor calls this with fIgnoreCase false to find duplicates.
    /// </summary>
    public FinTanProcessParameters FindTanProcessParameters(string sTechnicalIdentification, bool fIgnoreCase)
    {
      if (sTechnicalIdentification == null)
        throw new ArgumentNullException();
      if (sTechnicalIdentification.Length == 0)
        throw new ArgumentException();

      foreach (FinTanProcessParameters aTanProcElements in m_vTanProcessParameters)
      {
        if (String.Compare(aTanProcElements.TechnicalIdentification, sTechnicalIdentification, fIgnoreCase) == 0)
          return aTanProcElements;
      }
      return null;
    }

    /// <summary>
    /// The index is 1-based. Zero or below throws, but an index past the count returns null; with 3
    /// entries, 3 returns the last one and 4 returns null.
    /// </summary>
    public FinTanProcessParameters GetTanProcessParameters(int i)
    {
      if (i < 1)
        throw new ArgumentOutOfRangeException();
      else if (--i >= m_vTanProcessParameters.Count)
        return null;

      return (FinTanProcessParameters)m_vTanProcessParameters[i];
    }

    //===================================================================================================

    public FinTan Build(FinTanProcessParameters aTanProc, FinOrder aAssocOrder, int nTanProcess, FinTanInfo aTanInfo, bool fMoreTansFollow)
    {
      // Only TAN processes 0 to 4 are accepted. Below, nDEG is advanced for every slot even when
      // it is left empty, so each later element keeps its fixed position.
      if (nTanProcess < 0 || nTanProcess > 4)
        throw new ArgumentException();
      if (aTanProc == null || aTanInfo == null)
        throw new ArgumentNullException();

      // The HKTAN version comes from the chosen process parameters, and every version check below
      // works on that version.
      FinSegment aHktan = new FinSegment("HKTAN", aTanProc.SegmentVersion);

      int nDEG = 2;   //skip Segment ID and reference to segment
      aHktan.SetIntegerElement(nDEG, 1, nTanProcess);
      nDEG++;

      // From version 5 on, two extra slots hold the order type and the ordering account.
      // aAssocOrder is then required for every process, but both slots are filled only for process
      // 1, and the account only when the parameters require it.
      if (aHktan.Version >= 5)
      {
        if (aAssocOrder == null)
          throw new ArgumentNullException();

        if (nTanProcess == 1)
          aHktan.SetStringElement(nDEG, 1, aAssocOrder.OrderType);
        nDEG++;

        if (nTanProcess == 1 && aTanProc.OrderingAcctReqd)
          aHktan.SetIntlAccount(nDEG, 1, aAssocOrder.OrderAcct, SepaDomesticAcctAllowed);
        nDEG++;
      }

      // A hash already on aTanInfo is reused. Otherwise one is computed from the associated order
      // segment and stored back on aTanInfo, so the caller's object is changed.
      if (nTanProcess == 1 && aTanProc.OrderHashMode != FinHash.None)
      {
        //set the order segment hash only if the process hashing support is non-null
        //388-2.2.3-01
        if (aTanInfo.OrderSegmentHash == null && aAssocOrder != null)
          aTanInfo.OrderSegmentHash = ComputeOrderHash(aTanProc, aAssocOrder.OrderSegment);

        // The hash can still be null when no order was given or ComputeOrderHash returned null;
        // the slot then stays empty.
        if (aTanInfo.OrderSegmentHash != null)
          aHktan.SetBinaryElement(nDEG, 1, aTanInfo.OrderSegmentHash);
      }
      nDEG++;

      //388-2.2.3-02
      if (nTanProcess == 2 || nTanProcess == 3)
        aHktan.SetStringElement(nDEG, 1, aTanInfo.OrderRef);
      nDEG++;

      //388-2.2.3-03
      if (aTanProc.TanListNoReqd && aTanInfo.TanListNumber != null)
        aHktan.SetStringElement(nDEG, 1, aTanInfo.TanListNumber);
      nDEG++;

      //388-2.2.3-04
      if (nTanProcess == 1 || nTanProcess == 2)
        aHktan.SetBoolElement(nDEG, 1, fMoreTansFollow);
      nDEG++;

      // Version 1 has the extra-info slot here, filled only for process 1; later versions leave
      // this position empty instead.
      if (aHktan.Version == 1)
      {
        //388-2.2.3-05
        if (nTanProcess == 1 && aTanInfo.TanExtraInfo != null)
          aHktan.SetStringElement(nDEG, 1, aTanInfo.TanExtraInfo);
        nDEG++; 
      }
      if (aHktan.Version > 1)
      {
        // Skips the position that version 1 uses for extra info.
        nDEG++;

        //388-2.2.3-06
        if (aHktan.Version >= 4)
        {
          // When required, the SMS charging account is sent for every process except 2, and only
          // if aTanInfo holds one.
          if (nTanProcess != 2 && aTanProc.SmsChargingAcctReqd)
          {
            if (aTanInfo.SmsChargingAcct != null)
              aHktan.SetIntlAccount(nDEG, 1, aTanInfo.SmsChargingAcct, SepaDomesticAcctAllowed);
          }
          nDEG++;
        }        

        // Process 1 with challenge class required fills two slots: the class (visualization class
        // from version 5, challenge class before) and the challenge parameter group. Otherwise
        // both slots are skipped, so the media name still lands at the same position.
        if (nTanProcess == 1 && aTanProc.ChallengeClassReqd)
        {
          //388-2.2.3-07
          if (aHktan.Version >= 5)
            aHktan.SetIntegerElement(nDEG, 1, aAssocOrder.OrderVisualizationClass);
          else
            aHktan.SetIntegerElement(nDEG, 1, aAssocOrder.OrderChallengeClass);
          nDEG++;

          // Fills group elements inside this single data element, starting at group element 1.
          _SetChallengeParameters(aHktan, nDEG, aTanProc, aAssocOrder);
          nDEG++;
        }
        else
        {
          nDEG += 2;
        }

        // From version 3 the TAN media name is sent whenever aTanInfo has one, for any process.
        if (aHktan.Version >= 3)
        {
          //388-2.2.3-08
          if (aTanInfo.TanMediaName != null)
            aHktan.SetStringElement(nDEG, 1, aTanInfo.TanMediaName);
          nDEG++; 
        }
      }

      return new FinTan(aAssocOrder, nTanProcess, aHktan, aTanProc);
    }

    //===================================================================================================

    public byte[] ComputeOrderHash(FinTanProcessParameters aTanProc, FinSegment aSegment)
    {
      if (aTanProc == null || aSegment == null)
        throw new ArgumentNullException();

      // The algorithm follows the process's hash mode; when the factory returns null, nothing is
      // hashed and null is returned.
      IFinHashAlgorithm hash = FinHashAlgorithmFactory.CreateHashAlgorithm(aTanProc.OrderHashMode);
      if (hash != null)
      {
        // The passed segment is changed in place: an unnumbered segment gets number 3 before its
        // bytes are generated.
        if (aSegment.SegNo == 0)
          aSegment.SegNo = 3;
        FinSegmentBuffer aBytes = aSegment.GenerateBytes();

        // Initialise, Hash and Finalise are called in this order on the same instance for a single
        // segment.
        hash.Initialise();
        hash.Hash(aBytes);
        return hash.Finalise();
      }
      return null;
    }
    
    //===================================================================================================
    // Private Methods

    private static void _SetChallengeParameters(FinSegment aHKTAN, int nDEG, FinTanProcessParameters aTanProc, FinOrder aAssocOrder)
    {
      // n is the group element index inside data element nDEG.
      int n = 1;
      // Version 5 writes only the order's visualization parameters, one per group element; a null
      // entry leaves its slot empty but still advances n. Versions 3 and 4 start with the order
      // type, then every version below 5 adds the challenge parameter and, if required, the
      // amount.
      if (aHKTAN.Version == 5)
      {
        foreach (FinDataElement de in aAssocOrder.GetOrderVisualizationParameters())
        {
          if (de != null)
          {
            aHKTAN.SetDataElement(nDEG, n, de);
          }
          n++;
        }
        return;
      }
      else if (aHKTAN.Version == 3 || aHKTAN.Version == 4)
      {
        aHKTAN.SetStringElement(nDEG, n, aAssocOrder.OrderType);
        n++;
      }

      //388-2.2.3-09
      string s = aAssocOrder.OrderChallengeParameter;
      if (s != null)
      {
        aHKTAN.SetStringElement(nDEG, n, s);
        n++;
      }

      //388-2.2.3-10
      if (aTanProc.ChallengeAmountReqd)
      {
        // A null amount is left out rather than written.
        if (!aAssocOrder.OrderAmount.IsNull)
          aHKTAN.SetAmount(nDEG, n, aAssocOrder.OrderAmount);
      }
    }

    /// <summary>
    /// Reads one TAN process from data element nDEG, starting at group element nBaseGD and
    /// advancing it field by field in the layout of the segment version; returns null when the
    /// start lies past MaxGD.
    /// </summary>
    private static FinTanProcessParameters _GetTanProcessParameters(FinSegment aHITANS, int nDEG, int nBaseGD)
    {
      if (nBaseGD > aHITANS.MaxGD(nDEG))
        return null;
  
      int nSegVers = aHITANS.Version;
      FinTanProcessParameters aProcParams = new FinTanProcessParameters();

      aProcParams.SegmentVersion = nSegVers;

      // These two come from data element 5, so every process read from the same segment gets the
      // same values.
      aProcParams.MultipleTanOrdersAllowed = aHITANS.GetBoolElement(5, 2);
      aProcParams.OrderHashMode = _GetOrderHashMode(aHITANS.GetIntegerElement(5, 3));

      aProcParams.SecurityFunction = aHITANS.GetIntegerElement(nDEG, nBaseGD++);      // TAN Prozessauswahl
      aProcParams.TanProcess = aHITANS.GetIntegerElement(nDEG, nBaseGD++);            // TAN Prozess
      aProcParams.TechnicalIdentification = aHITANS.GetStringElement(nDEG, nBaseGD++);// Technische Identifikation TAN-Verfahren

      // From version 4 the ZKA procedure name and version follow the technical identification,
      // shifting every later field by two positions.
      if (nSegVers >= 4)
      {
        aProcParams.ZkaTanProc = aHITANS.GetStringElement(nDEG, nBaseGD++);
        aProcParams.ZkaTanProcVersion = aHITANS.GetStringElement(nDEG, nBaseGD++);
      }

      aProcParams.Name = aHITANS.GetStringElement(nDEG, nBaseGD++);                   // Anzeigetext
      aProcParams.MaxTanLength = aHITANS.GetIntegerElement(nDEG, nBaseGD++);          // maximale Länge des HHD Uc
      aProcParams.TanFormat = aHITANS.GetIntegerElement(nDEG, nBaseGD++);             // Rückgabewert im TAN-Feld
      aProcParams.ChallengeLabel = aHITANS.GetStringElement(nDEG, nBaseGD++);         // Rückgabewert im Challenge
      aProcParams.MaxChallengeLength = aHITANS.GetIntegerElement(nDEG, nBaseGD++);    // maximale Länge HHD Um
      aProcParams.ActiveTanListCount = aHITANS.GetIntegerElement(nDEG, nBaseGD++);    // Anzahl aktive TAN-Listen erlaubt
      aProcParams.MultiTanAllowed = aHITANS.GetBoolElement(nDEG, nBaseGD++);          // TAN im Mehrfachauftrag erlaubt?
      if (nSegVers == 1)
      {
        // In version 1 this is the last field, so the index is not advanced.
        aProcParams.PostponedTanAllowed = aHITANS.GetBoolElement(nDEG, nBaseGD);      // Challenge kann erst später gesendet werden (Ja/Nein)
      }
      else
      {
        aProcParams.PostponedTanAllowed = aHITANS.GetBoolElement(nDEG, nBaseGD++);    // Challenge kann erst später gesendet werden (Ja/Nein)
        aProcParams.TanListNoReqd = aHITANS.GetBoolElement(nDEG, nBaseGD++);          // TAN-Listennummer benötigt (Ja/Nein)
        aProcParams.CancelOrderAllowed = aHITANS.GetBoolElement(nDEG, nBaseGD++);     // Auftragsstorno mit dieser TAN erlaubt (Ja/Nein)

        if (nSegVers == 4)
        {
          aProcParams.SmsChargingAcctReqd = aHITANS.GetBoolElement(nDEG, nBaseGD++);  // SMS-Gebührenkonto benötigt? (Ja/Nein)
        }
        else if (nSegVers >= 5)
        {
          aProcParams.SmsChargingAcctReqd = aHITANS.GetBoolElement(nDEG, nBaseGD++);  // SMS-Gebührenkonto benötigt? (Ja/Nein)
        }

        // From version 5 this flag sits before ChallengeClassReqd.
        if (nSegVers >= 5)
          aProcParams.OrderingAcctReqd = aHITANS.GetBoolElement(nDEG, nBaseGD++);

        aProcParams.ChallengeClassReqd = aHITANS.GetBoolElement(nDEG, nBaseGD++);    // Challenge-Klasse und Challenge-Parameter mit zu Bestätigenden Aufträgen benötigt (Ja / Nein)
        // Version 5 has no amount flag, so ChallengeAmountReqd keeps its default false.
        if (nSegVers < 5)
          aProcParams.ChallengeAmountReqd = aHITANS.GetBoolElement(nDEG, nBaseGD++);   // Betrag im Challenge benötigt (Ja / Nein)
        if (nSegVers >= 4)
        {
          aProcParams.ChallengeStructd = aHITANS.GetBoolElement(nDEG, nBaseGD++);    // Strukturierung des Challenge erforderlich
        }

        if (nSegVers >= 3)
        {
          aProcParams.TanMediaInitMode = aHITANS.GetStringElement(nDEG, nBaseGD++);      // Initialisierungs-Modus
          aProcParams.TanMediaNameReqd = aHITANS.GetBoolElement(nDEG, nBaseGD++);        // Bezeichnung des TAN-Mediums benötigt (Ja/Nein)
          aProcParams.ActiveTanMediaCount = aHITANS.GetIntegerElement(nDEG, nBaseGD++);  // Anzahl unterstützter aktiver TAN-Medien
        }
      }
      return aProcParams;
    }

    private static FinHash _GetOrderHashMode(int n)
    {
      // Any unknown code falls back to RipeMD160, the same result as code 1.
      switch (n)
      {
        case 0: return FinHash.None;
        case 1: return FinHash.RipeMD160;
        case 2: return FinHash.Sha1;
        default: return FinHash.RipeMD160;
      }
    }
  }
}
