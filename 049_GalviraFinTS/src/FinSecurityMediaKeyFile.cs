using System;
using System.IO;
using System.Collections.Generic;

namespace Galvira.FinTS
{
	////////////////////////////////////////////////////////////////////////
	//
	// Encrypted key file base class
	//

	public abstract class FinSecurityMediaKeyFile : IFinSecurityMedia
	{
		////////////////////////////////////////////////////////////////////////
		//
		// Construction/Destruction
		//

		#region Construction/Destruction

		/// <summary>
		/// <para>
		/// Root selection of a key file as a security signature medium.
		/// The sFilename parameter specifies an existing key file which supports exactly one FinTS security procedure.
		/// </para>
		/// </summary>
		/// <param name="sFilename"></param>
		/// <returns>Returns an object of one of the supported classes implementing IFinSecurityMedia</returns>
		public static IFinSecurityMedia SelectKeyFile(string sFilename)
		{
			if ( sFilename == null )
				throw new ArgumentNullException();

			if ( sFilename.Equals("") )
				throw new ArgumentException();

			// Formats are probed in this fixed order and the first successful Select wins. A file
			// readable by two handlers therefore goes to the earlier one.
			FinSecurityMediaRDH2 aRDH2 = new FinSecurityMediaRDH2();
			FinSecurityMediaRDH aRDH = new FinSecurityMediaRDH();
			FinSecurityMediaSIZ aSIZ = new FinSecurityMediaSIZ();
			FinSecurityMediaFST aFST = new FinSecurityMediaFST();
			FinSecurityMediaALF aALF = new FinSecurityMediaALF();

			// An exception from any probe ends probing and the method returns null, the same
			// result as an unrecognised file.
			try
			{
				if ( aRDH2.Select(sFilename) == FinAuthenticateResult.Success )
					return aRDH2;

				if ( aRDH.Select(sFilename) == FinAuthenticateResult.Success )
					return aRDH;

				if ( aSIZ.Select(sFilename) == FinAuthenticateResult.Success )
					return aSIZ;

				if ( aFST.Select(sFilename) == FinAuthenticateResult.Success )
					return aFST;

				if ( aALF.Select(sFilename) == FinAuthenticateResult.Success )
					return aALF;
			}
			catch
			{}

			return null;
		}

		/// <summary>
		/// Initialize a virgin instance of a file based signature medium
		/// </summary>
		protected FinSecurityMediaKeyFile()
		{
			m_vContacts = new List<FinContact>();
			m_vKeys = new List<FinSecureKey>();

			// We are always buffered here
			m_nCapabilities = FinSecurityMediaCaps.CanVerifyEncrypt;

			// We set these to very permissive values
			m_nPassphraseMinLength = 0;
			// The defaults let any passphrase from 0 to 256 characters through. Derived handlers
			// tighten them with the setters below.
			m_nPassphraseMaxLength = 256;

			m_nPassphraseFlags = FinSecurityMediaPassphraseFlags.None;
		}

		#endregion Construction/Destruction

		////////////////////////////////////////////////////////////////////////
		//
		// IFinSecurityMedia
		//

		#region IFinSecurityMedia

		/// <summary>
		/// IFinSecurityMedia: Return the type of signature medium (FILE-KEY)
		/// </summary>
		public FinSecurityMediaType SecurityMediaType
		{
			get
			{
				return FinSecurityMediaType.KeyFile;
			}
		}

		/// <summary>
		/// IFinSecurityMedia: Return the preferred security procedure code of the signature medium
		/// </summary>
		public string SecurityProcCode
		{
			get
			{
				// Return as preferred since supporting all three RSA variants
				return "RDH";
			}
		}

		/// <summary>
		/// IFinSecurityMedia: Return the supported security procedures versions (RDH1, RDH2, RDH10)
		/// </summary>
		public int[] SecurityProcVersions
		{
			get
			{
				int nSecurityProcVersionSet = GetSecurityProcVersionSet(null);

				List<int> vSecurityProcVersions = new List<int>();

				// Bit i-1 of the set stands for procedure version i, so RDH1 (0x0001) yields 1,
				// RDH2 (0x0002) yields 2 and RDH10 (0x0200, bit 9) yields 10. For example, a set
				// of 0x0203 gives {1, 2, 10}. Only bits 0 to 30 are scanned.
				for ( int i = 1, nValue = 0x01; i < 0x20; i++, nValue <<= 1 )
				{
					if ( (nValue & nSecurityProcVersionSet) != 0 )
						vSecurityProcVersions.Add(i);
				}

				return vSecurityProcVersions.ToArray();
			}
		}

