using System;
using System.IO;
using System.Text;
using Galvira.Crypto;

namespace Galvira.FinTS
{
	/// <summary>
	/// Represents a FinTS security medium of the type RDH file.
	/// </summary>
	public class FinSecurityMediaRDH : IFinSecurityMedia
	{
		#region Constructor

		/// <summary>
		/// Initializes a new instance of the <see cref="FinSecurityMediaRDH"/> class.
		/// </summary>
		public FinSecurityMediaRDH()
		{
		}


		#endregion

		#region RDH File Format specifics

		//
		// Offsets and lengths of key fields in file format
		//
		const int RDHFILE_COOKIE_OFFSET			=	0;
		const int RDHFILE_COOKIE_LENGTH			=	8;
		const string RDHFILE_COOKIE				=	"DDRDH210";
		const int RDHFILE_CONTACT_OFFSET		=	8;
		const int RDHFILE_CONTACT_LENGTH		=	1150;
		const int RDHFILE_USERSIGKEY_OFFSET		=	1158;
		const int RDHFILE_USERSIGKEY_LENGTH		=	200;
		const int RDHFILE_USERCIPKEY_OFFSET		=	1358;
		const int RDHFILE_USERCIPKEY_LENGTH		=	200;
		const int RDHFILE_TEMPSIGKEY_OFFSET		=	1558;
		const int RDHFILE_TEMPSIGKEY_LENGTH		=	200;
		const int RDHFILE_TEMPCIPKEY_OFFSET		=	1758;
		const int RDHFILE_TEMPCIPKEY_LENGTH		=	200;
		const int RDHFILE_BANKSIGKEY_OFFSET		=	1958;
		const int RDHFILE_BANKSIGKEY_LENGTH		=	200;
		const int RDHFILE_BANKCIPKEY_OFFSET		=	2158;
		const int RDHFILE_BANKCIPKEY_LENGTH		=	200;
		const int RDHFILE_LENGTH				=	2358;

		const int RDHFILE_STATUS_OFFSET			=	RDHFILE_CONTACT_OFFSET+0;
		const int RDHFILE_STATUS_LENGTH			=	1;
		const int RDHFILE_COUNTRYCODE_OFFSET	=	RDHFILE_CONTACT_OFFSET+1;
		const int RDHFILE_COUNTRYCODE_LENGTH	=	3;
		const int RDHFILE_BANKCODE_OFFSET		=	RDHFILE_CONTACT_OFFSET+4;
		const int RDHFILE_BANKCODE_LENGTH		=	30;
		const int RDHFILE_USERID_OFFSET			=	RDHFILE_CONTACT_OFFSET+34;
		const int RDHFILE_USERID_LENGTH			=	30;
		const int RDHFILE_CUSTOMERID_OFFSET		=	RDHFILE_CONTACT_OFFSET+64;
		const int RDHFILE_CUSTOMERID_LENGTH		=	30;
		const int RDHFILE_BANKUSERID_OFFSET		=	RDHFILE_CONTACT_OFFSET+94;
		const int RDHFILE_BANKUSERID_LENGTH		=	30;
		const int RDHFILE_COMMSERVICE_OFFSET	=	RDHFILE_CONTACT_OFFSET+124;
		const int RDHFILE_COMMSERVICE_LENGTH	=	2;
		const int RDHFILE_COMMADDRESS_OFFSET	=	RDHFILE_CONTACT_OFFSET+126;
		const int RDHFILE_COMMADDRESS_LENGTH	=	512;
		const int RDHFILE_COMMSUFFIX_OFFSET		=	RDHFILE_CONTACT_OFFSET+638;
		const int RDHFILE_COMMSUFFIX_LENGTH		=	512;

		const int RDHFILE_KEYSTATUS_OFFSET		=	0;
		const int RDHFILE_KEYSTATUS_LENGTH		=	1;
		const int RDHFILE_KEYTYPE_OFFSET		=	RDHFILE_KEYSTATUS_OFFSET+1;
		const int RDHFILE_KEYTYPE_LENGTH		=	1;
		const int RDHFILE_KEYNUMBER_OFFSET		=	RDHFILE_KEYSTATUS_OFFSET+2;
		const int RDHFILE_KEYNUMBER_LENGTH		=	3;
		const int RDHFILE_KEYVERSION_OFFSET		=	RDHFILE_KEYSTATUS_OFFSET+5;
		const int RDHFILE_KEYVERSION_LENGTH		=	3;
		const int RDHFILE_KEYMODULUS_OFFSET		=	RDHFILE_KEYSTATUS_OFFSET+8;
		const int RDHFILE_KEYMODULUS_LENGTH		=	96;
		const int RDHFILE_KEYEXPONENT_OFFSET	=	RDHFILE_KEYSTATUS_OFFSET+104;
		const int RDHFILE_KEYEXPONENT_LENGTH	=	96;
		const int RDHFILE_KEY_LENGTH			=	200;

		#endregion

		#region Fields

		private FinSecurityMediaState m_nState;
		private string m_sFileName;
		private byte[] m_vbFileContent;
		private string m_sCountryCode;
		private string m_sBankCode;
		private string m_sUserID;
		private string m_sCustomerID;
		private string m_sBankUserID;
		private string m_sCommAddress;

		private FinSecureKey m_aUserSignatureKey;
		private FinSecureKey m_aUserCipheringKey;
		private FinSecureKey m_aBankSignatureKey;
		private FinSecureKey m_aBankCipheringKey;

		private byte[] m_vbPassKey;

		#endregion

		#region Ascii Encoding

		private static Encoding g_aEncoding = Encoding.GetEncoding(1252);

		#endregion

		#region File I/O

		/// <summary>
		/// Reads the security file.
		/// </summary>
		/// <param name="sFilename">The s filename.</param>
		/// <returns></returns>
		private byte[] _ReadFile(string sFilename)
		{
			int	nNumBytesRead;
			byte[] vbFileContent = new byte[RDHFILE_LENGTH];
			using (FileStream aFileStream = File.OpenRead(sFilename))
			{
				nNumBytesRead = aFileStream.Read(vbFileContent, 0, RDHFILE_LENGTH);
				aFileStream.Close();
			}

			if (nNumBytesRead != RDHFILE_LENGTH)
				return null;

			string sCookie = g_aEncoding.GetString(vbFileContent, 0, RDHFILE_COOKIE_LENGTH);
			if (sCookie != RDHFILE_COOKIE)
				return null;

			return vbFileContent;
		}


