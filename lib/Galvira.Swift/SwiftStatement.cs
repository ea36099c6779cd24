using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace Galvira.Swift {

    /// <summary>An account statement (MT940/MT942): balances and booking lines.</summary>
    public class SwiftStatement {
        private readonly List<SwiftStatementLine> m_vLines = new List<SwiftStatementLine>();

        public string TransactionReference { get; private set; }
        public string AcctNo { get; private set; }
        public string StatementNo { get; private set; }
        public SwiftBalance OpeningBalance { get; private set; }
        public SwiftBalance ClosingBalance { get; private set; }
        public SwiftStatementLine[] StatementLines { get { return m_vLines.ToArray(); } }

        /// <summary>Reads the next statement; with fMerge, the statements that follow are joined
        /// to it (opening balance of the first, closing balance of the last, all lines).
        /// Returns null when no statement is left.</summary>
        public static SwiftStatement ReadMT940(SwiftStatementReader aReader, bool fMerge) {
            SwiftStatement aStmt = _Read(aReader);
            if (aStmt == null || !fMerge) {
                return aStmt;
            }
            SwiftStatement aNext;
            while ((aNext = _Read(aReader)) != null) {
                if (aStmt.OpeningBalance == null) {
                    aStmt.OpeningBalance = aNext.OpeningBalance;
                }
                if (aNext.ClosingBalance != null) {
                    aStmt.ClosingBalance = aNext.ClosingBalance;
                }
                aStmt.m_vLines.AddRange(aNext.m_vLines);
            }
            return aStmt;
        }

        private static SwiftStatement _Read(SwiftStatementReader aReader) {
            List<SwiftField> vFields = aReader.Reader.ReadMessage();
            if (vFields == null) {
                return null;
            }
            SwiftStatement aStmt = new SwiftStatement();
            string sCurrency = null;
            SwiftStatementLine aLine = null;
            foreach (SwiftField aField in vFields) {
                try {
                    switch (aField.Tag) {
                        case "20": aStmt.TransactionReference = aField.Value; break;
                        case "25": aStmt.AcctNo = aField.Value; break;
                        case "28":
                        case "28C": aStmt.StatementNo = aField.Value; break;
                        case "34F": sCurrency = aField.Value.Substring(0, 3); break;
                        case "60F":
                        case "60M":
                            aStmt.OpeningBalance = _ReadBalance(aField.Value);
                            sCurrency = aStmt.OpeningBalance.Currency;
                            break;
                        case "62F":
                        case "62M": aStmt.ClosingBalance = _ReadBalance(aField.Value); break;
                        case "61":
                            aLine = SwiftStatementLine.Parse(aField.Value, sCurrency);
                            aStmt.m_vLines.Add(aLine);
                            break;
                        case "86":
                            if (aLine != null) {
                                aLine.SetDetails(aField.Value);
                                aLine = null;
                            }
                            break;
                    }
                } catch (SwiftException) {
                    throw;
                } catch (Exception e) {
                    throw new SwiftException(2, aField.Line, aField, e.Message);
                }
            }
            return aStmt;
        }

        /// <summary>Reads "C140131EUR1234,56": mark, date yyMMdd, currency, amount.</summary>
        private static SwiftBalance _ReadBalance(string s) {
            decimal nValue = SwiftAmt.Parse(s.Substring(10));
            return new SwiftBalance(s[0] == 'D' ? -nValue : nValue, s.Substring(7, 3),
                SwiftDate.Parse(s.Substring(1, 6), SwiftDateFormat.YYMMDD));
        }
    }

    /// <summary>One booking of a statement: field :61: and its details from field :86:.</summary>
    public class SwiftStatementLine {
        public SwiftDate ValueDate { get; private set; }
        public SwiftDate EntryDate { get; private set; }
        /// <summary>C, D, RC (reversal of credit) or RD (reversal of debit).</summary>
        public string DebitCreditMark { get; private set; }
        /// <summary>Third letter of the currency code, or '\0'.</summary>
        public char FundsCode { get; private set; }
        public string Currency { get; private set; }
        /// <summary>The value, negative for debits and for reversals of credits.</summary>
        public decimal DecValue { get; private set; }
        public SwiftAmt Amount { get { return new SwiftAmt(Math.Abs(DecValue), Currency); } }
        public string TranTypeIdCode { get; private set; }
        public string OwnerRef { get; private set; }
        public string BankRef { get; private set; }
        public string SupplementaryDetails { get; private set; }

        public string ZkaTranCode { get; private set; }
        public string EntryText { get; private set; }
        public string PrimaNotaNo { get; private set; }
        public string[] PaymtPurpose { get; private set; }
        public string PayeePayerBankCode { get; private set; }
        public string PayeePayerAcctNo { get; private set; }
        public string PayeePayerName1 { get; private set; }
        public string PayeePayerName2 { get; private set; }
        public string PayeePayerName { get { return (PayeePayerName1 + PayeePayerName2) ?? ""; } }
        public string TextKeyExt { get; private set; }
        public string EndToEndId { get; private set; }
        public string MandateId { get; private set; }
        public string CreditorId { get; private set; }

        /// <summary>Reads field :61: "yyMMdd[MMdd]C|D|RC|RD[funds code]amount Nxxx owner ref[//bank ref]", then
        /// supplementary details on the next line.</summary>
        internal static SwiftStatementLine Parse(string sField, string sCurrency) {
            SwiftStatementLine aLine = new SwiftStatementLine { Currency = sCurrency, PaymtPurpose = new string[0] };
            string[] vs = sField.Split(new[] { "\r\n" }, 2, StringSplitOptions.None);
            string s = vs[0];
            if (vs.Length > 1) {
                aLine.SupplementaryDetails = vs[1].Replace("\r\n", "");
            }
            aLine.ValueDate = SwiftDate.Parse(s.Substring(0, 6), SwiftDateFormat.YYMMDD);
            aLine.EntryDate = aLine.ValueDate;
            int i = 6;
            if (s.Length > 10 && SwiftCharset.IsNumeric(s.Substring(6, 4))) {
                DateTime t = aLine.ValueDate.ToDateTime();
                DateTime tEntry = new DateTime(t.Year, int.Parse(s.Substring(6, 2)), int.Parse(s.Substring(8, 2)));
                // An entry date in another year than the value date lies nearer to it.
                if ((tEntry - t).TotalDays > 180) {
                    tEntry = tEntry.AddYears(-1);
                } else if ((t - tEntry).TotalDays > 180) {
                    tEntry = tEntry.AddYears(1);
                }
                aLine.EntryDate = new SwiftDate(tEntry);
                i = 10;
            }
            int nMarkLength = s[i] == 'R' ? 2 : 1;
            aLine.DebitCreditMark = s.Substring(i, nMarkLength);
            i += nMarkLength;
            if (char.IsLetter(s[i])) {
                aLine.FundsCode = s[i++];
            }
            int nAmtEnd = i;
            while (nAmtEnd < s.Length && (char.IsDigit(s[nAmtEnd]) || s[nAmtEnd] == ',')) {
                nAmtEnd++;
            }
            decimal nValue = SwiftAmt.Parse(s.Substring(i, nAmtEnd - i));
            aLine.DecValue = aLine.DebitCreditMark == "D" || aLine.DebitCreditMark == "RC" ? -nValue : nValue;
            aLine.TranTypeIdCode = s.Substring(nAmtEnd, Math.Min(4, s.Length - nAmtEnd));
            string sRefs = s.Substring(Math.Min(nAmtEnd + 4, s.Length));
            int nBankRef = sRefs.IndexOf("//", StringComparison.Ordinal);
            aLine.OwnerRef = nBankRef < 0 ? sRefs : sRefs.Substring(0, nBankRef);
            aLine.BankRef = nBankRef < 0 ? null : sRefs.Substring(nBankRef + 2);
            return aLine;
        }

        /// <summary>Reads field :86:, structured as the German banks write it: business transaction
        /// code (3 digits), then sub-fields "?nn": 00 entry text, 10 prima nota, 20-29 and 60-63
        /// purpose, 30 bank code, 31 account, 32-33 name, 34 text key extension.</summary>
        internal void SetDetails(string sField) {
            string s = sField.Replace("\r\n", "");
            if (s.Length < 4 || !SwiftCharset.IsNumeric(s.Substring(0, 3))) {
                PaymtPurpose = new[] { s };
                return;
            }
            ZkaTranCode = s.Substring(0, 3);
            char cSep = s[3];
            List<string> vPurpose = new List<string>();
            foreach (string sPart in s.Substring(4).Split(cSep)) {
                if (sPart.Length < 2 || !SwiftCharset.IsNumeric(sPart.Substring(0, 2))) {
                    continue;
                }
                int nCode = int.Parse(sPart.Substring(0, 2));
                string sText = sPart.Substring(2);
                if (nCode == 0) EntryText = sText;
                else if (nCode == 10) PrimaNotaNo = sText;
                else if (nCode >= 20 && nCode <= 29 || nCode >= 60 && nCode <= 63) vPurpose.Add(sText);
                else if (nCode == 30) PayeePayerBankCode = sText;
                else if (nCode == 31) PayeePayerAcctNo = sText;
                else if (nCode == 32) PayeePayerName1 = sText;
                else if (nCode == 33) PayeePayerName2 = sText;
                else if (nCode == 34) TextKeyExt = sText;
            }
            PaymtPurpose = vPurpose.ToArray();
            string sPurpose = string.Concat(PaymtPurpose);
            EndToEndId = _SepaValue(sPurpose, "EREF+");
            MandateId = _SepaValue(sPurpose, "MREF+");
            CreditorId = _SepaValue(sPurpose, "CRED+");
        }

        /// <summary>The text after a SEPA key ("EREF+") up to the next key (4 capitals and '+').</summary>
        private static string _SepaValue(string sPurpose, string sKey) {
            int nStart = sPurpose.IndexOf(sKey, StringComparison.Ordinal);
            if (nStart < 0) {
                return null;
            }
            nStart += sKey.Length;
            int nEnd = nStart;
            while (nEnd < sPurpose.Length && !(nEnd + 5 <= sPurpose.Length && sPurpose[nEnd + 4] == '+' &&
                SwiftCharset.IsAlpha(sPurpose.Substring(nEnd, 4)) && sPurpose.Substring(nEnd, 4).ToUpperInvariant() == sPurpose.Substring(nEnd, 4))) {
                nEnd++;
            }
            return sPurpose.Substring(nStart, nEnd - nStart).Trim();
        }
    }
}
