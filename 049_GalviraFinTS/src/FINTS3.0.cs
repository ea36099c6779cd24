using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Text;
using System.Reflection;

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

namespace Galvira.FinTS {
public sealed class FinUserParamData : IEnumerable {
  public FinUserParamData()
  {
  }

  public FinUserParamData( FinSegment aHIUPA ) {
    // Null is accepted and gives data without a header. A segment of any other type is rejected.
    if( aHIUPA != null && aHIUPA.Type != "HIUPA" ) {
      throw new ArgumentException();
    }
    m_aHIUPA= aHIUPA;
  }

  public bool IsEmpty {
    // SEPA responses alone do not make the data non-empty.
    get { return m_aHIUPA == null && m_vAcctInfos.Count == 0; }
  }

  public void Clear() {
    m_aHIUPA= null;
    m_vAcctInfos.Clear();
    m_vSepaInfos.Clear();
  }

  public FinSegment HIUPA {
    get { return m_aHIUPA; }
  }

  public string UserID {
    get { if( m_aHIUPA != null )
            return m_aHIUPA.GetStringElement( 2, 1 );
          else
            return null;
        }
  }

  public int Version {
    get { if( m_aHIUPA != null )
            return m_aHIUPA.GetIntegerElement( 3, 1 );
          else
            return 0;
        }
  }

  public int Usage {
    get {
      // Defaults to 1 when no HIUPA is held.
      int nResult= 1;
      if( m_aHIUPA != null ) {
        nResult= m_aHIUPA.GetIntegerElement( 4, 1 );
      }
      return nResult;
    }
  }

  public string UserName {
    // The user name element exists only from segment version 3 on, and the extension from version
    // 4. Older segments return null.
    get { if( m_aHIUPA != null && m_aHIUPA.Version >= 3 )
            return m_aHIUPA.GetStringElement( 5, 1 );
          else
            return null;
        }
  }

  public string Extension {
    get { if( m_aHIUPA != null && m_aHIUPA.Version >= 4 )
            return m_aHIUPA.GetStringElement( 6, 1 );
          else
            return null;
        }
  }

  public FinAcctInfo FindAccount( string sAcctNo ) {
    if( sAcctNo == null ) {
      throw new ArgumentNullException();
    }
    foreach( FinAcctInfo aAcctInfo in m_vAcctInfos) {
      // Account numbers match with leading zeros ignored, so "0012" finds "12". The first match
      // wins regardless of bank.
      if( aAcctInfo.AcctNo != null && FinUtil.CompareAcctNo( sAcctNo, aAcctInfo.AcctNo ) == 0 ) {
	return aAcctInfo;
      }
    }
    return null;
  }

  public FinAcctInfo FindAccount( string sBankCode, string sAcctNo, string sCurrency, bool fPortfolio ) {
    FinAcctInfo aResult= null;
    if( fPortfolio ) {
      aResult= FindAccount( sBankCode, sAcctNo, null, FinAcctTypeClass.Portfolio );
    }
    else {
      aResult= FindAccount( sBankCode, sAcctNo, sCurrency, FinAcctTypeClass.Giro );
    }
    return aResult;
  }

  public FinAcctInfo FindAccount( string sBankCode, string sAcctNo, string sCurrency, FinAcctTypeClass nAcctTypeClass ) {
    return FindAccount( sBankCode, sAcctNo, sCurrency, null, nAcctTypeClass );
  }

  public FinAcctInfo FindAccount( string sBankCode, string sAcctNo, string sCurrency,
                                  string sSubAcctCharacteristic, FinAcctTypeClass nAcctTypeClass ) {
    if( sAcctNo == null ) {
      throw new ArgumentNullException();
    }
    FinAcctInfo aResult= null;
    foreach( FinAcctInfo aAcctInfo in m_vAcctInfos) {
      // Entries without a bank code are never returned by this overload, even when sBankCode is
      // null.
      if( aAcctInfo.AcctNo != null && aAcctInfo.BankCode != null &&
	  FinUtil.CompareAcctNo( sAcctNo, aAcctInfo.AcctNo ) == 0 ) {
	if( sBankCode == null || aAcctInfo.BankCode == sBankCode ) {
          // A missing sub-account characteristic on either side counts as a match. Only two
          // non-null values that differ exclude the entry.
          if( sSubAcctCharacteristic == null || aAcctInfo.SubAcctCharacteristic == null ||
              aAcctInfo.SubAcctCharacteristic == sSubAcctCharacteristic ) {
            switch( nAcctTypeClass ) {
              case FinAcctTypeClass.Portfolio:
              case FinAcctTypeClass.FondsPortfolio:
                break;
              default:
                // Portfolio classes skip the currency check, so a depot is found by number, bank
                // and sub-account alone. Every other class drops a candidate whose currency
                // differs.
                if( sCurrency != null && aAcctInfo.AcctCcy != sCurrency ) {
                  continue;
                }
                break;
            }
            if( aResult == null ) {
              aResult= aAcctInfo;
            }
            // AcctType divided by ten gives the type class, e.g. 10..19 map to class 1. The first
            // candidate that passes the filters is kept as a fallback, and a later candidate whose
            // class matches replaces it, so the last exact match wins.
            if( nAcctTypeClass == (FinAcctTypeClass)(aAcctInfo.AcctType / 10 ) ) {
              aResult= aAcctInfo;
            }
          }
	}
      }
    }
    return aResult;
  }

