/*
 * Reads a binary key file made of tagged objects, each a one-byte tag, a two-byte big-endian
 * length and its data, and turns it into contacts and keys. _ReadFile strips the outer 0xF1
 * header. OnSelectKeyFile keeps the rest in m_vbFileContent and checks the file type in the 0xF2
 * object. OnLoadKeyFile walks each 0xF4 contact, finds its 0xF3 user key set by ID and decrypts
 * the user keys with a triple-DES key derived from passphrase and user name. It then reads the
 * 0xF5 bank keys, which are stored without encryption. OnSelectKeyFile must run before
 * OnLoadKeyFile, and OnRelease drops the buffer.
 */
using System;
using System.Text;
using System.IO;
using Galvira.Crypto;

namespace Galvira.FinTS {
   public class FinSecurityMediaSIZ: FinSecurityMediaKeyFile {
      public FinSecurityMediaSIZ() : base() {
      }

      protected override FinAuthenticateResult OnSelectKeyFile(string sFileName) {
         // The buffer holds only the data after the 3-byte outer header, and every offset in this
         // class is relative to it.
         m_vbFileContent = _ReadFile(sFileName);
         if (m_vbFileContent == null) {                  //returns NULL when error
            return FinAuthenticateResult.WrongSecurityMedia;
         }

         //check for FinTS V2 key file type. Ignoe all other
         int nOffsetF2 = _FindObject(0xF2,0,2);
         // The F2 data starts three bytes past the tag, so its first two data bytes must be 0x01
         // and 0x02. _FindObject guarantees at least two data bytes here.
         if (nOffsetF2 < 0 || m_vbFileContent[nOffsetF2+3] != 0x01 || m_vbFileContent[nOffsetF2+4] != 0x02 ) {        //File type is not "HBCI Schlüssel"?
            return FinAuthenticateResult.WrongSecurityMedia;
         }

         return FinAuthenticateResult.Success;
      }

      protected override FinAuthenticateResult OnLoadKeyFile(string sUserName, string sPassphrase) {
         Int32 nOffset = 0;
         Int32 nOffsetF4;
         // Each search resumes just past the previous F4 object, which is 3 header bytes plus its
         // length. A failing contact stops the load, and contacts added before it remain.
         while ( (nOffsetF4 = _FindObject(0xF4, nOffset, 125)) >= 0 ) {
            FinAuthenticateResult aRes = _AddContact( nOffsetF4, sPassphrase );
            if (aRes != FinAuthenticateResult.Success) {
               return aRes;
            }
            int nCntLength = _ExtractWord(nOffsetF4+1);
            nOffset = nOffsetF4 + 3 + nCntLength;
         }
         nOffset = 0;
         Int32 nOffsetF5;
         // Bank key objects must hold at least 300 data bytes, or _FindObject throws.
         while ( (nOffsetF5 = _FindObject(0xF5, nOffset, 300)) >= 0 ) {
            _AddBankKey( nOffsetF5 );
            int nCntLength = _ExtractWord(nOffsetF5+1);
            nOffset = nOffsetF5 + 3 + nCntLength;
         }

         return FinAuthenticateResult.Success;
      }

      protected override void OnRelease() {
         m_vbFileContent = null;
      }

      #region Utility functions
      /// <summary>
      /// Returns null when the first byte is not 0xF1, a length byte is missing or a single Read
      /// returns fewer bytes than declared. Example: a header of F1 01 02 declares 0x0102 = 258
      /// data bytes.
      /// </summary>
      private byte[] _ReadFile(string sFilename) {
         Byte[] vbFile = null;
         using (FileStream aStream = File.OpenRead(sFilename) ) {
            int nTag = aStream.ReadByte();
            if (nTag != 0xF1) {
               return null;
            }
            int nLength1 = aStream.ReadByte();
            int nLength2 = aStream.ReadByte();
            if (nLength1 < 0 || nLength2 < 0) {
               return null;
            }
            int nLength = (nLength1<<8)+nLength2;
            vbFile = new byte[nLength];
            if (aStream.Read(vbFile,0,nLength) != nLength) {
               return null;
            }
            aStream.Close();
         }
         return vbFile;
      }