		/// <summary>
		/// IFinSecurityMedia: Obtain the FinSecMedState of the signature medium
		/// </summary>
		public FinSecurityMediaState State
		{
			get { return m_nState; }
		}

		/// <summary>
		/// IFinSecurityMedia: Obtain the security medium identifier of the selected medium
		/// </summary>
		public string SecurityMediaID
		{
			get { return m_sSecurityMediaID; }
		}

		/// <summary>
		/// IFinSecurityMedia: Obtain the number of customer contacts, which are handled by
		/// the security medium
		/// </summary>
		public int ContactCapacity
		{
			// The count includes erased (empty) slots, because EraseContact never shrinks the
			// list.
			get { return m_vContacts.Count; }
		}

		/// <summary>
		/// IFinSecurityMedia: Obtain the features of this security medium
		/// </summary>
		public FinSecurityMediaCaps Capabilities
		{
			get { return m_nCapabilities; }
		}

		/// <summary>
		/// IFinSecurityMedia: Obtain the minimum length of passhprases
		/// </summary>
		public int PassphraseMinLength
		{
			get { return m_nPassphraseMinLength; }
		}

		/// <summary>
		/// IFinSecurityMedia: Obtain the maximum length of passhprases
		/// </summary>
		public int PassphraseMaxLength
		{
			get { return m_nPassphraseMaxLength; }
		}

		/// <summary>
		/// IFinSecurityMedia: Obtain the features of the passphrase handling
		/// </summary  >
		public FinSecurityMediaPassphraseFlags PassphraseFlags
		{
			get { return m_nPassphraseFlags; }
		}

		/// <summary>
		/// IFinSecurityMedia: Obtain the maximum key length in Bytes
		/// </summary>
		public int MaxKeyLength
		{
			get { return OnGetMaxKeyLength(); }
		}

		/// <summary>
		/// IFinSecurityMedia: Find storage facility for the security medium.
		/// </summary>
		public string[] Detect()
		{
			return null;
		}

		/// <summary>
		/// IFinSecurityMedia: Initialize/Create the security medium (end-user activation)
		/// </summary>
		public void Create(string sSecurityMediaID, string sUserName, string sPassphrase)
		{
			if ( sSecurityMediaID == null || sPassphrase == null )
				throw new ArgumentNullException();

			// The ID is used as a file path, so characters invalid in paths are rejected up front.
			if ( sSecurityMediaID.Length == 0 || sSecurityMediaID.IndexOfAny(Path.GetInvalidPathChars()) >= 0 )
				throw new ArgumentException();

			if ( m_nState != FinSecurityMediaState.Null )
				throw new InvalidOperationException();

			if ( (m_nPassphraseFlags & FinSecurityMediaPassphraseFlags.UserNameRequired) != 0 && sUserName == null )
				throw new InvalidOperationException();

			// Select pseudo state Authenticated by default
			m_nState = FinSecurityMediaState.Authenticated;
			m_sSecurityMediaID = sSecurityMediaID;

			OnCreateKeyFile(sUserName, sPassphrase);

			_Save();
		}

		/// <summary>
		/// IFinSecurityMedia: Root selection of a signature medium.
		/// </summary>
		public FinAuthenticateResult Select(string sSecurityMediaID)
		{
			if ( sSecurityMediaID == null )
				throw new ArgumentNullException();

			if ( sSecurityMediaID.Length == 0 || sSecurityMediaID.IndexOfAny(Path.GetInvalidPathChars()) >= 0 )
				throw new ArgumentException();

			// If neccessary release previously selected medium
			Release();

			// A missing file is reported before the derived handler runs. Release has already
			// reset the state to Null.
			if ( !File.Exists(sSecurityMediaID) )
				return FinAuthenticateResult.NoSecurityMedia;

			FinAuthenticateResult nResult = FinAuthenticateResult.WrongSecurityMedia;

			try
			{
				nResult = OnSelectKeyFile(sSecurityMediaID);
			}
			catch
			{}

			// Only a successful select records the file name. On any other result the medium stays
			// in the Null state with no ID.
			if ( nResult == FinAuthenticateResult.Success )
			{
				m_nState = FinSecurityMediaState.Selected;
				m_sSecurityMediaID = sSecurityMediaID;
			}

			return nResult;
		}