		/// <summary>
		/// Writes the security file.
		/// </summary>
		/// <param name="sFileName">Name of the file.</param>
		/// <param name="vbFileContent">Content of the file.</param>
		private void _WriteFile(string sFileName, byte[] vbFileContent)
		{
			using (FileStream aFileStream = File.Create(sFileName))
			{
				aFileStream.Write(vbFileContent, 0, RDHFILE_LENGTH);
				aFileStream.Close();
			}
		}

		#endregion

		#region Key Derivation

		/// <summary>
		/// Obtains the pass key from the pass phrase.
		/// </summary>
		/// <param name="sPassphrase">The pass phrase.</param>
		/// <returns>pass key</returns>
		private byte[] _DeriveKey(string sPassphrase)
		{
			byte[] vbDigest;
			byte[] vbPassKey = new byte[16];

			CryRipeMD160 aDigest = new CryRipeMD160();
			byte[] vbPassPhrase = g_aEncoding.GetBytes(sPassphrase);
			aDigest.Initialize();
			aDigest.HashCore(vbPassPhrase);
			vbDigest = aDigest.HashFinal();

			for (int i = 0; i < 8; i++)
			{
				vbPassKey[i] = vbDigest[i+2];
				vbPassKey[i+8] = vbDigest[i+11];
			}

			CryTrippleDES.MakeOddParity(vbPassKey);
			return vbPassKey;
		}


		/// <summary>
		/// Encrypt-Decrypt the key exponent with the pass key.
		/// </summary>
		/// <param name="vbPassKey">The pass key.</param>
		/// <param name="vbData">The data.</param>
		/// <param name="fEncrypt"><c>true</c> to encrypt, <c>false</c> to decrypt.</param>
		private static void _EncryptDecrypt(byte[] vbPassKey, byte[] vbData, bool fEncrypt)
		{
			CryTrippleDES aCrypt = new CryTrippleDES(vbPassKey.Length);

			aCrypt.Initialize(vbPassKey, fEncrypt);
			for (int i = 0; i < RDHFILE_KEYEXPONENT_LENGTH; i += 8)
				aCrypt.CryptBlock(vbData, i, vbData, i);
		}

		#endregion

		#region Secure Key

		private FinSecureKey _ExtractKey(int nKeyOffset, byte[] vbPassKey)
		{
			byte[]	vbModulus = null;
			byte[]	vbExponent = null;
			int		nKeyNumber = 0;
			int		nKeyVersion = 0;

			// Extract key state
			byte bKeyStatus = m_vbFileContent[nKeyOffset+RDHFILE_KEYSTATUS_OFFSET];
			if (bKeyStatus == 0)
				return null;		// no key

			// Extract modulus
			vbModulus = new byte[RDHFILE_KEYMODULUS_LENGTH];
			Buffer.BlockCopy(m_vbFileContent, nKeyOffset+RDHFILE_KEYMODULUS_OFFSET, vbModulus, 0, RDHFILE_KEYMODULUS_LENGTH);

			// Extract exponent
			if (vbPassKey != null)
			{
				vbExponent = new byte[RDHFILE_KEYEXPONENT_LENGTH];
				Buffer.BlockCopy(m_vbFileContent, nKeyOffset+RDHFILE_KEYEXPONENT_OFFSET, vbExponent, 0, RDHFILE_KEYEXPONENT_LENGTH);
				_EncryptDecrypt(vbPassKey, vbExponent, false);
			}

			// Extract key number and version
			string sKeyNumber = _ExtractField(nKeyOffset+RDHFILE_KEYNUMBER_OFFSET, RDHFILE_KEYNUMBER_LENGTH);
			string sKeyVersion = _ExtractField(nKeyOffset+RDHFILE_KEYVERSION_OFFSET, RDHFILE_KEYVERSION_LENGTH);

			if (sKeyNumber == null || sKeyVersion == null)
				return null;

			try
			{
				nKeyNumber = int.Parse(sKeyNumber);
				nKeyVersion = int.Parse(sKeyVersion);
			}
			catch (FormatException)
			{
				return null;
			}
			
			// New Secure Key object
			FinSecureKey aKey = new FinSecureKey(vbModulus, vbExponent);
			aKey.KeyState = (bKeyStatus == 16) ? FinSecureKeyState.Active : FinSecureKeyState.Passive;
			aKey.KeyNumber = nKeyNumber;
			aKey.KeyVersion = nKeyVersion;
			aKey.CountryCode = m_sCountryCode;
			aKey.BankCode = m_sBankCode;
			return aKey;
		}


		private void _InsertKey(FinSecureKey aKey, int nKeyOffset, byte[] vbPassKey)
		{
			Array.Clear(m_vbFileContent, nKeyOffset, RDHFILE_KEY_LENGTH);

			if (aKey != null)
			{
				// Insert key state
				_SetKeyStatus(nKeyOffset, aKey.KeyState);

				// Insert key type
				m_vbFileContent[nKeyOffset+RDHFILE_KEYTYPE_OFFSET] = (byte)(aKey.KeyTypeLetter[0]);

				// Insert key number and version
				_InsertField(nKeyOffset+RDHFILE_KEYNUMBER_OFFSET, RDHFILE_KEYNUMBER_LENGTH, aKey.KeyNumber.ToString());
				_InsertField(nKeyOffset+RDHFILE_KEYVERSION_OFFSET, RDHFILE_KEYVERSION_LENGTH, aKey.KeyVersion.ToString());

				// Insert modulus
				aKey.GetPublicModulus(m_vbFileContent, nKeyOffset+RDHFILE_KEYMODULUS_OFFSET, RDHFILE_KEYMODULUS_LENGTH);

				// Insert exponent
				if (vbPassKey != null)
				{
					byte[] vbExponent = new byte[RDHFILE_KEYEXPONENT_LENGTH];
					aKey.GetPrivateExponent(vbExponent, 0, RDHFILE_KEYEXPONENT_LENGTH);
					_EncryptDecrypt(vbPassKey, vbExponent, true);
					Buffer.BlockCopy(vbExponent, 0, m_vbFileContent, nKeyOffset+RDHFILE_KEYEXPONENT_OFFSET, RDHFILE_KEYEXPONENT_LENGTH);
					_EncryptDecrypt(vbPassKey, vbExponent, false);
				}
			}
		}


