/*
 * Connects a CryKeyFile object to the contacts and keys of the base security media, in both
 * directions. OnSelectKeyFile loads the file and keeps it only on success, or OnCreateKeyFile
 * makes a new one. OnLoadKeyFile then authenticates and turns each user data entry into a contact
 * with its user keys, and each file-level bank key into a key. OnSaveKeyFile goes the other way:
 * it rebuilds the file's user data and bank key lists from the current contacts before saving. The
 * shared m_aKeyFile must be set by select or create before load, save or passphrase change run;
 * cancel and release dispose it.
 */
using System.Collections.Generic;
using Galvira.Crypto;

namespace Galvira.FinTS {
   /// <summary>
   /// Implements a key file reader for RDH-2/PKCS#11 key files.
   /// </summary>
   public class FinSecurityMediaRDH2: FinSecurityMediaKeyFile {
      /// <summary>
      /// Set by OnSelectKeyFile (only after a successful load) or by OnCreateKeyFile. Load, save
      /// and passphrase change read it, and OnCancel and OnRelease dispose it and reset it to null.
      /// </summary>
      CryKeyFile m_aKeyFile = null;
      /// <summary>
      /// Read only by OnCreateKeyFile; stays RDH10 unless the second constructor picks RDH2.
      /// </summary>
      CryKeyFileFormat m_nDefaultFormat = CryKeyFileFormat.RDH10;

      /// <summary>
      /// Constructor
      /// </summary>
      public FinSecurityMediaRDH2() : base() {
         this.SetPassphraseFlags(FinSecurityMediaPassphraseFlags.CanChange);
         this.SetCapabilities(FinSecurityMediaCaps.CanCreate | FinSecurityMediaCaps.CanStoreContact |
            FinSecurityMediaCaps.CanStoreBankKeys | FinSecurityMediaCaps.CanGenerateUserKeys | 
            FinSecurityMediaCaps.CanUpdateUserKeys | FinSecurityMediaCaps.CanChangeUserKeys | 
            FinSecurityMediaCaps.CanVerifyEncrypt );
      }

      /// <summary>
      /// Constructor
      /// </summary>
      public FinSecurityMediaRDH2(FinSecurityMediaKeyFileFormat nDefaultFormat): this() {
         // Any value other than the two handled cases leaves the RDH10 default in place.
         switch (nDefaultFormat) {
         case FinSecurityMediaKeyFileFormat.RDH2:
            m_nDefaultFormat = CryKeyFileFormat.RDH2;
            break;
         case FinSecurityMediaKeyFileFormat.RDH10:
            m_nDefaultFormat = CryKeyFileFormat.RDH10;
            break;
         }
      }

      protected override int OnGetMaxKeyLength() {
         return RDH10;
      }

      protected override int OnGetSecurityProcVersionSet(FinContact aContact) {
         return 0x203;
      }

      protected override FinAuthenticateResult OnSelectKeyFile(string sFileName) {
         // The file loads into a local object first, so a failed load does not replace an already
         // selected file.
         CryKeyFile aKeyFile = new CryKeyFile();
         var res = _GetAuthRes( aKeyFile.Load(sFileName) );
         if ( res == FinAuthenticateResult.Success ) {
            m_aKeyFile = aKeyFile;
         }
         return res;
      }

      protected override FinAuthenticateResult OnLoadKeyFile(string sUserName, string sPassphrase) {
         // The library result goes through _GetAuthRes, which maps InternalError to
         // WrongPassphrase. Contacts and keys are read only after a successful authentication.
         FinAuthenticateResult res = _GetAuthRes( m_aKeyFile.Authenticate(sPassphrase) );
         if ( res == FinAuthenticateResult.Success ) {
            foreach ( CryKeyFileUserData aUserData in m_aKeyFile.UserDatas ) {
               _LoadUserData(aUserData);
            }
            foreach ( CryKeyFileKeyInfo aKeyFileBankKey in m_aKeyFile.BankKeys ) {
               _LoadBankKey(aKeyFileBankKey);
            }
            // Makes sure a loaded media always has at least one contact to work with.
            if (m_aKeyFile.UserDatas.Count == 0) {
               //this key file does not contain any contact, so we create one
               var contact = CreateContact();
               AddContact(contact);
            }
         }
         return res;
      }

