using System;
using System.Text;

using Galvira.SmartCard;

namespace Galvira.FinTS
{
	/// <summary>
	/// Implementation of a German GDM smart card security media.
	/// </summary>
	public class FinSecurityMediaGDM : FinSecurityMediaSmartCard
	{
		/// <summary>
		/// Gets the count of banking accesses that are available on the card.
		/// </summary>
		protected override int OnGetContactCapacity()
		{ return m_nContactCapacity; }

		/// <summary>
		/// Gets the combined feature set implemented by the security media.
		/// </summary>
		protected override FinSecurityMediaCaps OnGetCapabilities()
		{ return FinSecurityMediaCaps.CanStoreContact |
				 FinSecurityMediaCaps.CanStoreBankKeys |
				 FinSecurityMediaCaps.CanGenerateUserKeys |
				 FinSecurityMediaCaps.CanUpdateUserKeys |
				 FinSecurityMediaCaps.CanVerifyEncrypt; }

		/// <summary>
		/// Gets the maximum length the passphrase
		/// </summary>
		protected override int OnGetPassphraseMaxLength()
		{ return 8; }

		/// <summary>
		/// Gets the combined passphrase capabilities
		/// </summary>
		protected override FinSecurityMediaPassphraseFlags OnGetPassphraseFlags()
		{ return FinSecurityMediaPassphraseFlags.CanChange; }

		/// <summary>
		/// Tests whether we are dealing with a valid card and selects its application.
		/// Also reads the card's EF_GDO file.
		/// </summary>
		protected override byte[] OnSelectCard(CardExpress aCard)
		{
			byte[] indata = null;
			bool fConnected = false;

			try
			{
				// Read EF_GDO
				CardResponseAPDU rpdu = aCard.ReadBinary(SFI_EF_GDO, 0, 0);
				if (rpdu.IsError)
					return null;
				indata = rpdu.GetData();
				// EF_GDO is read by its short file ID before the GDM application is selected.
				rpdu = aCard.SelectApplication(CardHex.ToByteArray(AID_GDM_MDS));
				if (rpdu.IsError)
					return null;

				// everything seems to be OK
				fConnected = true;
			}
			catch
			{
				fConnected	= false;
			}

			// The EF_GDO data is returned only if both the read and the application select
			// succeed. Any exception counts as not a GDM card.
			if (fConnected)
				return indata;
			else
				return null;
		}

		/// <summary>
		/// Clears cached card data when it is released by the client.
		/// </summary>
		protected override void OnReleaseCard(CardExpress aCard)
		{
			// All cached card data is reset so that a different card does not receive stale
			// records, KIDs or PIN_EG state.
			m_nContactCapacity = MAXCONTACTCAPACITY;
			Array.Clear(m_vvbBnkCache, 0, m_vvbBnkCache.Length);
			m_vbKdId = null;
			m_vIPFMap = null;
			m_nKeyCount = 0;
			m_fPinEG = false;
		}

		/// <summary>
		/// Verify and authenticate passphrase or user secret, either to this media object or via FinClient object.
		/// Only can be successful if FinSecurityMediaPassphraseFlags.CanVerify is supported.
		/// </summary>
		/// <param name="sPin">Passphrase or user secret</param>
		protected override FinAuthenticateResult OnVerifyPin(String sPin)
		{
			return VerifyPin(_GetPinControl(), sPin);
		}

		/// <summary>
		/// Verify and authenticate passphrase or user secret via secured PIN entry device.
		/// Only can be successful if FinSecurityMediaPassphraseFlags.CanVerify is supported.
		/// </summary>
		protected override FinAuthenticateResult OnVerifyPinSecure()
		{
			return VerifyPinSecure(_GetPinControl());
		}

		/// <summary>
		/// Initializes passphrase on security media (register passphrase).
		/// Only can be successful if FinSecurityMediaPassphraseFlags.CanInit is supported.
		/// </summary>
		/// <param name="sPin">new passphrase, use null or empty string to clear passphrase.</param>
		protected override FinAuthenticateResult OnInitPin(String sPin)
		{
			// build the required storage area for the passphrase
			string sSerial	= this.SecurityMediaID.Substring(12,10);
			// The data field is the 10 serial digits packed into 5 bytes, then 3 blanks, then the
			// PIN padded with blanks to 8 bytes, 16 bytes in all. The padding assumes a PIN of at
			// most 8 characters, which matches OnGetPassphraseMaxLength.
			Byte[] bPin		= Encoding.GetEncoding(1252).GetBytes(sPin ?? String.Empty);
			Byte[] bFill	= new Byte[]{0x20,0x20,0x20,0x20,0x20,0x20,0x20,0x20};	// blanks
			
			CardCommandAPDU CmdAPDU = new CardCommandAPDU(0, 0x24, 0, 0x90);
			CmdAPDU.AppendData(CardHex.ToByteArray(sSerial));
			CmdAPDU.AppendData(bFill,0,3);
			CmdAPDU.AppendData(bPin);
			CmdAPDU.AppendData(bFill,0,8-bPin.Length);
		
			if (!SendCommand(CmdAPDU).IsSuccessful)
			{
				return FinAuthenticateResult.InitPassphraseFailed;
			}
			else
			{
				//erfolgreich
				return FinAuthenticateResult.Success;
			}
		}

		/// <summary>
		/// Changes the passphrase to a different value, either on security media or over FinClient object.
		/// Only can be successful if FinSecurityMediaPassphraseFlags.CanChange is supported.
		/// </summary>
		/// <param name="sOldPin">current passphrase</param>
		/// <param name="sNewPin">new passphrase</param>
		protected override FinAuthenticateResult OnChangePin(String sOldPin, String sNewPin)
		{
			return ChangePin(_GetModifyPinControl(), sOldPin, sNewPin);
		}