		private void _SetKeyStatus(int nKeyOffset, FinSecureKeyState nKeyState)
		{
			switch (nKeyState)
			{
				case FinSecureKeyState.Null:	// Empty place in file
					Array.Clear(m_vbFileContent, nKeyOffset, RDHFILE_KEY_LENGTH);
					break;

				case FinSecureKeyState.New:		// New key
				case FinSecureKeyState.Passive:
					m_vbFileContent[nKeyOffset+RDHFILE_KEYSTATUS_OFFSET] = (byte)(7);
					break;

				case FinSecureKeyState.Active:	// Active key
					m_vbFileContent[nKeyOffset+RDHFILE_KEYSTATUS_OFFSET] = (byte)(16);
					break;
			}
		}


		private void _SetKeyStatus(FinSecureKey aKey, FinSecureKeyState nNewKeyState)
		{
			aKey.KeyState = nNewKeyState;

			switch (aKey.KeyType)
			{
				case FinSecureKeyType.UserAuthenticationKey:
				case FinSecureKeyType.UserSignatureKey:
					_SetKeyStatus(RDHFILE_USERSIGKEY_OFFSET, nNewKeyState);
					break;

				case FinSecureKeyType.UserCipheringKey:
					_SetKeyStatus(RDHFILE_USERCIPKEY_OFFSET, nNewKeyState);
					break;

				case FinSecureKeyType.BankAuthenticationKey:
					_SetKeyStatus(RDHFILE_BANKSIGKEY_OFFSET, nNewKeyState);
					break;

				case FinSecureKeyType.BankCipheringKey:
					_SetKeyStatus(RDHFILE_BANKCIPKEY_OFFSET, nNewKeyState);
					break;
			}
		}

		#endregion

		#region Specialized string I/O

		private string _ExtractField(int nOffset, int nLength)
		{
			string sValue = g_aEncoding.GetString(m_vbFileContent, nOffset, nLength);
			sValue = sValue.TrimEnd(' ', '\0');
			if (sValue.Length <= 0)
				return null;

			return sValue;
		}


		private void _InsertField(int nOffset, int nLength, string sValue)
		{
			Array.Clear(m_vbFileContent, nOffset, nLength);
			if (sValue != null)
			{
				g_aEncoding.GetBytes(sValue, 0, sValue.Length, m_vbFileContent, nOffset);
			}
		}

		#endregion

		#region IFinSecurityMedia implementation

		/// <summary>
		/// Gets the type of the security medium.
		/// </summary>
		/// <value>The type of the security medium.</value>
		public FinSecurityMediaType SecurityMediaType
		{
			get { return FinSecurityMediaType.KeyFile; }
		}


		/// <summary>
		/// Gets the security protocol code.
		/// </summary>
		/// <value>The security protocol code.</value>
		public string SecurityProcCode
		{
			get { return "RDH"; }
		}


		/// <summary>
		/// Gets the supported security protocol versions.
		/// </summary>
		/// <value>The security protocol versions.</value>
		public int[] SecurityProcVersions
		{
			get { return new int[] {1}; }
		}


		/// <summary>
		/// Gets the state of the security medium.
		/// </summary>
		/// <value>The state of the security medium.</value>
		public FinSecurityMediaState State
		{
			get { return m_nState; }
		}


		/// <summary>
		/// Gets the ID of the medium instance. This is usually the file name.
		/// </summary>
		public string SecurityMediaID
		{
			get { return m_sFileName; }
		}


		/// <summary>
		/// Gets the capacity of contact entries available in the medium.
		/// </summary>
		/// <value>The medium's contact entry capacity.</value>
		public int ContactCapacity
		{
			get { return 1; }
		}


		/// <summary>
		/// Gets the capabilities of the security medium.
		/// </summary>
		public FinSecurityMediaCaps Capabilities
		{
			get
			{
				return FinSecurityMediaCaps.CanCreate
					   | FinSecurityMediaCaps.CanStoreContact
					   | FinSecurityMediaCaps.CanStoreBankKeys
					   | FinSecurityMediaCaps.CanGenerateUserKeys
					   | FinSecurityMediaCaps.CanUpdateUserKeys
					   | FinSecurityMediaCaps.CanVerifyEncrypt;
			}
		}


		/// <summary>
		/// Gets the passphrase minimum length.
		/// </summary>
		/// <value>The minimum pass phrase length.</value>
		public int PassphraseMinLength
		{
			get { return 0; }
		}


		/// <summary>
		/// Gets the passphrase maximum length.
		/// </summary>
		/// <value>The maximum pass phrase length.</value>
		public int PassphraseMaxLength
		{
			get { return 256; }
		}


		/// <summary>
		/// Gets the allowed pass phrase functions.
		/// </summary>
		/// <value>The pass phrase flags.</value>
		public FinSecurityMediaPassphraseFlags PassphraseFlags
		{
			get { return FinSecurityMediaPassphraseFlags.CanChange; }
		}


		/// <summary>
		/// Gets the maximum length of a key in bytes.
		/// </summary>
		/// <value>The maximum length of the key.</value>
		public int MaxKeyLength
		{
			get { return 96; }
		}


		/// <summary>
		/// Detect available medium instances.
		/// </summary>
		/// <returns>
		/// Array of medium instance identifiers
		/// </returns>
		public string[] Detect()
		{
			// Not supported
			return null;
		}


