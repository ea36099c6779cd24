/*
 * Enumerates the entries of a FinBankParamData by position. A cursor index starts before the first
 * entry, MoveNext advances it, and Current reads the entry at that index.
 */
#region Using directives

using System;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.Collections;

#endregion

namespace Galvira.FinTS {
    // parameter data enumerator
    internal class FinParamDataEnumerator : IEnumerator {
        FinBankParamData m_aBPD;
        int m_nIndex;

        // IEnumerator
        public void Reset() {
            // Setting the index to -1 puts the cursor before the first entry, so the next MoveNext
            // lands on index 0.
            m_nIndex = -1;
        }   // Reset

        // IEnumerator
        public object Current {
            get {
                if (m_nIndex == -1)
                    throw new InvalidOperationException();

                return m_aBPD[m_nIndex];
            }
        }   // Current

        // IEnumerator
        public bool MoveNext() {
            m_nIndex++;
            // Returns false once the index reaches Count, so an empty collection yields false on
            // the first call.
            return (m_nIndex < m_aBPD.Count);
        }   // MoveNext
 
        // Construction/Destruction

        internal FinParamDataEnumerator(FinBankParamData aBPD) {
            m_aBPD = aBPD;
            m_nIndex = -1;
        }   // FinParamDataEnumerator
   }
}