  public int Count {
    get { return m_vAcctInfos.Count; }
  }

  public FinAcctInfo this[ int i ] {
    get {
      if( i < 0 || i >= m_vAcctInfos.Count ) {
	throw new ArgumentOutOfRangeException();
      }
      return m_vAcctInfos[ i ];
    }
  }

  public IEnumerator GetEnumerator() {
    return m_vAcctInfos.GetEnumerator();
  }

  public IList AcctInfos {
    get { return m_vAcctInfos; }
  }

  public IList SepaInfos {
    get { return m_vSepaInfos; }
  }

  /// <summary>
  /// True when empty. Only giro and savings accounts with an account object are checked.
  /// </summary>
  public bool HaveAllSepaInfos {
    get {
      bool fResult= true;
      foreach( FinAcctInfo aAcctInfo in m_vAcctInfos ) {
        if( aAcctInfo.AcctTypeClass == FinAcctTypeClass.Giro ||
            aAcctInfo.AcctTypeClass == FinAcctTypeClass.Savings ) {
          if( aAcctInfo.Acct != null && !aAcctInfo.Acct.SepaAugmented ) {
            fResult= false; break;
          }
        }
      }
      return fResult;
    }
  }

  /// <summary>
  /// Writes the header, then account segments, then SEPA segments. Read accepts any order because
  /// Add dispatches by type.
  /// </summary>
  public void Write( Stream aStream ) {
    if( aStream == null ) {
      throw new ArgumentNullException();
    }
    if( m_aHIUPA != null ) {
      m_aHIUPA.Write( aStream);
    }
    foreach( FinAcctInfo aAcctInfo in m_vAcctInfos) {
      aAcctInfo.HIUPD.Write( aStream);
    }
    foreach( FinSepaAcctInfoResp aHISPA in m_vSepaInfos) {
      aHISPA.HISPA.Write( aStream);
    }
  }

  public static FinUserParamData Read( Stream aStream ) {
    if( aStream == null ) {
      throw new ArgumentNullException();
    }
    FinUserParamData aResult= new FinUserParamData();
    while( true ) {
      // Reads until the stream yields no further segment. An unknown segment type makes Add throw
      // and aborts the whole read.
      FinSegment aSegment= FinSegment.Read( aStream, Int32.MaxValue, true );
      if( aSegment == null ) {
	break;
      }
      aResult.Add( aSegment );
    }
    return aResult;
  }

  // Interner Gebrauch

  internal void Add( FinSegment aSegment ) {
    string sSegType= aSegment.Type;
    switch( sSegType ) {
      case "HIUPA":
	m_aHIUPA= aSegment;
	break;
      case "HIUPD":
	FinAcctInfo aAcctInfo= new FinAcctInfo( aSegment );
	m_vAcctInfos.Add( aAcctInfo);
        // Augments the new account against SEPA data already held. A later HISPA re-augments every
        // account, so either arrival order links them.
        _AugmentSepaInfo( aAcctInfo );
	break;
      case "HISPA":
        FinSepaAcctInfoResp aSepaInfo= new FinSepaAcctInfoResp( aSegment );
        m_vSepaInfos.Add( aSepaInfo );
        _AugmentSepaInfo();
	break;
      default:
	throw new ArgumentException();
    }
  }

  internal void SetSepaAcctInfos( FinSepaAcctInfoResp[] vSepaInfos ) {
    m_vSepaInfos.Clear();
    // A null array makes AddRange throw after the list has already been cleared.
    m_vSepaInfos.AddRange( vSepaInfos );
    _AugmentSepaInfo();
  }

  private void _AugmentSepaInfo() {
    foreach( FinAcctInfo aAcctInfo in m_vAcctInfos ) {
      _AugmentSepaInfo( aAcctInfo );
    }
  }

  private void _AugmentSepaInfo( FinAcctInfo aAcctInfo ) {
    // Accounts lacking an account object, number or country are skipped. Only the first SEPA
    // response with a match is applied.
    if( aAcctInfo.Acct != null && aAcctInfo.AcctNo != null && aAcctInfo.CountryCode != null ) {
      foreach( FinSepaAcctInfoResp aSepaInfo in m_vSepaInfos ) {
        FinAcct aSepaAcct= aSepaInfo.FindSepaAcctInfo( aAcctInfo.AcctNo, aAcctInfo.SubAcctCharacteristic, aAcctInfo.CountryCode, aAcctInfo.BankCode );
        if( aSepaAcct != null ) {
          aAcctInfo.Acct.AugmentSepaInfo( aSepaAcct );
          break;
        }
      }
    }
  }

