/*
 * Builds fixed-width DTAUS and DTAZV payment files in memory. A DTAUS file is an A header, one C
 * record per remittance and an E trailer; a DTAZV file is a Q header, one T record per foreign
 * remittance and a Z trailer. FinDtaBase keeps running totals: each header resets them, each
 * payment record adds to them and each trailer writes them out, so records must be appended in
 * header, payments, trailer order. Helpers write numbers right-aligned with leading zeros and text
 * left-aligned with spaces, cutting anything too long. The static Generate methods run that
 * sequence, ToBytes turns the text into ASCII, and FinDtaException maps a code to a fixed message.
 */
using System;
using System.Text;
using System.IO;

using Galvira.Crypto;
using Galvira.Swift;


namespace Galvira.FinTS {
    // ====================================================================


    public class FinDtaBase {

        /// <summary>
        /// Selects the digit order in _AppendDate; the two-digit forms drop the century, so years a
        /// hundred apart write the same digits.
        /// </summary>
        public enum DateFormat {
            YYMMDD, // Format with 2-digit year for the dates of Q- and T-Segment
            DDMMYY, // Format with 2-digit year for Erfassungsdatum of A-Segment
            DDMMYYYY, // Format with 4-digit year for Ausfuehrungsdatum of A-Segment
        };

        /// <summary>
        /// AppendRecordA maps these to two-letter codes: GK, LK, GB and LB for the four real types;
        /// Null has no code there and makes AppendRecordA throw.
        /// </summary>
        public enum DtausType {
            Null,
            CustomerCredit,
            CustomerDebit,
            BankCredit,
            BankDebit,
        };

        // --------------------------------------------------------------------------------

        private int m_nHandbookVersion;
        /// <summary>
        /// When null or empty, AppendRecordA falls back to the account holder's name and then to
        /// UNBEKANNT.
        /// </summary>
        private string m_sInitiatorName;
        /// <summary>
        /// Sum of exact amounts for C records, or of amounts floored to whole units for T records;
        /// E writes it in cents, Z as a whole number.
        /// </summary>
        private decimal m_dTotalValue;
        /// <summary>
        /// Sum of payee account numbers parsed by AppendRecordC, written as a checksum in the E
        /// record; T records add zero.
        /// </summary>
        private long m_nAcctNoSum;
        /// <summary>
        /// Sum of payee bank codes parsed by AppendRecordC, written as a checksum in the E record;
        /// T records add zero.
        /// </summary>
        private long m_nBankCodeSum;
        /// <summary>
        /// Number of C or T records appended since the last header.
        /// </summary>
        private int m_nTotalCount;

        /// <summary>
        /// Only a negative version throws; zero is accepted.
        /// </summary>
        protected FinDtaBase (int nHandbookVersion) {

            if (nHandbookVersion < 0) {
                throw new ArgumentOutOfRangeException();
            }

            m_nHandbookVersion = nHandbookVersion;
        }

        public int HandbookVersion {
            get {
                return m_nHandbookVersion;
            }
        }

        public string InitiatorName {
            get {
                return m_sInitiatorName;
            }
            set {
                m_sInitiatorName = value;
            }
        }

        // --------------------------------------------------------------------------------

        public decimal TotalValue {
            get {
                return m_dTotalValue;
            }
        }

        public int TotalCount {
            get {
                return m_nTotalCount;
            }
        }

        public long AcctNoSum {
            get {
                return m_nAcctNoSum;
            }
        }

        public long BankCodeSum {
            get {
                return m_nBankCodeSum;
            }
        }

        // --------------------------------------------------------------------------------

        protected void ResetCount () {
            // Called by AppendRecordA and AppendRecordQ, so each file's totals start from zero; a
            // second header in the same builder discards the totals gathered before it.
            m_dTotalValue = default(decimal);
            m_nAcctNoSum = 0L;
            m_nBankCodeSum = 0L;
            m_nTotalCount = 0;
        }

        /// <summary>
        /// Called last in each C or T record, after all its fields, so a record that throws partway
        /// adds nothing to the totals.
        /// </summary>
        protected void AddCount (decimal dValue, long nAcctNo, long nBankCode) {
            m_dTotalValue += dValue;
            m_nAcctNoSum += nAcctNo;
            m_nBankCodeSum += nBankCode;
            m_nTotalCount++;
        }
    }


