#region Using directives

using System;

using Galvira.Swift;

#endregion

namespace Galvira.FinTS {
    /// <summary>
    /// A class that wraps an Elektronische Kontoauszug (electronic account statement) object.
    /// </summary>
    public class FinAcctStmt {
        FinAcctStmtFormat m_nStmtFormat;
        SwiftDate m_tFromDate;
        SwiftDate m_tToDate;
        SwiftDate m_tBuildDate;
        int m_nStmtYear;
        int m_nStmtNo;
        string m_sStmtID;
        FinByteBuffer m_aStmtBuffer;        // can be null
        string m_sStmtInfo;
        string m_sCustInfo;
        string m_sAdvertisement;
        string m_sIBAN;
        string m_sBIC;
        string m_sName1;
        string m_sName2;
        string m_sNameAffix;
        FinByteBuffer m_aAcknowledgementCode;       // can be null

        /// <summary>
        /// A value of the Enum FinAcctStmtFormat indicating the format of the statement data.
        /// </summary>
        public FinAcctStmtFormat StmtFormat {
            get {
                return m_nStmtFormat;
            }
        }   // StmtFormat

        /// <summary>
        /// The earliest date of the statement.
        /// </summary>
        public SwiftDate FromDate {
            get {
                return m_tFromDate;
            }
        }   // FromDate

        /// <summary>
        /// The latest date of the statement.
        /// </summary>
        public SwiftDate ToDate {
            get {
                return m_tToDate;
            }
        }   // ToDate

        /// <summary>
        /// The date that the statement was created.
        /// </summary>
        public SwiftDate BuildDate {
            get {
                return m_tBuildDate;
            }
        }   // BuildDate

        /// <summary>
        /// The fiscal year of the statement.
        /// </summary>
        public int StmtYear {
            get {
                return m_nStmtYear;
            }
        }   // StmtYear

        /// <summary>
        /// The consecutive number of the statement within the fiscal year.
        /// </summary>
        public int StmtNo {
            get {
                return m_nStmtNo;
            }
        }   // StmtNo

        /// <summary>
        /// Unique ID of the statement
        /// </summary>
        public string StmtID {
            get {
                return m_sStmtID;
            }
        }   // StmtID

        /// <summary>
        /// An array of bytes containing the electronic statement.
        /// </summary>
        public FinByteBuffer StmtBuffer {
            get {
                return m_aStmtBuffer;
            }
        }   // StmtBuffer

        /// <summary>
        /// Free-form info about the statement provided by the bank.
        /// </summary>
        public string StmtInfo {
            get {
                return m_sStmtInfo;
            }
        }   // StmtInfo

        /// <summary>
        /// Free-form info about the customer provided by the bank.
        /// </summary>
        public string CustInfo {
            get {
                return m_sCustInfo;
            }
        }   // CustInfo

        /// <summary>
        /// Free-form advertisement text provided by the bank.
        /// </summary>
        public string Advertisement {
            get {
                return m_sAdvertisement;
            }
        }   // Advertisement

        /// <summary>
        /// The IBAN of the account (HIEKA version 2 or later).
        /// </summary>
        public string IBAN {
            get {
                return m_sIBAN;
            }
        }   // IBAN

        /// <summary>
        /// The BIC of the account (HIEKA version 2 or later).
        /// </summary>
        public string BIC {
            get {
                return m_sBIC;
            }
        }   // BIC

        /// <summary>
        /// The Kontoinhaber-Bezeichnung, first line (HIEKA version 2 or later).
        /// </summary>
        public string Name1 {
            get {
                return m_sName1;
            }
        }   // Name1

        /// <summary>
        /// The Kontoinhaber-Bezeichnung, second line (HIEKA version 2 or later).
        /// </summary>
        public string Name2 {
            get {
                return m_sName2;
            }
        }   // Name2

        /// <summary>
        /// The Kontoinhaber-Zusatz (HIEKA version 2 or later).
        /// </summary>
        public string NameAffix {
            get {
                return m_sNameAffix;
            }
        }   // NameAffix

        /// <summary>
        /// A byte buffer whose contents identify the statement message to the bank.
        /// </summary>
        public FinByteBuffer AcknowledgementCode {
            get {
                return m_aAcknowledgementCode;
            }
        }   // AcknowledgementCode

        // Other Functions

        internal bool IsSameStmt(FinAcctStmt aAcctStmt) {
            // Parts of one multipart statement share format, period, build date, year and number.
            // For versions below 5 the last three stay at their defaults, so matching relies on
            // format and period alone.
            return m_nStmtFormat == aAcctStmt.m_nStmtFormat &&
                m_tFromDate == aAcctStmt.m_tFromDate &&
                m_tToDate == aAcctStmt.m_tToDate &&
                m_tBuildDate == aAcctStmt.m_tBuildDate &&
                m_nStmtYear == aAcctStmt.m_nStmtYear &&
                m_nStmtNo == aAcctStmt.m_nStmtNo;
        }   // IsSameStmt

