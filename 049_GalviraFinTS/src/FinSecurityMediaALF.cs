/*
 * Reads an HBCI key file in one of three fixed-length layouts, checks a passphrase against it, and
 * turns its fields into one contact and up to four keys. OnSelectKeyFile must run first: it reads
 * the whole file into m_vbContent and sets i_AlfVersion from the file length and the 9-character
 * header. OnLoadKeyFile then hashes the salted passphrase with RIPEMD-160 and decrypts the stored
 * file key with the result. It rejects the passphrase unless that file key's hash matches the one
 * stored in the file. On a match it decodes the text fields, adds the contact and adds each key
 * whose slot is not marked empty. OnRelease wipes the buffer.
 */
using System;
using System.IO;
using System.Text;
using Galvira.Crypto;

namespace Galvira.FinTS
{
	/// <summary>
	/// Provides support for authentication against a secured ALF HBCI key file on a file system.
	/// </summary>
	/// <remarks>
	/// For more information on this topic, please refer to the <see cref="FinSecurityMedia"/> class.
	/// </remarks>
	public class FinSecurityMediaALF : FinSecurityMediaKeyFile
	{
		/// <summary>
		/// Single-byte code page used both to read the headers and text fields and to turn the
		/// salted passphrase into bytes, so each character maps to exactly one file byte.
		/// </summary>
		static Encoding g_aEncoding = Encoding.GetEncoding(1252);

		// All fields starting with ALFHBCI0 or ALFHBCI1 are a raw dump from _Read where no decryption or extraction has been done 

		private const string ALFHBCI01_HEADER = "ALFHBCI01";
		private const int ALFHBCI01_STATUS_OFFSET = 9;//char[1]
		private const int ALFHBCI01_RESERVED01_OFFSET = 10;
		private const int ALFHBCI01_RESERVED01_LENGTH = 32;
		private const int ALFHBCI01_FILEKEY_OFFSET = 42;
		private const int ALFHBCI01_FILEKEY_LENGTH = 16;
		private const int ALFHBCI01_FILEKEYHASH_OFFSET = 58;
		private const int ALFHBCI01_FILEKEYHASH_LENGTH = 20;
		private const int ALFHBCI01_USERID_OFFSET = 78;
		private const int ALFHBCI01_USERID_LENGTH = 32;
		private const int ALFHBCI01_RESERVED02_OFFSET = 110;
		private const int ALFHBCI01_RESERVED02_LENGTH = 2;
		private const int ALFHBCI01_SIGNATUREID_OFFSET = 112;
		private const int ALFHBCI01_SIGNATUREID_LENGTH = 16;
		private const int ALFHBCI01_USERCIPKEY_OFFSET = 128;
		private const int ALFHBCI01_USERCIPKEY_LENGTH = 198;
		private const int ALFHBCI01_USERSIGKEY_OFFSET = 326;
		private const int ALFHBCI01_USERSIGKEY_LENGTH = 198;
		private const int ALFHBCI01_BANKUSERID_OFFSET = 524;
		private const int ALFHBCI01_BANKUSERID_LENGTH = 30;
		private const int ALFHBCI01_BANKCIPKEY_OFFSET = 554;
		private const int ALFHBCI01_BANKCIPKEY_LENGTH = 102;
		private const int ALFHBCI01_BANKSIGKEY_OFFSET = 656;
		private const int ALFHBCI01_BANKSIGKEY_LENGTH = 102;
		private const int ALFHBCI01_BANKCODE_OFFSET = 758;
		private const int ALFHBCI01_BANKCODE_LENGTH = 16;
		private const int ALFHBCI01_COMMADDRESS_OFFSET = 774;
		private const int ALFHBCI01_COMMADDRESS_LENGTH = 96;
		/// <summary>
		/// Each layout's total length equals its last field's offset plus its length;
		/// OnSelectKeyFile accepts only these three exact sizes.
		/// </summary>
		private const int ALFHBCI01_LENGTH = 870; // 9+1+32+16+20+32+2+16+198*2+30+102*2+16+96