    // ====================================================================


    public class FinDtaBuilder : FinDtaBase {

        /// <summary>
        /// Placeholder written where a name is missing: the initiator in A and C records and the
        /// bank name in T records.
        /// </summary>
        private const string UNKNOWN = "UNBEKANNT";

        /// <summary>
        /// Holds the whole file as text; every append helper writes here, and the block padding in
        /// AppendRecordC measures its total length.
        /// </summary>
        private StringBuilder m_sbDta;

        /// <summary>
        /// Passed to FinConvert.ToDta for every text field; the DTAUS generators set it, the DTAZV
        /// generator clears it.
        /// </summary>
        private bool m_fWithUmlaut;

        public FinDtaBuilder (int nCapacity, int nHandbookVersion, bool fWithUmlaut) : base (nHandbookVersion) {

            if (nCapacity < 0) {
                throw new ArgumentOutOfRangeException();
            }

            // Capacity is only the initial size; the buffer grows as records are appended.
            m_sbDta = new StringBuilder (nCapacity);

            m_fWithUmlaut = fWithUmlaut;
        }


        // --------------------------------------------------------------------------------


        public void AppendRecordA (FinAcct aOrderingCustAcct, DtausType nDtausType,
            DateTime tBuildDate, string sReferenceNo, DateTime tScheduleDate) {

            // Writes the 128-character DTAUS header and resets the totals, so it must precede the
            // C records and the E trailer.
            if (aOrderingCustAcct == null) {
                throw new ArgumentNullException();
            }

            // The reference number fills a 10-digit field; null is allowed and becomes ten zeros.
            if (sReferenceNo != null && sReferenceNo.Length > 10) {
                throw new ArgumentException ("ReferenceNo");
            }


            string sInitiatorName = this.InitiatorName;
            if (sInitiatorName == null || sInitiatorName == "") {
                sInitiatorName = aOrderingCustAcct.HolderName;
            }
            if (sInitiatorName == null || sInitiatorName == "") {
                sInitiatorName = UNKNOWN;
            }

            
            string sDtausType = null;
            switch (nDtausType) {
                case DtausType.CustomerCredit: sDtausType = "GK"; break;
                case DtausType.CustomerDebit:  sDtausType = "LK"; break;
                case DtausType.BankCredit:     sDtausType = "GB"; break;
                case DtausType.BankDebit:      sDtausType = "LB"; break;
                default: throw new ArgumentException ("DtausType");
            }


            // The leading four digits give the record length; the fields below add up to it:
            // 5+2+8+8+27+6+4+10+10+15+8+24+1 = 128.
            _AppendAlpha ("0128A");
            _AppendAlpha (sDtausType);
            _AppendNum  (aOrderingCustAcct.BankCode, 8);
            _AppendNum  (null, 8);
            _AppendAlpha (sInitiatorName, 27);
            _AppendDate (tBuildDate, DateFormat.DDMMYY);
            _AppendAlpha (null, 4);
            _AppendNum  (aOrderingCustAcct.AcctNo, 10);
            _AppendNum  (sReferenceNo, 10);
            _AppendAlpha (null, 15);
            
            // The execution date is written only when strictly later than the build date; an equal
            // or earlier date leaves eight spaces.
            if (tScheduleDate > tBuildDate) {
                _AppendDate (tScheduleDate, DateFormat.DDMMYYYY);
            }
            else {
                _AppendAlpha (null, 8);
            }

            _AppendAlpha (null, 24);
            _AppendChar ('1');

            ResetCount();
        }


        // --------------------------------------------------------------------------------


