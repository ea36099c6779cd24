/*
 * Picks the RDH security procedure version to use for a contact, based first on the FinTS version
 * number. It then narrows a bit set of candidate versions by what the security medium, the
 * contact's authentication key, the medium's key length limit and the bank server support. The
 * highest version left in the set wins, with version 1 as the fallback. The constants are file
 * dialog filter strings: opening accepts several key file extensions, while saving uses rdh2 only.
 */
using System;
using System.Data.SqlClient;
using Galvira.FinTS.Banks;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
    public sealed class FinAdminUtil
    {
        public const string KEYFILE_OPENDIALOGFILTER = "Schlüsseldateien (*.rdh2;*.rdh;*.key;*.siz;*.fst)|*.rdh2;*.rdh;*.key;*.siz;*.fst";
        public const string KEYFILE_SAFEDIALOGFILTER = "Schlüsseldatei (*.rdh2)|*.rdh2";
        public const string KEYFILE_DEFAULTEXT = "rdh2";


        /// <summary>
        /// Choose the best RDH version for a contact and bank server.
        /// </summary>
        public static int ChooseRdhVersion(FinContact aContact, int nFinTSVersion, 
                                           IFinSecurityMedia aSecMedia, FinBanksServer aServerInfo)
        {
            // A null contact is accepted and skips all contact-based narrowing; a contact that is
            // not RDH-based is rejected.
            if (aContact != null && !aContact.IsRDH)
            {
                throw new ArgumentException();
            }

            FinBanksRdhVersionSet aVersionSet = FinBanksRdhVersionSet.None;
            int nChosenRdhVersion = 0;


            // for HBCI V2.x
            if (nFinTSVersion < 300)
            {
                // RDH1 in requests and responses
                nChosenRdhVersion = 1;
            }
            else  // for HBCI V3.x or FinTS
            {
                // Version numbers below 300 get RDH1 unconditionally. From 300 on, every version
                // starts as a candidate, and each step below can only remove candidates, because
                // every update is a bitwise AND.
                aVersionSet = FinBanksRdhVersionSet.All;
                if (aContact != null && aSecMedia != null)
                {
                    // restrict to security procedures supported by the contact's key
                    aVersionSet = (FinBanksRdhVersionSet)((int)aVersionSet & aSecMedia.GetSecurityProcVersionSet(aContact));

                    // restrict to the authentication key's length
                    FinSecureKey aKey = aSecMedia.ObtainKey(aContact, FinSecureKeyType.UserAuthenticationKey,
                                                            999, 999);
                    // Without a key the length and certificate rules are skipped. For example, a
                    // key length of 128 with an own certificate is ANDed with RDH2 to RDH5 by the
                    // length step and with RDH1, 3, 4, 6, 7 by the certificate step, leaving RDH3
                    // and RDH4.
                    if (aKey != null)
                    {
                        int nAuthKeyLen = aKey.KeyLength;
                        if (nAuthKeyLen <= 96)
                        {
                            aVersionSet &= FinBanksRdhVersionSet.RDH1;
                        }
                        else if (nAuthKeyLen >= 128 && nAuthKeyLen < 192)
                        {
                            aVersionSet &= FinBanksRdhVersionSet.RDH2 | FinBanksRdhVersionSet.RDH3 | FinBanksRdhVersionSet.RDH4 | FinBanksRdhVersionSet.RDH5;
                        }
                        else if (nAuthKeyLen >= 192 && nAuthKeyLen <= 256)
                        {
                            aVersionSet &= FinBanksRdhVersionSet.RDH2 | FinBanksRdhVersionSet.RDH3 | FinBanksRdhVersionSet.RDH4 | FinBanksRdhVersionSet.RDH5 |
                                                     FinBanksRdhVersionSet.RDH6 | FinBanksRdhVersionSet.RDH7 | FinBanksRdhVersionSet.RDH8 | FinBanksRdhVersionSet.RDH9 | FinBanksRdhVersionSet.RDH10;
                        }
                        else if (nAuthKeyLen > 256 && nAuthKeyLen <= 512)
                        {
                            aVersionSet &= FinBanksRdhVersionSet.RDH6 | FinBanksRdhVersionSet.RDH7 | FinBanksRdhVersionSet.RDH8 | FinBanksRdhVersionSet.RDH9 | FinBanksRdhVersionSet.RDH10;
                        }

                        if (aKey.CertificateType == FinCertificateType.Own)
                        {
                            aVersionSet &= FinBanksRdhVersionSet.RDH1 | FinBanksRdhVersionSet.RDH3 | FinBanksRdhVersionSet.RDH4 | FinBanksRdhVersionSet.RDH6 | FinBanksRdhVersionSet.RDH7;
                        }
                        else
                        {
                            aVersionSet &= FinBanksRdhVersionSet.RDH1 | FinBanksRdhVersionSet.RDH2 | FinBanksRdhVersionSet.RDH5 | FinBanksRdhVersionSet.RDH8 | FinBanksRdhVersionSet.RDH9 | FinBanksRdhVersionSet.RDH10;
                        }

                    }

                    // restrict to the maximum key length the SecMedia supports
                    int nMaxKeyLen = aSecMedia.MaxKeyLength;
                    // A maximum below 128 leaves at most RDH1, and below 192 at most RDH1 to RDH5;
                    // 192 and above adds no restriction.
                    if (nMaxKeyLen < 128)
                    {
                        aVersionSet &= FinBanksRdhVersionSet.RDH1;
                    }
                    else if (nMaxKeyLen < 192)
                    {
                        aVersionSet &= FinBanksRdhVersionSet.RDH1 | FinBanksRdhVersionSet.RDH2 | FinBanksRdhVersionSet.RDH3 | FinBanksRdhVersionSet.RDH4 | FinBanksRdhVersionSet.RDH5;
                    }
                }

                // A null server entry leaves the set as the key and medium allowed it.
                if (aServerInfo != null)
                {
                    // restrict to the processes supported by the server
                    aVersionSet &= aServerInfo.RdhVersionSet;
                }

                // Find the highest RDH version supported by bank and SecMedia
                for (int i = 16; i > 0; i--)
                {
                    // Scans from 16 down to 1, treating bit i-1 as RDH version i, so the first hit
                    // is the highest candidate. Continuing the example, RDH3 and RDH4 remain and 4
                    // is returned.
                    int nBit = 0x0001 << (i - 1);
                    if ((aVersionSet & (FinBanksRdhVersionSet)nBit) != 0)
                    {
                        nChosenRdhVersion = i;
                        break;
                    }
                }

                // fall back to RDH1 if nothing matched
                if (nChosenRdhVersion == 0)
                {
                    // An empty set, for example when the server supports none of the remaining
                    // versions, still yields 1 rather than 0.
                    nChosenRdhVersion = 1;
                }
            }

            return nChosenRdhVersion;
        } // ChooseRdhVersion()

    } // class FinAdminUtil
} // namespace Galvira.FinTS.Admin