		private const string ALFHBCI02_HEADER = "ALFHBCI02";
		private const int ALFHBCI02_STATUS_OFFSET = 9;//char[1]
		private const int ALFHBCI02_RESERVED01_OFFSET = 10;
		private const int ALFHBCI02_RESERVED01_LENGTH = 32;
		private const int ALFHBCI02_FILEKEY_OFFSET = 42;
		private const int ALFHBCI02_FILEKEY_LENGTH = 16;
		private const int ALFHBCI02_FILEKEYHASH_OFFSET = 58;
		private const int ALFHBCI02_FILEKEYHASH_LENGTH = 20;
		private const int ALFHBCI02_USERID_OFFSET = 78;
		private const int ALFHBCI02_USERID_LENGTH = 32;
		private const int ALFHBCI02_BANKCODE_OFFSET = 110;
		private const int ALFHBCI02_BANKCODE_LENGTH = 16;
		private const int ALFHBCI02_COMMADDRESS_OFFSET = 126;
		private const int ALFHBCI02_COMMADDRESS_LENGTH = 96;
		private const int ALFHBCI02_SIGNATUREID_OFFSET = 222;
		private const int ALFHBCI02_SIGNATUREID_LENGTH = 16;
		private const int ALFHBCI02_BANKUSERID_OFFSET = 238;
		private const int ALFHBCI02_BANKUSERID_LENGTH = 30;
		private const int ALFHBCI02_UNKNOWN01_OFFSET = 268;
		private const int ALFHBCI02_UNKNOWN01_LENGTH = 2;
		private const int ALFHBCI02_UNKNOWN02_OFFSET = 270;
		private const int ALFHBCI02_UNKNOWN02_LENGTH = 2;
		private const int ALFHBCI02_USERCIPKEY_OFFSET = 272;
		private const int ALFHBCI02_USERCIPKEY_LENGTH = 518;
		private const int ALFHBCI02_USERSIGKEY_OFFSET = 790;
		private const int ALFHBCI02_USERSIGKEY_LENGTH = 518;
		private const int ALFHBCI02_BANKCIPKEY_OFFSET = 1308;
		private const int ALFHBCI02_BANKCIPKEY_LENGTH = 262;
		private const int ALFHBCI02_BANKSIGKEY_OFFSET = 1570;
		private const int ALFHBCI02_BANKSIGKEY_LENGTH = 262;
		/// <summary>
		/// 1570 + 262 = 1832, the end of the bank signature key slot.
		/// </summary>
		private const int ALFHBCI02_LENGTH = 1832;

		private const string ALFHBCI10_HEADER = "ALFHBCI10";
		private const int ALFHBCI10_STATUS_OFFSET = 9;//char[1]
		private const int ALFHBCI10_RESERVED01_OFFSET = 10;
		private const int ALFHBCI10_RESERVED01_LENGTH = 32;
		private const int ALFHBCI10_FILEKEY_OFFSET = 42;
		private const int ALFHBCI10_FILEKEY_LENGTH = 16;
		private const int ALFHBCI10_FILEKEYHASH_OFFSET = 58;
		private const int ALFHBCI10_FILEKEYHASH_LENGTH = 20;
		private const int ALFHBCI10_USERID_OFFSET = 78;
		private const int ALFHBCI10_USERID_LENGTH = 32;
		private const int ALFHBCI10_BANKCODE_OFFSET = 110;
		private const int ALFHBCI10_BANKCODE_LENGTH = 16;
		private const int ALFHBCI10_COMMADDRESS_OFFSET = 126;
		private const int ALFHBCI10_COMMADDRESS_LENGTH = 96;
		private const int ALFHBCI10_SIGNATUREID_OFFSET = 222;
		private const int ALFHBCI10_SIGNATUREID_LENGTH = 16;
		private const int ALFHBCI10_BANKUSERID_OFFSET = 238;
		private const int ALFHBCI10_BANKUSERID_LENGTH = 30;
		private const int ALFHBCI10_UNKNOWN01_OFFSET = 268;
		private const int ALFHBCI10_UNKNOWN01_LENGTH = 2;
		private const int ALFHBCI10_UNKNOWN02_OFFSET = 270;
		private const int ALFHBCI10_UNKNOWN02_LENGTH = 2;
		private const int ALFHBCI10_USERCIPKEY_OFFSET = 272;
		private const int ALFHBCI10_USERCIPKEY_LENGTH = 1030;
		private const int ALFHBCI10_USERSIGKEY_OFFSET = 1302;
		private const int ALFHBCI10_USERSIGKEY_LENGTH = 1030;
		private const int ALFHBCI10_BANKCIPKEY_OFFSET = 2332;
		private const int ALFHBCI10_BANKCIPKEY_LENGTH = 518;
		private const int ALFHBCI10_BANKSIGKEY_OFFSET = 2850;
		private const int ALFHBCI10_BANKSIGKEY_LENGTH = 518;
		/// <summary>
		/// 2850 + 518 = 3368; the status, file key, file key hash and user id offsets are the same
		/// in all three layouts.
		/// </summary>
		private const int ALFHBCI10_LENGTH = 3368;