        public void AppendRecordC (FinRemitt aRemitt, string sCustNumber) {
            // Writes one C record: a 187-character base part plus 29 characters per extension
            // part, padded with spaces to the next 128-character boundary, then adds the payment
            // to the totals.
            if (aRemitt == null) {
                throw new ArgumentNullException();
            }

            // A given customer number fills a 13-digit field as is; null builds the field from
            // DtausCustNumber between a leading and a trailing zero.
            if (sCustNumber != null && sCustNumber.Length > 13) {
                throw new ArgumentException ("CustNumber");
            }


            // Parsed before anything is appended, so a non-numeric account number or bank code
            // throws with the buffer unchanged; the values feed the E record checksums.
            long nAcctNo = long.Parse (aRemitt.PayeePayerAcct.AcctNo);
            long nBankCode = long.Parse (aRemitt.PayeePayerAcct.BankCode);


            decimal dValue;
            decimal kValue;
            {
                decimal dAbsValue;
                {
                    SwiftAmt amt = aRemitt.Amount;
                    dValue = amt.Value;
                    dAbsValue = dValue;
                }

                // Amount in cents; the record field takes whole cents. Example: 12.345 becomes
                // 1234.5, then 1234 once cast to long.
                kValue = dAbsValue * 100;
            }


            // Unlike the A record, the C record takes the ordering name only from the account
            // holder, not from InitiatorName.
            string sInitiatorName = aRemitt.OrderingCustAcct.HolderName;
            if (sInitiatorName == null || sInitiatorName == "") {
                sInitiatorName = UNKNOWN;
            }


            string[] vPaymtPurpose = aRemitt.PaymtPurpose;
            
            int nPaymtPurposeIndex = 0;
            // A null purpose array counts as zero lines; the first purpose line goes in the base
            // part and each further line becomes an extension.
            int nPaymtPurposeSize = (vPaymtPurpose == null) ? 0 : vPaymtPurpose.Length;
            // Example: a second payee name and three purpose lines give nextra = 1 + 2 = 3 and a
            // declared length of 187 + 87 = 274.
            int nextra = 0;
            if (aRemitt.PayeePayerName2 != null && aRemitt.PayeePayerName2 != "") {
                nextra++;
            }
            if (nPaymtPurposeSize > 1) {
                nextra += nPaymtPurposeSize - 1;
            }

        
            // The declared length counts the base part and the extensions; the space padding added
            // at the end of the record is not part of it.
            _AppendNum (187 + 29 * nextra, 4);

            _AppendChar ('C');

            _AppendNum  (aRemitt.OrderingCustAcct.BankCode, 8);
            _AppendNum  (aRemitt.PayeePayerAcct.BankCode, 8);
            _AppendNum  (aRemitt.PayeePayerAcct.AcctNo, 10);

            if (sCustNumber != null) {
                _AppendNum (sCustNumber, 13);
            }
            else {
                _AppendChar ('0');
                _AppendNum (aRemitt.DtausCustNumber, 11);
                _AppendChar ('0');
            }

            _AppendNum (aRemitt.TextKey, 2);
            _AppendNum (aRemitt.TextKeyExt, 3);

            _AppendAlpha (null, 1);
            _AppendNum (null, 11);

            _AppendNum (aRemitt.OrderingCustAcct.BankCode, 8);
            _AppendNum (aRemitt.OrderingCustAcct.AcctNo, 10);

            // The cast to long drops fractional cents; a negative result makes _AppendNum throw.
            _AppendNum ((long)(kValue), 11);

            _AppendAlpha (null, 3);

            _AppendAlpha (aRemitt.PayeePayerName1, 27);
            _AppendAlpha (null, 8);
            _AppendAlpha (sInitiatorName, 27);

            if (nPaymtPurposeIndex < nPaymtPurposeSize) {
                _AppendAlpha (vPaymtPurpose[nPaymtPurposeIndex++], 27);
            }
            else {
                _AppendAlpha (null, 27);
            }

            _AppendChar ('1');
            _AppendAlpha (null, 2);
            // Two-digit count of the extension parts that follow, equal to nextra.
            _AppendNum (nextra, 2);

            // The second payee name is the first extension, type 01; it needs no block check
            // because the base part ends 59 characters into its second block, leaving 69 free.
            if (aRemitt.PayeePayerName2 != null && aRemitt.PayeePayerName2 != "") {
                _AppendAlpha ("01");
                _AppendAlpha (aRemitt.PayeePayerName2, 27);
            }

            while (nPaymtPurposeIndex < nPaymtPurposeSize) {

                // Characters left in the current 128-character block; when a 29-character
                // extension would not fit, spaces fill the block so the extension starts the next
                // one. Example: with a name extension, the next purpose extension starts at 216
                // with room 40 and fits; the one after starts at 245 with room 11, so 11 spaces
                // come first.
                int nbuf = 128 - (m_sbDta.Length & 127);
                if (nbuf < 29) {
                    _AppendAlpha (null, nbuf);
                }

                _AppendAlpha ("02");
                _AppendAlpha (vPaymtPurpose[nPaymtPurposeIndex++], 27);
            }

            // Pads with spaces up to the next 128-character boundary; the masking relies on every
            // earlier record ending on such a boundary.
            _AppendAlpha (null, 128 - (m_sbDta.Length & 127));


            // Adds the exact amount and both parsed numbers, so the E record covers every C record
            // appended since the A record.
            AddCount (dValue, nAcctNo, nBankCode);
        }


