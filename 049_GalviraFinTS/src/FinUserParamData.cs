using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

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
