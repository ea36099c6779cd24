using System;
using Galvira.Swift;
using Galvira.SmartCard;

namespace Galvira.FinTS
{
    /// <summary>
    /// Security media implementation for DDV chip cards.
    /// </summary>
    public class FinSecurityMediaDDV : FinSecurityMediaSmartCard
    {
        /// <summary>
        /// Create a FinSecurity Card.
        /// </summary>
        public FinSecurityMediaDDV()
        {
        }

        /// <summary>
        /// Returns the ProcCode, i.e. "DDV"
        /// </summary>
        /// <returns>The Protocol Code.</returns>
        protected override string OnGetSecurityProcCode()
        {
            return "DDV";
        }

        /// <summary>
        /// Get the card contact capacity.
        /// </summary>
        /// <returns>An integer with the capacity. 0 if unknown.</returns>
        protected override int OnGetContactCapacity()
        {
            return 5;
        }

        /// <summary>
        /// Get the card capabilities.
        /// </summary>
        /// <returns>The capabilities of the security media.</returns>
        protected override FinSecurityMediaCaps OnGetCapabilities()
        {
            return FinSecurityMediaCaps.CanStoreContact |
                   FinSecurityMediaCaps.CanVerifyEncrypt;
        }

        /// <summary>
        /// Get the passphrase minimum length.
        /// </summary>
        /// <returns>Minimum length.</returns>
        protected override int OnGetPassphraseMinLength()
        {
            return 5;
        }

        /// <summary>
        /// Get the passphrase maximum length.
        /// Specify a value of 0 for unbounded length.
        /// </summary>
        /// <returns>Maximum length, 0 if unbounded.</returns>
        protected override int OnGetPassphraseMaxLength()
        {
            return 5;
        }

        /// <summary>
        /// Get the passphrase flags.
        /// Specify additional features and enforcement for
        /// the overall passphrase behavior.
        /// </summary>
        /// <returns>Passphrase Flags.</returns>
        protected override FinSecurityMediaPassphraseFlags OnGetPassphraseFlags()
        {
            return FinSecurityMediaPassphraseFlags.Numeric;
        }

        // AIDs for DDV cards.
        private static readonly byte[] g_vbAidType0 =
            { 0xD2, 0x76, 0x00, 0x00, 0x25, 0x48, 0x42, 0x01, 0x00 };
        private static readonly byte[] g_vbAidType1 =
            { 0xD2, 0x76, 0x00, 0x00, 0x25, 0x48, 0x42, 0x02, 0x00 };

        private int   m_nDdvType;                   // Which type of DDV card.
        private byte[] m_vbCID;                     // cached Card ID (CID).
        private int m_nSignatureID;                 // cached Sequence No.
        private int m_nKeyD;                        // cache of the KeyD value.
        private int m_nAutD;                        // cache of the AutD value.
        
        /// <summary>
        /// Select the card application.
        /// This must be implemented if OnGetCardCapabilities returns
        /// CardCaps.HasApplication.
        /// </summary>
        /// <param name="aCard">A reference to the card.</param>
        /// <returns>The card ID, or null if this is not a DDV card.</returns>
        protected override byte[] OnSelectCard(CardExpress aCard)
        {
            byte[] vbCID = null;
            bool  fOk = false;
            try
            {
                // Try the type 1 application first, then fall back to type 0.
                m_nDdvType = 1;
                CardResponseAPDU rsp = aCard.SelectApplication(g_vbAidType1);

                if (rsp.IsError)
                {
                    m_nDdvType = 0;
                    rsp = aCard.SelectApplication(g_vbAidType0);
                }

                if (rsp.IsError)
                {
                    return null;
                }

                // Read the card ID record.
                // 00 B2 01 CC 00
                CardCommandAPDU csr = new CardCommandAPDU(0x00, 0xB2, 0x01, 0xCC, 0);
                rsp = aCard.SendCommandEx(csr);

                if (rsp.IsError)
                {
                    return null;
                }

                // Return the CID Card ID value.
                vbCID = rsp.GetData();

                fOk = true;
            }
            catch
            {
                fOk = false;
            }

            if (fOk)
            {
                m_vbCID = vbCID;
                return m_vbCID;
            }

            return null;
        }