		/// <summary>
		/// Whole raw file as read by OnSelectKeyFile; later methods index into it by the layout
		/// offsets, and OnRelease zeroes it.
		/// </summary>
		private byte[]	m_vbContent;
		/// <summary>
		/// Holds 1, 2 or 10 after a successful OnSelectKeyFile and picks the offsets and key sizes
		/// used by every later step.
		/// </summary>
		private int i_AlfVersion;

		/// <summary>
		/// Initialize a new instance of the <see cref="FinSecurityMediaALF"/> class.
		/// </summary>
		public FinSecurityMediaALF()
		{ 
		}

		/// <summary>
		/// Processes a selected key file.
		/// </summary>
		protected override FinAuthenticateResult OnSelectKeyFile(string sFileName)
		{
			// The file is only read here; the stream is closed before any decryption takes place.
			using (FileStream aStream = File.OpenRead(sFileName)) 
			{
				int nLength = (int)aStream.Length;
				// The size is checked before the header, so a file of any other length is rejected
				// without reading its bytes.
				switch (nLength) 
				{
					case ALFHBCI01_LENGTH:
					case ALFHBCI02_LENGTH:
					case ALFHBCI10_LENGTH:
					{
						m_vbContent = new byte[nLength];
						_Read(aStream, m_vbContent, 0, nLength);
						// All three headers are nine characters long, so ALFHBCI01_HEADER.Length
						// serves for every layout.
						switch(g_aEncoding.GetString(m_vbContent, 0, ALFHBCI01_HEADER.Length))
						{
							case ALFHBCI01_HEADER:
								i_AlfVersion = 1;
								break;
							case ALFHBCI02_HEADER:
								i_AlfVersion = 2;
								break;
							case ALFHBCI10_HEADER:
								i_AlfVersion = 10;
								break;
							default:
								return FinAuthenticateResult.WrongSecurityMedia;
						}

						return FinAuthenticateResult.Success;
					}
					default:
					{
						return FinAuthenticateResult.WrongSecurityMedia;
					}
				}
			}
		}

		/// <summary>
		/// Loads the key file.
		/// </summary>
		protected override FinAuthenticateResult OnLoadKeyFile(
			string			sUserName, 
			string			sPassphrase)
		{
			// File key recovery: salted passphrase, then RIPEMD-160, then 16 selected hash bytes
			// as the Triple DES key that decrypts the 16-byte file key field.
			byte[] vbHash = _GetIntermediateKey(sPassphrase);
			byte[] vbKey = _GetFileKey(m_vbContent, vbHash);
			byte[] vbKeyHash = _RipeMD160(vbKey);
			// The RIPEMD-160 hash of the recovered file key must equal the 20 bytes stored at the
			// file key hash offset; a wrong passphrase yields a different file key, so this is the
			// only passphrase check.
			if (!_Compare(vbKeyHash, 0, m_vbContent, 58, 20))
				return FinAuthenticateResult.WrongPassphrase;

			byte[] vbKeys = new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };

			byte[] vbUserID;
			byte[] vbBankCode;
			byte[] vbCommAddress;
			string sBankUserID;
			// Layouts 2 and 10 share these offsets (110, 126, 222, 238), so the ALFHBCI02
			// constants serve both. The bank user id is stored as plain text and is not decrypted.
			if (i_AlfVersion == 1)
			{
				vbUserID = _Decrypt(vbKeys, m_vbContent, (int)ALFHBCI01_USERID_OFFSET, ALFHBCI01_USERID_LENGTH);
				vbBankCode = _Decrypt(vbKeys, m_vbContent, (int)ALFHBCI01_BANKCODE_OFFSET, ALFHBCI01_BANKCODE_LENGTH);
				vbCommAddress = _Decrypt(vbKeys, m_vbContent, (int)ALFHBCI01_COMMADDRESS_OFFSET, ALFHBCI01_COMMADDRESS_LENGTH);
				sBankUserID = g_aEncoding.GetString(m_vbContent, ALFHBCI01_BANKUSERID_OFFSET, ALFHBCI01_BANKUSERID_LENGTH).Trim('\0', ' ');
			}
			else
			{
				vbUserID = _Decrypt(vbKeys, m_vbContent, (int)ALFHBCI02_USERID_OFFSET, ALFHBCI02_USERID_LENGTH);
				vbBankCode = _Decrypt(vbKeys, m_vbContent, (int)ALFHBCI02_BANKCODE_OFFSET, ALFHBCI02_BANKCODE_LENGTH);
				vbCommAddress = _Decrypt(vbKeys, m_vbContent, ALFHBCI02_COMMADDRESS_OFFSET, ALFHBCI02_COMMADDRESS_LENGTH);
				sBankUserID = g_aEncoding.GetString(m_vbContent, ALFHBCI02_BANKUSERID_OFFSET, ALFHBCI02_BANKUSERID_LENGTH).Trim('\0', ' ');
			}

			// The fields are fixed width, so trailing or leading NUL and space padding is trimmed
			// off.
			string sUserID = g_aEncoding.GetString(vbUserID, 0, vbUserID.Length).Trim('\0', ' ');
			string sBankCode = g_aEncoding.GetString(vbBankCode, 0, vbBankCode.Length).Trim('\0', ' ');
			string sCommAddress = g_aEncoding.GetString(vbCommAddress, 0, vbCommAddress.Length).Trim('\0', ' ');


			// The contact is added before the keys are read, so it stays registered even if a
			// later step throws.
			FinContact aContact = CreateContact();
			aContact.UserID = sUserID;
			aContact.CountryCode = "280";
			aContact.BankCode = sBankCode;
			aContact.SetCommService(FinCommService.TcpIp, sCommAddress, null);
			AddContact(aContact);

			// The status byte decides both key states. An undefined byte throws here, after the
			// contact was already added.
			int nFileState = _GetFileState(m_vbContent);
			FinSecureKeyState UserKeyState = FinSecureKeyState.Null;
			FinSecureKeyState BankKeyState = FinSecureKeyState.Null;
			// Example: status '2' gives user keys New and bank keys Active; status '9' makes both
			// Active. Only these four digits reach the switch.
			switch (nFileState)
			{
				case 1:
					UserKeyState = FinSecureKeyState.New;
					BankKeyState = FinSecureKeyState.Null;
					break;
				case 2:
					UserKeyState = FinSecureKeyState.New;
					BankKeyState = FinSecureKeyState.Active;
					break;
				case 3:
					UserKeyState = FinSecureKeyState.Passive;
					BankKeyState = FinSecureKeyState.Active;
					break;
				case 9:
					UserKeyState = FinSecureKeyState.Active;
					BankKeyState = FinSecureKeyState.Active;
					break;
			}

			//User Cipher key
			int nUserKeyOffset;
			int nUserSignatureOffset;
			// Layout 10 falls into the default branch. No other value reaches it, because
			// OnSelectKeyFile sets only 1, 2 or 10.
			switch (i_AlfVersion)
			{
				case 1:
					nUserKeyOffset = (int)ALFHBCI01_USERCIPKEY_OFFSET;
					nUserSignatureOffset = (int)ALFHBCI01_USERSIGKEY_OFFSET;
					break;
				case 2:
					nUserKeyOffset = (int)ALFHBCI02_USERCIPKEY_OFFSET;
					nUserSignatureOffset = (int)ALFHBCI02_USERSIGKEY_OFFSET;
					break;
				default:
					nUserKeyOffset = (int)ALFHBCI10_USERCIPKEY_OFFSET;
					nUserSignatureOffset = (int)ALFHBCI10_USERSIGKEY_OFFSET;
					break;
			}

