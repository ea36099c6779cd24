#region Using directives

using System;
using System.Collections.Generic;

using Galvira.Swift;

#endregion

namespace Galvira.FinTS {
    /// <summary>
    /// A class that contains the response to a FinTS HKEKA transaction (requests an electronic account statement).
    /// </summary>
    public class FinAcctStmtOrder : FinOrder {
        List<FinAcctStmt> m_vAcctStmts;                     // list of electronic statements
        FinCreditCardStmtInfo m_aStmtInfo;                  // credit card statement info (DKKKA transaction)

        public FinAcctStmtOrder(FinSegment aOrderSegment)
            : base(aOrderSegment, "FinAcctStmtOrder") {
            m_vAcctStmts = new List<FinAcctStmt>();
        }

        internal FinCreditCardStmtInfo StmtInfo {
            get {
                return m_aStmtInfo;
            }
            set {
                m_aStmtInfo = value;
            }
        }   // StmtInfo

        /// <summary>
        /// An IList of FinAcctStmt objects describing the customer's account statements.
        /// </summary>
        public System.Collections.IList AcctStmts {
            get {
                return m_vAcctStmts;
            }
        }   // AcctStmts

        // called to insert the Aufsetzpunkt (scroll reference)
        protected override bool InsertScrollRef(string sScrollRef) {
            FinSegment aOrderSegment = OrderSegment;
            // The position of the scroll reference depends on the segment type and version, and
            // must match the position used when the segment was built. Unknown types return false.
            switch (aOrderSegment.Type) {
                case "HKEKA":
                    if (aOrderSegment.Version >= 3)
                        aOrderSegment.SetStringElement(7, 1, sScrollRef);
                    else
                        aOrderSegment.SetStringElement(6, 1, sScrollRef);
                    break;
                case "HKEKP":
                    aOrderSegment.SetStringElement(6, 1, sScrollRef);
                    return true;
                case "DKKKA":
                    aOrderSegment.SetStringElement(7, 1, sScrollRef);
                    return true;
                default:
                    return false;
            }
            return true;
        }   // InsertScrollRef

        // called by the base class when the response segments have been received.
        // Gives the derived classes an opportunity to do post-processing
        protected override void OnExecuteComplete() {
            // HIEKA parts are merged when their period data matches, and DIKKA parts when their
            // statement ID matches. HIEKP segments are never merged. Unknown segment types are
            // skipped.
            foreach (FinSegment aResponseSeg in ResponseSegments) {
                FinAcctStmt aAcctStmt = new FinAcctStmt();
                FinAcctStmt aAcctStmtAccum = null;
                switch (aResponseSeg.Type) {
                    case "HIEKA":
                        aAcctStmt.SetSegmentHIEKA(aResponseSeg);
                        aAcctStmtAccum = _FindAcctStmt(aAcctStmt);
                        break;
                    case "HIEKP":
                        aAcctStmt.SetSegmentHIEKP(aResponseSeg);
                        break;
                    case "DIKKA":
                        aAcctStmt.SetSegmentDIKKA(aResponseSeg, m_aStmtInfo);
                        aAcctStmtAccum = _FindCreditCardStmt(aAcctStmt.StmtID);
                        break;
                    default:
                        continue;   // skip unknown response segments (don't add to list)
                }

                if (aAcctStmtAccum != null)
                    aAcctStmtAccum.AddData(aAcctStmt);
                else
                    m_vAcctStmts.Add(aAcctStmt);

            }

            // Base64 detection runs only after all parts are merged, because one part alone may be
            // incomplete.
            foreach (FinAcctStmt aAcctStmt in m_vAcctStmts)
                aAcctStmt.ExecuteComplete();
        }   // OnExecuteComplete

        FinAcctStmt _FindAcctStmt(FinAcctStmt aAcctStmt) {
            foreach (FinAcctStmt aAcctStmtAccum in m_vAcctStmts)
                if (aAcctStmtAccum.IsSameStmt(aAcctStmt))
                    return aAcctStmtAccum;
            return null;
        }   // _FindAcctStmt

        FinAcctStmt _FindCreditCardStmt(string sStmtID) {
            foreach (FinAcctStmt aAcctStmtAccum in m_vAcctStmts)
                if (aAcctStmtAccum.StmtID == sStmtID)
                    return aAcctStmtAccum;
            return null;
        }   // _FindCreditCardStmt
    }
}
