/*
 * Represents a TAN order sent for another order. Once executed, it extracts the TAN data from the
 * HITAN response segment. OnExecuteComplete reads the order hash, order reference, challenge in
 * its several encodings, expiry, TAN list number and version-dependent fields into TanInfo and
 * ChallengeInfo. When the TAN process is 2 and an associated order exists, every other response
 * segment, the status segment and the executed state are handed on to that order.
 */
using System;

namespace Galvira.FinTS {
    public class FinTan : FinOrder {

        private FinOrder m_aAssocOrder;
        private int m_nTanProcess;
        private FinTanProcessParameters m_aTanProc;
        private FinTanInfo m_aTanInfo;
        private FinChallengeInfo m_aChallengeInfo;

        public FinTan(FinOrder aAssocOrder, int nTanProcess, FinSegment aTanOrderSegment, 
            FinTanProcessParameters aTanProc) : base(aTanOrderSegment, "FinTan") {
         
            m_aAssocOrder = aAssocOrder;
            m_nTanProcess = nTanProcess;
            m_aTanProc = aTanProc;
        }

        public FinOrder AssociatedOrder {
            get { return m_aAssocOrder; }
        }

        public int TanProcess {
            get { return m_nTanProcess; }
        }

        public FinTanInfo TanInfo {
            get { return m_aTanInfo; }
        }

        public FinChallengeInfo ChallengeInfo {
            get { return m_aChallengeInfo; }
        }

        protected override void OnExecuteComplete() {

            foreach (FinSegment aSegment in ResponseSegments) {

                if (aSegment.Type == "HITAN") {
                
                    aSegment.GetIntegerElement(2, 1);
                    
                    m_aTanInfo = new FinTanInfo();
                    m_aChallengeInfo = new FinChallengeInfo();
                    
                    FinByteBuffer aOrderHashBin = aSegment.GetBinaryElement(3, 1);
                    if (aOrderHashBin != null) {
                        m_aTanInfo.OrderSegmentHash = aOrderHashBin.ToArray();
                    }
                    m_aTanInfo.OrderRef = aSegment.GetStringElement(4, 1);
                    
                    // k tracks the current DEG because the layout after DEG 4 depends on the
                    // segment version. For version 4, the challenge is DEG 5, the binary challenge
                    // 6, the expiry 7, the list number 8, BEN 9 and the media name 10.
                    int k = 5;
                    // challenge
                    string sChallenge = aSegment.GetStringElement(k++, 1);
                    if (sChallenge != null) {
                        // A challenge such as "CHLGUC  0005ABCDECHLGTEXT0010Hello" has an
                        // 8-character marker, a 4-digit length and that many characters of HHDUC
                        // data. Here ChallengeHHDUC becomes "ABCDE", and the rest starts with
                        // CHLGTEXT, whose 12-character header is cut off to leave "Hello". The
                        // data is only split off if text follows it.
                        if (sChallenge.StartsWith("CHLGUC  ") && sChallenge.Length > 12) {
                            int nLen = FinUtil.TryParseInt32(sChallenge.Substring(8,4), 0);
                            if (nLen > 0 && sChallenge.Length > 12 + nLen) {
                                m_aChallengeInfo.ChallengeHHDUC = sChallenge.Substring(12, nLen);
                                sChallenge = sChallenge.Substring(12 + nLen);
                            }
                        }
                        if (sChallenge.StartsWith("CHLGTEXT") && sChallenge.Length > 12) {
                            sChallenge = sChallenge.Substring(12);
                        }
                    }
                    // ChallengeHTML keeps the text as received; Challenge gets <br> replaced by
                    // line breaks when the procedure declares structured challenges.
                    m_aChallengeInfo.ChallengeHTML = sChallenge;
                    if (sChallenge != null && m_aTanProc.ChallengeStructd) {
                        string sNewLine = Environment.NewLine;
                        sChallenge = sChallenge.Replace("<br>", sNewLine);
                    }
                    m_aChallengeInfo.Challenge = sChallenge;

                    // challenge-HHD-UC
                    if (aSegment.Version >= 4) {
                        FinByteBuffer aChallOpticalBin = aSegment.GetBinaryElement(k++, 1);
                        m_aChallengeInfo.ChallengeBinary = aChallOpticalBin;
                        if (aChallOpticalBin != null) {
                            // Binary challenges under 256 bytes are taken as HHDUC text, replacing
                            // any value found in the CHLGUC prefix; larger ones are parsed as a
                            // matrix code image.
                            if (aChallOpticalBin.Length < 256) {
                                string sHHDUC = aChallOpticalBin.ToString();
                                m_aChallengeInfo.ChallengeHHDUC = sHHDUC;
                            } else {
                                m_aChallengeInfo.ChallengeMatrixCode = _ExtractMatrixCode(aChallOpticalBin);
                            }
                        }
                    }
                    // challenge-valid-until
                    m_aChallengeInfo.ChallengeExpiryDate = aSegment.GetDateElement(k, 1);
                    m_aChallengeInfo.ChallengeExpiryTime = aSegment.GetTimeElement(k, 2);
                    k += 1;
                    // tan-list-number
                    m_aTanInfo.TanListNumber = aSegment.GetStringElement(k, 1);
                    k += 1;
                    // subversion 1
                    if (aSegment.Version == 1) {
                        m_aTanInfo.TanExtraInfo = aSegment.GetStringElement(k, 1);
                        k += 1;
                    }
                    // subversion 2
                    if (aSegment.Version >= 2) {
                        m_aTanInfo.BEN = aSegment.GetStringElement(k, 1);
                        k += 1;
                    }
                    // subversion 3
                    if (aSegment.Version >= 3) {
                        m_aTanInfo.TanMediaName = aSegment.GetStringElement(k, 1);
                        k += 1;
                    }
                } else {            
                    // For TAN process 2, all non-HITAN response segments are forwarded to the
                    // associated order.
                    if (m_aAssocOrder != null && m_nTanProcess == 2) {
                        m_aAssocOrder.AddResponseSegment(aSegment);
                    }
                }
            }

            // The status is handed over and the associated order marked executed only after all
            // segments have been forwarded.
            if (m_aAssocOrder != null && m_nTanProcess == 2) {
                m_aAssocOrder.SetStatusSegment(StatusSegment);
                m_aAssocOrder.SetExecuted();
            }
        }

        private static byte[] _ExtractMatrixCode(FinByteBuffer aBuf) {
        
            try {
                byte[] vb = aBuf.Bytes;
                int i = aBuf.Offset;
                int iEnd = i + aBuf.Length;
                // The buffer is a window of Length bytes starting at Offset in Bytes. Each length
                // field is checked against the window's end, and null is returned when the data
                // runs short.
                if (i + 2 > iEnd) {
                    return null;
                }
                // Example: the bytes 00 03 a b c 00 02 x y give a dataset of 3 bytes, which is
                // skipped, and an image of the 2 bytes x y.
                int iDataSetLen = (vb[i] << 8) + vb[i + 1]; // dataset length is a short in Big-Endian order
                i += 2;
                if (i + iDataSetLen > iEnd) {
                    return null;
                }
                i += iDataSetLen; // skip dataset and go to image
                if (i + 2 > iEnd) {
                    return null;
                }
                int iImageLen = (vb[i] << 8) + vb[i + 1]; // image length is short in Big-Endian order
                i += 2;
                if (i + iImageLen > iEnd) {
                    return null;
                }
                byte[] vbImage = new byte[iImageLen];
                Buffer.BlockCopy(vb, i, vbImage, 0, iImageLen);
                return vbImage;
            
            } catch {
                return null;
            }
        }
    }
}