		/// <summary>
		/// Changes the passphrase to a different value via secured PIN entry device.
		/// Only can be successful if FinSecurityMediaPassphraseFlags.CanChange is supported.
		/// </summary>
		protected override FinAuthenticateResult OnChangePinSecure()
		{
			return ChangePinSecure(_GetModifyPinControl());
		}

		/// <summary>
		/// Executed after the ordinary OnVerifyPin(), since we need to read the number
		/// of supported keys now for calculating file locations.
		/// </summary>
		protected override void OnVerifyPinOK()
		{
			SelectFile(FID_IPF);
			m_nKeyCount = ReadByte(0);

			// determine number of banking accesses from key count
			m_nContactCapacity = (m_nKeyCount - 2) / 4;
		}

		/// <summary>
		/// Reads banking access data from card and copies it into the argument.
		/// </summary>
		protected override void OnReadContact(FinContact aContact, Int32 nContactIndex)
		{
			Byte[] vbBnk = _ReadBnk((Byte)(nContactIndex + 1));
			if (IsBlank(vbBnk))
				return;

			String sField;

			sField = ExtractField(vbBnk, BNK_COUNTRYCODE_OFFSET, BNK_COUNTRYCODE_LENGTH);	
			if (sField != null)
			{
				try { aContact.CountryCode = sField; }
				catch { }
			}

			sField = ExtractField(vbBnk, BNK_BANKCODE_OFFSET, BNK_BANKCODE_LENGTH);
			if (sField != null)
			{
				try { aContact.BankCode = sField; }
				catch { }
			}

			sField = ExtractField(vbBnk, BNK_USERID_OFFSET, BNK_USERID_LENGTH);
			if (sField != null)
			{
				try { aContact.UserID = sField; }
				catch { }
			}

			sField = ExtractField(vbBnk, BNK_COMMADDRESS_OFFSET, BNK_COMMADDRESS_LENGTH);
			if (sField != null)
			{
				try { aContact.SetCommService(FinCommService.TcpIp, sField, null); }
				catch { }
			}

			// Older records end before the BankUserID extension, so the field is read only when
			// the record is long enough.
			if (vbBnk.Length >= BNK_CUSTSYSID_OFFSET)
			{
				sField = ExtractField(vbBnk, BNK_BANKUSERID_OFFSET, BNK_BANKUSERID_LENGTH);
				aContact["BankUserID"] = sField;
			}

			aContact.DefaultCustID = _ReadCustID(nContactIndex);
		}


		/// <summary>
		/// Copies given banking access data into card.
		/// </summary>
		protected override void OnWriteContact(FinContact aContact, Int32 nContactIndex)
		{
			if (!_EnsurePINEG(aContact))
				return;

			// Read existing banking access data				
			Byte[] vbBnk = _ReadBnk((Byte)(nContactIndex + 1));

			// Modify with given data
			InsertField (vbBnk, BNK_COUNTRYCODE_OFFSET, BNK_COUNTRYCODE_LENGTH, aContact.CountryCode);
			InsertField (vbBnk, BNK_BANKCODE_OFFSET, BNK_BANKCODE_LENGTH, aContact.BankCode);
			InsertField (vbBnk, BNK_USERID_OFFSET, BNK_USERID_LENGTH, aContact.UserID);
			// The service enum is stored as a single ASCII digit. For example, a value of 2 is
			// stored as 0x32, the character '2'.
			vbBnk[BNK_COMMSERVICE_OFFSET] = (Byte)(0x30 + (int)aContact.CommService);
			InsertField (vbBnk, BNK_COMMADDRESS_OFFSET, BNK_COMMADDRESS_LENGTH, aContact.CommAddress);
			// Passing null clears the suffix field on every write.
			InsertField (vbBnk, BNK_COMMSUFFIX_OFFSET, BNK_COMMSUFFIX_LENGTH, null);

			// set local BankUserID extension, if we can
			String sBankUserID = aContact["BankUserID"];
			if (sBankUserID != null && vbBnk.Length >= BNK_CUSTSYSID_OFFSET)
			{
				InsertField (vbBnk, BNK_BANKUSERID_OFFSET, BNK_BANKUSERID_LENGTH, sBankUserID);
			}

			// Write back banking access
			_WriteBnk((Byte)(nContactIndex + 1), vbBnk);
		}


		/// <summary>
		/// Resets an existing banking access.
		/// </summary>
		/// <param name="nContactIndex">ContactIndex is the zero based banking access number</param>
		protected override void OnEraseContact(Int32 nContactIndex)
		{
			if (!_EnsurePINEG(null))
				return;

			// Kill banking access
			Byte[] vbBnk = _ReadBnk((Byte)(nContactIndex + 1));
			// All bytes set to 0xFF mark the record as erased.
			for (Int32 i=0; i<vbBnk.Length; i++)
				vbBnk[i] = 0xff;
			_WriteBnk((Byte)(nContactIndex + 1), vbBnk);

			// Throw away keys, too
			_SetKeyStatus(_GetKID(nContactIndex, FinSecureKeyType.BankAuthenticationKey), 0x08);
			_SetKeyStatus(_GetKID(nContactIndex, FinSecureKeyType.BankCipheringKey), 0x08);
			_SetKeyStatus(_GetKID(nContactIndex, FinSecureKeyType.UserAuthenticationKey), 0x01);
			_SetKeyStatus(_GetKID(nContactIndex, FinSecureKeyType.UserCipheringKey), 0x01);
		}


		/// <summary>
		/// Reads a key.
		/// </summary>
		protected override FinSecureKey OnReadKey (FinContact aContact, FinSecureKeyType nKeyType, Int32 nKeyNumber, Int32 nKeyVersion)
		{
			return _ReadPublicKey(aContact, nKeyType);
		}