        // --------------------------------------------------------------------------------


        public void AppendRecordE () {
            // Writes the 128-character trailer from the running totals, in fields of
            // 5+5+7+13+17+17+13+51 characters.
            _AppendAlpha ("0128E");
            _AppendAlpha (null, 5);
            _AppendNum (TotalCount, 7);
            _AppendNum (null, 13);
            // A sum longer than its field keeps only its rightmost digits, through _AppendNum.
            _AppendNum (AcctNoSum, 17);
            _AppendNum (BankCodeSum, 17);
            // Example: amounts 10.50 and 2.255 sum to 12.755, written as 1275 once the cast drops
            // the fraction.
            _AppendNum ((long)(TotalValue*100), 13);
            _AppendAlpha (null, 51);
        }


        // --------------------------------------------------------------------------------


        public void AppendRecordQ (FinAcct aOrderingCustAcct, SwiftTextLines aOrderingCustName,
            DateTime tBuildDate, int nDailySeqNo, DateTime tScheduleDate) {

            // Writes the 256-character DTAZV header (5+8+10+4*35+6+2+6+1+2+8+68) and resets the
            // totals for the T records.
            if (aOrderingCustAcct == null || aOrderingCustName == null) {
                throw new ArgumentNullException();
            }

            // The sequence number must fit its two-digit field.
            if (nDailySeqNo < 0 || nDailySeqNo > 99) {
                throw new ArgumentOutOfRangeException();
            }

            if (aOrderingCustName.Count == 0 ||
                aOrderingCustAcct.BankCode == null || aOrderingCustAcct.BankCode == "" ||
                aOrderingCustAcct.AcctNo == null || aOrderingCustAcct.AcctNo == "") {

                throw new ArgumentException();
            }


            _AppendAlpha ("0256Q");
            _AppendNum (aOrderingCustAcct.BankCode, 8);
            _AppendNum (aOrderingCustAcct.AcctNo, 10);
            _AppendAlpha (aOrderingCustName[0], 35);
            _AppendAlpha (aOrderingCustName[1], 35);
            _AppendAlpha (aOrderingCustName[2], 35);
            _AppendAlpha (aOrderingCustName[3], 35);
            _AppendDate (tBuildDate, DateFormat.YYMMDD);
            _AppendNum (nDailySeqNo, 2);
            _AppendDate (tScheduleDate, DateFormat.YYMMDD);
            _AppendAlpha ("N");
            _AppendNum (null, 2);
            _AppendNum (null, 8);
            _AppendAlpha (null, 68);

            ResetCount();
        }


        // --------------------------------------------------------------------------------


