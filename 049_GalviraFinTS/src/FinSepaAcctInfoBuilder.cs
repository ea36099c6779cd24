/*
 * Builds the request segment for SEPA account information and reads the bank's parameters for it.
 * The parameter layout depends on the segment version, 1 to 3. The static helpers serve the other
 * SEPA builders: they read the supported SEPA format strings from the parameters, reduce them to
 * distinct pain identifiers, filter them by message type and match a requested format against the
 * bank's list. Format parsing always goes through one regular expression, so a string without a
 * pain identifier is either skipped or rejected.
 */
using System;
using System.Collections.Generic;

using Galvira.Swift;
using Galvira.Sepa;


//-------------------------------------------------------
namespace Galvira.FinTS
//-------------------------------------------------------
{


public class FinSepaAcctInfoBuilder : FinOrderBuilder
{

    private FinContact m_aContact;


//_______________________________________________________
internal FinSepaAcctInfoBuilder(
    FinContact aContact)
        : base(aContact, FinAcctTypeClass.Giro)
{
    m_aContact = aContact;
    // Three versions of the same segment pair are offered, highest first, and all are passed to
    // Init together.
    FinOrderSegmentInfo[] a_aOrderSegmentInfos = new FinOrderSegmentInfo[] {
        new FinOrderSegmentInfo("HKSPA", "HISPAS", 3, 300),
        new FinOrderSegmentInfo("HKSPA", "HISPAS", 2, 300),
        new FinOrderSegmentInfo("HKSPA", "HISPAS", 1, 300)
    };
    Init(a_aOrderSegmentInfos);
}


public bool SingleAcctInfoAllowed
{
    get { return GetBoolParameter(1); }
}


public bool DomesticAcctAllowed
{
    get { return GetBoolParameter(2); }
}


public bool StructRemittInfoAllowed
{
    get { return GetBoolParameter(3); }
}


public bool MaxEntriesAllowed
{
    // Version 1 has no parameter 4, so it returns false without reading it.
    get { return (SegmentVersion >= 2) ? GetBoolParameter(4) : false; }
}


public int NumResrvdPurposeChars
{
    // Only version 3 carries parameter 5; earlier versions report 0.
    get { return (SegmentVersion >= 3) ? GetIntegerParameter(5) : 0; }
}


public string[] SupportedSepaFormats
{
    get {
        // The format list starts right after the version's last scalar parameter, and the end
        // bound is exclusive. For version 2, n is 5, so parameters 5 through 103 are scanned.
        int n = _GetSepaFormatBaseIndex();
        return GetSepaFormats(this, n, n+99);
    }
}


public string[] SupportedPainFormats
{
    get { return GetPainFormats(SupportedSepaFormats); }
}


public FinSepaAcctInfo Build(
    FinAcct  aOrderAcct,
    int      nMaxNoEntries,  // optional, '0' means not set
    string   sScrollRef)     // optional, null means not set
{
    FinSegment aHKSPA = BuildOrderSegment(aOrderAcct);
    // Version 1 has no elements 3 and 4, so for it both optional values are silently dropped.
    if (aHKSPA.Version > 1) {
        if (nMaxNoEntries > 0) {
            aHKSPA.SetIntegerElement(3, 1, nMaxNoEntries);
        }
        if (sScrollRef != null) {
            aHKSPA.SetStringElement(4, 1, sScrollRef);
        }
    }
    return new FinSepaAcctInfo(m_aContact, aHKSPA, aOrderAcct);
}


internal static string[] GetSepaFormats(
    FinOrderBuilder aBuilder, int nBeginSepaFormatParameter, int nEndSepaFormatParameter)
{
    List<string> lSepaFormats = new List<string>();
    // Scanning stops at the first parameter whose trimmed value is null, so any formats after a
    // gap are not read.
    for (int ii=nBeginSepaFormatParameter; ii<nEndSepaFormatParameter; ii++) {
        string sSepaFormat = FinUtil.Trim(aBuilder.GetStringParameter(ii));
        if (sSepaFormat == null) break;
        lSepaFormats.Add(sSepaFormat);
    }
    return lSepaFormats.ToArray();
}


internal static string[] GetPainFormats(string[] vsSepaFormats)
{
    List<string> lPainFormats = new List<string>();
    if (vsSepaFormats != null) {
        for (int ii=0; ii<vsSepaFormats.Length; ii++) {
            string sPainIdentifier = _ExtractPainIdentifier(vsSepaFormats[ii]);
            // Formats without a recognisable identifier are skipped, and repeated identifiers are
            // kept once.
            if (sPainIdentifier != null && !lPainFormats.Contains(sPainIdentifier)) {
                lPainFormats.Add(sPainIdentifier);
            }
        }
        // Sort followed by Reverse yields descending order, so "pain.001.003.03" comes before
        // "pain.001.001.03".
        lPainFormats.Sort();
        lPainFormats.Reverse();
    }
    return lPainFormats.ToArray();
}


internal static string[] FilterSepaFormats(string[] vsSepaFormats, SepaMessageType nMsgType)
{
    List<string> lSepaFormats = new List<string>();
    // The message type's numeric value is padded to three digits. A value of 1 gives the prefix
    // "pain.001.", which is then matched anywhere inside each format string.
    string sPainIdentifier = String.Format("pain.{0:D3}.", (int) nMsgType);
    for (int ii=0; ii<vsSepaFormats.Length; ii++) {
        string sSepaFormat = vsSepaFormats[ii];
        if (sSepaFormat.Contains(sPainIdentifier)) {
            lSepaFormats.Add(sSepaFormat);
        }
    }
    return lSepaFormats.ToArray();
}


internal static string FindSepaFormat(string[] vsSepaFormats, string sSepaFormat)
{
    // A null request throws ArgumentNullException and an empty one throws ArgumentException. A
    // null bank list returns null instead of throwing.
    if (sSepaFormat == null) {
        throw new ArgumentNullException();
    }
    if (sSepaFormat == "") {
        throw new ArgumentException();
    }
    if (vsSepaFormats == null) {
        return null;
    }

    string sPainIdentifier = _ExtractPainIdentifier(sSepaFormat);
    if (sPainIdentifier == null) {
        throw new ArgumentException();
    }
    // Returns the first bank entry containing the identifier, so a request of "pain.001.001.02"
    // matches "DE pain.001.001.02".
    for (int ii=0; ii<vsSepaFormats.Length; ii++) {
        string sBankSepaFormat = vsSepaFormats[ii];
        if (sBankSepaFormat.IndexOf(sPainIdentifier) >= 0) {
            return sBankSepaFormat;
        }
    }
    return null;
}


private static string _ExtractPainIdentifier(string sSepaFormat)
{
    string sPainIdentifier = null;
    // Only the first match counts. The identifier is "pain." followed by digit groups of three,
    // three and two.
    System.Text.RegularExpressions.Regex rRegEx =
        new System.Text.RegularExpressions.Regex(@"(pain\.\d{3}\.\d{3}\.\d{2})");
    System.Text.RegularExpressions.Match mMatch = rRegEx.Match(sSepaFormat);
    if (mMatch.Success) {
        sPainIdentifier = mMatch.Groups[1].Value;
    }
    return sPainIdentifier;
}


private int _GetSepaFormatBaseIndex()
{
    int n;
    switch (SegmentVersion) {
    // Any version other than 1, 2 or 3 throws here, and that makes SupportedSepaFormats throw too.
    default:
        throw new NotSupportedException();
    case 1:
        n = 4;
        break;
    case 2:
        n = 5;
        break;
    case 3:
        n = 6;
        break;
    }
    return n;
}

} // FinSepaAcctInfoBuilder


} // global namespace