		/// <summary>
		/// Writes a public key on security media or generates a user key.
		/// </summary>
		protected override void OnWriteKey(FinContact aContact, FinSecureKey aKey)
		{
			if (!_EnsurePINEG(aContact))
				throw new NotSupportedException();

			_WritePublicKey(aContact, aKey);
		}


		/// <summary>
		/// Generates key pair on security media.
		/// </summary>
		protected override FinSecureKey OnGenerateKey (FinContact aContact, FinSecureKeyType nKeyType, Int32 nKeyLength, Int32 nKeyNumber, Int32 nKeyVersion)
		{
			// The only supported modulus length is 96 bytes, which is also the size of the IPF
			// modulus field.
			if (nKeyLength != 96)
				throw new NotSupportedException();

			if (!_EnsurePINEG(aContact))
				throw new NotSupportedException();

			// Select KID to update
			Int32 nContactIndex = GetContactIndex(aContact);
			Byte nKID = _GetKID(nContactIndex, nKeyType);

			// Make sure that key is in null state before re-generation
			if (nKeyType == FinSecureKeyType.UserAuthenticationKey || nKeyType == FinSecureKeyType.UserCipheringKey)
				_SetKeyStatus(nKID, 0x08);

			// Generate key pair
			Byte[] vbData = new Byte[] {0x03, 0x00};
			CardCommandAPDU CmdAPDU = new CardCommandAPDU(0, 0x46, 0, nKID, vbData, 96);
			CardResponseAPDU rsp = this.SendCommand(CmdAPDU);
			
			// Read back key and modulus
			this.m_vIPFMap = null;
			FinSecureKey Key = new FinSecureKey(rsp.GetData(), null);
			Key.KeyType = nKeyType;
			Key.KeyID = nKID;
			Key.KeyState = FinSecureKeyState.New;
			Key.KeyVersion = nKeyVersion;
			Key.KeyNumber = nKeyNumber;
			Key.CountryCode = aContact.CountryCode;
			Key.BankCode = aContact.BankCode;
			Key.UserID = aContact.UserID;

			_UpdateSeqInKey (Key);

			_UpdateKeyLog(Key);

			return Key;
		}


		/// <summary>
		/// Erases a previously genarated key pair on security media.
		/// </summary>
		protected override void OnEraseKey(FinContact aContact, FinSecureKey aKey)
		{
			if (!_EnsurePINEG(aContact))
				throw new NotSupportedException();

			// Block key from further use (state null)
			_SetKeyStatus((Byte)aKey.KeyID, 0x08);
		}


		/// <summary>
		/// Activates or deactivates a previously generated key pair on security media.
		/// </summary>
		protected override void OnUpdateKeyState(FinContact aContact, FinSecureKey aKey)
		{
			if (!_EnsurePINEG(aContact))
				throw new NotSupportedException();

			Byte KeyStatus = _GetKeyStatus(aKey.KeyState);
			_SetKeyStatus((Byte)aKey.KeyID, KeyStatus);
		}


		/// <summary>
		/// Signs given hash value with private authentication key of given banking access.
		/// </summary>
		protected override byte[] OnSignHash (FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, FinHash nHash, Byte[] vbHash)
		{
			// Set key template
			_SelectKID((Byte)aKey.KeyID);
			
			// PSO: Hash Code Input
			CardCommandAPDU CmdAPDU = new CardCommandAPDU(0, 0x2A, 0x90, 0x81, vbHash);
			SendCommand(CmdAPDU);
			
			// PSO: Compute Digital Signature
			CmdAPDU = new CardCommandAPDU(0, 0x2A, 0x9E, 0x9A, 0);
			// A signature can take long on some cards, so the command gets up to 10 attempts
			// before a failure reaches the caller.
			CardResponseAPDU rspAPDU = _SendCommandWithRetries(CmdAPDU, 10);
			

			// Since cards with really long key generation time would disappoint the
			// user with the technical error message that we always throw when we can't sign,
			// we give the card plenty changes to produce the signature :-)

			// Update key struct with sequence counter value
			_UpdateSeqInKey (aKey);

			return rspAPDU.GetData();
		}


		/// <summary>
		/// Asks security media for decryption of a ciphertext block.
		/// </summary>
		protected override byte[] OnDecrypt(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, Byte[] vbCrypt)
		{	
			// Set key template
			_SelectKID((Byte)aKey.KeyID);

			// PSO: Decipher
			CardCommandAPDU CmdAPDU = new CardCommandAPDU(0, 0x2A, 0x80, 0x86, 0);
			// A zero byte is placed in front of the ciphertext in the data field.
			CmdAPDU.AppendData(new Byte[]{0x00});
			CmdAPDU.AppendData(vbCrypt);

			CardResponseAPDU rspAPDU = _SendCommandWithRetries(CmdAPDU, 10);

			// Return decrypted data
			return rspAPDU.GetData();
		}


		/// <summary>
		/// Prepares CardPinControl object for use with VerifyPin method.
		/// </summary>
		private CardPinControl _GetPinControl()
		{
			// The PIN is sent as 8 ASCII bytes padded with blanks.
			Byte[] vbData = new Byte[]{0x20,0x20,0x20,0x20,0x20,0x20,0x20,0x20};	// blank
			CardCommandAPDU CmdAPDU = new CardCommandAPDU(0, 0x20, 0, 0x90, vbData);
			CardPinControl PinCtrl = new CardPinControl (CmdAPDU, CardPinEncoding.Ascii, 0);
			PinCtrl.MinLength = 0;
			PinCtrl.MaxLength = 8;
			return PinCtrl;
		}