  private FinSegment  m_aHIUPA;
  private List<FinAcctInfo>       m_vAcctInfos= new List<FinAcctInfo>();
  private List<FinSepaAcctInfoResp> m_vSepaInfos= new List<FinSepaAcctInfoResp>();
}
}

namespace Galvira.FinTS {
	/**
	 * <summary>
	 * The Cipher Algorithm factory
	 * </summary>
	 */
	public sealed class FinCipherAlgorithmFactory {
		/// <summary>
		/// Returns null for every cipher except two-key Triple DES, so callers must check the
		/// result.
		/// </summary>
		public static IFinCipherAlgorithm CreateCipherAlgorithm(
				FinCipher nCipher) {
			// this library only supports TwoKeyTripleDES
			if (nCipher == FinCipher.TwoKeyTripleDES) {
				return new FinCipherTrippleDES();
			}
			// if the specified algorithm is not supported return null
			return null;
		}
	}
}

namespace Galvira.FinTS {
  public sealed class FinUtil
  {
    public static System.Version ApiVersion
    {
      get
      {
        return Assembly.GetExecutingAssembly().GetName().Version;
      }
    }

    static public byte[] CopyBytes( byte[] vb, int nOffset, int nLength )
    {
      // Negative offset or length throws. A null array gives null, and an offset past the end
      // gives an empty array. The length is clipped to what remains, e.g. a 10-byte array with
      // offset 8 and length 5 copies 2 bytes.
      if (nOffset < 0 || nLength < 0)  throw new ArgumentException();
      if (vb == null)  return null;
      if (nOffset >= vb.Length)  return new byte[0];
      nLength= Math.Min( vb.Length - nOffset, nLength );
      byte[] vResult= new byte[nLength];
      Buffer.BlockCopy( vb, nOffset, vResult, 0, nLength );
      return vResult;
    }

    static public bool CompareBytes( byte[] vb1, byte[] vb2 )
    {
      // Reference equality also covers both arrays being null.
      if (vb1 == vb2)  return true;  // both are null
      if (vb1 == null || vb2 == null) return false;  // one is null
      int nLength1= vb1.Length;
      if (nLength1 != vb2.Length)  return false;
      for (int i= 0; i < nLength1; i++)
	if (vb1[i] != vb2[i])  return false;
      return true;
    }

    static public int CompareAcctNo( string sAcctNo1, string sAcctNo2 )
    {
      if (sAcctNo1 == sAcctNo2)  return 0;
      if (sAcctNo1 == null)  return -1;
      if (sAcctNo2 == null)  return 1;
      // Leading zeros are dropped before comparing, so "000123" equals "123", and "000" equals "".
      sAcctNo1= sAcctNo1.TrimStart( '0' );
      sAcctNo2= sAcctNo2.TrimStart( '0' );
      return String.Compare( sAcctNo1, sAcctNo2, StringComparison.CurrentCultureIgnoreCase );
    }

    static public bool IsDigits( string s )
    {
      // An empty string returns true, while null returns false.
      if (s == null)  return false;
      int nLength= s.Length;
      for (int i= 0; i < nLength; i++)
      {
        if (s[i] < '0' || s[i] > '9')  return false;
      }
      return true;
    }

    static public bool IsUpperAscii( string s )
    {
      if (s == null)  return false;
      int nLength= s.Length;
      for (int i= 0; i < nLength; i++)
      {
        if (s[i] < 'A' || s[i] > 'Z')  return false;
      }
      return true;
    }

    static public bool IsUpperOrDigits( string s )
    {
      if (s == null)  return false;
      int nLength= s.Length;
      for (int i= 0; i < nLength; i++)
      {
        if (s[i] < 'A' || s[i] > 'Z')  if (s[i] < '0' || s[i] > '9')  return false;
      }
      return true;
    }

    static public string Trim( string s )
    {
      if (s == null)  return null;
      return s.Trim();
    }

    static public string TrimBankCode( string sBankCode )
    {
      if (sBankCode == null)  return null;
      // Removes all whitespace, including inner spaces, e.g. "760 300 80" becomes "76030080".
      StringBuilder sb= new StringBuilder( sBankCode.Length );
      for (int i= 0; i < sBankCode.Length; i++)
      {
        char c= sBankCode[i];
        if (Char.IsWhiteSpace( c ))  continue;
        sb.Append( c );
      }
      return sb.ToString();
    }

    static public int DigitCount( string s )
    {
      int nResult= 0;
      if (s != null)
        for (int i= 0; i < s.Length; i++)
        {
          char c= s[i];
          if (c >= '0' && c <= '9')  nResult++;
        }
      return nResult;
    }

    static public int TryParseInt32( string s, int nDefault )
    {
      // Null, empty or unparsable input, including overflow, returns the default. The parse uses
      // the current culture.
      if (s != null && s != "")
      {
        try { nDefault= Int32.Parse( s ); }
        catch {}
      }
      return nDefault;
    }
  }
}
