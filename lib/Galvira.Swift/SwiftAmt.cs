using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace Galvira.Swift {

    /// <summary>An amount with its currency; the default value is the null amount.</summary>
    [Serializable]
    public struct SwiftAmt {
        private readonly decimal m_nValue;
        private readonly string m_sCurrency;
        private readonly bool m_fSet;

        public static readonly SwiftAmt NullAmt = new SwiftAmt();

        public SwiftAmt(decimal nValue, string sCurrency) {
            m_nValue = nValue;
            m_sCurrency = sCurrency;
            m_fSet = true;
        }

        /// <summary>Takes the value as text with ',' or '.' as decimal mark.</summary>
        public SwiftAmt(string sValue, string sCurrency) : this(Parse(sValue), sCurrency) {
        }

        public decimal Value { get { return m_nValue; } }
        public string Currency { get { return m_sCurrency; } }
        public bool IsNull { get { return !m_fSet; } }

        /// <summary>Reads an amount written with ',' or '.' as decimal mark ("12,5", "12,", "12.50").</summary>
        public static decimal Parse(string sValue) {
            if (sValue == null) {
                throw new ArgumentNullException();
            }
            string s = sValue.Trim().Replace(',', '.');
            if (s.EndsWith(".")) {
                s = s.Substring(0, s.Length - 1);
            }
            return decimal.Parse(s, NumberStyles.AllowDecimalPoint | NumberStyles.AllowLeadingSign,
                CultureInfo.InvariantCulture);
        }

        /// <summary>The FinTS form: ',' as decimal mark, always written, no needless digits ("12,5", "12,").</summary>
        public static string Format(decimal nValue) {
            string s = Format(nValue, ',', -1);
            return s.IndexOf(',') < 0 ? s + "," : s;
        }

        /// <summary>Writes the value with the given decimal mark and number of digits;
        /// -1 digits writes only the digits needed.</summary>
        public static string Format(decimal nValue, char cDecimalMark, int nDigits) {
            string s = nDigits < 0
                ? nValue.ToString("0.############################", CultureInfo.InvariantCulture)
                : nValue.ToString("F" + nDigits, CultureInfo.InvariantCulture);
            return s.Replace('.', cDecimalMark);
        }

        public override string ToString() {
            return IsNull ? "" : Format(m_nValue, ',', 2) + " " + m_sCurrency;
        }
    }

    /// <summary>A balance: amount, debit or credit, currency, date and time.</summary>
    [Serializable]
    public class SwiftBalance {
        public SwiftBalance(decimal nSignedValue, string sCurrency, SwiftDate tDate) {
            Value = nSignedValue;
            Currency = sCurrency;
            Date = tDate;
        }

        /// <summary>The signed value: negative for a debit balance.</summary>
        public decimal Value { get; private set; }
        public decimal Amount { get { return Math.Abs(Value); } }
        public bool IsDebit { get { return Value < 0; } }
        public string Currency { get; private set; }
        public SwiftDate Date { get; private set; }
        public SwiftTime Time { get; set; }

        public override string ToString() {
            return (IsDebit ? "D" : "C") + Date.ToString(SwiftDateFormat.YYMMDD) + Currency + SwiftAmt.Format(Amount, ',', 2);
        }
    }

    /// <summary>Character classes of the SWIFT character set.</summary>
    public static class SwiftCharset {
        public static bool IsNumeric(string s) {
            if (string.IsNullOrEmpty(s)) {
                return false;
            }
            foreach (char c in s) {
                if (c < '0' || c > '9') {
                    return false;
                }
            }
            return true;
        }

        public static bool IsAlpha(string s) {
            if (string.IsNullOrEmpty(s)) {
                return false;
            }
            foreach (char c in s) {
                if (!(c >= 'A' && c <= 'Z' || c >= 'a' && c <= 'z')) {
                    return false;
                }
            }
            return true;
        }
    }

    /// <summary>An international bank account number.</summary>
    [Serializable]
    public struct SwiftIBAN {
        private readonly string m_sIBAN;

        public SwiftIBAN(string sIBAN) {
            m_sIBAN = sIBAN == null ? null : sIBAN.Replace(" ", "").ToUpperInvariant();
        }

        /// <summary>Builds the IBAN of a national account: country, bank code and account number (BBAN).</summary>
        public SwiftIBAN(string sCountryCode, string sBankCode, string sAcctNo) {
            string sBBAN = sBankCode + sAcctNo;
            int nCheck = 98 - _Mod97(sBBAN + sCountryCode.ToUpperInvariant() + "00");
            m_sIBAN = sCountryCode.ToUpperInvariant() + nCheck.ToString("00") + sBBAN;
        }

        public string IBAN { get { return m_sIBAN; } }
        public bool IsNull { get { return m_sIBAN == null; } }
        public string CountryCode { get { return IsNull ? null : m_sIBAN.Substring(0, 2); } }

        public static bool IsValid(string sIBAN) {
            if (sIBAN == null) {
                return false;
            }
            string s = sIBAN.Replace(" ", "").ToUpperInvariant();
            if (s.Length < 15 || s.Length > 34 || !SwiftCharset.IsAlpha(s.Substring(0, 2)) || !SwiftCharset.IsNumeric(s.Substring(2, 2))) {
                return false;
            }
            foreach (char c in s) {
                if (!char.IsLetterOrDigit(c) || c > 'z') {
                    return false;
                }
            }
            return _Mod97(s.Substring(4) + s.Substring(0, 4)) == 1;
        }

        private static int _Mod97(string s) {
            int n = 0;
            foreach (char c in s) {
                int v = char.IsDigit(c) ? c - '0' : c - 'A' + 10;
                n = (v > 9 ? n * 100 + v : n * 10 + v) % 97;
            }
            return n;
        }

        public override string ToString() {
            return m_sIBAN ?? "";
        }
    }

    /// <summary>Bank identifier codes.</summary>
    public static class SwiftBIC {
        /// <summary>8 or 11 characters: bank (4 letters), country (2 letters), location, branch.</summary>
        public static bool IsValid(string sBIC) {
            if (sBIC == null || (sBIC.Length != 8 && sBIC.Length != 11)) {
                return false;
            }
            foreach (char c in sBIC) {
                if (!(c >= 'A' && c <= 'Z' || c >= '0' && c <= '9')) {
                    return false;
                }
            }
            return SwiftCharset.IsAlpha(sBIC.Substring(0, 6));
        }

        public static string GetCountryCode(string sBIC) {
            if (sBIC == null || sBIC.Length < 6) {
                return null;
            }
            return sBIC.Substring(4, 2);
        }
    }

    /// <summary>Text in lines of limited length, as SWIFT fields carry names and purposes.</summary>
    [Serializable]
    public class SwiftTextLines {
        private readonly List<string> m_vLines = new List<string>();

        public int Count { get { return m_vLines.Count; } }
        public string this[int nIndex] { get { return m_vLines[nIndex]; } }

        public void Clear() {
            m_vLines.Clear();
        }

        public void AddLine(string sLine) {
            m_vLines.Add(sLine ?? "");
        }

        /// <summary>Adds a line cut to nMaxLength; the rest goes to further lines (with a
        /// hyphen at the cut when fHyphenate and the cut falls inside a word).</summary>
        public void AddLine(string sLine, int nMaxLength, bool fHyphenate) {
            AddText(sLine, nMaxLength, fHyphenate, true);
        }

        /// <summary>Adds text wrapped at word boundaries into lines of at most nMaxLength;
        /// fNewLine starts a new line, otherwise the text goes on in the last line.</summary>
        public void AddText(string sText, int nMaxLength, bool fHyphenate, bool fNewLine) {
            if (sText == null) {
                return;
            }
            string sRest = sText;
            if (!fNewLine && m_vLines.Count > 0) {
                string sLast = m_vLines[m_vLines.Count - 1];
                m_vLines.RemoveAt(m_vLines.Count - 1);
                sRest = sLast.Length > 0 ? sLast + " " + sText : sText;
            }
            do {
                if (sRest.Length <= nMaxLength) {
                    m_vLines.Add(sRest);
                    break;
                }
                int nCut = sRest.LastIndexOf(' ', nMaxLength);
                if (nCut > 0) {
                    m_vLines.Add(sRest.Substring(0, nCut));
                    sRest = sRest.Substring(nCut + 1);
                } else if (fHyphenate && nMaxLength > 1) {
                    m_vLines.Add(sRest.Substring(0, nMaxLength - 1) + "-");
                    sRest = sRest.Substring(nMaxLength - 1);
                } else {
                    m_vLines.Add(sRest.Substring(0, nMaxLength));
                    sRest = sRest.Substring(nMaxLength);
                }
            } while (sRest.Length > 0);
        }

        /// <summary>The lines, each padded to nLineLength, in one string.</summary>
        public string Pack(int nLineLength) {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < m_vLines.Count; i++) {
                sb.Append(i < m_vLines.Count - 1 ? m_vLines[i].PadRight(nLineLength) : m_vLines[i]);
            }
            return sb.ToString();
        }

        /// <summary>Wraps the text anew into at most nMaxLines lines of nMaxLength; false (and the
        /// lines unchanged) when it does not fit.</summary>
        public bool PackLines(int nMaxLength, int nMaxLines) {
            SwiftTextLines aPacked = new SwiftTextLines();
            foreach (string sLine in m_vLines) {
                aPacked.AddText(sLine, nMaxLength, true, aPacked.Count == 0);
            }
            if (aPacked.Count > nMaxLines) {
                return false;
            }
            m_vLines.Clear();
            m_vLines.AddRange(aPacked.m_vLines);
            return true;
        }

        public SwiftTextLines Clone() {
            SwiftTextLines aClone = new SwiftTextLines();
            aClone.m_vLines.AddRange(m_vLines);
            return aClone;
        }
    }
}