		/// <summary>
		/// Prepares CardPinControl object for use with ModifyPin method.
		/// </summary>
		private CardPinControl _GetModifyPinControl()
		{
			// These 16 bytes hold the old and new PIN, 8 blank-padded bytes each.
			Byte[] vbData = new Byte[]{0x20,0x20,0x20,0x20,0x20,0x20,0x20,0x20,0x20,0x20,0x20,0x20,0x20,0x20,0x20,0x20};	// 16 blanks
		
			// build the model that will be forwarded to the pin control device
			CardCommandAPDU CmdAPDU = new CardCommandAPDU(0, 0x24, 0, 0x90, vbData);
			
			CardPinControl PinCtrl = new CardPinControl (CmdAPDU, CardPinEncoding.Ascii, 0, 8);
			PinCtrl.MinLength = 0;
			PinCtrl.MaxLength = 8;
			return PinCtrl;
		}


		/// <summary>
		/// Relocates file pointer to record of given banking access and reads it from the card
		/// </summary>
		private Byte[] _ReadBnk(Byte nRecNo)
		{
			// Record numbers start at 1, while the cache uses index 0 for record 1. The record
			// number must not exceed MAXCONTACTCAPACITY.
			Byte[] vbBnk = m_vvbBnkCache[nRecNo - 1];
			if (vbBnk == null)
			{
				SelectFile (FID_EF_BNK);
				vbBnk = ReadRecord (nRecNo, 0);
				m_vvbBnkCache[nRecNo - 1] = vbBnk;
			}
			return vbBnk;
		}


		/// <summary>
		/// Relocates file pointer to record of given banking access and copies given data into card.
		/// </summary>
		private void _WriteBnk(Byte nRecNo, Byte[] vbBnk)
		{
			// The cache is updated before the card write, so it holds the new data even if the
			// write fails.
			m_vvbBnkCache[nRecNo - 1] = vbBnk;

			SelectFile (FID_EF_BNK);
			UpdateRecord (nRecNo, vbBnk);
		}


		/// <summary>
		/// Reads customer ID of given banking access from card's EF_KD_ID file.
		/// If successful, returns customer ID string, else returns null.
		/// </summary>
		private string _ReadCustID(Int32 nContactIndex)
		{
			// read EF_KD_ID file if not already done
			if (m_vbKdId == null)
			{
				if (this.Card.SelectFile(FID_EF_KD_ID).IsError)
					return null;

				try
				{
					// Only the header is read here: the count byte and one byte per banking
					// access.
					m_vbKdId = this.ReadBinary(0, 1 + m_nContactCapacity);
				}
				catch
				{
					// return gracefully if EF_KD_ID file is not present
					return null;
				}
			}

			// The header is 1 + capacity bytes long. An index past what was read has no count
			// byte, so it yields no customer ID.
			if (m_vbKdId.Length < nContactIndex + 2)
				return null;

			// any customer IDs available for this banking access?
			if ((m_vbKdId[nContactIndex+1] & 0x0f) == 0x00)
				return null;

			// calculate position of first customer ID for this banking access
			Int32 iOffset = 0;
			while (nContactIndex > 0)
			{
				nContactIndex--;
				// This sums the slot counts of all earlier accesses only. The count of the
				// requested access is checked above but is not added here.
				iOffset += m_vbKdId[nContactIndex+1] & 0x0f;
			}
			// The layout of EF_KD_ID is one header byte, then as many bytes as the header byte's
			// high nibble, then 30-byte ID slots. The slots are packed in access order, and each
			// access uses as many slots as the low nibble of its count byte. For example, with
			// header 0x50 and counts 2 and 1 for accesses 0 and 1, access 2 starts at 1 + 5 + 3 *
			// 30 = 96.
			Int32 iFirst = 1 + (m_vbKdId[0] >> 4) + iOffset * 30;

			// read first ID if available
			try
			{
				this.SelectFile (FID_EF_KD_ID);
				Byte[] vText = this.ReadBinary(iFirst, 30);
				return ExtractField (vText, 0, 30);
			}
			catch
			{
			}

			return null;
		}


		/// <summary>
		/// Reads a public key from security media
		/// </summary>
		private FinSecureKey _ReadPublicKey(FinContact aContact, FinSecureKeyType nKeyType)
		{
			// Determine banking access index and identifier (KID) for requested key
			Int32 nContactIndex = GetContactIndex(aContact);
			Byte nKID = _GetKID(nContactIndex, nKeyType);

			// Retrieve default parameters (keyNumber, keyStatus, keyVersion) from EF_KEY_LOG
			this.SelectFile(FID_EF_KEY_LOG);
			Int32 iFileOffset = _FindOffsetInKeyLog(nKID);
			Byte[] vbKeyLog = this.ReadBinary(iFileOffset, 8);
			Int32 nKeyNumber = this.ExtractInteger(vbKeyLog, 2, 3);
			Int32 nKeyVersion = this.ExtractInteger(vbKeyLog, 5, 3);
			FinSecureKeyState nKeyState;
			// Several card status codes count as New. Any status code not listed here is treated
			// as Passive.
			switch (vbKeyLog[0])
			{
				case 0x10:
					nKeyState = FinSecureKeyState.Active;
					break;
				case 0x08:
					nKeyState = FinSecureKeyState.Null;
					break;
				case 0x01:
				case 0x02:
				case 0x07:
				case 0x0A:
					nKeyState = FinSecureKeyState.New;
					break;
				default:
					nKeyState = FinSecureKeyState.Passive;
					break;
			}
			// Return null if key does not exist in key log
			if (nKeyState == FinSecureKeyState.Null)
				return null;

			// Look up reference # for key in IPF table (creates IPF map on first use)
			this.SelectFile(FID_IPF);
			Int32 iOffset = _FindOffsetInIPF(nKID);

			// Read IPF key structure
			Byte[] vbKey = this.ReadBinary(iOffset+1, 0x78);

			// Extract key from IPF structure
			Byte KeyModLen = vbKey[0x0d];
			Byte[] vbKeyPart = new Byte[KeyModLen];
			Buffer.BlockCopy (vbKey, 0x13, vbKeyPart, 0, KeyModLen);

			// little endian
			if ((vbKey[0x05] & 0x08) != 0x00)
				Array.Reverse (vbKeyPart, 0, vbKeyPart.Length);

			// Create key object
			FinSecureKey Key = new FinSecureKey(vbKeyPart, null);
			Key.KeyType = nKeyType;
			Key.KeyID = nKID;
			Key.KeyState = nKeyState;
			Key.KeyVersion = nKeyVersion;
			Key.KeyNumber = nKeyNumber;
			Key.CountryCode = aContact.CountryCode;
			Key.BankCode = aContact.BankCode;

			if (nKeyType == FinSecureKeyType.BankAuthenticationKey || nKeyType == FinSecureKeyType.BankCipheringKey)
			{
				// Get bank banking access ID
				Key.UserID = _GetBankUserID(aContact);
			}
			else
			{
				// use same banking access ID that was used for key generation
				Key.UserID = aContact.UserID;
				// Get actual values for signature sequence
				_UpdateSeqInKey (Key);
			}

			return Key;
		}


