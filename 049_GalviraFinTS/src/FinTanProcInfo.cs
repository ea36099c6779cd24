using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace Galvira.FinTS {
/// <summary>
/// Display and selection data for one TAN procedure. It is immutable after construction.
/// </summary>
public class FinTanProcInfo {
  private int    m_nSecurityFunction;
  private string m_sTechnicalIdentification;
  private string m_sName;
  private bool   m_fTanMediaNameReqd;

  public FinTanProcInfo( FinTanProcessParameters aTanProc ) {
    m_nSecurityFunction       = aTanProc.SecurityFunction;
    m_sTechnicalIdentification= aTanProc.TechnicalIdentification;
    m_sName                   = aTanProc.Name;
    m_fTanMediaNameReqd       = aTanProc.TanMediaNameReqd;
  }

  public FinTanProcInfo( string sTechnicalIdentification, string sBankCode, bool fTanMediaNameReqd ) {
    // Security function 0 marks a procedure built from an identification, not from the bank's
    // parameter segment.
    m_nSecurityFunction       = 0;
    m_sTechnicalIdentification= sTechnicalIdentification;
    m_sName                   = GetTanProcName( sTechnicalIdentification, sBankCode );
    m_fTanMediaNameReqd       = fTanMediaNameReqd;
  }

  public FinTanProcInfo( string sBankCode ) {
    // 999 marks the one-step procedure. The technical identification stays null, so ToString shows
    // only the name.
    m_nSecurityFunction       = 999;
    m_sTechnicalIdentification= null;
    m_sName                   = GetTanProcName( null, sBankCode );
    m_fTanMediaNameReqd       = false;
  }

  public int SecurityFunction {
    get { return m_nSecurityFunction; }
  }

  public string TechnicalIdentification {
    get { return m_sTechnicalIdentification; }
  }

  public string Name {
    get { return m_sName; }
  }

  public bool TanMediaNameReqd {
    get { return m_fTanMediaNameReqd; }
  }

  [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods" )]
  public override string ToString() {
    // Appends the identification in parentheses when present, e.g. "pushTAN (PUSHTAN)".
    string sResult= m_sName;
    if( m_sTechnicalIdentification != null ) {
      sResult+= " (" + m_sTechnicalIdentification + ")";
    }
    return sResult;
  }

  public const string TANPROCNAME_UNKNOWN        = "Unbekanntes TAN-Verfahren";
  public const string TANPROCNAME_TANLIST        = "TAN-Liste";
  public const string TANPROCNAME_ITANLIST       = "Indizierte TAN-Liste";
  public const string TANPROCNAME_MOBILETAN      = "Mobile-TAN";
  public const string TANPROCNAME_CHIPTANMANUELL = "Chip-TAN manuell";
  public const string TANPROCNAME_CHIPTAN        = "Chip-TAN";
  public const string TANPROCNAME_PUSHTAN        = "pushTAN";
  public const string TANPROCNAME_PHOTOTAN       = "photoTAN";
  public const string TANPROCNAME_SMARTTANPLUS   = "Smart-TAN plus";
  public const string TANPROCNAME_TANGENERATOR   = "TAN-Generator";
  public const string TANPROCNAME_BESTSIGN       = "BestSign";
  public const string TANPROCNAME_SECURETAN      = "Secure TAN";
  public const string TANPROCNAME_SECURETANPLUS  = "Secure TAN plus";
  public const string TANPROCNAME_ITANLISTMOBILE = "iTAN-Liste-Mobil";
  public const string TANPROCNAME_NOTAN          = "noTAN";

  public static string GetTanProcName( string sTechnicalIdentification, string sBankCode )
  {
    string  sResult= TANPROCNAME_UNKNOWN;
    // A null identification means the one-step case. One bank code uses a TAN generator there, all
    // others a TAN list.
    if( sTechnicalIdentification == null ) {
      if( sBankCode == "76030080" ) {
	sResult= TANPROCNAME_TANGENERATOR;
      }
      else {
	sResult= TANPROCNAME_TANLIST;
      }
    }
    else {
      // The lookup is case-insensitive. Any unlisted identification maps to the unknown name
      // rather than throwing.
      switch( sTechnicalIdentification.ToUpper() ) {
        // iTAN
        case "CR#1":
          // "CR#1" means an indexed TAN list only for this one bank code and mobile TAN for all
          // others.
          if( sBankCode == "70020270" )
            sResult= TANPROCNAME_ITANLIST;
          else
            sResult= TANPROCNAME_MOBILETAN;
          break;
        case "ITAN" :
        case "TECHNICALID":
        case "CR#0":
        case "TAN2":
          sResult= TANPROCNAME_ITANLIST;
          break;
        // Mobile TAN
        case "MTAN" :
        case "MTAN2":
        case "SMSTAN":
        case "MOBILETAN":
        case "TECHNICALID901":
          sResult= TANPROCNAME_MOBILETAN;
          break;
        // Smart-TAN plus
        case "SM@RTTANPLUS2": sResult= TANPROCNAME_SMARTTANPLUS; break;
        // TAN-Generator
        case "CR#2" :
        case "CR#3" :
        case "ETAN" : sResult= TANPROCNAME_TANGENERATOR; break;
        // chipTAN
        case "CHIPTAN"     :
        case "HHD1.3.0"    :
        case "HHD1.3.1"    :
        case "HHD1.3.2"    :
        case "HHD1.4"      : // Manuell
        case "MANUELL"     :
        case "CR#6"        : // Manuell
        case "CR#6 - 1.4"  : // Manuell
          sResult= TANPROCNAME_CHIPTANMANUELL;
          break;
        case "HHD1.3.2UC"  : // Optisch
        case "HHD1.3.0OPT" :
        case "HHD1.3.2OPT" :
        case "HHD1.4OPT"   :
        case "CR#5"        : // Optisch
        case "CR#5 - 1.4"  : // Optisch
          sResult= TANPROCNAME_CHIPTAN;
          break;
        // BestSign
        case "BESTSIGN":
          sResult= TANPROCNAME_BESTSIGN;
          break;
        // pushTAN
        case "PUSHTAN":
          sResult= TANPROCNAME_PUSHTAN;
          break;
        // photoTAN
        case "MS1.0.0":
          sResult= TANPROCNAME_PHOTOTAN;
          break;
        // Secure-TAN
        case "STAN":
          sResult= TANPROCNAME_SECURETAN;
          break;
        // Secure-TAN plus
        case "STAN1":
          sResult= TANPROCNAME_SECURETANPLUS;
          break;
        // iTAN-Liste-Mobil
        case "ITANM":
          sResult= TANPROCNAME_ITANLISTMOBILE;
          break;
        // noTAN
        case "NOTAN":
          sResult= TANPROCNAME_NOTAN;
          break;
        default:
          sResult= TANPROCNAME_UNKNOWN;
          break;
      }
    }
    return sResult;
  }

  public static FinTanProcInfo[] GetAllowedTanProcs( FinContact aContact ) {
    if( aContact == null ) {
      throw new ArgumentNullException();
    }
    if( !aContact.IsPinTan ) {
      throw new ArgumentException();
    }
    FinTanBuilder aTanBuilder = aContact.TanBuilder;
    List<FinTanProcInfo> vTanProcInfos= new List<FinTanProcInfo>(10);
    // With no TAN builder, an unsupported builder or no allowed functions, the result is the
    // single one-step entry built from the bank code. It never comes back empty in this branch.
    if( aTanBuilder == null || !aTanBuilder.IsSupported || aContact.AllowedSecurityFunctions == null ) {
      // Fall 1: Banken die 'HITANS' nicht unterstützen
      vTanProcInfos.Add( new FinTanProcInfo( aContact.BankCode ) );
    }
    else {
      // Fall 2: Banken die 'HITANS' unterstützen
      foreach( string sSecFunc in aContact.AllowedSecurityFunctions ) {
        int nSecFunc= FinUtil.TryParseInt32( sSecFunc, 0 );
        // 999 denotes the one-step procedure, which has no TAN process parameters, so it is built
        // from the bank code alone.
        if( nSecFunc == 999 ) {
          vTanProcInfos.Add( new FinTanProcInfo( aContact.BankCode ) );
        }
        else if( nSecFunc >= 900 || nSecFunc < 999 ) {
	  FinTanProcessParameters aTanProc= aTanBuilder.FindTanProcessParameters( nSecFunc );
          if( aTanProc != null ) {
            vTanProcInfos.Add( new FinTanProcInfo( aTanProc ) );
          }
        }
      }
    }
    return vTanProcInfos.ToArray();
  }

  [SuppressMessage("Microsoft.Design", "CA1002:DoNotExposeGenericLists")]
  public static FinTanProcInfo[] FilterForUserSelection( FinTanProcInfo[] vAllTanProcs ) {
    List<FinTanProcInfo> vResult= new List<FinTanProcInfo>( vAllTanProcs != null ? vAllTanProcs.Length : 0 );
    if( vAllTanProcs != null ) {
      foreach( FinTanProcInfo aTanProc in vAllTanProcs ) {
        // The match is case-sensitive and exact, unlike GetTanProcName, which upper-cases first. A
        // "chiptan" identification therefore stays in the list.
        switch( aTanProc.TechnicalIdentification )
        {
        case "CHIPTAN"   :
        case "HHD1.3.0"  :
        case "HHD1.3.1"  :
        case "HHD1.3.2"  :
        case "HHD1.4"    :
        case "MANUELL"   :
        case "CR#6"      :
        case "CR#6 - 1.4":
          continue;
        }
        vResult.Add( aTanProc );
      }
      // If every procedure was a manual chip-TAN variant, the full list is returned instead, so
      // the user always has a choice when any procedure exists. Null or empty input yields an
      // empty array.
      if( vResult.Count == 0 && vAllTanProcs.Length > 0 ) {
        vResult.AddRange( vAllTanProcs );
      }
    }
    return vResult.ToArray();
  }
}

}