        public void AppendRecordT (FinIntRemitt aRemitt, DateTime tScheduleDate) {
            // Writes one 768-character T record and adds the amount floored to whole units;
            // account and bank code sums stay unchanged.
            if (aRemitt == null) {
                throw new ArgumentNullException();
            }
            if (!aRemitt.IsValid) {
                throw new ArgumentException();
            }


            // For a payment that IsValidEuStdRemitt accepts, the bank country and bank name fields
            // stay blank and a missing payment type is written as 13 instead of 00.
            bool intraEuStd = aRemitt.IsValidEuStdRemitt;


            decimal dValue = aRemitt.Amount.Value;
            // Amount with three implied decimals for the 17-digit field: 12.345 becomes 12345;
            // finer fractions are cut by the cast, and a negative amount makes _AppendNum throw.
            long kValue = (long)(dValue * 1000);


            _AppendAlpha ("0768T");
            _AppendNum (aRemitt.OrderingCustAcct.BankCode, 8);
            // A null ordering currency is written as EUR; a given one is cut or padded to three
            // characters.
            if (aRemitt.OrderingCustAcct.Currency == null) {
                _AppendAlpha ("EUR");
            }
            else {
                _AppendAlpha (aRemitt.OrderingCustAcct.Currency, 3);
            }
            _AppendNum (aRemitt.OrderingCustAcct.AcctNo, 10);
            _AppendDate (tScheduleDate, DateFormat.YYMMDD);

            // Without a charges account, its eight, three and ten character fields become zeros,
            // spaces and zeros.
            if (aRemitt.CostBearerAcct != null) {
                _AppendNum (aRemitt.CostBearerAcct.BankCode, 8);
                _AppendAlpha (aRemitt.CostBearerAcct.Currency, 3);
                _AppendNum (aRemitt.CostBearerAcct.AcctNo, 10);
            }
            else {
                _AppendNum (null, 8);
                _AppendAlpha (null, 3);
                _AppendNum (null, 10);
            }


            string sxBankCode;
            // A BIC takes the 11-character bank field; otherwise the bank code is used, adjusted
            // below by the bank's country.
            if (aRemitt.PayeeAcct.BIC != null) {
                _AppendAlpha (aRemitt.PayeeAcct.BIC, 11);
            }
            else {
                sxBankCode = aRemitt.PayeeAcct.BankCode;

                // A German eight-digit bank code gets the prefix "///", filling exactly 11
                // characters: 12345678 becomes ///12345678.
                if (aRemitt.PayeeInstCountry == "DE" && sxBankCode != null && FinUtil.IsDigits (sxBankCode) && sxBankCode.Length == 8) {
                    sxBankCode = "///" + sxBankCode;
                }

                // For a US bank whose name text starts with //FW, the bank field is left as 11
                // spaces.
                if (aRemitt.PayeeInstCountry == "US" && aRemitt.PayeeInstName.ToString().StartsWith ("//FW")) {
                    sxBankCode = null;
                }

                _AppendAlpha (sxBankCode, 11);
            }


            if (intraEuStd) {
                _AppendAlpha (null, 3);
            } 
            else {
                _AppendAlpha (aRemitt.PayeeInstCountry, 3);
            }

            // The bank name block is 140 characters on every branch: blank for EU standard
            // payments, four lines of 35, or UNBEKANNT plus 105 spaces when there are no name
            // lines.
            if (intraEuStd) {
                _AppendAlpha (null, 140);
            }
            else if (aRemitt.PayeeInstName.Count > 0) {
                _AppendAlpha (aRemitt.PayeeInstName[0], 35);
                _AppendAlpha (aRemitt.PayeeInstName[1], 35);
                _AppendAlpha (aRemitt.PayeeInstName[2], 35);
                _AppendAlpha (aRemitt.PayeeInstName[3], 35);
            }
            else {
                _AppendAlpha (UNKNOWN, 35);
                _AppendAlpha (null, 105);
            }


            _AppendAlpha (aRemitt.PayeeCountry, 3);
            _AppendAlpha (aRemitt.PayeeName[0], 35);
            _AppendAlpha (aRemitt.PayeeName[1], 35);
            _AppendAlpha (aRemitt.PayeeName[2], 35);
            _AppendAlpha (aRemitt.PayeeName[3], 35);

            _AppendAlpha (null, 70);


            // Payee account as "/" followed by the IBAN, or by the account number when no IBAN is
            // set, within 35 characters.
            if (aRemitt.PayeeAcct.IBAN != null) {
                _AppendAlpha ("/" + aRemitt.PayeeAcct.IBAN, 35);
            }
            else {
                _AppendAlpha ("/" + aRemitt.PayeeAcct.AcctNo, 35);
            }
            _AppendAlpha (aRemitt.Amount.Currency);

            _AppendNum (kValue, 17);

            _AppendAlpha (aRemitt.PaymtPurpose[0], 35);
            _AppendAlpha (aRemitt.PaymtPurpose[1], 35);
            _AppendAlpha (aRemitt.PaymtPurpose[2], 35);
            _AppendAlpha (aRemitt.PaymtPurpose[3], 35);
            
            string sInstructionCodes = aRemitt.InstructionCodes;
            string sInstructionCodes2 = null;
            // A trailing 91 moves to its own two-digit field and the rest fills the six-digit
            // field: 0491 gives 000004 and 91, while codes without it get 00 there.
            if (sInstructionCodes != null && sInstructionCodes.EndsWith ("91")) {
                sInstructionCodes = sInstructionCodes.Substring (0, sInstructionCodes.Length - 2);
                sInstructionCodes2 = "91";
            }
            _AppendNum (sInstructionCodes, 6);
            _AppendNum (sInstructionCodes2, 2);

            _AppendAlpha (aRemitt.InstructionAdditionalInfo, 25);

            switch (aRemitt.CostBearer) {
                case FinIntRemittCostBearer.OUR: _AppendAlpha ("01"); break;
                case FinIntRemittCostBearer.BEN: _AppendAlpha ("02"); break;
                default:                           _AppendAlpha ("00"); break;
            }

            if (aRemitt.PaymtType == null) {
                _AppendAlpha (intraEuStd ? "13" : "00");
            }
            else {
                _AppendNum (aRemitt.PaymtType, 2);
            }
            _AppendAlpha (null, 27);

            _AppendAlpha (aRemitt.NameAndPhoneForInquiries, 35);
            _AppendNum (null, 1);
            _AppendAlpha (null, 51);
            _AppendAlpha ("00");

            // Whole units only: 12.99 adds 12, so the Z total is a sum of floored amounts.
            AddCount (decimal.Floor(dValue), 0L, 0L);
        }