		/// <summary>
		/// Writes a public key to security media
		/// </summary>
		private void _WritePublicKey(FinContact aContact, FinSecureKey aKey)
		{
			// Determine banking access index
			Int32 nContactIndex = GetContactIndex(aContact);

			// Determine KID from banking access index and key type
			Byte nKID = this._GetKID(nContactIndex, aKey.KeyType);
			aKey.KeyID = nKID;

			// Get public key data
			Byte[] vbPubMod = aKey.GetPublicModulus();
			Byte[] vbPubExp = aKey.GetPublicExponent();
			Int32 iPubModLen = vbPubMod.Length;
			Int32 iPubExpLen = vbPubExp.Length;

			// Check if public modulus fits into target structure
			if (iPubModLen > 96 || iPubExpLen != 3)
				throw new InvalidOperationException();

			// Decide on key type and prepare key header accordingly
			Boolean fIsBankKey = (aKey.KeyType == FinSecureKeyType.BankAuthenticationKey);
			Byte[] vbKeyHead = new Byte[] {
				0,									// F
				0x6d,								// dsai
				0x9A,								// ep length of block
				0x0f,								// ep length of component
				0x80,								// component tag for module
				0x01,								// permission: certification
				fIsBankKey ? (Byte)0x08 : (Byte)0x02,	// component use: bank or user authentication
				0x80,								// component tag for context
				0x6d,								// component type: no further content
				0x08,								// 8 octets serial number
				0x01,								// SN: person # = 1
				0x01,								// File ID or other identifier: first function scheme (OTP/signature)
				0x10,								// n: significant bytes in chn
				(Byte)iPubModLen,					// ln length of n field in bytes
				0x13,								// n: key type: modulus
				0x03,								// lexp length of exponent field
				0x00,								// exp: 3 bytes big endian notation
				(Byte)(96-iPubModLen),				// exp: count of leading zeroes
				nKID								// comp: key id for authentication key
			};

			// Insert key header and public key data into data buffer
			Byte[] vbUpdateBnkKey = new Byte[120];
			// The buffer layout is a 19-byte header, then the modulus, then the 3-byte exponent.
			// At most this is 19 + 96 + 3 = 118 bytes, padded with zeros to the 120-byte IPF
			// structure.
			Buffer.BlockCopy (vbKeyHead, 0, vbUpdateBnkKey, 0, 19);
			Buffer.BlockCopy (vbPubMod, 0, vbUpdateBnkKey, 19, iPubModLen);
			Buffer.BlockCopy (vbPubExp, 0, vbUpdateBnkKey, 19+iPubModLen, iPubExpLen);

			// Determine key slot in IPF file (determined by KID)
			this.SelectFile(FID_IPF);
			Int32 iOffset = _FindOffsetInIPF(nKID);

			// Update key structure in IPF file
			this.UpdateBinary(iOffset+1, vbUpdateBnkKey);

			// Create key log entry
			this._UpdateKeyLog(aKey);

			// Record user's local bank user ID extension in Contact, if needed
			String sBankUserID = aKey.UserID;
			// The key's user ID becomes the bank-side access ID, both in the contact and in the
			// BNK record when that record has the extension.
			aContact["BankUserID"] = sBankUserID;
			// and to the banking access record, too
			Byte[] vbBnk = _ReadBnk((Byte)(nContactIndex + 1));
			if (vbBnk.Length >= BNK_CUSTSYSID_OFFSET)
			{
				InsertField (vbBnk, BNK_BANKUSERID_OFFSET, BNK_BANKUSERID_LENGTH, sBankUserID);
				_WriteBnk((Byte)(nContactIndex + 1), vbBnk);
			}
		}


		/// <summary>
		/// Returns bank side banking access ID for key handling
		/// </summary>
		private String _GetBankUserID(FinContact aContact)
		{
			String sBankUserID = aContact["BankUserID"];
			if (sBankUserID == null)
			{
				Int32 nContactIndex = GetContactIndex(aContact);
				Byte[] vbBnk = _ReadBnk((Byte)(nContactIndex + 1));
				if (vbBnk.Length >= BNK_CUSTSYSID_OFFSET)
				{
					sBankUserID = ExtractField (vbBnk, BNK_BANKUSERID_OFFSET, BNK_BANKUSERID_LENGTH);
					aContact["BankUserID"] = sBankUserID;
				}
			}
			return sBankUserID;
		}