        /// <summary>
        /// Release the card application.
        /// This must be implemented if OnGetCardCapabilities returns
        /// CardCaps.HasApplication.
        /// </summary>
        /// <param name="aCard">A reference to the card.</param>
        protected override void OnReleaseCard(CardExpress aCard)
        {
            // Clear the DDV type.
            m_nDdvType = 0;

            // Clear the cached CID.
            m_vbCID = null;

            // Clear cached values.
            m_nSignatureID = 0;
            m_nKeyD        = 0;
            m_nAutD        = 0;
        }

        /// <summary>
        /// Enter the PIN.
        /// <param name="sPin">The PIN.</param>
        /// </summary>
        protected override FinAuthenticateResult OnVerifyPin(string sPin)
        {
            CardPinControl pinctrl = _GetPinControl();
            return VerifyPin(pinctrl, sPin);
        }

        /// <summary>
        /// Enter the PIN securely.
        /// </summary>
        protected override FinAuthenticateResult OnVerifyPinSecure()
        {
            CardPinControl pinctrl = _GetPinControl();
            return VerifyPinSecure(pinctrl);
        }

        protected override void OnVerifyPinOK()
        {
            // get Sequence No., store in memory.
            m_nSignatureID = _ReadSeq();

            // get KeyD and AutD from card, store in memory.
            m_nKeyD = _ReadKeyD();
            m_nAutD = _ReadAutD();
        }

        /// <summary>
        /// Read a contact from the card.
        /// This must be overloaded by true contact cards.
        /// </summary>
        /// <param name="aContact">The Contact.</param>
        /// <param name="nContactIndex">The index of the Contact (0 based).</param>
        protected override void OnReadContact(FinContact aContact, int nContactIndex)
        {
            // Read the bank record from the card.
            byte[] vbBnk = _ReadBnk(nContactIndex + 1);
            if (vbBnk == null)
            {
                return;
            }

            // Test for a blank record.
            if (IsBlank(vbBnk))
            {
                return;
            }

            // read the Country Code
            string sCntry = ExtractField(vbBnk, 55, 3);
            if (sCntry != null) try
            {
                aContact.CountryCode = sCntry;
            } catch {}

            // Read the RZBLZ value from each record.
            string sRZBLZ = CardHex.FromByteArray(vbBnk, 20, 4);
            if (sRZBLZ == "00000000" || sRZBLZ == "FFFFFFFF" || sRZBLZ == "20202020")
            {
                sRZBLZ = null;
            }
            if (sRZBLZ != null) try
            {
                aContact.BankCode = sRZBLZ;
            } catch {}

            // Read the UserID.
            string sUserID = ExtractField(vbBnk, 58, 30);
            if (sUserID != null) try
            {
                aContact.UserID = sUserID;
            } catch {}

            // get bank name.
            aContact["BankName"] = ExtractField(vbBnk, 0, 20);
            
            // Read the commmunications mode.
            FinCommService nCommMode = (FinCommService)(vbBnk[24] & 0x0f);
            string sCommAddr = ExtractField(vbBnk, 25, 28);
            if (sCommAddr != null) try
            {
                aContact.SetCommService(nCommMode, sCommAddr, null);
            } catch {}
        }

        /// <summary>
        /// Write a contact to the card.
        /// </summary>
        /// <param name="aContact">The Contact.</param>
        /// <param name="nContactIndex">The index of the contact (0 based).</param>
        protected override void OnWriteContact(FinContact aContact, int nContactIndex)
        {
            byte[] vbBnk = _ReadBnk(nContactIndex + 1);
            if (vbBnk == null)
            {
                return;
            }

            // Insert the country code.
            InsertField(vbBnk, 55, 3, aContact.CountryCode);

            // Insert the RZBLZ value.
            string sRZBLZ = "00000000";
            if (aContact.BankCode != null && aContact.BankCode.Length == 8 && CardHex.IsHex(aContact.BankCode))
            {
                sRZBLZ = aContact.BankCode;
            }
            CardHex.ToByteArray(sRZBLZ, vbBnk, 20);

            // Insert the user id.
            InsertField(vbBnk, 58, 30, aContact.UserID);

            // Insert bank name.
            InsertField(vbBnk, 0, 20, aContact["BankName"]);

            // Insert Communication mode.
            vbBnk[24] = (byte)aContact.CommService;

            // Insert Communication address.
            InsertField(vbBnk, 25, 28, aContact.CommAddress);

            // Insert ZZF.
            InsertField(vbBnk, 53, 2, null);
        
            _UpdateBnk(vbBnk, nContactIndex + 1);
        }

