/*
 * Reads a key file made of length-prefixed, selector-tagged entries, checks its leading RIPEMD-160
 * digest, and then unlocks RSA keys from it using a user name and passphrase. OnSelectKeyFile must
 * run first: it parses the file into m_vFstDataEntries, and OnLoadKeyFile then looks up the B~1,
 * B~2 and B~3 entries in that list. A content key is recovered by decrypting B~3 with a hash of
 * the passphrase, B~1 and the user name. B~2 confirms the passphrase. Each PSID~RSAKEY| entry is
 * then decrypted into a segment that _AddKey turns into a FinSecureKey. OnRelease clears the
 * parsed entries and the user name.
 */
using System;
using System.IO;
using System.Text;
using System.Collections.Generic;

using Galvira.Crypto;

namespace Galvira.FinTS
{
	public class FinSecurityMediaFST: FinSecurityMediaKeyFile
	{
		//======================================================================
		public FinSecurityMediaFST()
		{
			m_vFstDataEntries = new List< FstDataEntry >();
			// OnLoadKeyFile returns UserNameRequired when no user name is given, because the user
			// name is hashed into the decryption key.
			SetPassphraseFlags(FinSecurityMediaPassphraseFlags.UserNameRequired);
		}
		
		// =================================================================
		public string UserName
		{
			get { return m_sUserName; }
		}
		
		// =================================================================
		
		public static String GuessUserName(String sFileName)
		{
			if (sFileName == null) {
				throw new ArgumentNullException();
			}
			// Only the bare file name without extension is examined. For example, "HBCIalice.key"
			// gives "alice", while "HBCI.key" gives null because the name must be longer than the
			// four-letter prefix.
			sFileName = Path.GetFileNameWithoutExtension(sFileName);
			if (sFileName.Length > 4 && String.Compare(sFileName.Substring(0, 4), "HBCI", StringComparison.CurrentCultureIgnoreCase) == 0) {
				return sFileName.Substring(4);
			}
			if (String.Compare(sFileName, "dialog", StringComparison.CurrentCultureIgnoreCase) == 0) {
				return "dialog";
			}
			return null;
		}
		
		#region Overrides
		
		protected override FinAuthenticateResult OnSelectKeyFile(String sFileName)
		{
			byte[] vbFileData = _ReadFile(sFileName);
			// The first 20 bytes are the stored digest. The first entry's 12-byte length field
			// then covers offsets 20 to 31, so its selector text starts at offset 32. Offsets 32
			// to 36 must read "PSID~", which needs at least 37 bytes.
			if (vbFileData.Length < 37) {
				return FinAuthenticateResult.WrongSecurityMedia;
			}
				// Check if file begins with hash of the rest of the file
				// and keystring PSID~
			if (vbFileData[32] != 'P' ||
				vbFileData[33] != 'S' ||
				vbFileData[34] != 'I' ||
				vbFileData[35] != 'D' ||
				vbFileData[36] != '~') {
				return FinAuthenticateResult.WrongSecurityMedia;
			}
			CryRipeMD160 cryRipeMD160 = new CryRipeMD160();
			cryRipeMD160.Initialize();
			// The digest covers everything after the stored 20-byte hash, and it must match that
			// hash byte for byte.
			cryRipeMD160.HashCore(vbFileData, 20, vbFileData.Length - 20);
			byte[] vbComputedHash = cryRipeMD160.HashFinal();
			for (int i = 0; i < 20; i++) {
				if (vbComputedHash[i] != vbFileData[i]) {	
					return FinAuthenticateResult.WrongSecurityMedia;
				}	
			}
			int nOffset = 20;
			// Each parse advances nOffset past one entry until the buffer ends. A malformed entry
			// throws rather than returning a failure result. Entries keep a reference to
			// vbFileData instead of copying their bytes.
			while (nOffset < vbFileData.Length) {
				FstDataEntry aDataEntry = _ParseDataEntry(vbFileData, ref nOffset);
				m_vFstDataEntries.Add( aDataEntry );
			}
			return FinAuthenticateResult.Success;
		}
		