        // --------------------------------------------------------------------------------


        public void AppendRecordZ () {
            // Writes the 256-character DTAZV trailer (5+15+15+221): the floored amount total and
            // the T record count, each zero-padded to 15 digits.
            _AppendAlpha ("0256Z");
            _AppendNum ((long)(TotalValue), 15);
            _AppendNum (TotalCount, 15);
            _AppendAlpha (null, 221);
        }


        // --------------------------------------------------------------------------------


        public static FinDtaBuilder GenerateDTAUS (FinRemitt aRemitt, DtausType nDtausType) {

            // Builds a complete one-payment DTAUS file from A, C and E records, with handbook
            // version 2002 and umlaut conversion fixed.
            if (aRemitt == null) {
                throw new ArgumentNullException();
            }


            FinDtaBuilder Builder = new FinDtaBuilder (768, 2002, true);

            DateTime tBuildDate = DateTime.Today;
            // With no scheduled date the schedule equals today, so the A record leaves its
            // execution date blank.
            DateTime tScheduleDate =  aRemitt.ScheduledDate.IsNull ? tBuildDate : aRemitt.ScheduledDate.ToDateTime();

            Builder.AppendRecordA (aRemitt.OrderingCustAcct, nDtausType,
                tBuildDate, aRemitt.DtausReferenceNumber, tScheduleDate);

            Builder.AppendRecordC (aRemitt, null);

            Builder.AppendRecordE ();


            return Builder;
        }

        // --------------------------------------------------------------------------------

        public static FinDtaBuilder GenerateDTAUS (FinRemitt[] vRemitts, DtausType nDtausType, DateTime tScheduleDate) {

            // The A record takes the ordering account and reference number from the first
            // remittance only, while each C record writes the ordering account of its own
            // remittance.
            if (vRemitts == null) {
                throw new ArgumentNullException();
            }
            if (vRemitts.Length == 0) {
                throw new ArgumentException();
            }

            
            FinDtaBuilder Builder = new FinDtaBuilder (768, 2002, true);

            DateTime tBuildDate = DateTime.Today;

            FinRemitt aRemitt1 = vRemitts[0];

            Builder.AppendRecordA (aRemitt1.OrderingCustAcct, nDtausType,
                tBuildDate, aRemitt1.DtausReferenceNumber, tScheduleDate);

            // A null element makes AppendRecordC throw after the header and earlier C records are
            // in the builder, which is then not returned.
            for (int i = 0; i != vRemitts.Length; i++) {
                Builder.AppendRecordC (vRemitts[i], null);
            }

            Builder.AppendRecordE ();


            return Builder;
        }

        // --------------------------------------------------------------------------------

        public static void WriteDTAUS (string sFileName, FinRemitt[] vRemitts, DtausType nDtausType, DateTime tScheduleDate) {
            // Generation runs before File.Create, so remittances that throw leave no file; an
            // existing file of that name is overwritten.
            if (sFileName == null) {
                throw new ArgumentNullException();
            }
            if (sFileName == "") {
                throw new ArgumentException();
            }

            // Encoding.ASCII writes any character it cannot encode as '?'.
            byte[] vDta = GenerateDTAUS (vRemitts, nDtausType, tScheduleDate).ToBytes();

            using (FileStream dta = File.Create (sFileName)) {
                dta.Write (vDta, 0, vDta.Length);
                dta.Close();
            }
        }