		/// <summary>
		/// IFinSecurityMedia: Authenticate the user at the selected security medium.
		/// </summary>
		public FinAuthenticateResult Authenticate(string sUserName, string sPassphrase)
		{
			if ( sPassphrase == null )
				throw new NotSupportedException();

			if ( m_nState != FinSecurityMediaState.Selected && m_nState != FinSecurityMediaState.Authenticated )
				throw new InvalidOperationException();

			// FST files can be opened without an explicit user name; one is derived from the file
			// path.
			if ( sUserName == null && this is FinSecurityMediaFST )
				sUserName = FinSecurityMediaFST.GuessUserName(m_sSecurityMediaID);

			FinAuthenticateResult nResult = OnLoadKeyFile(sUserName, sPassphrase);

			if ( nResult != FinAuthenticateResult.Success )
			{
				// A second attempt wraps the passphrase, so "abc" is retried as "&&abc**". Only if
				// both attempts fail is the load treated as failed.
				nResult = OnLoadKeyFile(sUserName, "&&" + sPassphrase + "**");
			}

			if ( nResult == FinAuthenticateResult.Success )
			{
				m_nState = FinSecurityMediaState.Authenticated;
			}
			else
			{
				// On failure, drop whatever a partial load may have added so that no contacts or
				// keys from a rejected passphrase stay in memory. The state falls back to Selected.
				m_nState = FinSecurityMediaState.Selected;
				m_vContacts.Clear();
				m_vKeys.Clear();
			}

			return nResult;
		}

		/// <summary>
		/// IFinSecurityMedia: Authenticate an administrator user at the selected security medium.
		/// </summary>
		/// <param name="sUserName">Administrator user name</param>
		/// <param name="sAdminPassphrase">Administrator passphrase</param>
		/// <returns>Whether the authentication was successful or not</returns>
		public FinAuthenticateResult AuthenticateAdmin(string sUserName, string sAdminPassphrase)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// IFinSecurityMedia: Always returns false (no support for secure key medium authentication
		/// </summary>
		public bool CanAuthenticateSecure()
		{
			return false;
		}

		/// <summary>
		/// IFinSecurityMedia: Always returns AuthenticateSecureNotSupported (no support for secure key medium authentication
		/// </summary>
		public FinAuthenticateResult AuthenticateSecure()
		{
			return FinAuthenticateResult.AuthenticateSecureNotSupported;
		}

		/// <summary>
		/// IFinSecurityMedia: Initialize a new passphrase at the signature medium for the user.
		/// </summary>
		public FinAuthenticateResult InitPassphrase(string sUserName, string sPassphrase)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// IFinSecurityMedia: Change passphrase at the signature medium (personalization).
		/// If the medium does not support changing passphrase then the medium is outdated
		/// and this function failes.
		/// </summary>
		public FinAuthenticateResult ChangePassphrase(string sUserName, string sOldPassphrase, string sNewPassphrase)
		{
			if ( sOldPassphrase == null || sNewPassphrase == null )
				throw new ArgumentNullException();

			// An out-of-range length is reported as a bad passphrase rather than an exception, and
			// it is checked before the state is.
			if (
				sOldPassphrase.Length < m_nPassphraseMinLength || sOldPassphrase.Length > m_nPassphraseMaxLength ||
				sNewPassphrase.Length < m_nPassphraseMinLength || sNewPassphrase.Length > m_nPassphraseMaxLength )
			{
				return FinAuthenticateResult.BadPassphrase;
			}

			// The passphrase can only be changed from the Selected state. The Authenticate call
			// below then moves the medium to Authenticated before the new passphrase is applied.
			if ( m_nState != FinSecurityMediaState.Selected )
				throw new InvalidOperationException();

			if ( (m_nPassphraseFlags & FinSecurityMediaPassphraseFlags.CanChange) == 0 )
				throw new NotSupportedException();

			if ( (m_nPassphraseFlags & FinSecurityMediaPassphraseFlags.UserNameRequired) != 0 && sUserName == null )
				return FinAuthenticateResult.UserNameRequired;

			FinAuthenticateResult nResult = Authenticate(sUserName, sOldPassphrase);

			if ( nResult == FinAuthenticateResult.Success )
			{
				// The file is written only when both the old passphrase was accepted and the
				// derived handler applied the new one.
				nResult = OnChangePassphrase(sNewPassphrase);

				if ( nResult == FinAuthenticateResult.Success )
					_Save();
			}

			return nResult;
		}

