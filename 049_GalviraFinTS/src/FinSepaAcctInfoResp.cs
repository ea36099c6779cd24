using System;
using System.Collections.Generic;



//-------------------------------------------------------
namespace Galvira.FinTS
//-------------------------------------------------------
{


/// <summary>
/// This class represents a FinTS SEPA account information response.
/// </summary>
public class FinSepaAcctInfoResp
{

    private readonly FinSegment m_aHISPA;


// ______________________________________________________
public FinSepaAcctInfoResp(
    FinSegment aHISPA)
{
    if (aHISPA == null) {
        throw new ArgumentNullException();
    }
    // Only HISPA versions 1 to 3 are accepted.
    if (aHISPA.Type != "HISPA" ||
        aHISPA.Version < 1 || aHISPA.Version > 3) {
        throw new ArgumentException();
    }
    m_aHISPA = aHISPA;
}


public FinSegment HISPA
{
    get { return m_aHISPA; }
}


/// <summary>
/// Account entries begin at DEG 2. Entries that cannot be read are skipped rather than ending the
/// scan.
/// </summary>
public FinAcct[] AllSepaAcctInfos
{
    get {
        List<FinAcct> lAcctInfos = new List<FinAcct>();
        int nMaxDEG = m_aHISPA.MaxDEG;
        for (int ii=2; ii<=nMaxDEG; ii++) {
            FinAcct aAcct = _GetSepaAcctInfo(ii);
            if (aAcct != null) {
                lAcctInfos.Add(aAcct);
            }
        }
        return lAcctInfos.ToArray();
    }
}


/// <summary>
/// Matching uses CompareAcctNo for the account number and exact string equality for the other
/// fields. A null sub-account or bank code therefore matches only a null field. It returns null
/// when nothing matches.
/// </summary>
public FinAcct FindSepaAcctInfo(
    string sAcctNo,
    string sSubAcctCharacteristic,
    string sCountryCode,
    string sBankCode)
{
    if (sAcctNo == null || sCountryCode == null) {
        throw new ArgumentNullException();
    }
    int nMaxDEG = m_aHISPA.MaxDEG;
    for (int ii=2; ii<=nMaxDEG; ii++) {
        FinAcct aAcctInfo = _GetSepaAcctInfo(ii);
        if (aAcctInfo != null &&
            FinUtil.CompareAcctNo(sAcctNo, aAcctInfo.AcctNo) == 0 &&
            sSubAcctCharacteristic == aAcctInfo.SubAcctCharacteristic &&
            sCountryCode == aAcctInfo.CountryCode &&
            sBankCode == aAcctInfo.BankCode) {
            return aAcctInfo;
        }
    }
    return null;
}


/// <summary>
/// Any failure while reading the DEG yields null, which callers treat as "no account here".
/// </summary>
private FinAcct _GetSepaAcctInfo(int nDEG)
{
    FinAcct aSepaAcctInfo = new FinAcct();
    try {
        aSepaAcctInfo.SepaAcct = m_aHISPA.GetBoolElement(nDEG, 1);
        aSepaAcctInfo.IBAN = m_aHISPA.GetStringElement(nDEG, 2);
        aSepaAcctInfo.BIC = m_aHISPA.GetStringElement(nDEG, 3);
        aSepaAcctInfo.AcctNo = m_aHISPA.GetStringElement(nDEG, 4);
        aSepaAcctInfo.SubAcctCharacteristic = m_aHISPA.GetStringElement(nDEG, 5);
        aSepaAcctInfo.CountryCode = m_aHISPA.GetStringElement(nDEG, 6);
        aSepaAcctInfo.BankCode = m_aHISPA.GetStringElement(nDEG, 7);
    }
    catch {
        aSepaAcctInfo = null;
    }
    return aSepaAcctInfo;
}

} // FinSepaAcctInfoResp


} // global namespace