		/// <summary>
		/// Creates new medium instance filed with contact and keys.
		/// </summary>
		/// <param name="sSecurityMediaID">Medium instance identifier.</param>
		/// <param name="sUserName">Name of the user.</param>
		/// <param name="sPassphrase">The pass phrase.</param>
		/// <exception cref="System.ArgumentNullException">'sSecurityMediaID' or 'sPassphrase' is <c>null</c>.</exception>
		/// <exception cref="System.ArgumentException">'sSecurityMediaID' is an empty string.</exception>
		/// <exception cref="System.InvalidOperationException">Security medium object already in use.</exception>
		public void Create(string sSecurityMediaID, string sUserName, string sPassphrase)
		{
			if (sSecurityMediaID == null || sPassphrase == null)
				throw new ArgumentNullException();
			if (sSecurityMediaID.Length == 0 || sSecurityMediaID.IndexOfAny(Path.GetInvalidPathChars()) >= 0)
				throw new ArgumentException();
			if (m_nState != FinSecurityMediaState.Null)
				throw new InvalidOperationException();

			// New file
			byte[] vbFileContent = new byte[RDHFILE_LENGTH];
			g_aEncoding.GetBytes(RDHFILE_COOKIE, 0, RDHFILE_COOKIE_LENGTH, vbFileContent, RDHFILE_COOKIE_OFFSET);
			_WriteFile(sSecurityMediaID, vbFileContent);

			// Derive key
			byte[] vbPassKey = _DeriveKey(sPassphrase);
			
			// Write in media object
			m_sFileName = sSecurityMediaID;
			m_vbFileContent = vbFileContent;
			m_vbPassKey = vbPassKey;
			m_nState = FinSecurityMediaState.Authenticated;
		}


		/// <summary>
		/// Starts communication with a medium instance.
		/// </summary>
		/// <param name="sSecurityMediaID">Medium instance identifier.</param>
		/// <returns>
		/// Authentication result for access to medium instance.
		/// </returns>
		/// <exception cref="System.ArgumentNullException">'sSecurityMediaID' is <c>null</c>.</exception>
		public FinAuthenticateResult Select(string sSecurityMediaID)
		{
			if (sSecurityMediaID == null)
				throw new ArgumentNullException();

			Release();

			if (sSecurityMediaID.Length == 0 || sSecurityMediaID.IndexOfAny(Path.GetInvalidPathChars()) >= 0)
				return FinAuthenticateResult.BadSecurityMediaID;

			if (!File.Exists(sSecurityMediaID))
				return FinAuthenticateResult.NoSecurityMedia;

			m_vbFileContent = _ReadFile(sSecurityMediaID);
			if (m_vbFileContent == null)
				return FinAuthenticateResult.WrongSecurityMedia;

			// Extract contact
			m_sCountryCode = _ExtractField(RDHFILE_COUNTRYCODE_OFFSET, RDHFILE_COUNTRYCODE_LENGTH);
			m_sBankCode = _ExtractField(RDHFILE_BANKCODE_OFFSET, RDHFILE_BANKCODE_LENGTH);
			m_sUserID = _ExtractField(RDHFILE_USERID_OFFSET, RDHFILE_USERID_LENGTH);
			m_sCustomerID = _ExtractField(RDHFILE_CUSTOMERID_OFFSET, RDHFILE_CUSTOMERID_LENGTH);
			m_sBankUserID = _ExtractField(RDHFILE_BANKUSERID_OFFSET, RDHFILE_BANKUSERID_LENGTH);
			m_sCommAddress = _ExtractField(RDHFILE_COMMADDRESS_OFFSET, RDHFILE_COMMADDRESS_LENGTH);

			m_sFileName = sSecurityMediaID;
			m_nState = FinSecurityMediaState.Selected;
			return FinAuthenticateResult.Success;
		}


		/// <summary>
		/// Authenticates access to a medium with a pass phrase.
		/// </summary>
		/// <param name="sUserName">Name of the user.</param>
		/// <param name="sPassphrase">The pass phrase.</param>
		/// <returns>
		/// Authentication result
		/// </returns>
		/// <exception cref="System.NotSupportedException">'sPassphrase' is <c>null</c>.</exception>
		/// <exception cref="System.InvalidOperationException">No security medium object is selected or authenticated.</exception>
		public FinAuthenticateResult Authenticate(string sUserName, string sPassphrase)
		{
			if (sPassphrase == null)
				throw new NotSupportedException();

			if (m_nState != FinSecurityMediaState.Selected && m_nState != FinSecurityMediaState.Authenticated)
				throw new InvalidOperationException();

			// Derive key
			byte[] vbPassKey = _DeriveKey(sPassphrase);

			// Extract keys
			FinSecureKey aUserSignatureKey = _ExtractKey(RDHFILE_USERSIGKEY_OFFSET, vbPassKey);
			FinSecureKey aUserCipheringKey = _ExtractKey(RDHFILE_USERCIPKEY_OFFSET, vbPassKey);
			FinSecureKey aBankSignatureKey = _ExtractKey(RDHFILE_BANKSIGKEY_OFFSET, null);
			FinSecureKey aBankCipheringKey = _ExtractKey(RDHFILE_BANKCIPKEY_OFFSET, null);
			
			if (aUserSignatureKey != null)
			{
				aUserSignatureKey.KeyType = FinSecureKeyType.UserAuthenticationKey;
				aUserSignatureKey.KeyID = 2;
				aUserSignatureKey.UserID = m_sUserID;
			}

			if (aUserCipheringKey != null)
			{
				aUserCipheringKey.KeyType = FinSecureKeyType.UserCipheringKey;
				aUserCipheringKey.KeyID = 1;
				aUserCipheringKey.UserID = m_sUserID;
			}

			if (aBankSignatureKey != null)
			{
				aBankSignatureKey.KeyType = FinSecureKeyType.BankAuthenticationKey;
				aBankSignatureKey.KeyID = 7;
				aBankSignatureKey.UserID = m_sBankUserID;
			}

			if (aBankCipheringKey != null)
			{
				aBankCipheringKey.KeyType = FinSecureKeyType.BankCipheringKey;
				aBankCipheringKey.KeyID = 6;
				aBankCipheringKey.UserID = m_sBankUserID;
			}

			// Test ciphering key
			if (aUserCipheringKey != null)
			{
				byte[] vbPlain = { 0x12, 0x34, 0x56, 0x78, 0x90 };
				byte[] vbCrypt = aUserCipheringKey.Encrypt(FinOperationMode.ZeroPad, vbPlain);
				byte[] vbRevealed = aUserCipheringKey.Decrypt(FinOperationMode.ZeroPad, vbCrypt);
				if (vbPlain.Length != vbRevealed.Length)
					return FinAuthenticateResult.WrongPassphrase;
				else
				{
					for (int i = 0; i < vbPlain.Length; i++)
					{
						if (vbPlain[i] != vbRevealed[i])
							return FinAuthenticateResult.WrongPassphrase;
					}
				}
			}

			m_aUserSignatureKey = aUserSignatureKey;
			m_aUserCipheringKey = aUserCipheringKey;
			m_aBankSignatureKey = aBankSignatureKey;
			m_aBankCipheringKey = aBankCipheringKey;
			m_vbPassKey = vbPassKey;
			m_nState = FinSecurityMediaState.Authenticated;
			return FinAuthenticateResult.Success;
		}