        // --------------------------------------------------------------------------------


        public static FinDtaBuilder GenerateDTAZV (FinIntRemitt aRemitt, int nHandbookVersion) {
            // Schedules the single remittance for today.
            return GenerateDTAZV (aRemitt, DateTime.Today, nHandbookVersion);
        }

        // --------------------------------------------------------------------------------

        public static FinDtaBuilder GenerateDTAZV (FinIntRemitt aRemitt, DateTime tScheduleDate, int nHandbookVersion) {
            if (aRemitt == null) {
                throw new ArgumentNullException();
            }

            return GenerateDTAZV (new FinIntRemitt[] { aRemitt }, tScheduleDate, nHandbookVersion);
        }

        // --------------------------------------------------------------------------------

        public static FinDtaBuilder GenerateDTAZV (FinIntRemitt[] vRemitts, DateTime tScheduleDate, int nHandbookVersion) {
            // Builds Q, one T per remittance, then Z; the capacity 256 + 768n + 256 is the exact
            // file length, for example 2048 for two remittances.
            if (vRemitts == null) {
                throw new ArgumentNullException();
            }
            int aRemittCount = vRemitts.Length;
            if (aRemittCount == 0) {
                throw new ArgumentException();
            }

            
            FinDtaBuilder Builder = new FinDtaBuilder (256 + 768 * aRemittCount + 256, nHandbookVersion, false);

            DateTime tBuildDate = DateTime.Today;

            for (int i = 0; i != aRemittCount; i++) {
                FinIntRemitt aRemitt = vRemitts[i];

                if (aRemitt == null) {
                    throw new ArgumentException();
                }

                // The Q header comes from the first remittance's ordering account and name, with
                // sequence number 1 and today for both dates; it sits inside the loop so the null
                // check runs first.
                if (i == 0) {
                    Builder.AppendRecordQ (aRemitt.OrderingCustAcct, aRemitt.OrderingCustName, tBuildDate, 1, tBuildDate);
                }

                Builder.AppendRecordT (aRemitt, tScheduleDate);
            }

            Builder.AppendRecordZ ();


            return Builder;
        }

        // --------------------------------------------------------------------------------


        public int Size {
            get {
                return m_sbDta.Length;
            }
        }


        // --------------------------------------------------------------------------------

        public byte[] ToBytes() {
            return Encoding.ASCII.GetBytes (m_sbDta.ToString());
        }


        // --------------------------------------------------------------------------------

        public override string ToString() {
            return m_sbDta.ToString();
        }


        // --------------------------------------------------------------------------------


        private void _AppendChar (char ch) {
            m_sbDta.Append (ch);
        }

        // --------------------------------------------------------------------------------

        private void _AppendAlpha (string sAlpha) {
            // Writes the converted text at whatever length it has, with no padding or cut; used
            // for fixed codes such as record headers.
            if (sAlpha == null) {
                throw new ArgumentNullException();
            }
            m_sbDta.Append (FinConvert.ToDta (sAlpha, m_fWithUmlaut));
        }

        // --------------------------------------------------------------------------------

        private void _AppendAlpha (string sAlpha, int nWidth) {
            // Left-aligns text in nWidth characters after conversion, cutting from the right or
            // padding with spaces: "ABC" in 5 gives "ABC  ", "ABCDEFG" gives "ABCDE". Null gives
            // all spaces.
            if (nWidth <= 0) {
                throw new ArgumentOutOfRangeException ();
            }
            if (sAlpha == null) {
                sAlpha = "";
            }
            sAlpha = FinConvert.ToDta (sAlpha, m_fWithUmlaut);

            if (sAlpha.Length >= nWidth) {
                m_sbDta.Append (sAlpha.Substring (0, nWidth));
            }
            else {
                m_sbDta.Append (sAlpha);
                m_sbDta.Append (' ', nWidth - sAlpha.Length);
            }
        }

        // --------------------------------------------------------------------------------