		/// <summary>
		/// IFinSecurityMedia: Always returns false (no support for independent intput medium changes)
		/// </summary>
		public bool CanChangePassphraseSecure()
		{
			return false;
		}

		/// <summary>
		/// IFinSecurityMedia: Always returns AuthenticateSecureNotSupported (no support for independent intput medium changes)
		/// </summary>
		public FinAuthenticateResult ChangePassphraseSecure()
		{
			return FinAuthenticateResult.AuthenticateSecureNotSupported;
		}

		/// <summary>
		/// IFinSecurityMedia: Cancel the current key file operation.
		/// </summary>
		public void Cancel()
		{
			if ( m_nState != FinSecurityMediaState.Selected && m_nState != FinSecurityMediaState.Authenticated )
				throw new InvalidOperationException();

			OnCancel();
			m_nState = FinSecurityMediaState.Selected;
			m_vContacts.Clear();
			m_vKeys.Clear();
		}

		/// <summary>
		/// IFinSecurityMedia: Release the selected security medium and return to its initial state.
		/// </summary>
		public void Release()
		{
			OnRelease();
			m_nState = FinSecurityMediaState.Null;

			m_sSecurityMediaID = null;
			m_vContacts.Clear();
			m_vKeys.Clear();
		}

		/// <summary>
		/// IFinSecurityMedia: Allocate a new contact instance as input for StoreContact().
		/// </summary>
		public FinContact CreateContact()
		{
			return new FinContact(this);
		}

		/// <summary>
		/// IFinSecurityMedia: Obtain a contact stored at the signature medium.
		/// </summary>
		public FinContact ObtainContact(int nContactIndex)
		{
			if ( nContactIndex < 0 || nContactIndex >= m_vContacts.Count )
				throw new ArgumentOutOfRangeException();

			return m_vContacts[nContactIndex];
		}

		/// <summary>
		/// IFinSecurityMedia: Store a contact at the signature medium to enforce inter-operation constraints.
		/// </summary>
		public void StoreContact(int nContactIndex, FinContact aContact)
		{
			if ( nContactIndex < 0 || nContactIndex >= m_vContacts.Count )
				throw new ArgumentOutOfRangeException();

			if ( aContact == null )
				throw new ArgumentNullException();

			if ( m_nState != FinSecurityMediaState.Authenticated )
				throw new InvalidOperationException();

			if ( (m_nCapabilities & FinSecurityMediaCaps.CanStoreContact) == 0 )
				throw new NotSupportedException();

			m_vContacts[nContactIndex] = aContact;

			_Save();
		}

		/// <summary>
		/// IFinSecurityMedia: Erase a contact from the signature medium.
		/// </summary>
		public void EraseContact(int nContactIndex)
		{
			if ( nContactIndex < 0 || nContactIndex >= m_vContacts.Count )
				throw new ArgumentOutOfRangeException();

			if ( m_nState != FinSecurityMediaState.Authenticated )
				throw new InvalidOperationException();

			if ( (m_nCapabilities & FinSecurityMediaCaps.CanStoreContact) == 0 )
				throw new NotSupportedException();

			// Erasing puts an empty contact in the slot instead of removing it, so the indices of
			// the other contacts and the count stay the same.
			m_vContacts[nContactIndex] = CreateContact();

			_Save();
		}

		/// <summary>
		/// IFinSecurityMedia: Obtain a secret key stored at the signature medium.
		/// </summary>
		public virtual FinSecureKey ObtainKey(FinContact aContact, FinSecureKeyType nKeyType, int nKeyNumber, int nKeyVersion)
		{
			return _FindKey(nKeyType, aContact.CountryCode, aContact.BankCode, aContact.UserID, nKeyNumber, nKeyVersion);
		}

