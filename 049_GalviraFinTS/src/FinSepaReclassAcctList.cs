/*
 * An order that requests a list of accounts. After execution it gathers every account found in the
 * response segments.
 */
using System.Collections.Generic;

using Galvira.Swift;
using Galvira.Sepa;


//-------------------------------------------------------
namespace Galvira.FinTS
//-------------------------------------------------------
{


public class FinSepaReclassAcctList : FinOrder
{

// ______________________________________________________
public FinSepaReclassAcctList(
    FinSegment aHKCUB) : base(aHKCUB, "FinSepaReclassAcctList")
{
    // Created in the constructor, so AcctList returns an empty array before execution instead of
    // failing.
    m_vAcctList = new List<FinAcct>();
}


public FinAcct[] AcctList
{
    // ToArray returns a new array on every call, so callers cannot change the internal list.
    get { return m_vAcctList.ToArray(); }
}


protected override void OnExecuteComplete()
{
    foreach (FinSegment aHICUB in ResponseSegments) {
        int nMaxRouteID = aHICUB.MaxDEG;
        // Groups are scanned from 3 up to and including MaxDEG, and groups without an account are
        // skipped.
        for (int nRouteID=3; nRouteID<=nMaxRouteID; nRouteID++) {
            FinAcct aAcct = aHICUB.GetIntlAccount(nRouteID, 1);
            if (aAcct != null) {
                // The holder name joins elements 7 and 8 with no separator between them.
                aAcct.HolderName = aHICUB.GetStringElement(nRouteID, 7) + aHICUB.GetStringElement(nRouteID, 8);
                m_vAcctList.Add(aAcct);
            }
        }
    }
}


protected override bool InsertScrollRef(string sScrollRef)
{
    OrderSegment.SetStringElement(4, 1, sScrollRef);
    return true;
}


private List<FinAcct> m_vAcctList;

} // FinSepaReclassAcctList


} // global namespace
