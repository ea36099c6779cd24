/*
 * Represents one status entry of a response: a four-digit code, a text, an optional reference to
 * the data element group and group data element it concerns, and optional parameters. GetStatusDEG
 * builds an instance by reading one data element group of a segment. The Ref property converts the
 * reference between its two integers and the text forms "DEG" or "DEG,GD". ToString combines all
 * of these into one readable line.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Text;

namespace Galvira.FinTS {

    public class FinStatus {

        private int                    m_nCode;      // status code
        private int                    m_nDEG;       // data element group no
        private int                    m_nGD;        // group data element no
        private string                 m_sText;      // status message
        private string[]               m_vsParameters; // message parameters (optional)

        [SuppressMessage("Microsoft.Design", "CA1065:DoNotRaiseExceptionsInUnexpectedLocations")]
        public int Code { 
            get { 
                return m_nCode; 
            }
            set { 
                // Codes are kept to four digits, which ToString pads with leading zeros.
                if (value < 0 || value > 9999) {
                    throw new ArgumentOutOfRangeException();
                }
                m_nCode = value; 
            }
        }

        public int DEG { get { return m_nDEG; } }
        public int GD  { get { return m_nGD;  } }

        // used by server: only sets DEG
        public void SetRef(int nDE) {

            // Clearing GD makes Ref return the DEG number alone.
            if (nDE <= 0 || nDE > 999) {
                throw new ArgumentOutOfRangeException();
            }
            m_nDEG = nDE;
            m_nGD = 0;
        }

        // used by server: sets DEG and GD
        public void SetRef(int nDEG, int nGD) {
            
            if (nDEG <= 0 || nDEG > 999 || nGD <= 0 || nGD > 999) {
                throw new ArgumentOutOfRangeException();
            }
            m_nDEG = nDEG;
            m_nGD = nGD;
        }

        [SuppressMessage("Microsoft.Design", "CA1065:DoNotRaiseExceptionsInUnexpectedLocations")]
        public string Ref {
            get { 
                // A DEG of 0 means no reference is set; for DEG 3 and GD 2 the result is "3,2",
                // and for GD 0 it is just "3".
                if (m_nDEG == 0) {
                    return null;
                }
                if (m_nGD == 0) {
                    return m_nDEG.ToString();
                } 
                return m_nDEG.ToString() + "," + m_nGD.ToString(); 
            }
            set { 
                if (value == null) {
                    throw new ArgumentNullException();
                }
                // Seven characters is the longest valid form, "999,999".
                if (value.Length == 0 || value.Length > 7) {
                    throw new ArgumentOutOfRangeException();
                }
                int iDEG = 0;
                int iGD = 0;
                bool fGD = false;
                // Digits before the comma accumulate into iDEG and digits after it into iGD, so
                // "12,3" gives DEG 12 and GD 3. A comma before any nonzero DEG digit, as in ",5"
                // or "0,5", or a second comma is rejected; a trailing comma, as in "12,", leaves
                // GD at 0.
                foreach (char c in value) {
                    if (c == ',') {
                        if (iDEG == 0 | fGD) {   // not allowed at start or twice
                            throw new ArgumentOutOfRangeException();
                        }
                        fGD = true; // ok
                    } else {
                        if (c < '0' || c > '9') {
                            throw new ArgumentOutOfRangeException();
                        } else if (fGD) {
                            iGD *= 10;
                            iGD += (c - '0'); 
                        } else {
                            iDEG *= 10;
                            iDEG += (c - '0'); 
                        }
                    }
                }
                // Leading zeros are accepted, so "007" yields DEG 7.
                if (iDEG == 0 || iDEG > 999 || iGD > 999) {
                    throw new ArgumentOutOfRangeException();
                }
                m_nDEG = iDEG;
                m_nGD = iGD;
            }
        }

        public string Text {
            get { return m_sText; }
            set { m_sText = value; }
        }

        public string[] Parameters {
            get { return m_vsParameters; }
            set { m_vsParameters = value; }
        }
        
        private void _GetStatusDEG(FinSegment aSegment, int nDEG) { // nDEG is index of data element group

            // GD 1 holds the code, GD 2 the reference and GD 3 the text; the Code setter throws if
            // the code is outside 0 to 9999.
            Code = aSegment.GetIntegerElement(nDEG, 1);
            Text = aSegment.GetStringElement(nDEG, 3);
            string sRef = aSegment.GetStringElement(nDEG, 2);
            // Without a reference, DEG and GD stay at 0.
            if (sRef != null) {
                Ref = sRef;
            }
            // Every GD after the third is a parameter: with MaxGD 5 there are two, read from GDs 4
            // and 5. With none, Parameters stays null.
            int nParams = aSegment.MaxGD(nDEG) - 3;
            if (nParams > 0) {
                string[] vsParameters = new string[nParams];
                for (int i = 0; i < nParams; i++) {
                    vsParameters[i] = aSegment.GetStringElement(nDEG, 4 + i);
                }
                Parameters = vsParameters;
            }
        }

        public static FinStatus GetStatusDEG(FinSegment aSegment, int nDEG) {
            
            FinStatus aStatus = new FinStatus();
            aStatus._GetStatusDEG(aSegment, nDEG);
            return aStatus;
        }

        public override string ToString() {
            
            StringBuilder aBuf = new StringBuilder(120);
            aBuf.Append(string.Format("{0:D4} {1}", m_nCode, m_sText));
            // For code 3040, text "More data", DEG 2 and parameters {"A", ""}, the result is "3040
            // More data (2; A)". Null and empty parameters are skipped, and the parentheses appear
            // whenever a reference or a parameter array exists.
            if (m_nDEG != 0 || m_vsParameters != null) {
                bool fFirst = true;
                aBuf.Append(" (");
                if (m_nDEG != 0) {
                    aBuf.Append(Ref);
                    fFirst = false;
                }
                if (m_vsParameters != null) {
                    foreach (string s in m_vsParameters) {
                        if (s != null && s != "") {
                            if (!fFirst) {
                                aBuf.Append("; ");
                            }
                            aBuf.Append(s);
                            fFirst = false;
                        }
                    }
                }
                aBuf.Append(")");
            }
            return aBuf.ToString();
        }
    }
}