        /// <summary>
        /// Erase a contact on the card.
        /// </summary>
        /// <param name="nContactIndex">The index of the Contact (0 based).</param>
        protected override void OnEraseContact(int nContactIndex)
        {
            byte[] vbBnk = _ReadBnk(nContactIndex + 1);
            if (vbBnk == null)
            {
                return;
            }

            for (int i = 0; i < vbBnk.Length; i++)
            {
                vbBnk[i] = 0;
            }
        
            _UpdateBnk(vbBnk, nContactIndex + 1);
        }

        /// <summary>
        /// Read a key from the card.
        /// This must be overloaded by keystore cards.
        /// </summary>
        /// <param name="aContact">The Contact.</param>
        /// <param name="nKeyType">The Key type.</param>
        /// <param name="nKeyNumber">The Key number.</param>
        /// <param name="nKeyVersion">The Key version.</param>
        /// <returns>The Key, or null.</returns>
        protected override FinSecureKey OnReadKey(FinContact aContact, FinSecureKeyType nKeyType, int nKeyNumber, int nKeyVersion)
        {
            FinSecureKey aKey = new FinSecureKey();

            bool isIdKey = ( nKeyType == FinSecureKeyType.UserCipheringKey  ||
                             nKeyType == FinSecureKeyType.BankCipheringKey);

            aKey.KeyType = nKeyType;
            aKey.KeyID = (int)nKeyType;
            if ( isIdKey )
            {
                // AutD is used for the ciphering keys.
                aKey.KeyVersion = m_nAutD;
                aKey.KeyNumber = (m_nDdvType == 1 ? 3 : 0);
            }
            else
            {
                // KeyD is used for all other keys.
                aKey.KeyVersion = m_nKeyD;
                aKey.KeyNumber = (m_nDdvType == 1 ? 2 : 0);
            }
            aKey.CountryCode = aContact.CountryCode;
            aKey.BankCode = aContact.BankCode;
            aKey.UserID = aContact.UserID;
            aKey.SignatureID = m_nSignatureID;
            aKey.CID = m_vbCID;
            return aKey;
        }

        /// <summary>
        /// Sign a hash value.
        /// </summary>
        /// <param name="aContact">The contact.</param>
        /// <param name="aKey">The secure key.</param>
        /// <param name="nOpMode">The Operation Mode.</param>
        /// <param name="nHash">The Hash Algorithm.</param>
        /// <param name="vbHash">The hashed data.</param>
        /// <returns>The signature or MAC value.</returns>
        protected override byte[] OnSignHash(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, FinHash nHash, byte[] vbHash)
        {
            byte[] vbMac = _Mac(vbHash);
            aKey.SignatureID += 1;
            _WriteSeq(unchecked((int)aKey.SignatureID));
            return vbMac;
        }

        /// <summary>
        /// Verify a hash value.
        /// </summary>
        /// <param name="aContact">The contact.</param>
        /// <param name="aKey">The secure key.</param>
        /// <param name="nOpMode">The Operation Mode.</param>
        /// <param name="nHash">The Hash Algorithm.</param>
        /// <param name="vbHash">The hashed data.</param>
        /// <param name="vbSignature">The signature or MAC value.</param>
        /// <returns>true if the signature verified OK, or false if the signature is invalid.</returns>
        protected override bool OnVerify(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, FinHash nHash, byte[] vbHash, byte[] vbSignature)
        {
            byte[] vbMac = _Mac(vbHash);
            if (vbSignature == null || vbSignature.Length != vbMac.Length)
            {
                return false;
            }
            int nDiff = 0;
            for (int i = 0; i < vbMac.Length; i++)
            {
                nDiff |= vbMac[i] ^ vbSignature[i];
            }
            return nDiff == 0;
        }

        /// <summary>
        /// Encrypt a chunk of data.
        /// </summary>
        /// <param name="aContact">The contact.</param>
        /// <param name="aKey">The secure key.</param>
        /// <param name="nOpMode">The Operation Mode.</param>
        /// <param name="vbData">The data to encrypt.</param>
        /// <returns>The encrypted chunk.</returns>
        protected override byte[] OnEncrypt(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, byte[] vbData)
        {
            return _Crypt(vbData);
        }

