/*
 * Implements a smart-card security medium that keeps up to five bank contacts and their keys on
 * the card. OnSelectCard reads two buffers before selecting the card application, and keeps the
 * second one for OnVerifyPinOK, which builds the two user keys and attaches any certificates.
 * Contact data lives in fixed-width records of one record file, accessed through a per-slot cache
 * that OnReleaseCard clears. Bank public keys live in 154-byte blocks of a separate binary file.
 * Key status bytes in the contact record tie the two together, and signing also advances a counter
 * kept in its own record file.
 */
using System;
using Galvira.SmartCard;
using Galvira.Crypto;


namespace Galvira.FinTS
{
	public class FinSecurityMediaVRN : FinSecurityMediaSmartCard
	{
		/// <summary>
		/// Sizes the record cache and bounds record numbers to 1..5, since every record number is
		/// the contact index plus one.
		/// </summary>
		const int MAXCONTACTCAPACITY = 5;

		/// <summary>
		/// File identifiers passed to SelectFile before each record, binary or certificate access.
		/// </summary>
		const int FID_EF_GDO = 0x2F02;
		const int FID_EF_KEY_LOG = 0xA002;
		const int FID_EF_SEQ = 0xA601;
		const int FID_EF_BNK = 0xA603;
		const int FID_EF_ZERT_SIG = 0xC001;
		const int FID_EF_ZERT_CHIF = 0xC301;
		const int FID_IPF = 0xB300;

		/// <summary>
		/// Fixed-width contact record layout: each offset is the previous offset plus its length,
		/// e.g. bank code at 3 follows the 3-byte country code, and user ID at 33 = 3 + 30.
		/// </summary>
		const int BNK_COUNTRYCODE_OFFSET = 0;
		const int BNK_COUNTRYCODE_LENGTH = 3;
		const int BNK_BANKCODE_OFFSET = 3;
		const int BNK_BANKCODE_LENGTH = 30;
		const int BNK_USERID_OFFSET = 33;
		const int BNK_USERID_LENGTH = 30;
		const int BNK_COMMSERVICE_OFFSET = 63;
		const int BNK_COMMSERVICE_LENGTH = 1;
		const int BNK_COMMADDRESS_OFFSET = 64;
		const int BNK_COMMADDRESS_LENGTH = 28;
		const int BNK_COMMSUFFIX_OFFSET = 92;
		const int BNK_COMMSUFFIX_LENGTH = 2;

		/// <summary>
		/// Fields from here on are optional: bank user ID (94..123) is used only when the record is
		/// at least 124 bytes, and customer ID (170..199) only when it is at least 200.
		/// </summary>
		const int BNK_BANKUSERID_OFFSET = 94;
		const int BNK_BANKUSERID_LENGTH = 30;
		const int BNK_CUSTSYSID_OFFSET = 124;
		const int BNK_CUSTSYSID_LENGTH = 30;
		const int BNK_USERSIGKEYSTATUS_OFFSET = 154;
		const int BNK_USERSIGKEYSTATUS_LENGTH = 1;
		const int BNK_BANKSIGKEYSTATUS_OFFSET = 155;
		const int BNK_BANKSIGKEYSTATUS_LENGTH = 1;
		const int BNK_BANKSIGKEYNUM_OFFSET = 156;
		const int BNK_BANKSIGKEYNUM_LENGTH = 3;
		const int BNK_BANKSIGKEYVER_OFFSET = 159;
		const int BNK_BANKSIGKEYVER_LENGTH = 3;
		const int BNK_USERCIPKEYSTATUS_OFFSET = 162;
		const int BNK_USERCIPKEYSTATUS_LENGTH = 1;
		const int BNK_BANKCIPKEYSTATUS_OFFSET = 163;
		const int BNK_BANKCIPKEYSTATUS_LENGTH = 1;
		const int BNK_BANKCIPKEYNUM_OFFSET = 164;
		const int BNK_BANKCIPKEYNUM_LENGTH = 3;
		const int BNK_BANKCIPKEYVER_OFFSET = 167;
		const int BNK_BANKCIPKEYVER_LENGTH = 3;
		const int BNK_CUSTID_OFFSET = 170;
		const int BNK_CUSTID_LENGTH = 30;
		const int BNK_MAXLENGTH = 200;