		/// <summary>
		/// Authenticates administrative access to a medium with a secret administrator password.
		/// </summary>
		/// <param name="sUserName">Name of the user.</param>
		/// <param name="sAdminPassphrase">The secret administrator password.</param>
		/// <returns>
		/// Authentication result
		/// </returns>
		/// <exception cref="System.NotSupportedException">Administration is not supported.</exception>
		public FinAuthenticateResult AuthenticateAdmin(string sUserName, string sAdminPassphrase)
		{
			// RDH medium does not support administration
			throw new NotSupportedException();
		}


		/// <summary>
		/// Determines whether this medium supports secure authentication.
		/// </summary>
		/// <returns>
		///   <c>true</c> if this instance can authenticate secure; otherwise, <c>false</c>.
		/// </returns>
		public bool CanAuthenticateSecure()
		{
			return false;
		}


		/// <summary>
		/// Authenticates access to a medium with a secure entry method.
		/// </summary>
		/// <returns>
		/// Authentication result
		/// </returns>
		public FinAuthenticateResult AuthenticateSecure()
		{
			return FinAuthenticateResult.AuthenticateSecureNotSupported;
		}


		/// <summary>
		/// Initializes a new pass phrase.
		/// </summary>
		/// <param name="sUserName">Name of the user.</param>
		/// <param name="sPassphrase">The new pass phrase.</param>
		/// <returns>
		/// Authentication result.
		/// </returns>
		/// <exception cref="System.NotSupportedException">Initializing a pass phrase is not supported.</exception>
		public FinAuthenticateResult InitPassphrase(string sUserName, string sPassphrase)
		{
			throw new NotSupportedException();
		}


		/// <summary>
		/// Changes a pass phrase.
		/// </summary>
		/// <param name="sUserName">Name of the user.</param>
		/// <param name="sOldPassphrase">The old pass phrase.</param>
		/// <param name="sNewPassphrase">The new pass phrase.</param>
		/// <returns>
		/// Authentication result.
		/// </returns>
		/// <exception cref="System.ArgumentNullException">A parameter is <c>null</c>.</exception>
		/// <exception cref="System.InvalidOperationException">No security medium selected.</exception>
		public FinAuthenticateResult ChangePassphrase(string sUserName, string sOldPassphrase, string sNewPassphrase)
		{
			// Check arguments
			if (sOldPassphrase == null || sNewPassphrase == null)
				throw new ArgumentNullException();

			// Check state
			if (m_nState != FinSecurityMediaState.Selected)
				throw new InvalidOperationException();

			// Check old pass phrase
			FinAuthenticateResult eResult = Authenticate(sUserName, sOldPassphrase);
			if (eResult == FinAuthenticateResult.Success)
			{
				// Change pass key
				m_vbPassKey = _DeriveKey(sNewPassphrase);

				// Re-encipher keys
				_InsertKey(m_aUserCipheringKey, RDHFILE_USERCIPKEY_OFFSET, m_vbPassKey);
				_InsertKey(m_aUserSignatureKey, RDHFILE_USERSIGKEY_OFFSET, m_vbPassKey);

				// Write back
				_WriteFile(m_sFileName, m_vbFileContent);
			}

			return eResult;
		}


		/// <summary>
		/// Determines whether the pass phrase of this medium can be changed via secure entry.
		/// </summary>
		/// <returns>
		///   <c>true</c> if the pass phrase can be changed via secure entry; otherwise, <c>false</c>.
		/// </returns>
		public bool CanChangePassphraseSecure()
		{
			return false;
		}


		/// <summary>
		/// Changes the pass phrase via secure entry.
		/// </summary>
		/// <returns>
		/// Authentication result.
		/// </returns>
		public FinAuthenticateResult ChangePassphraseSecure()
		{
			return FinAuthenticateResult.AuthenticateSecureNotSupported;
		}


		/// <summary>
		/// Cancels the authentication of an authenticated instance keeping it selected.
		/// </summary>
		/// <exception cref="System.InvalidOperationException">No security medium authenticated.</exception>
		public void Cancel()
		{
			if (m_nState != FinSecurityMediaState.Selected
				&& m_nState != FinSecurityMediaState.Authenticated)
				throw new InvalidOperationException();
			
			// Clear all key references and caches
			m_vbPassKey = null;
			m_aUserSignatureKey = null;
			m_aUserCipheringKey = null;
			m_aBankSignatureKey = null;
			m_aBankCipheringKey = null;
			m_nState = FinSecurityMediaState.Selected;
		}


		/// <summary>
		/// Releases the selected or authenticated medium instance
		/// </summary>
		public void Release()
		{
			// Release resources
			m_vbPassKey = null;
			m_sFileName = null;
			m_vbFileContent = null;
			m_sCountryCode = null;
			m_sBankCode = null;
			m_sUserID = null;
			m_sCustomerID = null;
			m_sBankUserID = null;
			m_sCommAddress = null;
			m_aUserSignatureKey = null;
			m_aUserCipheringKey = null;
			m_aBankSignatureKey = null;
			m_aBankCipheringKey = null;
			m_nState = FinSecurityMediaState.Null;
		}


		/// <summary>
		/// Creates a contact object.
		/// </summary>
		/// <returns>
		/// Contact object
		/// </returns>
		public FinContact CreateContact()
		{
			return new FinContact(this);
		}