			// The user keys are read with the file key recovered above, while the text fields were
			// decrypted with vbKeys.
			FinSecureKey aUserCipKey = _ExtractUserKey(m_vbContent, nUserKeyOffset, vbKey);
			if (aUserCipKey != null)
			{
				aUserCipKey.KeyType = FinSecureKeyType.UserCipheringKey;
				aUserCipKey.CountryCode = "280";
				aUserCipKey.UserID = sUserID;
				aUserCipKey.BankCode = sBankCode;
				aUserCipKey.KeyState = UserKeyState;
				AddKey(aUserCipKey);
			}

			//User Sig key
			FinSecureKey aUserSigKey = _ExtractUserKey(m_vbContent, nUserSignatureOffset, vbKey);
			if (aUserSigKey != null)
			{
				aUserSigKey.KeyType = FinSecureKeyType.UserAuthenticationKey;
				aUserSigKey.CountryCode = "280";
				aUserSigKey.UserID = sUserID;
				aUserSigKey.BankCode = sBankCode;
				aUserSigKey.KeyState = UserKeyState;
				AddKey(aUserSigKey);
				// The signature key's number becomes the contact's security procedure version.
				aContact.SecurityProcVersion = aUserSigKey.KeyNumber;
				// Keys longer than the layout 1 size of 96 mark the contact for FinTS version 300.
				if (aUserSigKey.KeyLength > 96)
				{
					aContact.FinTSVersion = 300;
				}
			}

			//Bank Cipher key
			int nBankKeyOffset;
			int nBankSignatureOffset;
			switch (i_AlfVersion)
			{
				case 1:
					nBankKeyOffset = ALFHBCI01_BANKCIPKEY_OFFSET;
					nBankSignatureOffset = ALFHBCI01_BANKSIGKEY_OFFSET;
					break;
				case 2:
					nBankKeyOffset = ALFHBCI02_BANKCIPKEY_OFFSET;
					nBankSignatureOffset = ALFHBCI02_BANKSIGKEY_OFFSET;
					break;
				default:
					nBankKeyOffset = ALFHBCI10_BANKCIPKEY_OFFSET;
					nBankSignatureOffset = ALFHBCI10_BANKSIGKEY_OFFSET;
					break;
			}

			// Bank keys carry the bank user id from the file rather than the customer id, and
			// share a single state.
			FinSecureKey aBankCipKey = _ExtractBankKey(m_vbContent, nBankKeyOffset);
			if (aBankCipKey != null)
			{
				aBankCipKey.KeyType = FinSecureKeyType.BankCipheringKey;
				aBankCipKey.CountryCode = "280";
				aBankCipKey.UserID = sBankUserID;
				aBankCipKey.BankCode = sBankCode;
				aBankCipKey.KeyState = BankKeyState;
				AddKey(aBankCipKey);
			}

			//Bank Sig key
			FinSecureKey aBankSigKey = _ExtractBankKey(m_vbContent, nBankSignatureOffset);
			if (aBankSigKey != null)
			{
				aBankSigKey.KeyType = FinSecureKeyType.BankAuthenticationKey;
				aBankSigKey.CountryCode = "280";
				aBankSigKey.UserID = sBankUserID;
				aBankSigKey.BankCode = sBankCode;
				aBankSigKey.KeyState = BankKeyState;
				AddKey(aBankSigKey);
			}

			return FinAuthenticateResult.Success;
		}

		/// <summary>
		/// Releases the media.
		/// </summary>
		protected override void OnRelease()
		{
			// The raw content holds key material, so it is zeroed before the reference is dropped;
			// calling this twice is harmless.
			if (m_vbContent != null)
				Array.Clear(m_vbContent, 0, m_vbContent.Length);
			m_vbContent = null;
		}

		/// <summary>
		/// When overwritten, gets the maximum supported key length.
		/// </summary>
		protected override int OnGetMaxKeyLength()
		{
			// The limits follow the layouts: 96 for layout 1, 256 for layout 2 and RDH10 for
			// layout 10.
			if (i_AlfVersion >= 10)
				return RDH10;
			if (i_AlfVersion >= 2)
				return 256;
			return 96;
		}