		/// <summary>
		/// Buffer read at card selection and consumed by OnVerifyPinOK for user key numbers and
		/// versions.
		/// </summary>
		byte[] m_vbUserKeyLog;
		/// <summary>
		/// Loaded after a successful PIN check and cloned by _ReadPublicUserKey, so user key reads
		/// depend on OnVerifyPinOK having run first.
		/// </summary>
		FinSecureKey m_aUserAuthenticationKey;
		FinSecureKey m_aUserCipheringKey;

		/// <summary>
		/// One cached contact record per slot, indexed by record number minus one: filled lazily by
		/// _ReadBnk, replaced by _WriteBnk, emptied by OnReleaseCard.
		/// </summary>
		byte[][] m_vvbBnkCache;

		public FinSecurityMediaVRN()
		{
			m_vvbBnkCache = new byte[MAXCONTACTCAPACITY][];
		}

		protected override Int32 OnGetContactCapacity()
		{
			return MAXCONTACTCAPACITY;
		}

		protected override FinSecurityMediaCaps OnGetCapabilities()
		{
			return FinSecurityMediaCaps.CanStoreContact |
				   FinSecurityMediaCaps.CanStoreBankKeys |
				   FinSecurityMediaCaps.CanUpdateUserKeys |
				   FinSecurityMediaCaps.CanVerifyEncrypt;
		}

		protected override int OnGetPassphraseMaxLength()
		{
			return 6;
		}

		protected override FinSecurityMediaPassphraseFlags OnGetPassphraseFlags()
		{
			return FinSecurityMediaPassphraseFlags.Numeric;
		}

		protected override byte[] OnSelectCard(CardExpress aCard)
		{
			byte[] bGdo = null;
			byte[] bUserKeyLog = null;
			bool bSelected = false;

			// Any error response or exception returns null and leaves m_vbUserKeyLog untouched;
			// the key log is kept only after all three commands succeed.
			try
			{
				CardCommandAPDU aCommand = new CardCommandAPDU(0x00, 0xB0, 0x90, 0, 0);
				CardResponseAPDU aResponse = aCard.SendCommand(aCommand);
				if (aResponse.IsError)
					return null;
				bGdo = aResponse.GetData();

				// Reads 16 bytes starting at offset 1; OnVerifyPinOK later extracts numbers from
				// bytes 2..15 of this buffer.
				aCommand = new CardCommandAPDU(0x00, 0xB0, 0x91, 0x01, 0x10);
				aResponse = aCard.SendCommand(aCommand);
				if (aResponse.IsError)
					return null;
				bUserKeyLog = aResponse.GetData();

				aResponse = aCard.SelectApplication(CardHex.ToByteArray("D27600006748420100"));
				if (aResponse.IsError)
					return null;

				bSelected = true;
			}
			catch
			{
				bSelected = false;
			}

			if (bSelected)
			{
				m_vbUserKeyLog = bUserKeyLog;
				return bGdo;
			}
			return null;
		}

		protected override void OnReleaseCard(CardExpress aCard)
		{
			// Drops the keys and cached records so a later card never sees this card's data.
			m_vbUserKeyLog = null;
			m_aUserAuthenticationKey = null;
			m_aUserCipheringKey = null;
			Array.Clear(m_vvbBnkCache, 0, m_vvbBnkCache.Length);
		}

		protected override FinAuthenticateResult OnVerifyPin(string sPin)
		{
			// Plain and secure PIN entry share the same command template from _GetPinControl.
			CardPinControl aControl = _GetPinControl();
			return this.VerifyPin(aControl, sPin);
		}

		protected override FinAuthenticateResult OnVerifyPinSecure()
		{
			CardPinControl aControl = _GetPinControl();
			return this.VerifyPinSecure(aControl);
		}

