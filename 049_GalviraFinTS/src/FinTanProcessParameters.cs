using System;

namespace Galvira.FinTS
{
  /// <summary>
  /// One TAN process as the bank describes it in HITANS. Fields the segment version does not carry
  /// keep their defaults.
  /// </summary>
  public class FinTanProcessParameters
  {
    public int SegmentVersion;
    public int SecurityFunction;             // TAN Prozessauswahl
    public int TanProcess;                   // TAN Prozess
    public string TechnicalIdentification;   // Technische Identifikation TAN-Verfahren
    public string Name;                      // Anzeigetext
    public int MaxTanLength;                 // maximale Länge des HHD Uc
    public int TanFormat;                    // Rückgabewert im TAN-Feld
    public string ChallengeLabel;            // Rückgabewert im Challenge
    public int MaxChallengeLength;           // maximale Länge HHD Um
    public int ActiveTanListCount;           // Anzahl aktive TAN-Listen erlaubt
    public bool MultiTanAllowed;             // TAN im Mehrfachauftrag erlaubt? (Ja/Nein)
    public bool PostponedTanAllowed;         // Challenge kann erst später gesendet werden (Ja/Nein)
    public bool TanListNoReqd;               // TAN-Listennummer benötigt (Ja/Nein)
    public bool CancelOrderAllowed;          // Auftragsstorno mit dieser TAN erlaubt (Ja/Nein)
    public bool ChallengeClassReqd;          // Challenge-Klasse und Challenge-Parameter benötigt (Ja/Nein)
    public bool ChallengeAmountReqd;         // Betrag im Challenge benötigt (Ja/Nein)
    public string TanMediaInitMode;          // Initialisierungs-Modus
    public bool TanMediaNameReqd;            // Bezeichnung des TAN-Mediums benötigt (Ja/Nein)
    public int ActiveTanMediaCount;          // Anzahl unterstützter aktiver TAN-Medien
    public string ZkaTanProc;                // ZKA TAN-Verfahren
    public string ZkaTanProcVersion;         // ZKA_TAM-Verfahren Version
    public bool SmsChargingAcctReqd;         // SMS-Gebührenkonto benötigt (Ja/Nein)
    public bool ChallengeStructd;            // Strukturierte Challenge nötig (Ja/Nein)
    public bool OrderingAcctReqd;            // Auftraggeberkonto benötigt? (Ja/Nein)
    public bool MultipleTanOrdersAllowed;    // Mehrfach-TAN fuer Mehrfachauftraege erlaubt (Ja/Nein)
    public FinHash OrderHashMode;            // Hash-Verfahren fuer Auftrags-Hashwert

    //===================================================================================================

    public string GetTanMediaClass()
    {
      // The ZKA name is preferred when present. If both it and the technical identification are
      // null, ToUpperInvariant throws.
      string tan = ZkaTanProc;
      if (tan == null || tan == String.Empty)
        tan = TechnicalIdentification;

      tan = tan.ToUpperInvariant();
      if (tan.StartsWith("MTAN") ||
        tan.StartsWith("SMSTAN") || 
        tan.StartsWith("MOBILETAN"))
        return "M";

      if (tan.StartsWith("CHIPTAN") || tan.StartsWith("HHD"))
        return "G";

      return null;
    }

    //===================================================================================================

    public override string ToString()
    {
      return Name;
    }
  }
}