		protected override int OnGetSecurityProcVersionSet(FinContact aContact)
		{
			// Layouts 2 and 10 both report 515; only layout 1 reports 1.
			if (i_AlfVersion > 1)
				return 515;

			return 1;

		}

		/// <summary>
		/// Reads a user key slot: 3 digits of key number, 3 digits of key version, then the key and
		/// a hash of equal length. Example for layout 1: 6 + 96 + 96 = 198, the slot length.
		/// </summary>
		private FinSecureKey _ExtractUserKey(byte[] vbContent, int nOffset, byte[] vbKeys)
		{
			int nSigNumber = _ExtractNumber(vbContent, nOffset, 3);
			int nSigVersion = _ExtractNumber(vbContent, nOffset + 3, 3);

			// A number or version of 999 marks an empty slot; callers skip a null result and add
			// no key.
			if (nSigNumber == 999 || nSigVersion == 999)
				return null;

			nOffset += 6;
			int nLength;
			byte[] vbKey;
			byte[] vbCustomHash;

			// In layout 1 the key bytes are stored unencrypted and only the hash is decrypted. In
			// the other layouts both parts are decrypted with the file key.
			if (i_AlfVersion == 1)
			{
				nLength = 96;
				vbKey = new byte[nLength];
				Buffer.BlockCopy(vbContent, nOffset, vbKey, 0, nLength);
				vbCustomHash = _Decrypt(vbKeys, vbContent, nOffset + nLength, nLength);
			}
			else if (i_AlfVersion == 2)
			{
				nLength = 256;
				vbKey = _Decrypt(vbKeys, vbContent, nOffset, nLength);
				vbCustomHash = _Decrypt(vbKeys, vbContent, nOffset + nLength, nLength);
			}
			else
			{
				nLength = RDH10;
				vbKey = _Decrypt(vbKeys, vbContent, nOffset, nLength);
				vbCustomHash = _Decrypt(vbKeys, vbContent, nOffset + nLength, nLength);
			}

			return new FinSecureKey(vbKey, vbCustomHash) { KeyNumber = nSigNumber, KeyVersion = nSigVersion };
		}

		/// <summary>
		/// Bank key slots hold only the 6 digits and the key, with no hash. Example for layout 2: 6
		/// + 256 = 262, the slot length.
		/// </summary>
		private FinSecureKey _ExtractBankKey(byte[] vbContent, int nOffset)
		{
			int nSigNumber = _ExtractNumber(vbContent, nOffset, 3);
			int nSigVersion = _ExtractNumber(vbContent, nOffset + 3, 3);

			if (nSigNumber == 999 || nSigVersion == 999)
				return null;

			nOffset += 6;
			int nLength;

			if (i_AlfVersion == 1)
				nLength = 96;
			else if (i_AlfVersion == 2)
				nLength = 256;
			else
				nLength = RDH10;

			// Bank keys are copied unencrypted in every layout.
			byte[] vbKey = new byte[nLength];
			Buffer.BlockCopy(vbContent, nOffset, vbKey, 0, nLength);

			return new FinSecureKey(vbKey, null) { KeyNumber = nSigNumber, KeyVersion = nSigVersion };
		}

		/// <summary>
		/// Parses up to nLength ASCII digits and stops at the first non-digit. Example: "012" gives
		/// 12, "99x" gives 99, and a slot starting with a non-digit gives 0.
		/// </summary>
		private static int _ExtractNumber(byte[] vbContent, int nOffset, int nLength)
		{
			int nNumber = 0;
			for (int n = 0; n < nLength; n++)
			{
				byte b = vbContent[nOffset + n];
				// ':' is the character right after '9', so this tests for the range '0'..'9'.
				if (b < (byte)'0' || b >= (byte)':')
					break;
				nNumber *= 10;
				nNumber += (b - (byte)'0');
			}

			return nNumber;
		}