		protected override void OnVerifyPinOK()
		{
			CardCommandAPDU aCommand = null;
			CardResponseAPDU aResponse = null;

			// read first user authentication key
			byte[] P2 = new byte[1];
			P2[0] = 0x01;
			aCommand = new CardCommandAPDU(0x80, 0xF0, BNK_BANKSIGKEYNUM_OFFSET, 0x00, P2, 0);
			aResponse = this.SendCommand(aCommand);
			m_aUserAuthenticationKey = _CreateKey(aResponse.GetData());
			m_aUserAuthenticationKey.KeyType = FinSecureKeyType.UserAuthenticationKey;
			// Key log layout used here: user authentication key number at bytes 10..12 and version
			// at 13..15, ciphering key number at 2..4 and version at 5..7.
			m_aUserAuthenticationKey.KeyVersion = ExtractInteger(m_vbUserKeyLog, 13, 3);
			m_aUserAuthenticationKey.KeyNumber = ExtractInteger(m_vbUserKeyLog, 10, 3);

			// read first user ciphering key
			P2[0] = 0x06;
			aResponse = this.SendCommand(aCommand);
			m_aUserCipheringKey = _CreateKey(aResponse.GetData());
			m_aUserCipheringKey.KeyType = FinSecureKeyType.UserCipheringKey;
			m_aUserCipheringKey.KeyVersion = ExtractInteger(m_vbUserKeyLog, 5, 3);
			m_aUserCipheringKey.KeyNumber = ExtractInteger(m_vbUserKeyLog, 2, 3);

			// get certificates if present
			byte[] bCert = _ReadCert(FID_EF_ZERT_SIG);
			if (bCert != null)
			{
				m_aUserAuthenticationKey.Certificate = bCert;
				m_aUserAuthenticationKey.CertificateType = 0x03;
			}

			bCert = _ReadCert(FID_EF_ZERT_CHIF);
			if (bCert != null)
			{
				m_aUserCipheringKey.Certificate = bCert;
				m_aUserCipheringKey.CertificateType = 0x03;
			}
		}

		protected override void OnReadContact(FinContact aContact, int nContactIndex)
		{
			// Contact index 0 maps to record 1, index 4 to record 5.
			byte[] vbBnk = _ReadBnk((byte)(nContactIndex + 1));
			if (vbBnk == null)
				return;
			// A blank record leaves the contact as it is.
			if (IsBlank(vbBnk))
				return;

			string sCountryCode = ExtractField(vbBnk, BNK_COUNTRYCODE_OFFSET, BNK_COUNTRYCODE_LENGTH);
			string sBankCode = ExtractField(vbBnk, BNK_BANKCODE_OFFSET, BNK_BANKCODE_LENGTH);
			string sUserID = ExtractField(vbBnk, BNK_USERID_OFFSET, BNK_USERID_LENGTH);

			// Each setter is wrapped separately so one rejected value does not stop the remaining
			// fields from loading.
			if (sCountryCode != null)
				try
				{
					aContact.CountryCode = sCountryCode;
				}
				catch
				{ }

			if (sBankCode != null)
				try
				{
					aContact.BankCode = sBankCode;
				}
				catch
				{ }

			if (sUserID != null)
				try
				{
					aContact.UserID = sUserID;
				}
				catch
				{ }

			string sCommAddress = ExtractField(vbBnk, BNK_COMMADDRESS_OFFSET, BNK_COMMADDRESS_LENGTH);
			if (sCommAddress != null)
				try
				{
					// The address is always registered as TCP/IP; the stored comm service byte is
					// not read here.
					aContact.SetCommService(FinCommService.TcpIp, sCommAddress, null);
				}
				catch
				{ }

			if (vbBnk.Length >= BNK_CUSTSYSID_OFFSET)
			{
				string sBankUserID = ExtractField(vbBnk, BNK_BANKUSERID_OFFSET, BNK_BANKUSERID_LENGTH);
				aContact["BankUserID"] = sBankUserID;
			}

			if (vbBnk.Length >= BNK_MAXLENGTH)
			{
				string sCustID = ExtractField(vbBnk, BNK_CUSTID_OFFSET, BNK_CUSTID_LENGTH);
				aContact.DefaultCustID = sCustID;
			}
		}