		/// <summary>
		/// IFinSecurityMedia: Store a secret key to enforce inter-operation constraints.
		/// </summary>
		public void StoreKey(FinContact aContact, FinSecureKey aKey)
		{
			if ( aContact == null || aKey == null )
				throw new ArgumentNullException();

			if ( m_nState != FinSecurityMediaState.Authenticated )
				throw new InvalidOperationException();

			// Storing bank keys needs its own capability flag. User keys are accepted whenever the
			// medium is authenticated.
			if ( aKey.KeyType == FinSecureKeyType.BankAuthenticationKey || aKey.KeyType == FinSecureKeyType.BankCipheringKey )
			{
				if ( (m_nCapabilities & FinSecurityMediaCaps.CanStoreBankKeys) == 0 )
					throw new NotSupportedException();
			}

			AddKey(aKey);

			_Save();
		}

		/// <summary>
		/// IFinSecurityMedia: Generate a new key for the user in a prerequisite FinSecKeyState
		/// </summary>
		public FinSecureKey GenerateKey(FinContact aContact, FinSecureKeyType nKeyType, int nKeyLength, int nKeyNumber, int nKeyVersion)
		{
			if ( aContact == null )
				throw new ArgumentNullException();

			// 999 is reserved as the lookup wildcard, so valid numbers and versions run from 0 to
			// 998.
			if ( nKeyNumber<0 || nKeyNumber>998 || nKeyVersion<0 || nKeyVersion>998 )
				throw new ArgumentOutOfRangeException();

			if ( nKeyType != FinSecureKeyType.UserCipheringKey && nKeyType != FinSecureKeyType.UserAuthenticationKey )
				throw new ArgumentException();

			if ( m_nState != FinSecurityMediaState.Authenticated )
				throw new InvalidOperationException();

			if ( (m_nCapabilities & FinSecurityMediaCaps.CanGenerateUserKeys) == 0 )
				throw new NotSupportedException();

			FinSecureKey aNewKey = FinSecureKey.Generate(nKeyLength);
			aNewKey.KeyType = nKeyType;
			// New user keys always start in the New state and take their bank and user identity
			// from the contact.
			aNewKey.KeyState = FinSecureKeyState.New;
			aNewKey.KeyVersion = nKeyVersion;
			aNewKey.KeyNumber = nKeyNumber;
			aNewKey.CountryCode = aContact.CountryCode;
			aNewKey.BankCode = aContact.BankCode;
			aNewKey.UserID = aContact.UserID;

			AddKey(aNewKey);

			_Save();

			return aNewKey;
		}

		/// <summary>
		/// IFinSecurityMedia: Erase a key from the signature medium.
		/// </summary>
		public void EraseKey(FinContact aContact, FinSecureKey aKey)
		{
			if ( aKey == null )
				throw new ArgumentNullException();

			if ( m_nState != FinSecurityMediaState.Authenticated )
				throw new InvalidOperationException();

			if ( !m_vKeys.Contains(aKey) )
				throw new InvalidOperationException();

			m_vKeys.Remove(aKey);

			_Save();
		}

		/// <summary>
		/// IFinSecurityMedia: Elevate a key.
		/// </summary>
		public void ElevateKey(FinContact aContact, FinSecureKey aKey, FinSecureKeyState nNewKeyState)
		{
			if ( aKey == null )
				throw new ArgumentNullException();

			// Keys can only be raised to Active or a later state, never lowered. Moving to the
			// same state is a no-op that skips the save.
			if ( aKey.KeyState == FinSecureKeyState.Null || nNewKeyState < FinSecureKeyState.Active )
				throw new ArgumentException();

			if ( nNewKeyState < aKey.KeyState || m_nState != FinSecurityMediaState.Authenticated )
				throw new InvalidOperationException();

			if ( aKey.KeyState == nNewKeyState )
				return;

			aKey.KeyState = nNewKeyState;

			_Save();
		}

		/// <summary>
		/// IFinSecurityMedia: Reset a key.
		/// </summary>
		public void ResetKey(FinContact aContact, FinSecureKey aKey)
		{
			if ( aKey == null )
				throw new ArgumentNullException();

			if ( aKey.KeyState == FinSecureKeyState.Null )
				throw new ArgumentException();

			if ( m_nState != FinSecurityMediaState.Authenticated )
				throw new InvalidOperationException();

			FinSecureKeyState nNewState;

			// A reset sends bank keys back to Passive and user keys back to New. If the key is
			// already there, nothing is written.
			if ( aKey.KeyType == FinSecureKeyType.BankAuthenticationKey || aKey.KeyType == FinSecureKeyType.BankCipheringKey )
			{
				nNewState = FinSecureKeyState.Passive;
			}
			else
			{
				nNewState = FinSecureKeyState.New;
			}

			if ( aKey.KeyState == nNewState )
				return;

			aKey.KeyState = nNewState;

			_Save();
		}