      protected override void OnSaveKeyFile(string sFileName) {
         // Both lists are rebuilt from scratch, so contacts and keys removed in memory do not
         // survive in the saved file.
         m_aKeyFile.UserDatas.Clear();
         m_aKeyFile.BankKeys.Clear();
         // _CreateUserData fills this list with each contact's bank keys, which are then stored in
         // the file-level bank key list rather than per user.
         List<FinSecureKey> aBankKeys = new List<FinSecureKey>();
         int nContactCapacity = this.ContactCapacity;
         for (int i = 0; i < nContactCapacity; i++) {
            FinContact aContact = ObtainContact(i);
            // A contact missing its country code, bank code or user ID is not written at all.
            if ( aContact == null ||
                 aContact.CountryCode == null || aContact.BankCode == null || aContact.UserID == null ) {
               continue;
            }
            CryKeyFileUserData aKeyFileUserData = _CreateUserData(aContact, aBankKeys );
            m_aKeyFile.UserDatas.Add(aKeyFileUserData);
         }
         foreach (FinSecureKey aBankKey in aBankKeys ) {
            CryKeyFileKeyInfo aKeyFileKeyInfo = _CreateKeyFileKeyInfo( aBankKey );
            m_aKeyFile.BankKeys.Add( aKeyFileKeyInfo );
         }
         m_aKeyFile.Save(sFileName);
      }

      protected override void OnCreateKeyFile(string sUserName, string sPassphrase) {
         m_aKeyFile = new CryKeyFile();
         m_aKeyFile.Create( m_nDefaultFormat, sPassphrase );
         //create first contact:
         var contact = CreateContact();
         AddContact(contact);
      }

      protected override FinAuthenticateResult OnChangePassphrase(string sNewPassphrase) {
         // Always reports Success; this method maps no result from ChangePassword.
         m_aKeyFile.ChangePassword(sNewPassphrase);
         return FinAuthenticateResult.Success;
      }

      protected override void OnCancel() {
         // The null check makes this harmless before any file is selected or when called twice.
         if (m_aKeyFile != null) {
            m_aKeyFile.Dispose();
            m_aKeyFile = null;
         }
      }

      protected override void OnRelease() {
         if (m_aKeyFile != null) {
            m_aKeyFile.Dispose();
            m_aKeyFile = null;
         }
      }