		protected override void OnWriteContact(FinContact aContact, int nContactIndex)
		{
			// The existing record is loaded first so fields not written below keep their bytes,
			// and the record length decides whether the optional fields exist.
			byte[] vbBnk = _ReadBnk((byte)(nContactIndex + 1));
			if (vbBnk == null)
				return;

			InsertField(vbBnk, BNK_COUNTRYCODE_OFFSET, BNK_COUNTRYCODE_LENGTH, aContact.CountryCode);
			InsertField(vbBnk, BNK_BANKCODE_OFFSET, BNK_BANKCODE_LENGTH, aContact.BankCode);
			InsertField(vbBnk, BNK_USERID_OFFSET, BNK_USERID_LENGTH, aContact.UserID);

			// Stored as an ASCII digit: an enum value of 2 gives '0' + 2 = 0x32.
			vbBnk[BNK_COMMSERVICE_OFFSET] = (byte)((int)'0' + (int)aContact.CommService);
			InsertField(vbBnk, BNK_COMMADDRESS_OFFSET, BNK_COMMADDRESS_LENGTH, aContact.CommAddress);
			InsertField(vbBnk, BNK_COMMSUFFIX_OFFSET, BNK_COMMSUFFIX_LENGTH, null);

			string sBankUserID = aContact["BankUserID"];
			if (sBankUserID != null && vbBnk.Length >= BNK_CUSTSYSID_OFFSET)
				InsertField(vbBnk, BNK_BANKUSERID_OFFSET, BNK_BANKUSERID_LENGTH, sBankUserID);

			string sDefaultCustID = aContact.DefaultCustID;
			if (sDefaultCustID != null && vbBnk.Length >= BNK_MAXLENGTH)
				InsertField(vbBnk, BNK_CUSTID_OFFSET, BNK_CUSTID_LENGTH, sDefaultCustID);

			_WriteBnk((byte)(nContactIndex + 1), vbBnk);
		}

		protected override void OnEraseContact(int nContactIndex)
		{
			byte[] vbBnk = _ReadBnk((byte)(nContactIndex + 1));
			if (vbBnk == null)
				return;
			// Filling with 0xFF also makes every key status byte 0xFF, which later reads treat as
			// New for user keys and as no key for bank keys.
			for (int i = 0; i < vbBnk.Length; i++)
				vbBnk[i] = 0xFF;
			_WriteBnk((byte)(nContactIndex + 1), vbBnk);
		}

		protected override FinSecureKey OnReadKey(FinContact aContact, FinSecureKeyType nKeyType, int nKeyNumber, int nKeyVersion)
		{
			FinSecureKey aKey;
			// Only the key type selects the source; the number and version arguments are not used.
			// Signature and authentication user keys share one card key.
			switch (nKeyType)
			{
				case FinSecureKeyType.UserCipheringKey:
				case FinSecureKeyType.UserAuthenticationKey:
				case FinSecureKeyType.UserSignatureKey:
					aKey = _ReadPublicUserKey(aContact, nKeyType);
					break;

				case FinSecureKeyType.BankCipheringKey:
				case FinSecureKeyType.BankAuthenticationKey:
					aKey = _ReadPublicBankKey(aContact, nKeyType);
					break;

				default:
					throw new InvalidOperationException();
			}
			return aKey;
		}

		protected override void OnWriteKey(FinContact aContact, FinSecureKey aKey)
		{
			// Only bank keys can be stored; _WritePublicBankKey throws InvalidProgramException for
			// any other key type.
			_WritePublicBankKey(aContact, aKey);
		}

		protected override void OnEraseKey(FinContact aContact, FinSecureKey aKey)
		{
			// KeyID holds the contact index, as set when the key was read or written. Status 0x08
			// makes a bank key read back as null and a user key as Passive.
			_SetKeyStatus(aKey.KeyID, aKey.KeyType, 0x08);
		}

		protected override void OnUpdateKeyState(FinContact aContact, FinSecureKey aKey)
		{
			// Bank keys accept only Passive (0x00) or Active (0x10); user keys accept New (0x06),
			// Passive (0x08) or Active (0x10). Other states throw InvalidProgramException, other
			// key types NotSupportedException.
			byte nKeyStatus = 0x00;
			if (aKey.KeyType == FinSecureKeyType.BankAuthenticationKey ||
				aKey.KeyType == FinSecureKeyType.BankCipheringKey)
				switch (aKey.KeyState)
				{
					case FinSecureKeyState.Passive:
						nKeyStatus = 0x00;
						break;
					case FinSecureKeyState.Active:
						nKeyStatus = 0x10;
						break;
					default:
						throw new InvalidProgramException();
				}
			else
				if (aKey.KeyType == FinSecureKeyType.UserAuthenticationKey ||
					aKey.KeyType == FinSecureKeyType.UserCipheringKey ||
					aKey.KeyType == FinSecureKeyType.UserSignatureKey)
					switch (aKey.KeyState)
					{
						case FinSecureKeyState.New:
							nKeyStatus = 0x06;
							break;
						case FinSecureKeyState.Passive:
							nKeyStatus = 0x08;
							break;
						case FinSecureKeyState.Active:
							nKeyStatus = 0x10;
							break;
						default:
							throw new InvalidProgramException();
					}
				else
					throw new NotSupportedException();


			_SetKeyStatus(aKey.KeyID, aKey.KeyType, nKeyStatus);
		}