        /// <summary>
        /// Decrypt a chunk of data.
        /// </summary>
        /// <param name="aContact">The contact.</param>
        /// <param name="aKey">The secure key.</param>
        /// <param name="nOpMode">The Operation Mode.</param>
        /// <param name="vbCrypt">The encrypted data to decrypt.</param>
        /// <returns>The decrypted chunk.</returns>
        protected override byte[] OnDecrypt(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, byte[] vbCrypt)
        {
            return _Crypt(vbCrypt);
        }

        /// <summary>
        /// Get the PIN control.
        /// </summary>
        /// <returns>The PIN control for the VERIFY command.</returns>
        private CardPinControl _GetPinControl()
        {
            // Pin Verify.
            // CLA 00, INS 20, P1 00, P2 81.

            CardPinControl pinctrl = new CardPinControl(
                new CardCommandAPDU(0x00, 0x20, 0x00, 0x81, new byte[] {0x25, 0xff, 0xff, 0xff, 0xff, 0xff, 0xff, 0xff }),
                CardPinEncoding.Iso2,
                1);
            pinctrl.MinLength = pinctrl.MaxLength = 5;
            return pinctrl;
        }

        /// <summary>
        /// Read the contents of a Bankrecord.
        /// </summary>
        /// <param name="nRecNo">The record number to read.</param>
        /// <returns>Returns null if an error, else returns record.</returns>
        private byte[] _ReadBnk(int nRecNo)
        {
            // CLA 00, INS B2 (READ RECORD), P1 RecNo, P2 = D4.
            CardCommandAPDU csr = 
                new CardCommandAPDU(0x00, 0xB2, (byte)nRecNo, 0xD4, 0);
            CardResponseAPDU rsp = Card.SendCommandEx(csr);

            return rsp.IsError ? null : rsp.GetData();
        }

        /// <summary>
        /// Update a bank.
        /// </summary>
        /// <param name="vbBnk">The bank.</param>
        /// <param name="nRecNo">The record number (1-5).</param>
        private void _UpdateBnk(byte[] vbBnk, int nRecNo)
        {
            // CLA 00, INS DC (UPDATE RECORD), P1 = record to update,
            // P2 = D4, data = record value.
            CardCommandAPDU csr = 
                new CardCommandAPDU(0x00, 0xDC, (byte)nRecNo, 0xD4, vbBnk);
            SendCommand(csr);
        }

        /// <summary>
        /// Read the Sequence Number.
        /// </summary>
        /// <returns>The Sequence number.</returns>
        private int _ReadSeq()
        {
            // CLA 00, INS B2 (READ RECORD), P1 01 = seq no record, 
            // P2 = E4, Le = 00.
            // resulting in record 2 bytes.
            CardCommandAPDU csr = 
                new CardCommandAPDU(0x00, 0xB2, 0x01, 0xE4, 0x00);
            byte[] rsp = SendCommand(csr).GetData();
            return (rsp[0] << 8) + rsp[1];
        }

        /// <summary>
        /// Write the Sequence number.
        /// </summary>
        /// <param name="nSeq">Sequence number.</param>
        private void _WriteSeq(int nSeq)
        {
            byte[] data = new byte[2];
            data[0] = (byte)((nSeq >> 8) & 0xff);
            data[1] = (byte)(nSeq & 0xff);
            CardCommandAPDU csr =
                new CardCommandAPDU(0x00, 0xDC, 0x01, 0xE4, data);
            SendCommand(csr);
        }

        /// <summary>
        /// Get the KeyD.
        /// </summary>
        /// <returns>The KeyD value.</returns>
        private int _ReadKeyD()
        {
            int keyd = 0;
            if (m_nDdvType == 0)
            {
                // CLA 00, INS A4 (SELECT), P1 02, P2 0C, Data 00 13.
                // Select the EF 00 13 file containing key D.
                CardCommandAPDU csr = new CardCommandAPDU(0x00,0xA4,0x02,0x0C,new byte[] { 0x00, 0x13 });
                SendCommand(csr);

                // CLA 00, INS B2 (READ RECORD), P1 01, P2 04, Le 05.
                // Read the key D value.
                csr = new CardCommandAPDU(0x00,0xB2,0x01,0x04,0x05);

                keyd = SendCommand(csr).GetData()[4];
            }
            else
            {
                // Read the key D value.
                // CLA B0, INS EE, P1 80, P2 02, 
                CardCommandAPDU csr = new CardCommandAPDU(
                    0xB0, 0xEE, 0x80, 0x02, 0x00);
                keyd = SendCommand(csr).GetData()[0];
            }

            return keyd;
        }