		/// <summary>
		/// Offset 9 is the status byte of every layout.
		/// </summary>
		private static int _GetFileState(byte[] vbContent)
		{
			byte state = vbContent[0x09];
			switch (state)
			{
				case (byte)'1':
				case (byte)'2':
				case (byte)'3':
				case (byte)'9':
					// Subtracting 0x30 turns the ASCII digit into its value; for example '3'
					// (0x33) becomes 3.
					return state - 0x30;
			}

			throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, "Undefined file state.");
		}

		/// <summary>
		/// The file key offset and length are the same in all layouts, so the ALFHBCI01 constants
		/// serve every version.
		/// </summary>
		private static byte[] _GetFileKey(byte[] vbContent, byte[] vbIntermediateKey)
		{
			return _Decrypt(vbIntermediateKey, vbContent, (int)ALFHBCI01_FILEKEY_OFFSET, ALFHBCI01_FILEKEY_LENGTH);
		}

		/// <summary>
		/// Layout 1 and the later layouts use different fixed prefixes before the passphrase;
		/// hashing the prefixed string gives a 20-byte RIPEMD-160 value.
		/// </summary>
		private byte[] _GetIntermediateKey(string sPassphrase)
		{
			string sBuiltPassphrase = (i_AlfVersion == 1 ? "ALF-AG_RALFN" : "ALFAG_BANCO") + sPassphrase;
			return _IntermediateKeyFromHash(_RipeMD160(g_aEncoding.GetBytes(sBuiltPassphrase)));
		}

		/// <summary>
		/// Builds a 16-byte key from the 20-byte hash: bytes 2 to 9 and 11 to 18 are taken, and
		/// bytes 0, 1, 10 and 19 are dropped.
		/// </summary>
		private static byte[] _IntermediateKeyFromHash(byte[] vbHash)
		{
			return new byte[] {vbHash[0x02], vbHash[0x03], vbHash[0x04], vbHash[0x05], vbHash[0x06], vbHash[0x07],
				vbHash[0x08], vbHash[0x09], vbHash[0x0B], vbHash[0x0C], vbHash[0x0D], vbHash[0x0E], vbHash[0x0F], 
				vbHash[0x10], vbHash[0x11], vbHash[0x12] };
		}

		private static byte[] _RipeMD160(byte[] vbContent)
		{
			return _RipeMD160(vbContent, 0, vbContent.Length);
		}

		/// <summary>
		/// A new digest object is used for each call, so no hash state is shared between calls.
		/// </summary>
		private static byte[] _RipeMD160(byte[] vbContent, int nOffset, int nLength)
		{
			CryDigest aDigest = new CryRipeMD160();
			aDigest.Initialize();
			aDigest.HashCore(vbContent, nOffset, nLength);
			return aDigest.HashFinal();
		}

		/// <summary>
		/// Decrypts nLength bytes block by block with Triple DES, using no chaining between blocks.
		/// The key size is taken from vbKeys, and every call site passes 16 bytes.
		/// </summary>
		private static byte[] _Decrypt(byte[] vbKeys, byte[] vbContent, int nOffset, int nLength)
		{
			CryBlockCipher aDecrypter = new CryTrippleDES(vbKeys.Length);
			aDecrypter.Initialize(vbKeys, false);
			byte[] vbData = new byte[nLength];
			// Triple DES works on 8-byte blocks, so nLength must be a multiple of 8. Every field
			// decrypted here is: 16, 32, 96, 256 and so on.
			for (int n = 0; n < nLength; n += 8)
				aDecrypter.CryptBlock(vbContent, nOffset + n, vbData, n);
			return vbData;
		}

		/// <summary>
		/// Stream.Read may return fewer bytes than asked for, so the loop keeps reading until
		/// nLength bytes are in the buffer.
		/// </summary>
		private static void _Read(Stream aStream, byte[] vbContent, int nOffset, int nLength)
		{
			for (; ; )
			{
				int nAtLeast = aStream.Read(vbContent, nOffset, nLength);
				if ((nLength -= nAtLeast) == 0)
					break;
				nOffset += nAtLeast;
			}
		}

		/// <summary>
		/// Stops at the first mismatch. Both ranges must lie inside their arrays, or indexing
		/// throws.
		/// </summary>
		private static bool _Compare(byte[] vb1, int nOffset1, byte[] vb2, int nOffset2, int nLength)
		{
			for (int n = 0; n != nLength; n++)
			{
				if (vb1[nOffset1 + n] != vb2[nOffset2 + n])
					return false;
			}

			return true;
		}
	}
}