		protected override byte[] OnSignHash(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, FinHash nHash, byte[] vbHash)
		{
			CardCommandAPDU aCommand;
			CardResponseAPDU aResponse;

			// Key 1 is the key read for user authentication in OnVerifyPinOK; the environment must
			// be set before the hash is sent.
			this._SelectKID(0x01, 0xB6);

			aCommand = new CardCommandAPDU(0x00, 0x2A, 0x90, 0x81, vbHash);
			SendCommand(aCommand);

			aCommand = new CardCommandAPDU(0x00, 0x2A, 0x9E, BNK_USERSIGKEYSTATUS_OFFSET, 0x00);
			aResponse = SendCommand(aCommand);
			// The counter is advanced on the key object and written to the sequence file after the
			// signing command returns.
			aKey.SignatureID++;
			this._WriteSeq((int)aKey.SignatureID);

			return aResponse.GetData();
		}

		protected override byte[] OnDecrypt(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, byte[] vbCrypt)
		{
			// Key 6 matches the key read as the user ciphering key in OnVerifyPinOK.
			this._SelectKID(0x06, 0xB8);

			CardCommandAPDU aCommand = new CardCommandAPDU(0x00, 0x2A, 0x80, 0x86, 0x00);

			// First part of the command data must be 0x00 (Padding indicator byte)
			byte[] vbPaddingIndicator = new byte[1];
			aCommand.AppendData(vbPaddingIndicator);
			aCommand.AppendData(vbCrypt);

			CardResponseAPDU aResponse = SendCommand(aCommand);
			return aResponse.GetData();
		}

		CardPinControl _GetPinControl()
		{
			// The 8-byte data is a template that the VerifyBCD encoding fills with the entered
			// PIN, starting at offset 0.
			CardCommandAPDU aCommand = new CardCommandAPDU(0x00, 0x20, 0x00, 0x10, new byte[] { 0x20, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF });
			CardPinControl aPinControl = new CardPinControl(aCommand, CardPinEncoding.VerifyBCD, 0);
			return aPinControl;
		}

		/// <summary>
		/// nRecNo must be 1..5; 0 or 6 falls outside the cache and throws. The returned array is
		/// the cached instance, so changes by a caller are visible to later reads even before
		/// _WriteBnk.
		/// </summary>
		byte[] _ReadBnk(byte nRecNo)
		{
			byte[] vbBnk = m_vvbBnkCache[nRecNo - 1];
			if (vbBnk == null)
			{
				SelectFile(FID_EF_BNK);
				vbBnk = this.ReadRecord(nRecNo, 0);
				m_vvbBnkCache[nRecNo - 1] = vbBnk;
			}
			return vbBnk;
		}

		void _WriteBnk(byte nRecNo, byte[] vbBnk)
		{
			// Cache and card are both updated, with the cache updated first.
			m_vvbBnkCache[nRecNo - 1] = vbBnk;
			this.SelectFile(FID_EF_BNK);
			this.UpdateRecord(nRecNo, vbBnk);
		}

		FinSecureKey _ReadPublicUserKey(FinContact aContact, FinSecureKeyType nKeyType)
		{
			FinSecureKey aKey;
			long iSignatureID = -1;

			// The shared key is cloned so contact-specific fields set below do not alter the key
			// loaded at PIN verification.
			switch (nKeyType)
			{
				case FinSecureKeyType.UserCipheringKey:
					aKey = m_aUserCipheringKey.Clone();
					break;

				case FinSecureKeyType.UserAuthenticationKey:
				case FinSecureKeyType.UserSignatureKey:
					aKey = m_aUserAuthenticationKey.Clone();
					// Only authentication and signature keys get a counter from the sequence file;
					// ciphering keys keep -1.
					iSignatureID = _ReadSeq();
					break;

				default:
					return null;
			}

			aKey.CountryCode = aContact.CountryCode;
			aKey.BankCode = aContact.BankCode;
			aKey.UserID = aContact.UserID;
			aKey.KeyID = this.GetContactIndex(aContact);
			aKey.SignatureID = iSignatureID;

			int nContactIndex = this.GetContactIndex(aContact);
			byte[] vbBnk = _ReadBnk((byte)(nContactIndex + 1));

			byte nKeyStatus = 0x00;
			switch (nKeyType)
			{
				case FinSecureKeyType.UserCipheringKey:
					nKeyStatus = vbBnk[BNK_USERCIPKEYSTATUS_OFFSET];
					break;

				case FinSecureKeyType.UserAuthenticationKey:
				case FinSecureKeyType.UserSignatureKey:
					nKeyStatus = vbBnk[BNK_USERSIGKEYSTATUS_OFFSET];
					break;
			}

			// 0x06 gives New and 0x10 Active; 0xFF, as in an erased record, also gives New, and
			// any other byte, such as 0x00 or 0x08, gives Passive.
			switch (nKeyStatus)
			{
				case 0x06:
					aKey.KeyState = FinSecureKeyState.New;
					break;

				case 0x10:
					aKey.KeyState = FinSecureKeyState.Active;
					break;

				default:
					if (nKeyStatus == 0xFF)
						aKey.KeyState = FinSecureKeyState.New;
					else
						aKey.KeyState = FinSecureKeyState.Passive;
					break;
			}

			return aKey;
		}