        private void _AppendNum (string sNum, int nWidth) {
            // Right-aligns in nWidth characters with leading zeros, and a longer string keeps its
            // rightmost characters: "123" in 5 gives "00123", "1234567" gives "34567". Null gives
            // all zeros; characters are neither checked nor converted.
            if (nWidth <= 0) {
                throw new ArgumentOutOfRangeException();
            }
            if (sNum == null) {
                sNum = "";
            }

            if (sNum.Length >= nWidth) {
                m_sbDta.Append (sNum.Substring (sNum.Length - nWidth, nWidth));
            }
            else {
                m_sbDta.Append ('0', nWidth - sNum.Length);
                m_sbDta.Append (sNum);
            }
        }

        // --------------------------------------------------------------------------------

        private void _AppendNum (int nNum, int nWidth) {
            // Negative numbers throw instead of being written.
            if (nNum < 0 || nWidth <= 0) {
                throw new ArgumentOutOfRangeException();
            }
            _AppendNum (nNum.ToString(), nWidth);
        }

        // --------------------------------------------------------------------------------

        private void _AppendNum (long nNum, int nWidth) {
            // Same rule as the int overload, for sums and amounts that may exceed int.
            if (nNum < 0 || nWidth <= 0) {
                throw new ArgumentOutOfRangeException();
            }
            _AppendNum (nNum.ToString(), nWidth);
        }

        // --------------------------------------------------------------------------------


        private void _AppendDate (DateTime tDate, DateFormat nFormat) {
            // Digits are built arithmetically, so no culture setting affects them. Year 2031 gives
            // century 20 and decade 31: YYMMDD writes 31, then month and day; DDMMYYYY writes day,
            // month, 20, 31.
            int nCentury = tDate.Year / 100;
            int nDecade = tDate.Year % 100;
            int nMonth = tDate.Month;
            int nDay = tDate.Day;

            switch (nFormat) {
                case DateFormat.YYMMDD:
                    m_sbDta.Append ((char)(nDecade / 10 + '0'));
                    m_sbDta.Append ((char)(nDecade % 10 + '0'));
                    m_sbDta.Append ((char)(nMonth / 10 + '0'));
                    m_sbDta.Append ((char)(nMonth % 10 + '0'));
                    m_sbDta.Append ((char)(nDay / 10 + '0'));
                    m_sbDta.Append ((char)(nDay % 10 + '0'));
                    break;

                case DateFormat.DDMMYY:
                case DateFormat.DDMMYYYY:
                    m_sbDta.Append ((char)(nDay / 10 + '0'));
                    m_sbDta.Append ((char)(nDay % 10 + '0'));
                    m_sbDta.Append ((char)(nMonth / 10 + '0'));
                    m_sbDta.Append ((char)(nMonth % 10 + '0'));
                    if (nFormat == DateFormat.DDMMYYYY) {
                        m_sbDta.Append ((char)(nCentury / 10 + '0'));
                        m_sbDta.Append ((char)(nCentury % 10 + '0'));
                    }
                    m_sbDta.Append ((char)(nDecade / 10 + '0'));
                    m_sbDta.Append ((char)(nDecade % 10 + '0'));
                    break;

                default:
                    throw new ArgumentException();
            }
        }
    }


    // ====================================================================


    public class FinDtaException : Exception {

        /// <summary>
        /// Selects the text that Message returns.
        /// </summary>
        private FinDtaExceptionCode m_nCode;

        public FinDtaExceptionCode Code {
            get {
                return m_nCode;
            }
        }

        /// <summary>
        /// Internal, so only this assembly creates it; no message or inner exception goes to the
        /// base class.
        /// </summary>
        internal FinDtaException (FinDtaExceptionCode nCode) {
            m_nCode = nCode;
        }

        public override string Message {
            get {
                // A code without a case here gets the bare type name.
                switch (m_nCode) {
                case FinDtaExceptionCode.BadFormat: return "FinDtaException: Bad DTAUS data format!";
                case FinDtaExceptionCode.BadChecksum: return "FinDtaException: DTAUS checksum mismatch!";
                case FinDtaExceptionCode.BadRecordLength: return "FinDtaException: Bad DTAUS record length!";
                case FinDtaExceptionCode.WrongRecord: return "FinDtaException: Unexpected DTAUS record type!";
                case FinDtaExceptionCode.Truncated: return "FinDtaException: Unexpected end of DTAUS data!";
                default: return "FinDtaException";
                }
            }
        }
    }
}
