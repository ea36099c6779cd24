#region Using directives

using System;
using System.IO;

using Galvira.Swift;

#endregion

namespace Galvira.FinTS {
    /// <summary>
    /// A class that contains the response to a FinTS HKKAZ transaction (requests account transactions for a specified period).
    /// </summary>
    public class FinAcctMvmtsSpecifiedPeriod : FinOrder {
        /// <summary>
        /// When several response segments arrive (for example after paging), their data is appended
        /// into this first buffer.
        /// </summary>
        FinByteBuffer m_aBookedTransBuffer;                 // booked transactions in SWIFT format
        FinByteBuffer m_aNonbookedTransBuffer;              // not-yet-booked transactions in SWIFT MT942 format

        public FinAcctMvmtsSpecifiedPeriod(FinSegment aOrderSegment)
            : base(aOrderSegment, "FinAcctMvmtsSpecifiedPeriod") {
        }

        /// <summary>
        /// A read-only SwiftStatementReader object that reads the booked transactions and balances.
        /// </summary>
        public SwiftStatementReader BookedTrans {
            get {
                if (m_aBookedTransBuffer == null)
                    return null;

                // The stream reads the buffer in place, without copying, and cannot write to it.
                // Each read of the property returns a fresh reader that starts at the beginning.
                MemoryStream aBookedTransStream = new MemoryStream(m_aBookedTransBuffer.Bytes, m_aBookedTransBuffer.Offset, m_aBookedTransBuffer.Length, false);
                SwiftReader aSwiftReader = new SwiftReader(aBookedTransStream, SwiftOptions.All);
                SwiftStatementReader aBookedTrans = new SwiftStatementReader(aSwiftReader, 0);
                return aBookedTrans;
            }
        }   // BookedTrans

        /// <summary>
        /// A byte buffer containing the booked transactions in SWIFT format.
        /// </summary>
        /// <value>A read-only FinByteBuffer object.</value>
        public FinByteBuffer BookedTransBuffer {
            get {
                return m_aBookedTransBuffer;
            }
        }   // BookedTransBuffer

        /// <summary>
        /// A read-only SwiftStatementReader object that reads not-yet-booked transactions and balances in MT942 format.
        /// </summary>
        public SwiftStatementReader NonbookedTrans {
            get {
                if (m_aNonbookedTransBuffer == null)
                    return null;

                MemoryStream aNonbookedTransStream = new MemoryStream(m_aNonbookedTransBuffer.Bytes, m_aNonbookedTransBuffer.Offset, m_aNonbookedTransBuffer.Length, false);
                SwiftReader aSwiftReader = new SwiftReader(aNonbookedTransStream, SwiftOptions.All);
                // 942 selects the MT942 interim-report parser. 0 is used for booked statements.
                SwiftStatementReader aNonbookedTrans = new SwiftStatementReader(aSwiftReader, 942);
                return aNonbookedTrans;
            }
        }   // NonbookedTrans

        /// <summary>
        /// A byte buffer containing the not-yet-booked transactions in SWIFT MT942 format.
        /// </summary>
        /// <value>A read-only FinByteBuffer object.</value>
        public FinByteBuffer NonbookedTransBuffer {
            get {
                return m_aNonbookedTransBuffer;
            }
        }   // NonbookedTransBuffer

        // called by the base class when the response segments have been received.
        // Gives the derived classes an opportunity to do post-processing
        protected override void OnExecuteComplete() {
            // Data from every response segment is joined in arrival order. The first non-null
            // buffer becomes the store and is then added to, so the segment's own buffer object is
            // modified.
            foreach (FinSegment aResponseSeg in ResponseSegments) {
                FinByteBuffer aBookedTransBuffer = aResponseSeg.GetBinaryElement(2, 1);
                if (aBookedTransBuffer != null) {
                    if (m_aBookedTransBuffer == null)
                        m_aBookedTransBuffer = aBookedTransBuffer;
                    else
                        m_aBookedTransBuffer.AppendByteBuffer(aBookedTransBuffer);
                }

                FinByteBuffer aNonbookedTransBuffer = aResponseSeg.GetBinaryElement(3, 1);
                if (aNonbookedTransBuffer != null) {
                    if (m_aNonbookedTransBuffer == null)
                        m_aNonbookedTransBuffer = aNonbookedTransBuffer;
                    else
                        m_aNonbookedTransBuffer.AppendByteBuffer(aNonbookedTransBuffer);
                }
            }
        }   // OnExecuteComplete

        // called to insert the Aufsetzpunkt (scroll reference)
        protected override bool InsertScrollRef(string sScrollRef) {
            if (sScrollRef == null)
                throw new ArgumentNullException();
            // A scroll reference must be 1 to 35 characters. It goes into element 7, the same
            // position Build uses.
            if (sScrollRef.Length == 0 || sScrollRef.Length > 35)
                throw new ArgumentOutOfRangeException();

            OrderSegment.SetStringElement(7, 1, sScrollRef);
            return true;
        }   // InsertScrollRef
    }
}