		FinSecureKey _ReadPublicBankKey(FinContact aContact, FinSecureKeyType nKeyType)
		{
			int nContactIndex = this.GetContactIndex(aContact);
			byte[] vbBnk = _ReadBnk((byte)(nContactIndex + 1));

			byte nKeyStatus;
			int nKeyNumber;
			int nKeyVersion;

			switch (nKeyType)
			{
				case FinSecureKeyType.BankCipheringKey:
					nKeyStatus = vbBnk[BNK_BANKCIPKEYSTATUS_OFFSET];
					nKeyNumber = this.ExtractInteger(vbBnk, BNK_BANKCIPKEYNUM_OFFSET, BNK_BANKCIPKEYNUM_LENGTH);
					nKeyVersion = this.ExtractInteger(vbBnk, BNK_BANKCIPKEYVER_OFFSET, BNK_BANKCIPKEYVER_LENGTH);
					break;

				case FinSecureKeyType.BankAuthenticationKey:
					nKeyStatus = vbBnk[BNK_BANKSIGKEYSTATUS_OFFSET];
					nKeyNumber = this.ExtractInteger(vbBnk, BNK_BANKSIGKEYNUM_OFFSET, BNK_BANKSIGKEYNUM_LENGTH);
					nKeyVersion = this.ExtractInteger(vbBnk, BNK_BANKSIGKEYVER_OFFSET, BNK_BANKSIGKEYVER_LENGTH);
					break;

				default:
					throw new InvalidProgramException();
			}

			FinSecureKeyState nKeyState;

			// 0x10 gives Active; 0xFF (erased) or 0x08 (key erased) means no key, so null is
			// returned without touching the key file; any other byte gives Passive.
			switch (nKeyStatus)
			{
				case 0x10:
					nKeyState = FinSecureKeyState.Active;
					break;

				case 0xFF:
				case 0x08:
					nKeyState = FinSecureKeyState.Null;
					break;

				default:
					nKeyState = FinSecureKeyState.Passive;
					break;
			}

			if (nKeyState == FinSecureKeyState.Null)
				return null;

			int nOffset = _FindOffsetInIPF(nContactIndex, nKeyType);
			byte[] vbKeyData = _ReadKeyIPF(nOffset);

			FinSecureKey aKey = _CreateKey(vbKeyData);
			aKey.KeyType = nKeyType;
			aKey.KeyID = nContactIndex;
			aKey.KeyState = nKeyState;
			aKey.KeyVersion = nKeyVersion;
			aKey.KeyNumber = nKeyNumber;
			aKey.CountryCode = aContact.CountryCode;
			aKey.BankCode = aContact.BankCode;
			// The bank key carries the bank-side user ID, not the contact's own UserID.
			aKey.UserID = _GetBankUserID(aContact);

			return aKey;
		}

		string _GetBankUserID(FinContact aContact)
		{
			// A value missing from the contact is read from the record and stored back on the
			// contact, so later calls skip the record.
			string sBankUserID = aContact["BankUserID"];
			if (sBankUserID == null)
			{
				int nContactIndex = this.GetContactIndex(aContact);
				byte[] vbBnk = _ReadBnk((byte)(nContactIndex + 1));
				if (vbBnk.Length >= BNK_CUSTSYSID_OFFSET)
				{
					sBankUserID = ExtractField(vbBnk, BNK_BANKUSERID_OFFSET, BNK_BANKUSERID_LENGTH);
					aContact["BankUserID"] = sBankUserID;
				}
			}
			return sBankUserID;
		}