      /// <summary>
      /// The passphrase bytes and then the user name bytes are hashed in one MDC2 run, so the order
      /// matters. Odd parity is then applied to the hash bytes, which become the triple-DES key.
      /// </summary>
      private byte[] _DeriveKey(string sPassphrase, string sUsername) {
         CryMDC2 aMD2 = new CryMDC2(CryHashPadType.ISO_Std);
         Byte[] vbPass = g_aEncoding.GetBytes(sPassphrase);
         Byte[] vbUser = g_aEncoding.GetBytes(sUsername);
         aMD2.Initialize();
         aMD2.HashCore(vbPass);
         aMD2.HashCore(vbUser);
         Byte[] vbHash = aMD2.HashFinal();
         CryTrippleDES.MakeOddParity(vbHash);
         return vbHash;
      }

      /// <summary>
      /// Each 8-byte block is decrypted from the file buffer at nFileOffset+ix into the same
      /// position ix of vbBuffer.
      /// </summary>
      private void _Decrypt(byte[] vbKey, int nFileOffset, byte[] vbBuffer, int nLength) {
         CryTrippleDES aTripleDES = new CryTrippleDES(vbKey.Length);
         aTripleDES.Initialize(vbKey, false);
         for (int ix = 0 ; ix < nLength ; ix += 8 ) {
            aTripleDES.CryptBlock( m_vbFileContent, nFileOffset+ix, vbBuffer, ix );
         }
      }

      /// <summary>
      /// As read here, two 128-byte numbers sit 8 and 136 bytes into the object at offset +15. A
      /// length word follows at +264 and the encrypted part at +272. Example: a word of 96 gives
      /// 112 bytes to decrypt.
      /// </summary>
      private FinSecureKey _CreateSecureKey(int nOffsetKeyData, byte[] vbFileKey ) {
         int nObject = nOffsetKeyData + 15;
         CryNN aN = CryNN.Decode( m_vbFileContent, nObject+8, 128 );
         CryNN aG = CryNN.Decode( m_vbFileContent, nObject+8+128, 128 );
         int nEncryptedOffset = nObject+8+128+128+8;
         int nEncryptedLength = _ExtractWord(nObject+8+128+128)+16;

			byte[] vbBuffer = new byte[nEncryptedLength];
         _Decrypt( vbFileKey, nEncryptedOffset, vbBuffer, nEncryptedLength );

         // A wrong passphrase decrypts to other bytes, so these markers fail and null is returned.
         // _AddUserKeySet reports this as WrongPassphrase.
         if ( vbBuffer[10] != 0x01          // key of RSA method?
              || vbBuffer[11] != 0x03       // RSA key type?
              || vbBuffer[12] != 0x00       // key subclass?
              || vbBuffer[13] != 0x28 ) {   // modulus completely stored?
            return null;         // This key was NOT successfully decrypted!
         }
         int nOffsetOfExp = _ExtractWord( vbBuffer, 16 );
         // Lengths are stored in bits and rounded up to whole bytes: 1024 bits gives 128 bytes,
         // and 17 bits gives 3.
         int nLengthOfExp = (_ExtractWord( vbBuffer, 18 ) + 7) / 8;
         int nOffsetOfMod = _ExtractWord( vbBuffer, 20 );
         int nLengthOfMod = (_ExtractWord( vbBuffer, 22 ) + 7) / 8;
			CryNN aE    = CryNN.Decode( vbBuffer, nOffsetOfExp, nLengthOfExp );
         CryNN aMod = CryNN.Decode( vbBuffer, nOffsetOfMod, nLengthOfMod );

         CryRSA aRSA = new CryRSA(aE, aMod, aG, aN, null);

         FinSecureKey aKey = new FinSecureKey(aRSA);
         // Only the key type is set here; _AddUserKeySet fills in codes, number, version and
         // state.
         aKey.KeyType = (m_vbFileContent[nOffsetKeyData+14] == 0x00 ? FinSecureKeyType.UserAuthenticationKey : FinSecureKeyType.UserCipheringKey);
         return aKey;

   }//of _CreateSecureKey
   
