#region Using directives

using System;

#endregion

namespace Galvira.FinTS {
    /// <summary>
    /// A class for requesting the Elektronische Kontoauszug (electronic account statement) transaction type.
    /// </summary>
    public class FinAcctStmtBuilder : FinOrderBuilder {
        /// <summary>
        /// A bool value indicating whether the order can contain a statement no.
        /// </summary>
        public bool StmtNoAllowed {
            get {
                return GetBoolParameter(1);
            }
        }   // StmtNoAllowed

        /// <summary>
        /// A bool value indicating whether the order must contain an acknowledgement code.
        /// </summary>
        public bool AcknowledgementRequired {
            get {
                return GetBoolParameter(2);
            }
        }   // AcknowledgementRequired

        /// <summary>
        /// A bool value indicating whether the order can contain a max entries no.
        /// </summary>
        public bool MaxEntriesAllowed {
            get {
                return GetBoolParameter(3);
            }
        }   // MaxEntriesAllowed

        /// <summary>
        /// An array of FinAcctStmtFormat values indicating the file types that can be requested by this order.
        /// </summary>
        public FinAcctStmtFormat[] StmtFormats {
            get {
                // Parameters 1 to 3 are flags; every later parameter is one allowed format. For
                // example, 5 parameters give 2 formats.
                int nMaxFormatsAllowed = ParameterCount - 3;
                FinAcctStmtFormat[] aStmtFormats = new FinAcctStmtFormat[nMaxFormatsAllowed];
                for (int ii = 0; ii < nMaxFormatsAllowed; ii++) {
                    aStmtFormats[ii] = (FinAcctStmtFormat)GetIntegerParameter(4 + ii);
                }

                return aStmtFormats;
            }
        }   // StmtFormats

        /// <summary>
        /// Constructs a FinAcctStmtBuilder for building bank orders that initiate the FinTS HKEKA transaction.
        /// </summary>
        /// <param name="aContact">The UI-independent part of the FinTS dialog</param>
        public FinAcctStmtBuilder(FinContact aContact)
            : base(aContact, FinAcctTypeClass.Giro) {
            FinOrderSegmentInfo[] FinOrderSegmentInfoArray = {
                new FinOrderSegmentInfo("HKEKA", "HIEKAS", 5, 300, true),
                new FinOrderSegmentInfo("HKEKA", "HIEKAS", 4, 300, true),
                new FinOrderSegmentInfo("HKEKA", "HIEKAS", 3, 300),
                new FinOrderSegmentInfo("HKEKA", "HIEKAS", 2, 300),
                new FinOrderSegmentInfo("HKEKA", "HIEKAS", 1, 300),
            };
            Init(FinOrderSegmentInfoArray);
        }
        // BuildOrder

        /// <summary>
        /// Builds a new order that initiates the HKEKA transaction type.
        /// </summary>
        /// <param name="aOrderAcct">The account for which the HKEKA segment is to be specified.</param>
        /// <param name="nStmtFormat">The format of the file containing the statement data.</param>
        /// <param name="nStmtNo">The number of the Kontoauszug requested. Enter 0 for no value.</param>
        /// <param name="nStmtYear">The year of the statement requested (version 3 or later). Enter 0 for no value.</param>
        /// <param name="nMaxNoEntries">The maximum number of Kontoauszug entries that are retrieved. Enter 0 for no limit.</param>
        /// <param name="sScrollRef">The starting point at which to retrieve Kontoauszug data. Enter null for no value.</param>
        /// <returns>The order that initiates the HKEKA transaction type.</returns>
        public FinAcctStmtOrder Build(FinAcct aOrderAcct, FinAcctStmtFormat nStmtFormat, int nStmtNo, int nStmtYear, int nMaxNoEntries, string sScrollRef) {
            FinSegment aHKEKA = BuildOrderSegment(aOrderAcct);
            // The element index advances even when a value is left out, so the fields that follow
            // keep their fixed positions.
            int nDEG = 3;

            if (nStmtFormat != FinAcctStmtFormat.Null)
                aHKEKA.SetIntegerElement(nDEG, 1, (int)nStmtFormat);
            nDEG++;
            if (nStmtNo != 0)
                aHKEKA.SetIntegerElement(nDEG, 1, nStmtNo);
            nDEG++;
            // The statement year exists only from version 3 on, which moves the scroll reference
            // from element 6 to 7.
            if (aHKEKA.Version >= 3) {
                if (nStmtYear != 0)
                    aHKEKA.SetIntegerElement(nDEG, 1, nStmtYear);
                nDEG++;
            }
            if (nMaxNoEntries != 0)
                aHKEKA.SetIntegerElement(nDEG, 1, nMaxNoEntries);
            nDEG++;
            if (sScrollRef != null)
                aHKEKA.SetStringElement(nDEG, 1, sScrollRef);
            nDEG++;

            return new FinAcctStmtOrder(aHKEKA);
        }   // Build
    }
}