      #region Local methods
      /// <summary>
      /// Builds one contact and adds each of its user keys, copying the contact's country code,
      /// bank code and user ID into each key. This ties the key to the contact. The contact itself
      /// is added only after all its keys.
      /// </summary>
      private void _LoadUserData(CryKeyFileUserData aUserData) {
         FinContact aContact = CreateContact();
         aContact.CountryCode = aUserData.CountryCode;
         aContact.BankCode = aUserData.BankCode;
         aContact["BankName"] = aUserData.BankName;     //maybe NULL
         aContact.UserID = aUserData.UserID;
         aContact.DefaultCustID = aUserData.CustID;
         aContact.SetCommService(FinCommService.TcpIp, aUserData.CommAddress, null);

         foreach ( CryKeyFileKeyInfo aKeyInfo in aUserData.UserKeys ) {
            FinSecureKey aKey = new FinSecureKey(aKeyInfo.KeyRSA);
            aKey.CountryCode = aContact.CountryCode;
            aKey.BankCode = aContact.BankCode;
            aKey.UserID = aContact.UserID;
            aKey.KeyNumber = aKeyInfo.KeyNumber;
            aKey.KeyVersion = aKeyInfo.KeyVersion;
            switch (aKeyInfo.KeyType) {
            case 0:
               aKey.KeyType = FinSecureKeyType.UserAuthenticationKey;
               // Example: key number 2 gives SecurityProcVersion 2 and forces FinTSVersion 300;
               // key number 1 with a length of 96 bytes or less leaves FinTSVersion untouched.
               aContact.SecurityProcVersion = aKey.KeyNumber;     //FinSecurityProc of numer 1 or 2
               // 96 bytes is 768 bits, so any longer authentication key also needs version 300.
               if ( (aKey.KeyNumber > 1) || (aKey.KeyLength > 96) ) {   //KeyLenght in bytes!
                  aContact.FinTSVersion = 300;     //min version needed
               }

               break;
            case 1:
               aKey.KeyType = FinSecureKeyType.UserCipheringKey;
               break;
            default:
               throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile,  @"Unknown KeyType");
            }

            // KeyStatus is stored once per user entry, so every key of that user gets the same
            // state. _CreateUserData sets bit 0x01 when a user key is New or missing.
            if ( (aUserData.KeyStatus & 0x01) != 0 ) {
               aKey.KeyState = FinSecureKeyState.New;
            }
            else {
               aKey.KeyState = FinSecureKeyState.Active;
            }
            AddKey(aKey);
         }//of foreach key

         AddContact(aContact);
      }

      /// <summary>
      /// The file's KeyName goes into the key's UserID; _CreateKeyFileKeyInfo writes UserID back
      /// into KeyName, so the value round-trips.
      /// </summary>
      private void _LoadBankKey( CryKeyFileKeyInfo aKeyFileBankKey ) {
         FinSecureKey aBankKey = new FinSecureKey(aKeyFileBankKey.KeyRSA);
         aBankKey.KeyState = FinSecureKeyState.Active;
         aBankKey.CountryCode = aKeyFileBankKey.CountryCode;
         aBankKey.BankCode = aKeyFileBankKey.BankCode;
         aBankKey.UserID = aKeyFileBankKey.KeyName;
         aBankKey.KeyVersion = aKeyFileBankKey.KeyVersion;
         aBankKey.KeyNumber = aKeyFileBankKey.KeyNumber;
         switch (aKeyFileBankKey.KeyType) {
         case 0:
            aBankKey.KeyType = FinSecureKeyType.BankAuthenticationKey;
            break;
         case 1:
            aBankKey.KeyType = FinSecureKeyType.BankCipheringKey;
            break;
         default:
            throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile,  @"Unknown bank key type!");
         }