		/// <summary>
		/// IFinSecurityMedia: Sign a message digest (only for authentication keys).
		/// </summary>
		public byte[] SignHash(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, FinHash nHash, byte[] vbHash)
		{
			return aKey.SignHash(nOpMode, nHash, vbHash);
		}

		/// <summary>
		/// IFinSecurityMedia: Verify a message digest (only for authentication keys).
		/// </summary>
		public bool Verify(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, FinHash nHash, byte[] vbHash, byte[] vbSignature)
		{
			return aKey.Verify(nOpMode, nHash, vbHash, vbSignature);
		}

		/// <summary>
		/// IFinSecurityMedia: Encrypt a message (only for ciphering keys).
		/// </summary>
		public byte[] Encrypt(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, byte[] vbData)
		{
			return aKey.Encrypt(nOpMode, vbData);
		}

		/// <summary>
		/// IFinSecurityMedia: Decrypt a message (only for ciphering keys).
		/// </summary>
		public byte[] Decrypt(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, byte[] vbCrypt)
		{
			return aKey.Decrypt(nOpMode, vbCrypt);
		}

		/// <summary>
		/// IFinSecurityMedia: Return the supported security procedure versions (RDH1, RDH2, RDH10)
		/// </summary>
		public int GetSecurityProcVersionSet(FinContact aContact)
		{
			int nVersionSetSet = OnGetSecurityProcVersionSet(aContact);

			if ( aContact != null )
			{
				// Passing 999 for number and version matches any number and version. The key with
				// the highest state among the matches decides the length.
				FinSecureKey aKey = _FindKey(FinSecureKeyType.UserAuthenticationKey, aContact.CountryCode, aContact.BankCode, aContact.UserID, 999, 999);

				if ( aKey != null )
				{
					// Narrow the medium's version set by the length of the user's authentication
					// key. The length is compared against the same unit as MaxKeyLength (bytes),
					// so a 96-byte (768-bit) key allows only RDH1, 128 to 191 allows RDH2, 192 to
					// 256 allows RDH2 or RDH10, and anything longer allows only RDH10. The result
					// is ANDed, so a version the medium lacks can never appear.
					if ( aKey.KeyLength < 128 )
						nVersionSetSet &= RDH1;
					else if ( aKey.KeyLength < 192 )
						nVersionSetSet &= RDH2;
					else if ( aKey.KeyLength <= 256 )
						nVersionSetSet &= RDH2|RDH10;
					else
						nVersionSetSet &= RDH10;
				}
			}

			return nVersionSetSet;
		}

		#endregion IFinSecurityMedia

		////////////////////////////////////////////////////////////////////////
		//
		// Private data
		//

		#region Private data
		
		FinSecurityMediaState m_nState;

		string m_sSecurityMediaID;
		List<FinContact> m_vContacts;
		List<FinSecureKey> m_vKeys;

		FinSecurityMediaCaps m_nCapabilities;
		int m_nPassphraseMinLength;
		int m_nPassphraseMaxLength;
		FinSecurityMediaPassphraseFlags m_nPassphraseFlags;

		#endregion

		////////////////////////////////////////////////////////////////////////
		//
		// Methods for derived class to set up the key file handler object
		//

		#region Protected methods for derived key file handler classes

		/// <summary>
		/// Set feature flags of the security medium.
		/// </summary>
		protected void SetCapabilities(FinSecurityMediaCaps nCapabilities)
		{
			m_nCapabilities = nCapabilities;
		}

		/// <summary>
		/// Set minimum passphrase length supported by the security medium.
		/// </summary>
		protected void SetPassphraseMinLength(int nPassphraseMinLength)
		{
			m_nPassphraseMinLength = nPassphraseMinLength;
		}

		/// <summary>
		/// Set maximum passphrase length supported by the security medium.
		/// </summary>
		protected void SetPassphraseMaxLength(int nPassphraseMaxLength)
		{
			m_nPassphraseMaxLength = nPassphraseMaxLength;
		}