		protected override FinAuthenticateResult OnLoadKeyFile(String sUserName, String sPassphrase)
		{
			if (sUserName == null) {
				return FinAuthenticateResult.UserNameRequired;
			}
			m_sUserName = sUserName;
			CryRipeMD160 cryRipeMD160 = new CryRipeMD160();
			
			// Lookups match by selector prefix, so the first entry whose selector starts with the
			// given text is used.
			FstDataEntry aPublicContentKeyEntry = _FindEntry("PSID~SSBD|B~1");
			if (aPublicContentKeyEntry == null) {
				throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, "FinSecurityMediaFST: B~1 not found!");
			}
			
			FstDataEntry aCipheredSymmetricKeyEntry = _FindEntry("PSID~SSBD|B~2");
			if (aCipheredSymmetricKeyEntry == null) {
				throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, "FinSecurityMediaFST: B~2 not found!");
			}
			FstDataEntry aEncryptedContentKeyEntry = _FindEntry("PSID~SSBD|B~3");
			if (aEncryptedContentKeyEntry == null) {
				throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, "FinSecurityMediaFST: B~3 not found!");
			}

                                // Code page 1252 turns the passphrase and user name into bytes, so
                                // only characters in that code page hash as typed.
                                Encoding aEncoding = Encoding.GetEncoding(1252);

			cryRipeMD160.Initialize();
			byte[] vbBinary = aEncoding.GetBytes(sPassphrase);
			// The decryption key is RIPEMD-160 over passphrase bytes, then the B~1 entry bytes,
			// then user name bytes. The order matters because a different order yields a different
			// key.
			cryRipeMD160.HashCore(vbBinary);	// Passwort
			cryRipeMD160.HashCore(aPublicContentKeyEntry.Data, aPublicContentKeyEntry.Offset, aPublicContentKeyEntry.Length);
			vbBinary = aEncoding.GetBytes(m_sUserName);
			cryRipeMD160.HashCore(vbBinary);
			byte[] vbEntschlüsselungsschlüssel = cryRipeMD160.HashFinal();
	
			// The B~3 entry decrypts to the content key, which is used for B~2 and for every RSA
			// key entry.
			byte[] vbEntschlüsselterInhaltsschlüssel = _DecryptDataEntry(aEncryptedContentKeyEntry, vbEntschlüsselungsschlüssel);
	
			cryRipeMD160.Initialize();
			cryRipeMD160.HashCore(aPublicContentKeyEntry.Data, aPublicContentKeyEntry.Offset, aPublicContentKeyEntry.Length);
			cryRipeMD160.HashCore(aEncoding.GetBytes(m_sUserName));
			byte[] vbDigestVonEntschlüsselungsschlüssel = cryRipeMD160.HashFinal();
			byte[] vbDebug2 = _DecryptDataEntry(aCipheredSymmetricKeyEntry, vbEntschlüsselterInhaltsschlüssel);
			// The passphrase is judged correct only if B~2, decrypted with the content key, equals
			// RIPEMD-160 of B~1 followed by the user name. A wrong passphrase yields a wrong
			// content key, so this comparison fails.
			if (!FinUtil.CompareBytes(vbDigestVonEntschlüsselungsschlüssel, vbDebug2)) {
				return FinAuthenticateResult.WrongPassphrase;
			}
			foreach (FstDataEntry E in m_vFstDataEntries) {
				if (E.Selector.StartsWith("PSID~RSAKEY|")) {
					// Decryption rewrites the entry's bytes inside the shared file buffer before
					// the plaintext is copied out.
					byte[] vbDebug = _DecryptDataEntry(E, vbEntschlüsselterInhaltsschlüssel);
					FinSegment aKeyXSegment = new FinSegment();
					aKeyXSegment.ParseBytes(vbDebug, 0, vbDebug.Length);
					_AddKey(E.Selector, aKeyXSegment, vbEntschlüsselterInhaltsschlüssel);
				}
			}
			return FinAuthenticateResult.Success;
		}
		
		protected override void OnRelease()
		{
			m_vFstDataEntries.Clear();
			m_vFstDataEntries.TrimExcess();
			m_sUserName = null;
		}
		
		protected override int OnGetMaxKeyLength()
		{
			return RDH10;
		}
		
		protected override int OnGetSecurityProcVersionSet(FinContact aContact)
		{
			return 515;
		}
		#endregion
		
		#region Internals
		private static byte[] _ReadFile(String sFileName)
		{
			using (FileStream fileStream = File.OpenRead(sFileName)) {
				// The file length is cast to int, and Read is called repeatedly because a single
				// call may return fewer bytes than asked.
				int nLength = (int) fileStream.Length;
				byte[] vbFileData = new byte[nLength];
				int nReadTotal = 0;
				while (nReadTotal < nLength) {
					nReadTotal += fileStream.Read(vbFileData, nReadTotal, nLength - nReadTotal);
				}
				fileStream.Close();
				return vbFileData;
			}	
		}
		
		private FstDataEntry _ParseDataEntry(byte[] vbData, ref int nOffset)
		{	//Format: Selector+Length*Value
			FstDataEntry aFstDataEntry = new FstDataEntry() { Selector = _ParseSelector(vbData, ref nOffset) };
			if (nOffset >= vbData.Length) {
				throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile,
					"FinSecurityMediaFST: No value part!");
			}
			if (vbData[nOffset] != '+') {
				throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile,
					"FinSecurityMediaFST: No plus delimiter!");
			}
			++nOffset;
			// An entry is laid out as a length field, the selector, a '+' and a second length
			// field, followed by that many value bytes. Only the value's position is recorded
			// here.
			int nDataLength = _ParseLength(vbData, ref nOffset);
			aFstDataEntry.Data = vbData;
			aFstDataEntry.Offset = nOffset;
			aFstDataEntry.Length = nDataLength;
			nOffset += nDataLength;
			return aFstDataEntry;
		}
		
		private static String _ParseSelector(byte[] vbData, ref int nOffset)
		{
			int nLength = _ParseLength(vbData, ref nOffset);
			String sSelector = System.Text.Encoding.ASCII.GetString(vbData, nOffset, nLength);
			nOffset += nLength;				
			return sSelector;
		}
		
		private static int _ParseLength(byte[] vbData, ref int nOffset)
		{
				// Format 'X0000000000'
			if (nOffset + 12 > vbData.Length) {
				throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, 
					"FinSecurityMediaFST: Length truncated!");
			}

			String sLength = System.Text.Encoding.ASCII.GetString(vbData, nOffset + 1, 10);
			nOffset += 12;
			int nLength = int.Parse(sLength);
			// The announced length is checked against the bytes left after the field, so callers
			// can slice without checking again.
			if (nOffset + nLength > vbData.Length) {
				throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, 
					"FinSecurityMediaFST: Data truncated!");
			}
			return nLength;
		}
		
		private FstDataEntry _FindEntry(String sSelectorStartsWith)
		{
			foreach (FstDataEntry E in m_vFstDataEntries) {
				if (E.Selector.StartsWith(sSelectorStartsWith)) {
					return E;
				}
			}
			return null;
		}
		
		private void _AddKey(String sSelector, FinSegment aXirsak, byte[] vbFileSC)
		{
			FinSecureKeyType eType;
			// The key type letter comes from element 2,4 and the source letter from element 3,1.
			// Server keys ("S") may be S or V, and user keys ("U") may be D, S or V; any other
			// combination throws.
			String sKeyType = aXirsak.GetStringElement(2, 4);
			String sKeySource = aXirsak.GetStringElement(3, 1);
			if (sKeySource == "S") {
				switch (sKeyType) {
				case "S":
					eType = FinSecureKeyType.BankAuthenticationKey;
					break;
				case "V":
					eType = FinSecureKeyType.BankCipheringKey;
					break;
				default:
					throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile,
						"FinSecurityMediaFST: Bad server key type!");
				}
			} else if (sKeySource == "U") {
				switch (sKeyType) {
				case "D":
					eType = FinSecureKeyType.UserSignatureKey;
					break;
				case "S":
					eType = FinSecureKeyType.UserAuthenticationKey;
					break;
				case "V":
					eType = FinSecureKeyType.UserCipheringKey;
					break;
				default:
					throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile,
						"FinSecurityMediaFST: Bad user key type!");
				}
			} else {
				throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile,
					"FinSecurityMediaFST: Unknown key source!");
			}
			byte[] vbModulus = null;
			byte[] vbExponent = null;
			CryRipeMD160 cryRipeMD160 = new CryRipeMD160();
			// The per-key 3DES material T is RIPEMD-160 of the content key followed by element
			// 4,1.
			FinByteBuffer aHashT1 = aXirsak.GetBinaryElement(4, 1);
 			cryRipeMD160.Initialize();
			cryRipeMD160.HashCore(vbFileSC);
			cryRipeMD160.HashCore(aHashT1.Bytes, aHashT1.Offset, aHashT1.Length);
			byte[] vbT = cryRipeMD160.HashFinal();
			FinByteBuffer aModXdata = aXirsak.GetBinaryElement(4, 2);
			FinByteBuffer aModRdata = aXirsak.GetBinaryElement(4, 3);
			// When element 4,2 or 4,3 is missing, the method returns quietly and no key is added
			// for this entry.
			if (aModXdata == null || aModRdata == null) {
				return;
			}
			// The modulus is decrypted from element 4,3. Only user keys also get an exponent, from
			// element 5,2 with its own T built from element 5,1; server keys pass a null exponent.
			vbModulus = _DecryptWithT(aModRdata.Bytes, aModRdata.Offset, aModRdata.Length, vbT);
			if (sKeySource == "U") {
				FinByteBuffer aHashT2 = aXirsak.GetBinaryElement(5, 1);
				cryRipeMD160.Initialize();
				cryRipeMD160.HashCore(vbFileSC);
				cryRipeMD160.HashCore(aHashT2.Bytes, aHashT2.Offset, aHashT2.Length);
				byte[] vbT2 = cryRipeMD160.HashFinal();
				FinByteBuffer aExpoXdata = aXirsak.GetBinaryElement(5, 2);
				if (aExpoXdata == null) {
					return;
				}
				vbExponent = _DecryptWithT(aExpoXdata.Bytes, aExpoXdata.Offset, aExpoXdata.Length, vbT2);
			}
			FinSecureKey key = new FinSecureKey(vbModulus, vbExponent);
			key.CountryCode = aXirsak.GetStringElement(2, 1);
			key.BankCode = aXirsak.GetStringElement(2, 2);
			key.UserID = aXirsak.GetStringElement(2, 3);
			key.KeyType = eType;
			key.KeyNumber = aXirsak.GetIntegerElement(2, 5);
			key.KeyVersion = aXirsak.GetIntegerElement(2, 6);
			// The last character of the selector sets the key state, 'A' for active and 'T' for
			// passive, and any other character throws.
			switch (sSelector[sSelector.Length - 1]) {
			case 'A':
				key.KeyState = FinSecureKeyState.Active;
				break;
			case 'T':
				key.KeyState = FinSecureKeyState.Passive;
				break;
			default:
				throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile,
					"FinSecurityMediaFST: Unknown key status!");
			}
			AddKey(key);
			// Only a user ciphering key creates a contact, which carries the key's country, bank
			// and user identifiers along with the user name used to unlock the file.
			if (eType == FinSecureKeyType.UserCipheringKey) {
				FinContact aContact = CreateContact();
				aContact.CountryCode = key.CountryCode;
				aContact.BankCode    = key.BankCode;
				aContact.UserID      = key.UserID;
				aContact["UserName"] = m_sUserName;
				AddContact(aContact);
			}
		}
		
		private static byte[] _DecryptDataEntry(FstDataEntry aDataEntry, byte[] vbSC)
		{
			CryRipeMD160 cryRipeMD160 = new CryRipeMD160();
			cryRipeMD160.Initialize();
			// T is RIPEMD-160 of the given key alone. After decryption, the first 20 bytes of the
			// plaintext are dropped and the remainder is returned.
			cryRipeMD160.HashCore(vbSC);
			byte[] vbT = cryRipeMD160.HashFinal();
			byte[] vbPlain = _DecryptWithT(aDataEntry.Data, aDataEntry.Offset, aDataEntry.Length, vbT);
			if (vbPlain.Length < 20) {
				throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile,
					"FinSecurityMediaFST: Plain data too short!");
			}
			byte[] vbHash = new byte[vbPlain.Length - 20];
			Buffer.BlockCopy(vbPlain, 20, vbHash, 0, vbHash.Length);
			return vbHash;
		}
		
		private static byte[] _DecryptWithT(byte[] vbData, int nOffset, int nLength, byte[] vbT)
		{
			// 3DES works on 8-byte blocks, so the length must be a nonzero multiple of 8. Masking
			// with 7 rejects lengths such as 0 or 20.
			if (nLength == 0 || (nLength & 0x07) != 0) {
				throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile,
					"FinSecurityMediaFST: Bad encrypted length!");
			}
			byte[] vbKey1 = new byte[16];
			// The 16-byte key takes bytes 2 to 9 and 11 to 18 of T. The 8-byte value passed to the
			// cipher constructor is built from bytes 0, 1, 10 and 19 of T and their pairwise XORs.
			for (int i = 0; i < 8; ++i) {
				vbKey1[i    ] = vbT[i + 2];
				vbKey1[i + 8] = vbT[i + 11];
			}

			byte[] vbKey2 = new byte[8];
			vbKey2[7] = vbT[19];
			vbKey2[6] = (byte)(vbT[19] ^ vbT[ 0]);
			vbKey2[5] = vbT[ 0];
			vbKey2[4] = (byte)(vbT[ 0] ^ vbT[10]);
			vbKey2[3] = vbT[10];
			vbKey2[2] = (byte)(vbT[10] ^ vbT[ 1]);
			vbKey2[1] = vbT[ 1];
			vbKey2[0] = (byte)(vbT[ 1] ^ vbT[19]);
			CryTrippleDES des = new CryTrippleDES(16, vbKey2);
			des.Initialize(vbKey1, false);
			for (int i = 0; i < nLength; i += 8) {
				// The blocks are decrypted in place, so the source array holds plaintext
				// afterwards.
				des.CryptBlock(vbData, nOffset + i, vbData, nOffset + i);
			}
			byte n = vbData[nOffset + nLength - 1];
			// A final byte from 1 to 8 is treated as a padding count and that many bytes are
			// removed. For example, with 24 bytes ending in 3, 21 bytes are returned. Any other
			// final byte leaves the length unchanged.
			if (1 <= n && n <= 8 && nLength >= n) {
				nLength -= n;
			}
			byte[] vbResult = new byte[nLength];
			Buffer.BlockCopy(vbData, nOffset, vbResult, 0, nLength);
			return vbResult;
		}
		#endregion
		
		#region Member variables
		/// <summary>
		/// Data is the whole file buffer shared by all entries, and Offset and Length mark this
		/// entry's value within it.
		/// </summary>
		private class FstDataEntry
		{
			public String Selector;
			public byte[] Data;
			public int Offset;
			public int Length;
		}
		private List< FstDataEntry > m_vFstDataEntries;
		
		private string m_sUserName;
		#endregion

		//======================================================================
		}
		//======================================================================
	}