		/// <summary>
		/// Obtains a single contact for communication with the bank.
		/// </summary>
		/// <param name="nContactIndex">Index of the contact. Zero always refers to the single file content</param>
		/// <returns>
		/// Contact object
		/// </returns>
		/// <exception cref="System.ArgumentOutOfRangeException">'nContactIndex' is greater than zero. RDH keys cannot be shared among multiple contacts.</exception>
		/// <exception cref="System.InvalidOperationException">No security medium selected.</exception>
		public FinContact ObtainContact(int nContactIndex)
		{
			if (nContactIndex != 0)
				throw new ArgumentOutOfRangeException();

			if (m_nState == FinSecurityMediaState.Null)
				throw new InvalidOperationException();

			FinContact aContact = CreateContact();
			aContact.CountryCode = m_sCountryCode;
			aContact.BankCode = m_sBankCode;
			aContact.UserID = m_sUserID;
			aContact.DefaultCustID = m_sCustomerID;
			aContact.SetCommService(FinCommService.TcpIp, m_sCommAddress, null);

			return aContact;
		}


		/// <summary>
		/// Stores a single contact for communication with a bank.
		/// </summary>
		/// <param name="nContactIndex">Index of the contact. Zero always refers to the single file content</param>
		/// <param name="aContact">Contact object with all bank contact information.</param>
		/// <exception cref="System.ArgumentOutOfRangeException">'nContactIndex' is greater than zero. RDH keys cannot be shared among multiple contacts.</exception>
		/// <exception cref="System.ArgumentNullException">'aContact' is <c>null</c>.</exception>
		/// <exception cref="System.InvalidOperationException">The security medium is not authenticated or is in secure authentication mode.</exception>
		public void StoreContact(int nContactIndex, FinContact aContact)
		{
			if (nContactIndex != 0)
				throw new ArgumentOutOfRangeException();
			if (aContact == null)
				throw new ArgumentNullException();
			if (m_nState != FinSecurityMediaState.Authenticated)
				throw new InvalidOperationException();

			m_sCountryCode = aContact.CountryCode;
			m_sBankCode = aContact.BankCode;
			m_sUserID = aContact.UserID;
			m_sCustomerID = aContact.DefaultCustID;
			m_sCommAddress = aContact.CommAddress;

			_InsertField(RDHFILE_COUNTRYCODE_OFFSET, RDHFILE_COUNTRYCODE_LENGTH, m_sCountryCode);
			_InsertField(RDHFILE_BANKCODE_OFFSET, RDHFILE_BANKCODE_LENGTH, m_sBankCode);
			_InsertField(RDHFILE_USERID_OFFSET, RDHFILE_USERID_LENGTH, m_sUserID);
			_InsertField(RDHFILE_CUSTOMERID_OFFSET, RDHFILE_CUSTOMERID_LENGTH, m_sCustomerID);
			_InsertField(RDHFILE_COMMSERVICE_OFFSET, RDHFILE_COMMSERVICE_LENGTH, "2");
			_InsertField(RDHFILE_COMMADDRESS_OFFSET, RDHFILE_COMMADDRESS_LENGTH, m_sCommAddress);
			_InsertField(RDHFILE_COMMSUFFIX_OFFSET, RDHFILE_COMMSUFFIX_LENGTH, null);

			m_vbFileContent[RDHFILE_STATUS_OFFSET] = (byte)(2);
			_WriteFile(m_sFileName, m_vbFileContent);
		}


		/// <summary>
		/// Erases a single contact for communication with a bank.
		/// </summary>
		/// <param name="nContactIndex">Index of the contact. Zero always refers to the single file content</param>
		/// <exception cref="System.ArgumentOutOfRangeException">Invalid contact entry index.</exception>
		/// <exception cref="System.InvalidOperationException">The security medium is not authenticated or is in secure authentication mode.</exception>
		public void EraseContact(int nContactIndex)
		{
			if (nContactIndex != 0)
				throw new ArgumentOutOfRangeException();
			if (m_nState != FinSecurityMediaState.Authenticated)
				throw new InvalidOperationException();

			m_sCountryCode = null;
			m_sBankCode = null;
			m_sUserID = null;
			m_sCustomerID = null;
			m_sCommAddress = null;

			// Clear contact section
			Array.Clear(m_vbFileContent, RDHFILE_CONTACT_OFFSET, RDHFILE_CONTACT_LENGTH);
			_WriteFile(m_sFileName, m_vbFileContent);
		}

		
		/// <summary>
		/// Obtains a pre-generated secure key.
		/// </summary>
		/// <param name="aContact">Contact entry. Used if the key in the security medium is shared
		/// among multiple contacts. Can be <c>null</c> for keys bound to a single contact entry.</param>
		/// <param name="nKeyType">Type of the key.</param>
		/// <param name="nKeyNumber">Key number.</param>
		/// <param name="nKeyVersion">Key version.</param>
		/// <returns>
		/// Secure key object
		/// </returns>
		/// <exception cref="System.InvalidOperationException">The security medium is not authenticated or is in secure authentication mode.</exception>
		public FinSecureKey ObtainKey(FinContact aContact, FinSecureKeyType nKeyType,
						int nKeyNumber, int nKeyVersion)
		{
			if (m_nState != FinSecurityMediaState.Authenticated)
				throw new InvalidOperationException();

			switch (nKeyType)
			{
				case FinSecureKeyType.UserAuthenticationKey:
				case FinSecureKeyType.UserSignatureKey:
					return m_aUserSignatureKey;

				case FinSecureKeyType.UserCipheringKey:
					return m_aUserCipheringKey;

				case FinSecureKeyType.BankAuthenticationKey:
					return m_aBankSignatureKey;

				case FinSecureKeyType.BankCipheringKey:
					return m_aBankCipheringKey;

				default:
					throw new ArgumentOutOfRangeException();
			}
		}