		/// <summary>
		/// Returns KID (key ID) for given banking access and key type
		/// </summary>
		private Byte _GetKID(int nContactIndex, FinSecureKeyType nKeyType)
		{
			
			// The contact index must be 0 to 4 so that each KID stays inside its range and matches
			// the ranges in _FindOffsetInKeyLog.
			Byte nKID = (Byte)nContactIndex;		// 0 .. 4

			switch (nKeyType)
			{
				case FinSecureKeyType.UserCipheringKey:		// 134 - 138
					nKID += 0x86;
					break;
				
				case FinSecureKeyType.UserAuthenticationKey:	// 129 - 133
				// Signature keys share the KIDs of the authentication keys and therefore the same
				// key slot on the card.
				case FinSecureKeyType.UserSignatureKey:
					nKID += 0x81;
					break;

				case FinSecureKeyType.BankCipheringKey:		// 150 - 154
					nKID += 0x96;
					break;

				case FinSecureKeyType.BankAuthenticationKey:	// 145 - 149
					nKID += 0x91;
					break;

				default:
					throw new InvalidProgramException();
			}

			return nKID;
		}


		/// <summary>
		/// This method performs a backsearch in the IPF table and returns the IPF offset of the given key
		/// </summary>
		private int _FindOffsetInIPF(byte nKID)
		{
			// create mapping table on first use
			if (m_vIPFMap == null)
			{
				m_vIPFMap = new Byte[m_nKeyCount];
			}

			// check if reference is in file
			int n = 0;
			int o = 1;
			while (n < m_nKeyCount)
			{
				// load KID from table or read from file when needed
				byte nRead = m_vIPFMap[n];
				// A zero byte in the map means not yet read, so a KID of 0 would be read from the
				// card every time. The map is sized from m_nKeyCount, so OnVerifyPinOK must have
				// run first.
				if (nRead == 0)
				{
					nRead = this.ReadByte(o);
					m_vIPFMap[n] = nRead;
				}

				// compare with given KID
				if (nRead == nKID)
				{
					return o;
				}

				n++;
				// IPF entries are 121 bytes long. Each begins with its KID byte, followed by a
				// 120-byte key structure, which is why readers use offset + 1 and a length of
				// 0x78. For example, entry 2 has its KID at 1 + 2 * 121 = 243.
				o += 121;
			}
			
			throw new FinSecurityException(FinSecurityExceptionCode.SmartCardFailure, "Requested KID not found in IPF!");
		}


		/// <summary>
		/// This method performs a key identifier search in the key log and returns the related offset
		/// </summary>
		private int _FindOffsetInKeyLog(byte nKID)
		{
			int nOffset = 0;
			int nType = 0;
			if (nKID >= 0x81 && nKID < 0x86)
			{
				nOffset = nKID - 0x81;
				nType = 0x09;
			}
			else if (nKID >= 0x86 && nKID < 0x8b)
			{
				nOffset = nKID - 0x86;
				nType = 0x01;
			}
			else if (nKID >= 0x91 && nKID < 0x96)
			{
				nOffset = nKID - 0x91;
				nType = 0x19;
			}
			else if (nKID >= 0x96 && nKID < 0x9b)
			{
				nOffset = nKID - 0x96;
				nType = 0x11;
			}
			else if (nKID == 0x8e)
			{
				// The shared keys 0x8E and 0x8F use the slot just after the last banking access.
				nOffset = m_nContactCapacity;
				nType = 0x01;
			}
			else if (nKID == 0x8f)
			{
				nOffset = m_nContactCapacity;
				nType = 0x09;
			}
			else
			{
				throw new InvalidProgramException();
			}

			// Each key type's log entries are 0x20 bytes apart, and the type selects the start
			// byte inside that stride. For example, KID 0x83 is the third user authentication key,
			// so its offset is 0x09 + 2 * 0x20 = 0x49.
			return nType + nOffset * 0x20;
		}


		/// <summary>
		/// Updates key status on security media (Null, New, Passive, Active).
		/// </summary>
		private void _SetKeyStatus(byte nKID, byte nStatusByte)
		{
			// determine target offset from KID
			this.SelectFile(FID_EF_KEY_LOG);
			int iKeyOffset = this._FindOffsetInKeyLog(nKID);

			// write state code to card
			this.UpdateByte(iKeyOffset, nStatusByte);
		}


		/// <summary>
		/// This method updates the key log entry for a bank or user key
		/// </summary>
		/// <remarks>
		/// KeyLog format (8 bytes record):
		/// 0x00: key status
		/// 0x01: key usage (0x53 authentication, 0x56 ciphering)
		/// 0x02: key number, 3 bytes
		/// 0x05: key version, 3 bytes
		/// </remarks>
		private void _UpdateKeyLog(FinSecureKey aKey)
		{
			Byte[] vbKeyLogData = new Byte[8];			

			// determine meaning of this key regarding communication role
			Boolean fIsUSER = ((aKey.KeyType == FinSecureKeyType.BankAuthenticationKey) || (aKey.KeyType == FinSecureKeyType.UserAuthenticationKey) || (aKey.KeyType == FinSecureKeyType.UserSignatureKey));

			// determine key status according validity indicators in key
			Byte KeyStatus = _GetKeyStatus(aKey.KeyState);
			vbKeyLogData[0x00] = KeyStatus;

			// public key data
			vbKeyLogData[0x01] = fIsUSER ? (Byte)0x53 : (Byte)0x56;
			this.InsertInteger (vbKeyLogData, 0x02, 3, aKey.KeyNumber);
			this.InsertInteger (vbKeyLogData, 0x05, 3, aKey.KeyVersion);

			// Key log write operation
			this.SelectFile(FID_EF_KEY_LOG);
			int nOffset = _FindOffsetInKeyLog((Byte)aKey.KeyID);
			this.UpdateBinary(nOffset, vbKeyLogData);
		}