		void _WritePublicBankKey(FinContact aContact, FinSecureKey aKey)
		{
			int nContactIndex = this.GetContactIndex(aContact);
			aKey.KeyID = nContactIndex;

			byte[] vbModulus = aKey.GetPublicModulus();
			int nModLength = vbModulus.Length;
			// The key block reserves 128 bytes for the modulus, starting at byte 20.
			if (nModLength > 128)
				throw new InvalidOperationException();

			int nOffset = _FindOffsetInIPF(nContactIndex, aKey.KeyType);
			byte[] vbKey = _ReadKeyIPF(nOffset);

			// Example with a 96-byte modulus: byte 14 = 0x60, byte 18 = 0x20, modulus at bytes
			// 20..115, then the four fixed bytes at 116..119; a 128-byte modulus ends them at 151,
			// inside the 154-byte block.
			vbKey[5] = 0x01;
			vbKey[14] = (byte)nModLength;
			vbKey[18] = (byte)(128 - nModLength);

			int nOffset2 = 20;
			Buffer.BlockCopy(vbModulus, 0, vbKey, nOffset2, nModLength);
			nOffset2 += nModLength;

			vbKey[nOffset2++] = 0x00;
			vbKey[nOffset2++] = 0x01;
			vbKey[nOffset2++] = 0x00;
			vbKey[nOffset2++] = 0x01;

			_UpdateKeyIPF(nOffset, vbKey);

			string sBankUserID = aKey.UserID;
			aContact["BankUserID"] = sBankUserID;

			byte nRecNo = (byte)(nContactIndex + 1);
			byte[] vbBnk = _ReadBnk(nRecNo);
			if (vbBnk.Length >= BNK_CUSTSYSID_OFFSET)
				InsertField(vbBnk, BNK_BANKUSERID_OFFSET, BNK_BANKUSERID_LENGTH, sBankUserID);

			// Every state other than Active is stored as 0x00.
			byte nKeyStatus = aKey.KeyState == FinSecureKeyState.Active ? (byte)0x10 : (byte)0x00;
			switch (aKey.KeyType)
			{
				case FinSecureKeyType.BankCipheringKey:
					vbBnk[BNK_BANKCIPKEYSTATUS_OFFSET] = nKeyStatus;
					this.InsertInteger(vbBnk, BNK_BANKCIPKEYNUM_OFFSET, BNK_BANKCIPKEYNUM_LENGTH, aKey.KeyNumber);
					this.InsertInteger(vbBnk, BNK_BANKCIPKEYVER_OFFSET, BNK_BANKCIPKEYVER_LENGTH, aKey.KeyVersion);
					break;

				case FinSecureKeyType.BankAuthenticationKey:
					vbBnk[BNK_BANKSIGKEYSTATUS_OFFSET] = nKeyStatus;
					this.InsertInteger(vbBnk, BNK_BANKSIGKEYNUM_OFFSET, BNK_BANKSIGKEYNUM_LENGTH, aKey.KeyNumber);
					this.InsertInteger(vbBnk, BNK_BANKSIGKEYVER_OFFSET, BNK_BANKSIGKEYVER_LENGTH, aKey.KeyVersion);
					break;

				default:
					throw new InvalidProgramException();
			}

			_WriteBnk(nRecNo, vbBnk);
		}

		int _FindOffsetInIPF(int nContactIndex, FinSecureKeyType nKeyType)
		{
			// Each contact owns 308 bytes of the key file: the authentication block at 1 + 308 ×
			// index and the ciphering block 154 bytes later, at 155 + 308 × index. For contact 2
			// these give 617 and 771.
			switch (nKeyType)
			{
				case FinSecureKeyType.BankCipheringKey:
					return BNK_BANKSIGKEYSTATUS_OFFSET + (308 * nContactIndex);

				case FinSecureKeyType.BankAuthenticationKey:
					return 0x01 + (308 * nContactIndex);

				default:
					throw new InvalidProgramException();
			}
		}

		byte[] _ReadKeyIPF(int nOffset)
		{
			SelectFile(FID_IPF);
			// Always reads a whole 154-byte key block.
			return ReadBinary(nOffset, 154);
		}

		void _UpdateKeyIPF(int nOffset, byte[] vbKeyData)
		{
			SelectFile(FID_IPF);
			UpdateBinary(nOffset, vbKeyData);
		}