         AddKey(aBankKey);
      }

      private CryKeyFileUserData _CreateUserData(FinContact aContact, IList<FinSecureKey> vBankKeys )
      {
         // Any of these four lookups may return null, and each later step checks for that.
         FinSecureKey aUserAuthKey = ObtainKey(aContact, FinSecureKeyType.UserAuthenticationKey, 999, 999 );
         FinSecureKey aUserCipherKey = ObtainKey(aContact, FinSecureKeyType.UserCipheringKey, 999, 999 );
         FinSecureKey aBankAuthKey = ObtainKey(aContact, FinSecureKeyType.BankAuthenticationKey, 999, 999 );
         FinSecureKey aBankCipherKey = ObtainKey(aContact, FinSecureKeyType.BankCipheringKey, 999, 999 );

         byte bKeyStatus;
         // Mirrors the load side: bit 0x01 here becomes KeyState.New for the user keys on the next
         // load.
         if ( aUserAuthKey == null || aUserAuthKey.KeyState == FinSecureKeyState.New ||
              aUserCipherKey == null || aUserCipherKey.KeyState == FinSecureKeyState.New )
         {
            bKeyStatus = 0x01;
         }
         else
         {
            bKeyStatus = 0x00;
         }

         // Example: a bank cipher key that is Active with no bank auth key sets 0x04; if the auth
         // key exists but is New, the bit stays clear.
         if ( aBankCipherKey != null && aBankCipherKey.KeyState == FinSecureKeyState.Active )
         {
            if ( aBankAuthKey == null || aBankAuthKey.KeyState == FinSecureKeyState.Active )
            {
               bKeyStatus |= 0x04;
            }
         }


         // The bank keys go back through the caller's list and are not stored in this user's
         // entry.
         if (aBankAuthKey != null) {
            vBankKeys.Add(aBankAuthKey);
         }
         if (aBankCipherKey != null) {
            vBankKeys.Add(aBankCipherKey);
         }

         CryKeyFileUserData aUserData = new CryKeyFileUserData();
         aUserData.CountryCode = aContact.CountryCode;
         aUserData.BankCode = aContact.BankCode;
         aUserData.BankName = aContact["BankName"];
         aUserData.UserID = aContact.UserID;
         aUserData.CustID = aContact.DefaultCustID;
         aUserData.CommService = 0x02;
         aUserData.CommAddress = aContact.CommAddress;
         aUserData.KeyStatus = bKeyStatus;

         // Only keys that exist are written, so an entry may hold zero, one or two user keys.
         if (aUserAuthKey != null) {
            CryKeyFileKeyInfo aKeyFileKeyInfo = _CreateKeyFileKeyInfo( aUserAuthKey );
            aUserData.UserKeys.Add( aKeyFileKeyInfo );
         }
         if (aUserCipherKey != null) {
            CryKeyFileKeyInfo aKeyFileKeyInfo = _CreateKeyFileKeyInfo( aUserCipherKey );
            aUserData.UserKeys.Add( aKeyFileKeyInfo );
         }

         return aUserData;
      }

      /// <summary>
      /// Writes ciphering keys as type 1 and all other keys as 0, the inverse of the switches in
      /// _LoadUserData and _LoadBankKey.
      /// </summary>
      private static CryKeyFileKeyInfo _CreateKeyFileKeyInfo(FinSecureKey aKey) {
         CryKeyFileKeyInfo aKeyFileKeyInfo = new CryKeyFileKeyInfo();
         aKeyFileKeyInfo.CountryCode = aKey.CountryCode;
         aKeyFileKeyInfo.BankCode = aKey.BankCode;
         aKeyFileKeyInfo.KeyVersion = aKey.KeyVersion;
         aKeyFileKeyInfo.KeyNumber = aKey.KeyNumber;
         aKeyFileKeyInfo.KeyName = aKey.UserID;
         if ( aKey.KeyType == FinSecureKeyType.UserCipheringKey || aKey.KeyType == FinSecureKeyType.BankCipheringKey ) {
            aKeyFileKeyInfo.KeyType = 0x01;
         }
         else {
            aKeyFileKeyInfo.KeyType = 0x00;
         }
         aKeyFileKeyInfo.KeyRSA = aKey.RSA;
         return aKeyFileKeyInfo;
      }
      #endregion


      /// <summary>
      /// Any result not listed keeps the initial WrongSecurityMedia.
      /// </summary>
      private static FinAuthenticateResult _GetAuthRes(CryKeyFileResult nRes) {
         FinAuthenticateResult res = FinAuthenticateResult.WrongSecurityMedia;
         switch (nRes) {
         case CryKeyFileResult.FileNotFound:
         case CryKeyFileResult.FileError:
         case CryKeyFileResult.WrongFileFormat:
            res = FinAuthenticateResult.WrongSecurityMedia;
            break;
         case CryKeyFileResult.InternalError:
            res = FinAuthenticateResult.WrongPassphrase;
            break;
         case CryKeyFileResult.Success:
            res = FinAuthenticateResult.Success;
            break;
         }
         return res;
      }

   } //of class FinSecurityMediaRDH2
} //of namespace