      /// <summary>
      /// Walks the objects one after another from nStartOffset and returns the offset of the first
      /// tag that matches, or -1. It throws when a declared length runs past the end of the buffer
      /// or when the matching object is shorter than nMinObjectLength. Example: an object at offset
      /// 0 with length 10 puts the next tag at offset 13.
      /// </summary>
      private int _FindObject( byte bObjectTag, int nStartOffset, int nMinObjectLength ) {
         int nOffset = nStartOffset;
         int nLength = m_vbFileContent.Length - nStartOffset;
         while ( nLength > 3 ) {
            int nObjectLength = _ExtractWord(nOffset+1);
            if (nObjectLength + 3 > nLength) {
               throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, @"Nested object length exceeds total length.");
            }
            if ( m_vbFileContent[nOffset] == bObjectTag ) {     //found our object
               if (nObjectLength < nMinObjectLength) {
                  throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, @"Data object too short.");
               }
               return nOffset;
            }
            nLength -= (nObjectLength + 3);
            nOffset += nObjectLength + 3;
         } //of loop
         return -1;
      }

      /// <summary>
      /// A field of only padding becomes null, which callers use to detect missing values.
      /// </summary>
      private string _ExtractField( int nOffset, int nLength ) {
         string sRes = g_aEncoding.GetString( m_vbFileContent, nOffset, nLength );
         //SIZ are trailed with $00s or spaces:        
         sRes = sRes.TrimEnd( new Char[] {' ', '\x0' } );
         if (sRes.Length <= 0) {
            return null;
         }
         return sRes;
      }

      /// <summary>
      /// Reads big-endian: bytes 0x01 0x2C give 300.
      /// </summary>
      private int _ExtractWord( int nOffset ) {
         return (m_vbFileContent[nOffset]<<8) + m_vbFileContent[nOffset+1];
      }

      private int _ExtractWord( byte[] vb, int nOffset ) {
         return (vb[nOffset]<<8) + vb[nOffset+1];
      }

      /// <summary>
      /// The contact is added before its key set is looked up, so it stays even when no key set
      /// matches. The word at data offset 91 is the key set ID; with no matching F3 the result is
      /// Success with no user keys.
      /// </summary>
      FinAuthenticateResult _AddContact(int nOffsetF4, string sPassphrase) {
         nOffsetF4 += 3;                        //positions us within datafield
 
         string sCountryCode = _ExtractField( nOffsetF4, 3 );
         string sBankCode = _ExtractField( nOffsetF4 + 3, 8 );
         string sBankName = _ExtractField( nOffsetF4 + 11, 20 );
         string sUserName = _ExtractField( nOffsetF4 + 31, 30 );
         string sUserID = _ExtractField( nOffsetF4 + 61, 30 );
         char cUserIDType = (char)m_vbFileContent[nOffsetF4+93];
         string sCommAddr = _ExtractField( nOffsetF4 + 94, 28 );
         string sCommAddrType = _ExtractField( nOffsetF4 + 122, 2 );
         byte bFlags = m_vbFileContent[nOffsetF4+124];

         FinContact aContact = CreateContact();
         aContact["BankName"] = sBankName;
         aContact.CountryCode = sCountryCode;
         aContact.BankCode = sBankCode;
         aContact.UserID = sUserID;
         aContact.SetCommService( FinCommService.TcpIp, sCommAddr, null );
         AddContact(aContact);

         int nUserKeySetID = _ExtractWord( nOffsetF4 + 91 );
         int nOffsetF3 = _FindUserKeySet( nUserKeySetID );
         if ( nOffsetF3 < 0 ) {
            return FinAuthenticateResult.Success;
         }

         return _AddUserKeySet( nOffsetF3, sPassphrase, aContact, bFlags );

      }//of _AddContact

      private int _FindUserKeySet(int nUserKeySetID) {
         int nOffset = 0;
         int nOffsetF3;
         while ( (nOffsetF3 = _FindObject(0xF3, nOffset, 42)) >= 0 ) {
            // The set ID is a 12-character text field at data offset 21. Non-numeric IDs are
            // swallowed by the catch and skipped; if nothing matches, the loop ends with -1.
            string sID = _ExtractField( nOffsetF3+3+21, 12 );
            if (sID != null) {
               try {
                  if ( int.Parse(sID) == nUserKeySetID ) {
                     break;
                  }
               }
               catch {}
            }
            int nCntLength = _ExtractWord(nOffsetF3+1);
            nOffset = nOffsetF3 + 3 + nCntLength;
         }
         return nOffsetF3;
      }

      /// <summary>
      /// Exactly two keys are required. The 8-character user name at data offset 13 feeds the key
      /// derivation. The key number and the cipher and auth versions are single bytes at offsets 2
      /// to 4, and the key entries start at offset 53.
      /// </summary>
      FinAuthenticateResult _AddUserKeySet(int nOffsetF3, string sPassphrase, FinContact aContact, byte bFlags) {
         nOffsetF3 += 3;                        //positions us within datafield

         int nCount = _ExtractWord(nOffsetF3+33);
         if ( nCount != 2 ) {
            throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, @"FinSecurityMediaSIZ: User key count is not 2.");
         }
         string sUserName = _ExtractField( nOffsetF3+13, 8 );
         if (sUserName == null) {
            throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, @"FinSecurityMediaSIZ: Username is missing.");
         }
         Byte[] vbKey = _DeriveKey( sPassphrase, sUserName );
         int nKeyCipherKeyVersion = _ExtractWord(nOffsetF3);
         int nKeyNumber = m_vbFileContent[nOffsetF3+0x02];
         int nVersionCipher = m_vbFileContent[nOffsetF3+0x03];
         int nVersionAuth = m_vbFileContent[nOffsetF3+0x04];
         int nOffset = nOffsetF3+53;
         while (nCount-- > 0) {
            FinSecureKey aKey = _CreateSecureKey(nOffset, vbKey);
            if (aKey == null) {
               return FinAuthenticateResult.WrongPassphrase;
            }
				aKey.CountryCode = aContact.CountryCode;
				aKey.BankCode = aContact.BankCode;
				aKey.UserID = aContact.UserID;
            aKey.KeyNumber = (byte)nKeyNumber;
            if (aKey.KeyType == FinSecureKeyType.UserAuthenticationKey ) {
               aKey.KeyVersion = (byte)nVersionAuth;
            }
            else {
               aKey.KeyVersion = (byte)nVersionCipher;
            }
            // Flag 0x01 wins over 0x20, and both keys of the set get the same state.
            if ((bFlags & 0x01)!=0) {
               aKey.KeyState = FinSecureKeyState.New;
            }
            else if ((bFlags & 0x20)!=0) {
               aKey.KeyState = FinSecureKeyState.Passive;
            }
            else {
               aKey.KeyState = FinSecureKeyState.Active;
            }
            AddKey(aKey);
            // Each key entry begins with a length word covering the whole entry, which moves on to
            // the next key.
            nOffset += _ExtractWord(nOffset);
         }
         return FinAuthenticateResult.Success;
      } //of _AddUserKeySet

      /// <summary>
      /// Bank keys are not encrypted: the 128 bytes at data offset 44 go straight to FinSecureKey,
      /// and codes, name, version, number and type are read from fixed offsets before them.
      /// </summary>
      private void _AddBankKey(int nOffsetF5) {
         nOffsetF5 += 3;                        //positions us within datafield
         
         Byte[] vbKey = new byte[128];
         System.Buffer.BlockCopy(m_vbFileContent, nOffsetF5+44, vbKey, 0, 128);
         FinSecureKey aBankKey = new FinSecureKey(vbKey, null);
         aBankKey.CountryCode = _ExtractField( nOffsetF5, 3 );
         aBankKey.BankCode = _ExtractField( nOffsetF5+3, 8 );
         aBankKey.UserID = _ExtractField( nOffsetF5+14, 30 );
         aBankKey.KeyVersion = m_vbFileContent[nOffsetF5+11];
         aBankKey.KeyNumber = m_vbFileContent[nOffsetF5+12];
         if ( m_vbFileContent[nOffsetF5+13] == 0x00 ) {
            aBankKey.KeyType = FinSecureKeyType.BankAuthenticationKey;
         }
         else {
            aBankKey.KeyType = FinSecureKeyType.BankCipheringKey;
         }
         aBankKey.KeyState = FinSecureKeyState.Active;
         AddKey(aBankKey);
      }

      #endregion

      #region Member variables
      private static Encoding g_aEncoding = Encoding.GetEncoding(1252);  //ISO-8859-1 or Latin1 or CP-1252 use the same encoding here!
      private byte[] m_vbFileContent = null;
      #endregion
   } //of class FinSecurityMediaSIZ
} //of namespace