		FinSecureKey _CreateKey(byte[] vbKeyInIPF)
		{
			// Modulus length is at byte 14 and the modulus at byte 20. If bit 0x08 of byte 6 is
			// set, the bytes are reversed; the exponent is passed as null.
			int nModLength = vbKeyInIPF[14];
			byte[] vbModulus = new byte[nModLength];
			Buffer.BlockCopy(vbKeyInIPF, 20, vbModulus, 0, nModLength);
			if ((vbKeyInIPF[6] & 0x08) != 0)
				Array.Reverse(vbModulus, 0, vbModulus.Length);
			return new FinSecureKey(vbModulus, null);
		}

		int _ReadSeq()
		{
			SelectFile(FID_EF_SEQ);
			byte[] bSeq = this.ReadRecord(1, 4);
			// Big-endian 4-byte counter in record 1: bytes 00 00 01 02 give 258.
			return (bSeq[0] << 24) + (bSeq[1] << 16) + (bSeq[2] << 8) + bSeq[3];
		}

		void _WriteSeq(int nSeq)
		{
			byte[] bSeq = new byte[4];
			// Inverse of _ReadSeq, highest byte first.
			bSeq[0] = (byte)((nSeq >> 24) & 0xFF);
			bSeq[1] = (byte)((nSeq >> 16) & 0xFF);
			bSeq[2] = (byte)((nSeq >> 8) & 0xFF);
			bSeq[3] = (byte)((nSeq >> 0) & 0xFF);

			SelectFile(FID_EF_SEQ);
			UpdateRecord(1, bSeq);
		}

		void _SelectKID(byte nKID, byte nP2)
		{
			// Both entries, tags 0x84 and 0x83, carry the same key number with length 1.
			byte[] vbSelect = new byte[] { 0x84, 0x01, nKID, 0x83, 0x01, nKID };
			CardCommandAPDU aCommand = new CardCommandAPDU(0x00, 0x22, 0x41, nP2, vbSelect);
			SendCommand(aCommand);
		}

		byte[] _ReadCert(int nFID)
		{
			SelectFile(nFID);

			byte[] vb = ReadBinary(0, 4);
			// Accepts only a DER sequence with a two-byte length (0x30 0x82); the content length
			// is taken from bytes 2..3.
			if (vb[0] != 0x30 || vb[1] != 0x82)
				return null;

			int nOffset = 4;
			int nDataLength = (int)((vb[2] << 8) + vb[3]);
			byte[] vbCert = new byte[nDataLength + 4];

			Buffer.BlockCopy(vb, 0, vbCert, 0, 4);

			// Reads in chunks of at most 255 bytes: a length of 0x0300 (768) gives a 772-byte
			// buffer filled by reads of 255, 255, 255 and 3 bytes at offsets 4, 259, 514 and 769.
			while (nDataLength > 0)
			{
				int nChunk = Math.Min(0xFF, nDataLength);
				vb = ReadBinary(nOffset, nChunk);
				Buffer.BlockCopy(vb, 0, vbCert, nOffset, (int)nChunk);
				nOffset += nChunk;
				nDataLength -= nChunk;
			}

			return vbCert;
		}

		void _SetKeyStatus(int nContactIndex, FinSecureKeyType nKeyType, byte nKeyStatus)
		{
			byte nRecNo = (byte)(nContactIndex + 1);
			byte[] vbBnk = _ReadBnk(nRecNo);

			// An unlisted key type leaves the status bytes unchanged, but the record is still
			// written back.
			switch (nKeyType)
			{
				case FinSecureKeyType.BankCipheringKey:
					vbBnk[BNK_BANKCIPKEYSTATUS_OFFSET] = nKeyStatus;
					break;

				case FinSecureKeyType.BankAuthenticationKey:
					vbBnk[BNK_BANKSIGKEYSTATUS_OFFSET] = nKeyStatus;
					break;

				case FinSecureKeyType.UserCipheringKey:
					vbBnk[BNK_USERCIPKEYSTATUS_OFFSET] = nKeyStatus;
					break;

				case FinSecureKeyType.UserAuthenticationKey:
				case FinSecureKeyType.UserSignatureKey:
					vbBnk[BNK_USERSIGKEYSTATUS_OFFSET] = nKeyStatus;
					break;
			}

			_WriteBnk(nRecNo, vbBnk);
		}

	}
}