		/// <summary>
		/// Stores a secure key. The key must have been received from a financial institution.
		/// </summary>
		/// <param name="aContact">Contact entry. Used if the key in the security medium is shared
		/// among multiple contacts. Can be <c>null</c> for keys bound to a single contact entry.</param>
		/// <param name="aKey">Secure key object.</param>
		/// <exception cref="System.ArgumentException">'aKey' has an invalid key type.</exception>
		/// <exception cref="System.ArgumentNullException">'aContact' or 'aKey' is <c>null</c>.</exception>
		/// <exception cref="System.InvalidOperationException">The security medium is not authenticated or is in secure authentication mode.</exception>
		public void StoreKey(FinContact aContact, FinSecureKey aKey)
		{
			if (aContact == null || aKey == null)
				throw new ArgumentNullException();
			if (aKey.KeyType != FinSecureKeyType.BankAuthenticationKey
				&& aKey.KeyType != FinSecureKeyType.BankCipheringKey)
				throw new ArgumentException();
			if (m_nState != FinSecurityMediaState.Authenticated)
				throw new InvalidOperationException();

			m_sBankUserID = aKey.UserID;
			_InsertField(RDHFILE_BANKUSERID_OFFSET, RDHFILE_BANKUSERID_LENGTH, m_sBankUserID);

			switch (aKey.KeyType)
			{
				case FinSecureKeyType.BankCipheringKey:
					m_aBankCipheringKey = aKey;
					_InsertKey(aKey, RDHFILE_BANKCIPKEY_OFFSET, null);
					break;

				case FinSecureKeyType.BankAuthenticationKey:
					m_aBankSignatureKey = aKey;
					_InsertKey(aKey, RDHFILE_BANKSIGKEY_OFFSET, null);
					break;
			}

			_WriteFile(m_sFileName, m_vbFileContent);
		}


		/// <summary>
		/// Generates a new secure key.
		/// </summary>
		/// <param name="aContact">Targeted contact entry. Mandatory since a key is generated for a single contact.</param>
		/// <param name="nKeyType">Type of the key.</param>
		/// <param name="nKeyLength">Maximum length of the key.</param>
		/// <param name="nKeyNumber">Initial key number.</param>
		/// <param name="nKeyVersion">Initial key version.</param>
		/// <returns>
		/// Secure key object
		/// </returns>
		/// <exception cref="System.ArgumentException">'nKeyType' is not a user key type.</exception>
		/// <exception cref="System.ArgumentOutOfRangeException">'nKeyLength', 'nKeyNumber' or 'nKeyVersion' is out of range.</exception>
		/// <exception cref="System.ArgumentNullException">'aContact' is <c>null</c>.</exception>
		/// <exception cref="System.InvalidOperationException">The security medium is not authenticated or is in secure authentication mode.</exception>
		public FinSecureKey GenerateKey(FinContact aContact, FinSecureKeyType nKeyType,
												int nKeyLength, int nKeyNumber, int nKeyVersion)
		{
			if (aContact == null)
				throw new ArgumentNullException();
			if (nKeyLength != 96 || nKeyNumber < 0 || nKeyNumber > 998 || nKeyVersion < 0 || nKeyVersion > 998)
				throw new ArgumentOutOfRangeException();
			if (nKeyType != FinSecureKeyType.UserCipheringKey && nKeyType != FinSecureKeyType.UserAuthenticationKey)
				throw new ArgumentException();
			if (m_nState != FinSecurityMediaState.Authenticated)
				throw new InvalidOperationException();

			// Create new key in New state
			FinSecureKey aKey = FinSecureKey.Generate(nKeyLength);
			aKey.KeyType = nKeyType;
			aKey.KeyState = FinSecureKeyState.New;
			aKey.KeyID = (int)nKeyType;
			aKey.KeyVersion = nKeyVersion;
			aKey.KeyNumber = nKeyNumber;
			aKey.CountryCode = aContact.CountryCode;
			aKey.BankCode = aContact.BankCode;
			aKey.UserID = aContact.UserID;

			switch (nKeyType)
			{
				case FinSecureKeyType.UserCipheringKey:
					m_aUserCipheringKey = aKey;
					_InsertKey(aKey, RDHFILE_USERCIPKEY_OFFSET, m_vbPassKey);
					break;

				case FinSecureKeyType.UserAuthenticationKey:
					m_aUserSignatureKey = aKey;
					_InsertKey(aKey, RDHFILE_USERSIGKEY_OFFSET, m_vbPassKey);
					break;
			}

			_WriteFile(m_sFileName, m_vbFileContent);
			return aKey;
		}


		/// <summary>
		/// Erases a secure key.
		/// </summary>
		/// <param name="aContact">Contact entry. Used if the key in the security medium is shared
		/// among multiple contacts. Can be <c>null</c> for keys bound to a single contact entry.</param>
		/// <param name="aKey">Secure key object.</param>
		/// <exception cref="System.ArgumentNullException">'aKey' is <c>null</c>.</exception>
		/// <exception cref="System.InvalidOperationException">The security medium is not authenticated or is in secure authentication mode.</exception>
		public void EraseKey(FinContact aContact, FinSecureKey aKey)
		{
			if (aKey == null)
				throw new ArgumentNullException();
			if (m_nState != FinSecurityMediaState.Authenticated)
				throw new InvalidOperationException();

			switch (aKey.KeyType)
			{
				case FinSecureKeyType.UserAuthenticationKey:
				case FinSecureKeyType.UserSignatureKey:
					m_aUserSignatureKey = null;
					_SetKeyStatus(RDHFILE_USERSIGKEY_OFFSET, FinSecureKeyState.Null);
					break;

				case FinSecureKeyType.UserCipheringKey:
					m_aUserCipheringKey = null;
					_SetKeyStatus(RDHFILE_USERCIPKEY_OFFSET, FinSecureKeyState.Null);
					break;

				case FinSecureKeyType.BankAuthenticationKey:
					m_aBankSignatureKey = null;
					_SetKeyStatus(RDHFILE_BANKSIGKEY_OFFSET, FinSecureKeyState.Null);
					break;

				case FinSecureKeyType.BankCipheringKey:
					m_aBankCipheringKey = null;
					_SetKeyStatus(RDHFILE_BANKCIPKEY_OFFSET, FinSecureKeyState.Null);
					break;

				default:
					throw new ArgumentException();
			}

			_WriteFile(m_sFileName, m_vbFileContent);
		}


