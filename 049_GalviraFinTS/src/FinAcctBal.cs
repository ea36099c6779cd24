#region Using directives

using System;
using System.Collections.Generic;

#endregion

namespace Galvira.FinTS {
    /// <summary>
    /// A balance order (HKSAL); its responses are the HISAL segments.
    /// </summary>
    public class FinAcctBal : FinOrder {
        List<FinAcctBalResp> m_vBalances = new List<FinAcctBalResp>();

        public FinAcctBal(FinSegment aOrderSegment)
            : base(aOrderSegment, "FinAcctBal") {
        }

        /// <summary>
        /// One balance response for each account.
        /// </summary>
        public FinAcctBalResp[] Balances {
            get {
                return m_vBalances.ToArray();
            }
        }   // Balances

        protected override void OnExecuteComplete() {
            foreach (FinSegment aResponseSeg in ResponseSegments) {
                m_vBalances.Add(new FinAcctBalResp(aResponseSeg));
            }
        }   // OnExecuteComplete
    }
}