        /// <summary>
        /// Read AutKey.
        /// </summary>
        /// <returns>The Autkey.</returns>
        private int _ReadAutD()
        {
            int autd = 0;
            if (m_nDdvType == 0)
            {
                // CLA 00, INS A4 (SELECT), P1 02, P2 0C, Data 00 14.
                // Select the EF 00 14 file.
                CardCommandAPDU csr = new CardCommandAPDU(0x00,0xA4,0x02,0x0C,new byte[] { 0x00, 0x14 });
                SendCommand(csr);

                // Read record 1. The value is byte 3 of the record.
                autd = ReadRecord(0x01,0x00)[3];
            }
            else
            {
                // Read the AutD value.
                // CLA B0, INS EE, P1 80, P2 03, 
                CardCommandAPDU csr = new CardCommandAPDU(
                    0xB0, 0xEE, 0x80, 0x03, 0x00);
                autd = SendCommand(csr).GetData()[0];
            }

            return autd;
        }

        /// <summary>
        /// Perform the crypt operations.
        /// </summary>
        /// <param name="vbData">The data to crypt.</param>
        /// <returns>The 16 byte result.</returns>
        private byte [] _Crypt(byte [] vbData)
        {
            byte [] vbCrypt = new Byte[16];

            // Crypt first 8 bytes.
            CardCommandAPDU csr = new CardCommandAPDU(0x00,0x88,0x00,
                (byte)(m_nDdvType == 0 ? 0x80 : 0x83), 0);
            csr.SetData(vbData, 0, 8);
            Buffer.BlockCopy(SendCommand(csr).GetData(), 0, vbCrypt, 0, 8);


            // Crypt second 8 bytes.
            csr.SetData(vbData, 8, 8);
            Buffer.BlockCopy(SendCommand(csr).GetData(), 0, vbCrypt, 8, 8);

            return vbCrypt;
        }

        /// <summary>
        /// Compute the MAC for a hashed value.
        /// </summary>
        /// <param name="vbHash">The hash to compute the MAC for.</param>
        /// <returns>Returns 8 bytes containing the MAC value.</returns>
        private byte [] _Mac(byte [] vbHash)
        {
            byte [] vbMac = new byte[8];

            // CLA 00 INS DC (UPDATE RECORD)
            // P1 01, P2 DC = load 12 bytes of the hash, starting at offset 8.
            CardCommandAPDU csr = new CardCommandAPDU(0x00,0xDC,0x01,0xDC);
            csr.SetData(vbHash, 8, 12);
            SendCommand(csr);

            if (m_nDdvType == 0)
            {
                // CLA 00 INS DA
                // P1 01, P2 00 = load first 8 bytes of the hash.
                csr = new CardCommandAPDU(0x00,0xDA,0x01,0x00);
                csr.SetData(vbHash, 0, 8);
                SendCommand(csr);

                // CLA 04 (secure messaging)
                // INS B2 (READ RECORD)
                // P1 01, P2 DC.
                // receive the MAC.
                csr = new CardCommandAPDU(0x04,0xB2,0x01,0xDC,0x00);

                Buffer.BlockCopy(SendCommand(csr).GetData(), 12, vbMac, 0, 8);
            }
            else
            {
                csr = new CardCommandAPDU(0x08,0xB2,0x01,0xDC,0x00);
                csr.SetData(new byte[] { 0xba,0x0C,0xB4,0x0A,0x87,0x08 });
                csr.AppendData(vbHash, 0, 8);
                csr.AppendData(new byte[] { 0x96,0x01 ,0x00 });

                Buffer.BlockCopy(SendCommand(csr).GetData(), 16, vbMac, 0, 8);
            }

            return vbMac;
        }
    }
}