		/// <summary>
		/// Set passphrase feature flags supported by the security medium.
		/// </summary>
		protected void SetPassphraseFlags(FinSecurityMediaPassphraseFlags nPassphraseFlags)
		{
			m_nPassphraseFlags = nPassphraseFlags;
		}

		/// <summary>
		/// Add contact data as loaded from file
		/// </summary>
		protected void AddContact(FinContact aContact)
		{
			m_vContacts.Add(aContact);
		}

		/// <summary>
		/// Add secret key as loaded from file or just created (do not use for pre-generated keys)
		/// </summary>
		protected void AddKey(FinSecureKey aKey)
		{
			// A key with the same type, bank, user, number and version replaces the earlier one,
			// so a second store or generate overwrites rather than duplicates. Only the single
			// highest-state match is removed.
			FinSecureKey aPrevKey = _FindKey(
				aKey.KeyType, aKey.CountryCode, aKey.BankCode, aKey.UserID, aKey.KeyNumber, aKey.KeyVersion);

			if ( aPrevKey != null )
				m_vKeys.Remove(aPrevKey);

			m_vKeys.Add(aKey);
		}

		/// <summary>
		/// Create a virgin security medium with a new master key and an optional personal key.
		/// </summary>
		protected virtual void OnCreateKeyFile(string sUserName, string sPassphrase)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// Personalize the security medium with a new user passphrase.
		/// </summary>
		protected virtual FinAuthenticateResult OnChangePassphrase(string sNewPassphrase)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// Cancel current key file operation.
		/// </summary>
		protected virtual void OnCancel()
		{
		}

		/// <summary>
		/// Release file based security medium.
		/// </summary> 
		protected virtual void OnRelease()
		{
		}

		/// <summary>
		/// Save the key file.
		/// </summary>
		protected virtual void OnSaveKeyFile(string sFileName)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// Obtain the supported FinTS security procedures
		/// </summary>
		protected virtual int OnGetSecurityProcVersionSet(FinContact aContact)
		{
			// Standard version of the key file only supports RDH1
			return RDH1;
		}

		/// <summary>
		/// Obtain the maximum supported secret key length in Bytes
		/// </summary>
		protected virtual int OnGetMaxKeyLength()
		{
			// Standard version of the key file only supports 768-bit keys
			return 768 / 8;
		}

		/// <summary>
		/// Select security medium.
		/// </summary>
		protected abstract FinAuthenticateResult OnSelectKeyFile(string sFileName);

		/// <summary>
		/// Load key file a key files unique identifier.
		/// </summary>
		protected abstract FinAuthenticateResult OnLoadKeyFile(string sUserName, string sPassphrase);

		/// <summary>
		/// Every change is written straight to the selected file, using the path recorded by Select
		/// or Create.
		/// </summary>
		private void _Save()
		{
			OnSaveKeyFile(m_sSecurityMediaID);
		}

		private FinSecureKey _FindKey(FinSecureKeyType nKeyType, string sCountryCode, string sBankCode, string sUserID, int nKeyNumber, int nKeyVersion)
		{
			FinSecureKey aKey = null;

			foreach ( FinSecureKey i in m_vKeys )
			{
				if ( i.KeyType != nKeyType )
					continue;

				if ( i.CountryCode != sCountryCode )
					continue;

				if ( i.BankCode != sBankCode )
					continue;

				// Bank keys are shared by all users of a bank, so UserID is compared only for user
				// keys.
				if ( nKeyType != FinSecureKeyType.BankAuthenticationKey && nKeyType != FinSecureKeyType.BankCipheringKey && i.UserID != sUserID )
					continue;

				// 999 is the wildcard for key number and version. GenerateKey limits real values
				// to 0..998, so 999 never collides with a stored key.
				if ( nKeyNumber != 999 && nKeyNumber != i.KeyNumber )
					continue;

				if ( nKeyVersion != 999 && nKeyVersion != i.KeyVersion )
					continue;

				// When several keys match, the one with the greatest KeyState wins. With wildcards
				// this prefers an active key over a new or passive one.
				if ( aKey == null || aKey.KeyState < i.KeyState )
					aKey = i;
			}

			return aKey;
		}

		/// <summary>
		/// These are bit masks in the same layout as SecurityProcVersions: the bit position plus
		/// one gives the version number.
		/// </summary>
		internal const int RDH1 = 0x0001;
		internal const int RDH2 = 0x0002;
		internal const int RDH10 = 0x0200;
		#endregion
	}


}