		/// <summary>
		/// Elevates the state of a secure key.
		/// </summary>
		/// <param name="aContact">Contact entry. Used if the key in the security medium is shared
		/// among multiple contacts. Can be <c>null</c> for keys bound to a single contact entry.</param>
		/// <param name="aKey">Secure key object.</param>
		/// <param name="nNewKeyState">New state of the key.</param>
		/// <exception cref="System.ArgumentException">'nNewKeyState' is invalid.</exception>
		/// <exception cref="System.ArgumentNullException">'aKey' is <c>null</c>.</exception>
		/// <exception cref="System.InvalidOperationException">The security medium is not authenticated or is in secure authentication mode.
		/// Key cannot be demoted to lower state.</exception>
		public void ElevateKey(FinContact aContact, FinSecureKey aKey, FinSecureKeyState nNewKeyState)
		{
			if (aKey == null)
				throw new ArgumentNullException();
			if (aKey.KeyState == FinSecureKeyState.Null || nNewKeyState < FinSecureKeyState.Passive)
				throw new ArgumentException();
			if (nNewKeyState < aKey.KeyState || m_nState != FinSecurityMediaState.Authenticated)
				throw new InvalidOperationException();

			if (aKey.KeyState == nNewKeyState)
				return;

			_SetKeyStatus(aKey, nNewKeyState);
			_WriteFile(m_sFileName, m_vbFileContent);
		}


		/// <summary>
		/// Resets the state of a secure key to its initial state.
		/// </summary>
		/// <param name="aContact">Contact entry. Used if the key in the security medium is shared
		/// among multiple contacts. Can be <c>null</c> for keys bound to a single contact entry.</param>
		/// <param name="aKey">Secure key object.</param>
		/// <exception cref="System.ArgumentNullException">'aKey' is <c>null</c>.</exception>
		/// <exception cref="System.ArgumentException">The state of 'aKey' is <see cref="FinSecureKeyState.Null"/>.</exception>
		/// <exception cref="System.InvalidOperationException">The security medium is not authenticated or is in secure authentication mode.</exception>
		public void ResetKey(FinContact aContact, FinSecureKey aKey)
		{
			if (aKey == null)
				throw new ArgumentNullException();
			if (aKey.KeyState == FinSecureKeyState.Null)
				throw new ArgumentException();
			if (m_nState != FinSecurityMediaState.Authenticated)
				throw new InvalidOperationException();

			FinSecureKeyState nNewKeyState;
			if (aKey.KeyType == FinSecureKeyType.BankAuthenticationKey || aKey.KeyType == FinSecureKeyType.BankCipheringKey)
				nNewKeyState = FinSecureKeyState.Passive;
			else
				nNewKeyState = FinSecureKeyState.New;

			if (aKey.KeyState == nNewKeyState)
				return;

			_SetKeyStatus(aKey, nNewKeyState);
			_WriteFile(m_sFileName, m_vbFileContent);
		}

		
		/// <summary>
		/// Signs a hash value with a signature key as prescribed by the service profile
		/// of a contact.
		/// </summary>
		/// <param name="aContact">Contact entry. Used if the key in the security medium is shared
		/// among multiple contacts. Can be <c>null</c> for keys bound to a single contact entry.</param>
		/// <param name="aKey">Secure key object.</param>
		/// <param name="nOpMode">The FinTS service profile.</param>
		/// <param name="nHash">The hash algorithm.</param>
		/// <param name="vbHash">Hash value.</param>
		/// <returns>
		/// Signature
		/// </returns>
		/// <exception cref="System.NotSupportedException">Signing not supported with key.</exception>
		/// <exception cref="System.NotSupportedException">Invalid service profile for signing.</exception>
		public byte[] SignHash(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode,
										FinHash nHash, byte[] vbHash)
		{
			return aKey.SignHash(nOpMode, nHash, vbHash);
		}


		/// <summary>
		/// Verifies the authenticity of a hash value with a signature key as prescribed
		/// by the service profile of a contact.
		/// </summary>
		/// <param name="aContact">Contact entry. Used if the key in the security medium is shared
		/// among multiple contacts. Can be <c>null</c> for keys bound to a single contact entry.</param>
		/// <param name="aKey">Secure key object.</param>
		/// <param name="nOpMode">The FinTS service profile.</param>
		/// <param name="nHash">The hash algorithm.</param>
		/// <param name="vbHash">Hash value.</param>
		/// <param name="vbSignature">Signature of the hash value.</param>
		/// <returns>
		/// <c>true</c> if signature could be verified, <c>false</c> if not.
		/// </returns>
		/// <exception cref="System.NotSupportedException">Verification not supported with key.</exception>
		/// <exception cref="System.NotSupportedException">Invalid service profile for verification.</exception>
		public bool Verify(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode,
										FinHash nHash, byte[] vbHash, byte[] vbSignature)
		{
			return aKey.Verify(nOpMode, nHash, vbHash, vbSignature);
		}


		/// <summary>
		/// Encrypts a plain text data block with a ciphering key as prescribed
		/// by the service profile of a contact.
		/// </summary>
		/// <param name="aContact">Contact entry. Used if the key in the security medium is shared
		/// among multiple contacts. Can be <c>null</c> for keys bound to a single contact entry.</param>
		/// <param name="aKey">Secure key object.</param>
		/// <param name="nOpMode">The operating mode.</param>
		/// <param name="vbData">Plain text data block.</param>
		/// <returns>
		/// Cipher text.
		/// </returns>
		/// <exception cref="System.NotSupportedException">Encrypting not supported with key.</exception>
		/// <exception cref="System.NotSupportedException">Invalid operating mode for encrypting.</exception>
		public byte[] Encrypt(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, byte[] vbData)
		{
			return aKey.Encrypt(nOpMode, vbData);
		}


		/// <summary>
		/// Decrypts a cipher text data block with a ciphering key as prescribed
		/// by the service profile of a contact.
		/// </summary>
		/// <param name="aContact">Contact entry. Used if the key in the security medium is shared
		/// among multiple contacts. Can be <c>null</c> for keys bound to a single contact entry.</param>
		/// <param name="aKey">Secure key object.</param>
		/// <param name="nOpMode">The operating mode.</param>
		/// <param name="vbCrypt">Cipher text data block.</param>
		/// <returns>
		/// Plain text.
		/// </returns>
		/// <exception cref="System.NotSupportedException">Decrypting not supported with key.</exception>
		/// <exception cref="System.NotSupportedException">Invalid operating mode for decrypting.</exception>
		public byte[] Decrypt(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, byte[] vbCrypt)
		{
			return aKey.Decrypt(nOpMode, vbCrypt);
		}

		#endregion

		public int GetSecurityProcVersionSet(FinContact aContact)
		{
			return 1;
		}
	}
}