		/// <summary>
		/// Retrieves sequence counter value from card and records it into key
		/// </summary>
		private void _UpdateSeqInKey(FinSecureKey aKey)
		{
			// test card side sequence counter state
			Int64 nSeq;
			if (aKey.KeyType == FinSecureKeyType.UserAuthenticationKey || aKey.KeyType == FinSecureKeyType.UserSignatureKey)
			{
				// the sequence counter record number is the low nibble of the key id
				Byte nIndex = (Byte)(aKey.KeyID & 0x0F);
			
				SelectFile(FID_EF_SEQ);
				Byte[] vSeq = this.ReadRecord(nIndex, 4);
				// The counter is a 4-byte big-endian value. The first byte is widened to long so
				// that a high bit does not make the result negative. For example, bytes 00 00 01
				// 2C give 300.
				nSeq = ((long)(vSeq[0]) << 24) + (vSeq[1] << 16) + (vSeq[2] << 8) + (vSeq[3]);
			}
			else
			{
				// -1 marks keys that have no card-side signature counter.
				nSeq = -1;
			}
			aKey.SignatureID = nSeq;
		}


		/// <summary>
		/// Selects the given key for the following security operation (MSE: SET).
		/// </summary>
		private void _SelectKID(Byte nKID)
		{
			// User authentication KIDs are below 0x86 and get template 0xB6. All other KIDs,
			// including ciphering keys, get 0xB8.
			Byte nAlgRef = (nKID < 0x86 ? (Byte)0xB6 : (Byte)0xB8);
			Byte[] vbData = new Byte[] {0x84, 0x01, nKID, 0x83, 0x01, nKID };

			CardCommandAPDU CmdAPDU = new CardCommandAPDU(0, 0x22, 0x41, nAlgRef, vbData);	// SET for computation!
			SendCommand(CmdAPDU);
		}


		/// <summary>
		/// This method verifies and initializes the usage of the GDM PIN EG (encipherment key enabler)
		/// </summary>
		/// <return>True if successful</return>
		private bool _EnsurePINEG(FinContact aContact)
		{
			// Once the PIN_EG has been verified, it stays valid until OnReleaseCard resets the
			// flag.
			if (m_fPinEG)
				return true;

			// Read current PIN_EG from contact property, if available
			string sPINEG = null;
			if (aContact != null)
			{
				sPINEG = aContact["PIN_EG"];
				if (sPINEG == "UNKNOWN")
					return false;
			}
			
			// Otherwise, try to guess PIN_EG value
			if (sPINEG == null)
			{
				sPINEG = _GuessPINEG(true);
			}


			// If PIN_EG can not be guessed -> abort.
			if (sPINEG == null)
				return false;

			// Verify PIN_EG or get set null pin error
			bool fRetry;
			do
			{
				fRetry = false;
				int iErr = _VerifyPINEG(sPINEG);
				switch (iErr)
				{
					case 0x9000:			// normal end
						m_fPinEG = true;
						break;
					// Status 0x6985 means the PIN_EG has not been set yet, so the guessed value is
					// written to the card as the initial one.
					case 0x6985:			// null PIN
						m_fPinEG = _InitPINEG(sPINEG);
						break;

					case 0x63C2:			// wrong PIN, two tries left
						string sAltPINEG = _GuessPINEG(false);
						// The second guess skips the fixed-series default and the first guess uses
						// it, so the two can differ. The loop retries only when they differ, which
						// limits this path to one extra attempt.
						if (sPINEG != sAltPINEG)
						{
							sPINEG = sAltPINEG;
							fRetry = true;
						}
						else
						{
							m_fPinEG = false;
						}
						break;

					// With one try left, the PIN_EG is marked UNKNOWN so that later calls return
					// false at once and do not risk using up the last try.
					case 0x63C1:			// wrong PIN, one try left
						m_fPinEG = false;
						if (aContact != null)
						{
							// do not risk blocking the PIN_EG with further attempts
							aContact["PIN_EG"] = "UNKNOWN";
						}
						break;
					
					default:
						m_fPinEG = false;
						break;
				}
			} while (fRetry);

			// if successful, record PIN_EG in contact
			if (m_fPinEG && aContact != null)
			{
				aContact["PIN_EG"] = sPINEG;
			}

			return m_fPinEG;
		}

		private string _SerialPINEG()
		{
			// first 10 characters of serial number get prepended to PIN_EG value
			return this.SecurityMediaID.Substring(12, 10) + "202020";
		}

		/// <summary>
		/// Tries to guess correct PIN_EG value from card type and serial number
		/// </summary>
		private string _GuessPINEG(bool fDDBAC)
		{
			string sPin = _SerialPINEG();

			if (fDDBAC)
			{
				// known card series use a fixed default PIN_EG
				string sSerial = this.SecurityMediaID.Substring(7, 5);
				// This is a substring match against the list, so a serial that matches part of an
				// entry also selects the fixed default.
				if ("25825:28500:29230:28903:99999".IndexOf(sSerial) >= 0)
				{
					sPin = "3131313131313131";
				}
			}

			// Read EF_ICCInfo
			if (!this.Card.SelectFile(FID_EF_ICC_INFO).IsError)
			{
				Byte[] vData = this.ReadBinary(0, 0);
				if (vData != null && vData.Length >= 13)
				{
					// Byte 4 of EF_ICCInfo overrides any earlier guess. A value of 2 takes 8 bytes
					// from offset 5 as the PIN_EG, and a value of 1 means no PIN_EG can be used.
					switch (vData[4])
					{
						case 0x2:
							sPin = CardHex.FromByteArray(vData, 5, 8);
							break;

						case 0x1:
							sPin = null;
							break;
					}
				}
			}

			return sPin;
		}


