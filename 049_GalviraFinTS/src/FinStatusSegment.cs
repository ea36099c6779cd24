/*
 * Reads the status list of a HIRMG or HIRMS segment. Each data element group from the second
 * onward holds one status with its code in the first element, so status index i maps to DEG 2 + i.
 * The constructor counts these groups and scans their codes once to set Success and Warnings. The
 * other members look codes up by index or value on demand. GetStatus, the indexer and the
 * enumerator each build a new FinStatus from the segment on every call.
 */
using System;
using System.Collections;

namespace Galvira.FinTS {

    internal class FinStatusSegmentEnumerator : IEnumerator {

        private FinStatusSegment m_aStatusSegment;
        private int m_nStatusIndex;

        public void Reset() {
    
            // -1 places the enumerator before the first status, as IEnumerator requires.
            m_nStatusIndex = -1;
        }

        public object Current { 
            get {
                // Past the end, GetStatus throws because the index has reached Count.
                if (m_nStatusIndex == -1) {
                    throw new InvalidOperationException();
                }
                return m_aStatusSegment.GetStatus(m_nStatusIndex);
            } 
        }

        public bool MoveNext() {
            
            m_nStatusIndex++;
            return m_nStatusIndex < m_aStatusSegment.Count;
        }

        public FinStatusSegmentEnumerator(FinStatusSegment aStatusSegment) {

            m_aStatusSegment = aStatusSegment;
            m_nStatusIndex = -1;
        }
    }

    // status segment is either HIRMG or HIRMS segment

    public class FinStatusSegment : IEnumerable {

        private FinSegment m_aHIRMX;  // parent segment
        private int        m_nCount;  // number of data element groups 
        private bool       m_fSuccess;
        private bool       m_fWarnings;
    
        public FinSegment Segment {
            get { return m_aHIRMX; }
        }

        public int Count {
            get { return m_nCount; }
        }

        public bool Success {
            get { return m_fSuccess; }
        }

        public bool Warnings {
            get { return m_fWarnings; }
        }

        // search forward to find scroll reference string (HIRMS-x[].4)
        public string ScrollRef {
            get {
                string sRef = null;
                // The scroll reference is GD 4, the first parameter, of the first status with code
                // 3040; it is null if no such status exists.
                int iStatusIndex = FindCode(3040);
                if (iStatusIndex >= 0) {
                    sRef = m_aHIRMX.GetStringElement(2 + iStatusIndex, 4);
                }
                return sRef;
            }
        }

        public FinStatusSegment(FinSegment aSegment) {

            if (aSegment == null) {
                throw new ArgumentNullException();
            }
            if (aSegment.Type != "HIRMG" && aSegment.Type != "HIRMS") {
                throw new ArgumentOutOfRangeException();
            }
            m_aHIRMX = aSegment;
            // DEG 1 carries no status, so a segment with MaxDEG 4 has three statuses.
            m_nCount = aSegment.MaxDEG - 1;
            m_fSuccess = true;
            m_fWarnings = false;
        
            // check status for success/failure
            for (int i = 0; i < m_nCount; i++) {
                int iStatusCode = aSegment.GetIntegerElement(2 + i, 1);
                // Any code of 9000 or above marks failure. Codes from 3000 to 8999 only set
                // Warnings, and Success stays true with them.
                if (iStatusCode >= 9000) {
                    m_fSuccess = false;
                } else if (iStatusCode >= 3000) {
                    m_fWarnings = true;
                }
            }
        }

        // returns index of status with given status code, or -1
        public int FindCode(int nCode) {
    
            int nRetCode = -1;
            // Returns the first match when a code occurs more than once.
            for (int i = 0; i < m_nCount; i++) {
                if (m_aHIRMX.GetIntegerElement(2 + i, 1) == nCode) {
                    nRetCode = i;
                    break;
                }
            }
            return nRetCode;
        }

        public bool ContainsCode(int nCode) {
    
            return FindCode(nCode) >= 0;
        }

        // returns index of status with the maximum status code, or 0
        public int FindMax() {
    
            // Starting at 0 means an empty segment, or one whose codes are all 0, also yields
            // index 0, and ties keep the earliest index. For codes 20, 3010 and 9050 the result is
            // 2.
            int iMaxIndex = 0;
            int iMaxStatusCode = 0;
            for (int i = 0; i < m_nCount; i++) {        
                
                int iStatusCode = m_aHIRMX.GetIntegerElement(2 + i, 1);
                if (iStatusCode > iMaxStatusCode) {
                    iMaxIndex = i;
                    iMaxStatusCode = iStatusCode;
                }
            }
            return iMaxIndex;
        }

        public int GetStatusCode(int nStatusIndex) {
    
            if (nStatusIndex >= m_nCount) {
                throw new ArgumentOutOfRangeException();
            }
            return m_aHIRMX.GetIntegerElement(2 + nStatusIndex, 1);
        }

        public FinStatus GetStatus(int nStatusIndex) {
    
            if (nStatusIndex >= m_nCount) {
                throw new ArgumentOutOfRangeException();
            }
            return FinStatus.GetStatusDEG(m_aHIRMX, 2 + nStatusIndex);
        }

        public FinStatus FindStatus(int nStatusCode) {
    
            int iStatusIndex = FindCode(nStatusCode);
            if (iStatusIndex >= 0) {
                return GetStatus(iStatusIndex);
            }
            return null;
        }

        public override string ToString() {
    
            // Statuses are joined with "; ", and an empty segment gives an empty string.
            string sStatus = "";
            for (int i = 0; i < m_nCount; i++) {
                FinStatus aStatus = GetStatus(i);
                if (i > 0) {
                    sStatus += "; ";
                }
                sStatus += aStatus.ToString();
            }
        return sStatus;
        }

        public FinStatus this[int nStatusIndex] { 
            get { return GetStatus(nStatusIndex); } 
        }

        public IEnumerator GetEnumerator() {        
        
            // Each enumerator keeps its own position but reads Count afresh on every MoveNext.
            return new FinStatusSegmentEnumerator(this);
        }
    }
}