        /// <summary>
        /// Elements are read in strict order, and nDEG advances past each one. Fields that exist
        /// only in some versions are skipped by leaving nDEG unchanged, so later fields keep their
        /// correct positions.
        /// </summary>
        internal void SetSegmentHIEKA(FinSegment aHIEKA) {
            int nVersion = aHIEKA.Version;
            int nDEG = 2;

            m_nStmtFormat = (FinAcctStmtFormat)aHIEKA.GetIntegerElement(nDEG++, 1);
            // The from and to dates are two parts of the same element, so nDEG only advances after
            // the second part.
            m_tFromDate = aHIEKA.GetDateElement(nDEG, 1);
            m_tToDate = aHIEKA.GetDateElement(nDEG++, 2);
            if (nVersion >= 5) {
                m_tBuildDate = aHIEKA.GetDateElement(nDEG++, 1);
                m_nStmtYear = aHIEKA.GetIntegerElement(nDEG++, 1);
                m_nStmtNo = aHIEKA.GetIntegerElement(nDEG++, 1);
            }
            m_aStmtBuffer = aHIEKA.GetBinaryElement(nDEG++, 1);
            m_sStmtInfo = aHIEKA.GetStringElement(nDEG++, 1);
            m_sCustInfo = aHIEKA.GetStringElement(nDEG++, 1);
            m_sAdvertisement = aHIEKA.GetStringElement(nDEG++, 1);
            if (nVersion >= 2) {
                m_sIBAN = aHIEKA.GetStringElement(nDEG++, 1);
                m_sBIC = aHIEKA.GetStringElement(nDEG++, 1);
                m_sName1 = aHIEKA.GetStringElement(nDEG++, 1);
                m_sName2 = aHIEKA.GetStringElement(nDEG++, 1);
                m_sNameAffix = aHIEKA.GetStringElement(nDEG++, 1);
            }
            // Last field; its position depends on both version branches above.
            m_aAcknowledgementCode = aHIEKA.GetBinaryElement(nDEG++, 1);
        }   // SetSegmentHIEKA

        internal void SetSegmentHIEKP(FinSegment aHIEKP) {
            m_nStmtFormat = FinAcctStmtFormat.PDF;
            m_aStmtBuffer = aHIEKP.GetBinaryElement(2, 1);
            m_aAcknowledgementCode = aHIEKP.GetBinaryElement(3, 1);
        }   // SetSegmentHIEKP

        // credit card statement segment (DIKKA)
        internal void SetSegmentDIKKA(FinSegment aDIKKA, FinCreditCardStmtInfo aStmtInfo) {
            // Credit card statements are always PDF. The statement ID in element 4 is the key used
            // to merge parts.
            m_nStmtFormat = FinAcctStmtFormat.PDF;
            m_aStmtBuffer = aDIKKA.GetBinaryElement(10, 1);
            m_aAcknowledgementCode = aDIKKA.GetBinaryElement(9, 1);
            m_sStmtID = aDIKKA.GetStringElement(4, 1);
            if (aStmtInfo != null)
                m_tToDate = aStmtInfo.StmtDate;
        }   // SetSegmentDIKKA

        // used when the statement data is multipart
        internal void AddData(FinAcctStmt aStmt) {
            if (aStmt != null) {
                // Only the statement data is merged; the metadata of the later part is dropped.
                // The first buffer is appended to in place.
                if (m_aStmtBuffer == null)
                    m_aStmtBuffer = aStmt.m_aStmtBuffer;
                else
                    m_aStmtBuffer.AppendByteBuffer(aStmt.m_aStmtBuffer);
            }
        }   // AddData

        internal void ExecuteComplete() {
            // A buffer starting with "JVBE" is taken as Base64 text and decoded, since "%PDF" in
            // Base64 begins with those four characters. If decoding fails, the data is kept
            // unchanged.
            if (m_nStmtFormat == FinAcctStmtFormat.PDF && m_aStmtBuffer != null && m_aStmtBuffer.Length > 4) {
                // check if statement is PDF or BASE64
                string sStmtStart = new string(new char[] {
                    (char)m_aStmtBuffer[0],
                    (char)m_aStmtBuffer[1],
                    (char)m_aStmtBuffer[2],
                    (char)m_aStmtBuffer[3]
                });
                if (sStmtStart != "%PDF") {
                    if (sStmtStart == "JVBE") {
                        // BASE64 detected; convert to PDF
                        try {
                            m_aStmtBuffer = new FinByteBuffer(Convert.FromBase64String(m_aStmtBuffer.ToString()));
                        } catch {
                            // keep as is
                        }
                    }
                }
            }
        }   // ExecuteComplete
    }
}