		/// <summary>
		/// Verifies security PIN EG against card
		/// </summary>
		/// <returns>The status word of the card response</returns>
		private int _VerifyPINEG(string sPINEG)
		{
			CardCommandAPDU CmdAPDU = new CardCommandAPDU(0x00, 0x20, 0x00, 0x91, CardHex.ToByteArray(sPINEG));
			CardResponseAPDU RspAPDU = this.Card.SendCommand(CmdAPDU);
			return RspAPDU.SW;
		}

		/// <summary>
		/// Writes given PIN_EG to card, once if security status was "Null PIN"
		/// </summary>
		/// <returns>True if successful</returns>
		private bool _InitPINEG(string sPINEG)
		{
			// prepend first 10 characters of serial number to PIN_EG value
			string sPIN = _SerialPINEG() + sPINEG;

			CardCommandAPDU CmdAPDU = new CardCommandAPDU(0x00, 0x24, 0x00, 0x91, CardHex.ToByteArray(sPIN));
			CardResponseAPDU RspAPDU = this.Card.SendCommand(CmdAPDU);
			return RspAPDU.IsSuccessful;
		}


		/// <summary>
		/// Returns KeyState value to write into Card
		///  Mapping for the lightweight FinTS key API to the GDM status bytes:
		///
		///  Lightweight KeyState | GDM KeyStatus byte |
		///  ==========================================
		///        Null           |        0x08        |
		///  ---------------------|--------------------|
		///       New             |        0x01        |
		///  ---------------------|--------------------|
		///      Passive          |        0x00        |
		///  ---------------------|--------------------|
		///      Active           |        0x10        |
		/// </summary>
		private static Byte _GetKeyStatus(FinSecureKeyState nKeyState)
		{
			// Any state not listed here is written as 0x00, which means Passive.
			Byte nByte = 0;
			switch (nKeyState)
			{
				case FinSecureKeyState.Null:
					nByte = 0x08;
					break;

				case FinSecureKeyState.New:
					nByte = 0x01;
					break;

				case FinSecureKeyState.Passive:
					nByte = 0x00;
					break;

				case FinSecureKeyState.Active:
					nByte = 0x10;
					break;
			}
			return nByte;
		}


		/// <summary>
		/// Enhances the basic SendCommand method of the card's API implementation.
		/// Passed commands are sent over and over again until either positive
		/// response has been received or maximum number of retries is exhausted.
		/// </summary>
		private CardResponseAPDU _SendCommandWithRetries (CardCommandAPDU aCmdAPDU, int nTries)
		{
			CardResponseAPDU rspAPDU = null;

			// try sending a command many times until either success or all attempts are exhausted
			for (Int32 i = 0; i < nTries; i++)
			{
				// Errors on the earlier attempts are skipped silently, and only the final attempt
				// goes through SendCommand. Whatever the last attempt returns is passed back.
				if (i < nTries-1)
				{
					rspAPDU = this.Card.SendCommandEx(aCmdAPDU);
					if (rspAPDU.IsError)
						continue;
				}
				else
				{
					// on last retry, call command the secure way
					rspAPDU = this.SendCommand(aCmdAPDU);
				}
				
				// success!
				break;
			}

			return rspAPDU;
		}


		// Cached data about banking context records
		const Int32 MAXCONTACTCAPACITY = 5;
		/// <summary>
		/// This stays at 5 until OnVerifyPinOK reads the real key count.
		/// </summary>
		Int32 m_nContactCapacity = MAXCONTACTCAPACITY;
		byte[][] m_vvbBnkCache = new byte[MAXCONTACTCAPACITY][];

		// Cached data for EF_KD_ID file
		byte[] m_vbKdId;

		// Cached data for IPF
		byte[] m_vIPFMap;
		byte m_nKeyCount;

		// Flag to indicate whether PIN_EG has been verified OK
		bool m_fPinEG;

		// GDM application identifier
		const string AID_GDM_MDS			= "D27600007448420110";

		// GDM-relevant file identifiers
		const Int32 FID_EF_GDO				= 0x2F02;
		const Byte SFI_EF_GDO				= 0x01;
		const Int32 FID_EF_PROD				= 0x2F03;
		const Byte SFI_EF_PROD				= 0x03;
		const Int32 FID_EF_SEQ				= 0xA601;
		const Int32 FID_EF_KEY_LOG			= 0xA602;
		const Int32 FID_EF_BNK				= 0xA603;
		const Int32 FID_EF_KD_ID			= 0xA604;
		const Int32 FID_EF_ICC_INFO			= 0xA606;
		const Int32 FID_IPF					= 0xB300;

		// GDM BNK ('Bankverbindungsdaten') record structure
		const Int32 BNK_COUNTRYCODE_OFFSET		= 0;
		const Int32 BNK_COUNTRYCODE_LENGTH		= 3;
		const Int32 BNK_BANKCODE_OFFSET			= 3;
		const Int32 BNK_BANKCODE_LENGTH			= 30;
		const Int32 BNK_USERID_OFFSET			= 33;
		const Int32 BNK_USERID_LENGTH			= 30;
		const Int32 BNK_COMMSERVICE_OFFSET		= 63;
		const Int32 BNK_COMMSERVICE_LENGTH		= 1;
		const Int32 BNK_COMMADDRESS_OFFSET		= 64;
		const Int32 BNK_COMMADDRESS_LENGTH		= 28;
		const Int32 BNK_COMMSUFFIX_OFFSET		= 92;
		const Int32 BNK_COMMSUFFIX_LENGTH		= 2;
		// Authenticate Keys extension
		const Int32 BNK_BANKUSERID_OFFSET		= 94;
		const Int32 BNK_BANKUSERID_LENGTH		= 30;
		const Int32 BNK_CUSTSYSID_OFFSET		= 124;
		const Int32 BNK_CUSTSYSID_LENGTH		= 30;
		const Int32 BNK_MAXLENGTH				= BNK_CUSTSYSID_OFFSET + BNK_CUSTSYSID_LENGTH;
	}
}
