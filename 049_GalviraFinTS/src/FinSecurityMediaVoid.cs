using System;

namespace Galvira.FinTS
{
  /// <summary>
  /// Represents a Void (totally insecure) security medium.
  /// </summary>
  /// <remarks>
  /// The FinSecurityMediaVoid provides insecure, non-portable storage of FinTS data
  /// in volatile memory. This security medium <b>should not be used for
  /// production purposes</b> but only for client testing.
  /// </remarks>
  /// <seealso cref="FinSecurityMediaType"/>
  /// <seealso cref="IFinSecurityMedia"/>
  /// <seealso cref="FinContact"/>
  /// <seealso cref="FinSecureKey"/>
  public class FinSecurityMediaVoid : IFinSecurityMedia
  {
    // Constructors
    /// <summary>
    /// Initializes a new instance of the <see cref="FinSecurityMediaVoid"/> class.
    /// </summary>
    /// <param name="aContact">The contact created by this plug-in.</param>
    /// <exception cref="ArgumentNullException"><paramref name="aContact"/> is <see langword="null"/>.</exception>
    public FinSecurityMediaVoid(FinContact aContact)
    {
      if (aContact == null)
        throw new ArgumentNullException();

      m_aContact = aContact;

      // set initial state
      m_nState = FinSecurityMediaState.Null;
      m_sSecurityMediaID = null;
      m_vbPassKey = null;
      m_aUserCipheringKey = null;
      m_aUserAuthenticationKey = null;
    }


    // Properties
    /// <summary>
    /// Gets the type of the security medium.
    /// </summary>
    /// <value>The type of the security medium.</value>
    public FinSecurityMediaType SecurityMediaType
    {
      get
      {
        return(FinSecurityMediaType.Void);
      }
    }

    /// <summary>
    /// Gets the security procedure code.
    /// </summary>
    /// <value>The security procedure code for the HBCI "RDH" process.</value>
    public string SecurityProcCode
    {
      get
      {
        return("RDH");
      }
    }

    /// <summary>
    /// Gets the security procedure versions.
    /// </summary>
    /// <value>The security procedure versions this plug-in is able to handle.</value>
    public int[] SecurityProcVersions
    {
      get
      {
        return (new int[] { 1, 2, 10 });
      }
    }

    /// <summary>
    /// Gets the state of the security medium.
    /// </summary>
    /// <value>The state of the security medium.</value>
    public FinSecurityMediaState State
    {
      get
      {
        return (m_nState);
      }
    }

    /// <summary>
    /// Gets the security medium identifier.
    /// </summary>
    /// <value>The security medium identifier.</value>
    /// <remarks>The '<see cref="Create"/>' and '<see cref="Select"/>' method's 
    /// <paramref name="sSecurityMediaID"/> parameters provides the
    /// security medium identifier that this property returns.</remarks>
    public string SecurityMediaID
    {
      get
      {
        return (m_sSecurityMediaID);
      }
    }

    /// <summary>
    /// Gets the contact capacity of the security medium.
    /// </summary>
    /// <value>The contact capacity of the security medium (e.g. 1 or -1).</value>
    public int ContactCapacity
    {
      get
      {
        return (1);
      }
    }

    /// <summary>
    /// Gets the capabilites of the security medium.
    /// </summary>
    /// <value>The capabilites of the security medium as defined by FinSecurityMediaCaps.</value>
    public FinSecurityMediaCaps Capabilities
    {
      get
      {
        return (FinSecurityMediaCaps.CanCreate | 
          FinSecurityMediaCaps.CanGenerateUserKeys | 
          FinSecurityMediaCaps.CanUpdateUserKeys);
      }
    }

    /// <summary>
    /// Gets the minimum length of the passphrase.
    /// </summary>
    /// <value>The minimum length of the passphrase in bytes (not characters).</value>
    public int PassphraseMinLength
    {
      get
      {
        return (PASSPHRASEMINLENGTH);
      }
    }

    /// <summary>
    /// Gets the maximum length of the passphrase.
    /// </summary>
    /// <value>The maximum length of the passphrase in bytes (not characters).</value>
    public int PassphraseMaxLength
    {
      get
      {
        return (PASSPHRASEMAXLENGTH);
      }
    }

    /// <summary>
    /// Gets the passphrase flags.
    /// </summary>
    /// <value>The passphrase flags.</value>
    public FinSecurityMediaPassphraseFlags PassphraseFlags
    {
      get
      {
        return (FinSecurityMediaPassphraseFlags.CanChange);
      }
    }

    /// <summary>
    /// Gets the maximum key length.
    /// </summary>
    /// <value>The maximum key length in bytes.</value>
    public int MaxKeyLength
    {
      get
      {
        return (512);
      }
    }


    // Methods
    /// <summary>
    /// Detects this security medium and returns a detection string.
    /// </summary>
    public string[] Detect()
    {
      return (new string[] { "FinSecurityMediaVoid" } );
    }

    /// <summary>
    /// Creates a new security medium with the specified identifier and passphrase.
    /// </summary>
    /// <exception cref="ArgumentNullException">sPassphrase is null.</exception>
    /// <exception cref="InvalidOperationException">The security medium is not 'Null'.</exception>
    /// <exception cref="ArgumentException">The passphrase does not conform to the specified minium and/or maximum length.</exception>
    public void Create(string sSecurityMediaID, string sUserName, string sPassphrase)
    {
      if (sPassphrase == null)
        throw new ArgumentNullException();

      if (sPassphrase.Length < PassphraseMinLength ||
          sPassphrase.Length > PassphraseMaxLength)
        throw new ArgumentException();

      if (m_nState != FinSecurityMediaState.Null)
        throw new InvalidOperationException();

      // create security medium
      m_sSecurityMediaID = sSecurityMediaID;

      // store passphrase basis
      m_aContact[PASSPHRASEVERIFYHASHNAME] = _ComputePassphraseVerifyHash(sPassphrase);
      m_vbPassKey = _DerivePassKey(sPassphrase);

      // erase keys
      _EraseKey(FinSecureKeyType.UserCipheringKey);
      _EraseKey(FinSecureKeyType.UserAuthenticationKey);

      // set state
      m_nState = FinSecurityMediaState.Authenticated;
    }

    /// <summary>
    /// Selects the security medium with the specified identifier.
    /// </summary>
    public FinAuthenticateResult Select(string sSecurityMediaID)
    {
      m_sSecurityMediaID = sSecurityMediaID;

      // set state
      m_nState = FinSecurityMediaState.Selected;

      return (FinAuthenticateResult.Success);
    }

    /// <summary>
    /// Authenticates the contact's user with the specified passphrase.
    /// </summary>
    /// <exception cref="InvalidOperationException">The security medium is neither 'Selected' nor 'Authenticated'.</exception>
    public FinAuthenticateResult Authenticate(string sUserName, string sPassphrase)
    {
      if (m_nState != FinSecurityMediaState.Selected &&
          m_nState != FinSecurityMediaState.Authenticated)
        throw new InvalidOperationException();

      // check passphrase length
      if (sPassphrase == null ||
          sPassphrase.Length < PassphraseMinLength || 
          sPassphrase.Length > PassphraseMaxLength)
        return (FinAuthenticateResult.BadPassphrase);

      // verify passphrase
      string sPassphraseVerifyHash = m_aContact[PASSPHRASEVERIFYHASHNAME];
      if (sPassphraseVerifyHash == null)
        throw new Exception("FinContact is not from FinSecurityMediaVoid!");

      string sReceivedVerifyHash = _ComputePassphraseVerifyHash(sPassphrase);
      if (sPassphraseVerifyHash != sReceivedVerifyHash)
        return (FinAuthenticateResult.WrongPassphrase);

      // derive passKey
      m_vbPassKey = _DerivePassKey(sPassphrase);

      // load user keys
      m_aUserCipheringKey = _LoadKey(FinSecureKeyType.UserCipheringKey);
      m_aUserAuthenticationKey = _LoadKey(FinSecureKeyType.UserAuthenticationKey);

      // set state
      m_nState = FinSecurityMediaState.Authenticated;

      return (FinAuthenticateResult.Success);
    }

    /// <summary>
    /// Authenticates admin with the specified passphrase.
    /// </summary>
    public FinAuthenticateResult AuthenticateAdmin(string sUserName, string sAdminPassphrase)
    {
      throw new NotSupportedException();
    }

    /// <summary>
    /// Returns true if the security medium can authenticate through a secure method.
    /// </summary>
    public bool CanAuthenticateSecure()
    {
      return (false);
    }

    /// <summary>
    /// Authenticates the contact's user with a secure method.
    /// </summary>
    public FinAuthenticateResult AuthenticateSecure()
    {
      return (FinAuthenticateResult.AuthenticateSecureNotSupported);
    }

    /// <summary>
    /// Changes the user's passphrase (e.g. when selecting an empty security medium).
    /// </summary>
    public FinAuthenticateResult InitPassphrase(string sUserName, string sPassphrase)
    {
      throw new NotSupportedException();
    }

    /// <summary>
    /// Changes the user's passphrase to the new passphrase.
    /// </summary>
    /// <exception cref="InvalidOperationException">The security medium is not 'Selected'.</exception>
    public FinAuthenticateResult ChangePassphrase(string sUserName, string sOldPassphrase, string sNewPassphrase)
    {
      if (m_nState != FinSecurityMediaState.Selected)
        throw new InvalidOperationException();

      if (sOldPassphrase == null ||
          sOldPassphrase.Length < PassphraseMinLength || 
          sOldPassphrase.Length > PassphraseMaxLength)
        return (FinAuthenticateResult.BadPassphrase);

      if (sNewPassphrase == null ||
          sNewPassphrase.Length < PassphraseMinLength || 
          sNewPassphrase.Length > PassphraseMaxLength)
        return (FinAuthenticateResult.BadPassphrase);

      // verify old passphrase
      FinAuthenticateResult nResult = Authenticate(sUserName, sOldPassphrase);
      if (nResult == FinAuthenticateResult.Success)
      {
        // store passphrase basis
        m_aContact[PASSPHRASEVERIFYHASHNAME] = _ComputePassphraseVerifyHash(sNewPassphrase);
        m_vbPassKey = _DerivePassKey(sNewPassphrase);

        // encrypt user keys with new passKey
        if (m_aUserCipheringKey != null)
          _SaveKey(m_aUserCipheringKey);
        if (m_aUserAuthenticationKey != null)
          _SaveKey(m_aUserAuthenticationKey);
      }

      return (nResult);
    }

    /// <summary>
    /// Returns true if the security medium can change the passphrase through a secure method.
    /// </summary>
    public bool CanChangePassphraseSecure()
    {
      return (false);
    }

    /// <summary>
    /// Changes the passphrase through a secure method.
    /// </summary>
    public FinAuthenticateResult ChangePassphraseSecure()
    {
      return (FinAuthenticateResult.AuthenticateSecureNotSupported);
    }

    /// <summary>
    /// Cancels/logouts the current user.
    /// </summary>
    /// <exception cref="InvalidOperationException">The security medium is neither 'Selected' nor 'Authenticated'.</exception>
    public void Cancel()
    {
      if (m_nState != FinSecurityMediaState.Selected &&
          m_nState != FinSecurityMediaState.Authenticated)
        throw new InvalidOperationException();

      // release passkey and user keys
      m_vbPassKey = null;
      m_aUserCipheringKey = null;
      m_aUserAuthenticationKey = null;

      // set state
      m_nState = FinSecurityMediaState.Selected;
    }

    /// <summary>
    /// Releases the current security medium.
    /// </summary>
    public void Release()
    {
      if (m_nState == FinSecurityMediaState.Authenticated)
        Cancel();

      m_sSecurityMediaID = null;

      // set state
      m_nState = FinSecurityMediaState.Null;
    }

    /// <summary>
    /// Creates a new contact.
    /// </summary>
    public FinContact CreateContact()
    {
      return (new FinContact((IFinSecurityMedia)this));
    }

    /// <summary>
    /// Obtains a contact.
    /// </summary>
    public FinContact ObtainContact(int nContactIndex)
    {
      return (m_aContact);
    }

    /// <summary>
    /// Stores a contact.
    /// </summary>
    public void StoreContact(int nContactIndex, FinContact aContact)
    {
      // nothing to store
    }

    /// <summary>
    /// Erases a contact.
    /// </summary>
    public void EraseContact(int nContactIndex)
    {
      // nothing to erase
    }

    /// <summary>
    /// Obtains a contact's key.
    /// </summary>
    public FinSecureKey ObtainKey(FinContact aContact, FinSecureKeyType nKeyType, 
      int nKeyNumber, int nKeyVersion)
    {
      if (aContact == null)
        throw new ArgumentNullException();

      if (aContact != m_aContact)
        throw new InvalidOperationException();

      if (m_nState != FinSecurityMediaState.Authenticated)
        throw new InvalidOperationException();

      return (_GetKey(nKeyType));
    }

    /// <summary>
    /// Stores a contact's key.
    /// </summary>
    public void StoreKey(FinContact aContact, FinSecureKey aKey)
    {
      if (aContact == null || aKey == null)
        throw new ArgumentNullException();

      if (aKey.KeyType != FinSecureKeyType.UserCipheringKey &&
          aKey.KeyType != FinSecureKeyType.UserAuthenticationKey)
        throw new ArgumentException();

      if (aContact != m_aContact)
        throw new InvalidOperationException();

      if (m_nState != FinSecurityMediaState.Authenticated)
        throw new InvalidOperationException();

      // store key
      _SetKey(aKey.KeyType, aKey);

      // save key
      _SaveKey(aKey);
    }

    /// <summary>
    /// Generates a contact key.
    /// </summary>
    public FinSecureKey GenerateKey(FinContact aContact, FinSecureKeyType nKeyType,
      int nKeyLength, int nKeyNumber, int nKeyVersion)
    {
      if (aContact == null)
        throw new ArgumentNullException();

      if (nKeyLength < 32 || nKeyLength > 512 || 
          nKeyNumber < 0 || nKeyNumber > 998 || 
          nKeyVersion < 0 || nKeyVersion > 998)
        throw new ArgumentOutOfRangeException();

      if (nKeyType != FinSecureKeyType.UserCipheringKey &&
          nKeyType != FinSecureKeyType.UserAuthenticationKey)
        throw new ArgumentException();

      if (aContact != m_aContact)
        throw new InvalidOperationException();

      if (m_nState != FinSecurityMediaState.Authenticated)
        throw new InvalidOperationException();

      // generate key
      FinSecureKey aKey = FinSecureKey.Generate(nKeyLength);

      // init meta-data
      aKey.KeyType = nKeyType;
      aKey.KeyState = FinSecureKeyState.New;
      aKey.KeyID = (int)nKeyType;
      aKey.KeyVersion = nKeyVersion;
      aKey.KeyNumber = nKeyNumber;

      // copy owner meta-data from contact
      aKey.CountryCode = aContact.CountryCode;
      aKey.BankCode = aContact.BankCode;
      aKey.UserID = aContact.UserID;

      // store key
      _SetKey(nKeyType, aKey);

      // save key
      _SaveKey(aKey);

      return (aKey);
    }

    /// <summary>
    /// Erases a contact key.
    /// </summary>
    public void EraseKey(FinContact aContact, FinSecureKey aKey)
    {
      if (aContact == null || aKey == null)
        throw new ArgumentNullException();

      if (aKey != m_aUserCipheringKey && aKey != m_aUserAuthenticationKey)
        throw new ArgumentException();

      if (aContact != m_aContact)
        throw new InvalidOperationException();

      if (m_nState != FinSecurityMediaState.Authenticated)
        throw new InvalidOperationException();

      // release key
      _SetKey(aKey.KeyType, null);

      // erase key
      _EraseKey(aKey.KeyType);
    }

    /// <summary>
    /// Elevates the state of a contact key.
    /// </summary>
    public void ElevateKey(FinContact aContact, FinSecureKey aKey, FinSecureKeyState nNewKeyState)
    {
      if (aContact == null || aKey == null)
        throw new ArgumentNullException();

      if (aKey != m_aUserCipheringKey && aKey != m_aUserAuthenticationKey)
        throw new ArgumentException();

      if (aContact != m_aContact)
        throw new InvalidOperationException();

      if (m_nState != FinSecurityMediaState.Authenticated)
        throw new InvalidOperationException();

      if (nNewKeyState < FinSecureKeyState.Passive || nNewKeyState < aKey.KeyState)
        throw new InvalidOperationException();

      if (aKey.KeyState == nNewKeyState)
        return;

      aKey.KeyState = nNewKeyState;

      // save key
      _SaveKey(aKey);
    }

    /// <summary>
    /// Resets the state of a contact key.
    /// </summary>
    public void ResetKey(FinContact aContact, FinSecureKey aKey)
    {
      if (aContact == null || aKey == null)
        throw new ArgumentNullException();

      if (aKey != m_aUserCipheringKey && aKey != m_aUserAuthenticationKey)
        throw new ArgumentException();

      if (aContact != m_aContact)
        throw new InvalidOperationException();

      if (m_nState != FinSecurityMediaState.Authenticated)
        throw new InvalidOperationException();

      if (aKey.KeyState == FinSecureKeyState.New)
        return;

      aKey.KeyState = FinSecureKeyState.New;

      // save key
      _SaveKey(aKey);
    }

    /// <summary>
    /// Performs a digital signature.
    /// </summary>
    public byte[] SignHash(FinContact aContact, FinSecureKey aKey, 
      FinOperationMode nOpMode, FinHash nHash, byte[] vbHash)
    {
      if (aContact == null || aKey == null || vbHash == null)
        throw new ArgumentNullException();

      if (aContact != m_aContact)
        throw new InvalidOperationException();

      if (m_nState != FinSecurityMediaState.Authenticated)
        throw new InvalidOperationException();

      return (aKey.SignHash(nOpMode, nHash, vbHash));
    }

    /// <summary>
    /// Verifies a digital signature.
    /// </summary>
    /// <returns>'false'.</returns>
    public bool Verify(FinContact aContact, FinSecureKey aKey, 
      FinOperationMode nOpMode, FinHash nHash, byte[] vbHash, byte[] vbSignature)
    {
      return (false);
    }

    /// <summary>
    /// Encrypts a byte vector.
    /// </summary>
    /// <returns>'null'.</returns>
    public byte[] Encrypt(FinContact aContact, FinSecureKey aKey, 
      FinOperationMode nOpMode, byte[] vbData)
    {
      return (null);
    }

    /// <summary>
    /// Decrypts a byte vector.
    /// </summary>
    public byte[] Decrypt(FinContact aContact, FinSecureKey aKey, 
      FinOperationMode nOpMode, byte[] vbCrypt)
    {
      if (aContact == null || aKey == null || vbCrypt == null)
        throw new ArgumentNullException();

      if (aContact != m_aContact)
        throw new InvalidOperationException();

      if (m_nState != FinSecurityMediaState.Authenticated)
        throw new InvalidOperationException();

      return (aKey.Decrypt(nOpMode, vbCrypt));
    }

    /// <summary>
    /// Obtains the contact's security procedure capabilities.
    /// </summary>
    /// <returns>A bit list of supported security procedures (1 - RDH_1, 512 - RDH_10, etc.).</returns>
    public int GetSecurityProcVersionSet(FinContact aContact)
    {
      int nSecurityProcVersionSet = 515;

      // the ciphering key doesn't matter
      if (m_aUserAuthenticationKey != null)
      {
        if (m_aUserAuthenticationKey.KeyLength < 128)
          nSecurityProcVersionSet = 1;
        else if (m_aUserAuthenticationKey.KeyLength < 192)
          nSecurityProcVersionSet = 2;
        else if (m_aUserAuthenticationKey.KeyLength <= PASSPHRASEMAXLENGTH)
          nSecurityProcVersionSet = 514;
        else
          nSecurityProcVersionSet = 512;
      }

      return (nSecurityProcVersionSet);
    }

    /// <summary>
    /// Computes the passphrase verify hash.
    /// </summary>
    private string _ComputePassphraseVerifyHash(string sPassphrase)
    {
      // Note: computation salt is a 32-byte value
      byte[] vbVerifyHashSalt = new byte[32];

      byte[] vbVerifyHash = _ComputeHash(sPassphrase, vbVerifyHashSalt);

      return (System.Convert.ToBase64String(vbVerifyHash, 0, vbVerifyHash.Length));
    }

    /// <summary>
    /// Derives the pass key.
    /// </summary>
    private byte[] _DerivePassKey(string sPassphrase)
    {
      // Note: computation salt is a 32-byte value
      byte[] vbPassKeySalt = new byte[32];

      byte[] vbPassKeyHash = _ComputeHash(sPassphrase, vbPassKeySalt);
      byte[] vbPassKey = new byte[32];

      byte xh = (byte)0;
      int nLength = vbPassKeyHash.Length;
      for (int i = 0; i < 32; i++)
      {
        xh ^= vbPassKeyHash[i % nLength];
        vbPassKey[i] = xh;
      }

      return (vbPassKey);
    }

    /// <summary>
    /// Computes the salted hash of given passphrase.
    /// </summary>
    private byte[] _ComputeHash(string sPassphrase, byte[] vbSalt)
    {
      byte[] vbPassphraseData = System.Text.Encoding.Unicode.GetBytes(sPassphrase);

      Galvira.Crypto.CryRipeMD160 aHash = new Galvira.Crypto.CryRipeMD160();
      aHash.HashCore(vbSalt);
      aHash.HashCore(vbPassphraseData);
      return (aHash.HashFinal());
    }

    /// <summary>
    /// Stores a contact's key in a member.
    /// </summary>
    private void _SetKey(FinSecureKeyType nKeyType, FinSecureKey aKey)
    {
      switch (nKeyType)
      {
        case FinSecureKeyType.UserCipheringKey:
          m_aUserCipheringKey = aKey;
          break;
        case FinSecureKeyType.UserAuthenticationKey:
          m_aUserAuthenticationKey = aKey;
          break;
      }
    }

    /// <summary>
    /// Gets a key from a member.
    /// </summary>
    private FinSecureKey _GetKey(FinSecureKeyType nKeyType)
    {
      switch (nKeyType)
      {
        case FinSecureKeyType.UserAuthenticationKey:
          return (m_aUserAuthenticationKey);

        case FinSecureKeyType.UserCipheringKey:
          return (m_aUserCipheringKey);

        case FinSecureKeyType.BankAuthenticationKey:
          return (m_aContact.BankAuthenticationKey);

        case FinSecureKeyType.BankCipheringKey:
          return (m_aContact.BankCipheringKey);
      }

      return (null);
    }

    /// <summary>
    /// Saves contact key.
    /// </summary>
    private void _SaveKey(FinSecureKey aKey)
    {
      // export key blob
      byte[] vbKeyBlob = aKey.ExportKeyBlob();

      // encrypt it with passkey
      byte[] vbEncKeyBlob = _PassKeyEncryptDecrypt(vbKeyBlob, true);

      // store it in contact under proper name
      string sKeyName = _GetKeyName(aKey.KeyType);
      string sEncKeyBlob = Convert.ToBase64String(vbEncKeyBlob, 0, vbEncKeyBlob.Length);
      this.m_aContact[sKeyName] = sEncKeyBlob;
    }

    /// <summary>
    /// Loads contact key.
    /// </summary>
    private FinSecureKey _LoadKey(FinSecureKeyType nKeyType)
    {
      // load encrypted key blob from contact
      string sKeyName = _GetKeyName(nKeyType);
      string sEncKeyBlob = this.m_aContact[sKeyName];

      if (sEncKeyBlob == null)
        return (null);

      byte[] vbEncKeyBlob = Convert.FromBase64String(sEncKeyBlob);

      // decrypt it with passkey
      byte[] vbKeyBlob = _PassKeyEncryptDecrypt(vbEncKeyBlob, false);

      // import it
      FinSecureKey aKey = FinSecureKey.ImportKeyBlob(vbKeyBlob);
      return (aKey);
    }

    /// <summary>
    /// Erases contact key.
    /// </summary>
    private void _EraseKey(FinSecureKeyType nKeyType)
    {
      string sKeyName = _GetKeyName(nKeyType);
      m_aContact[sKeyName] = null;
    }

    /// <summary>
    /// Gets the meta-data name under which a key is stored.
    /// </summary>
    private static string _GetKeyName(FinSecureKeyType nKeyType)
    {
      switch (nKeyType)
      {
        case FinSecureKeyType.UserCipheringKey:
          return (USERCIPHERINGKEYNAME);

        case FinSecureKeyType.UserAuthenticationKey:
          return (USERAUTHENTICATIONKEYNAME);
      }

      return (null);
    }

    /// <summary>
    /// Symmetrically encrypts or decrypts data using the pass key.
    /// </summary>
    private byte[] _PassKeyEncryptDecrypt(byte[] vbData, bool fEncrypt)
    {
      Galvira.Crypto.CryAES aCipher = new Galvira.Crypto.CryAES(C_PASSKEY_LENGTH);
      aCipher.Initialize(m_vbPassKey, fEncrypt);
      byte[] vbCrypt = new byte[vbData.Length];
      for (int n = 0; n < vbData.Length; n += aCipher.BlockSize)
        aCipher.CryptBlock(vbData, n, vbCrypt, n);
      return (vbCrypt);
    }


    // Members
    /// <summary>
    /// The contact.
    /// </summary>
    private FinContact m_aContact;

    /// <summary>
    /// The security medium state.
    /// </summary>
    private FinSecurityMediaState m_nState;

    /// <summary>
    /// The security medium identifier.
    /// </summary>
    private string m_sSecurityMediaID;

    /// <summary>
    /// The passkey.
    /// </summary>
    private byte[] m_vbPassKey;

    /// <summary>
    /// The user's ciphering key.
    /// </summary>
    private FinSecureKey m_aUserCipheringKey;

    /// <summary>
    /// The user's authentication key.
    /// </summary>
    private FinSecureKey m_aUserAuthenticationKey;


    // Attributes/Constants
    /// <summary>
    /// The mininum passphrase length in bytes (not characters).
    /// </summary>
    private const int PASSPHRASEMINLENGTH = 0;

    /// <summary>
    /// The maximum passphrase length in bytes (not characters).
    /// </summary>
    private const int PASSPHRASEMAXLENGTH = 256;

    /// <summary>
    /// The pass key length in bytes.
    /// </summary>
    private const int C_PASSKEY_LENGTH = 32;


    // Meta-data names
    /// <summary>
    /// The passphrase verify hash.
    /// </summary>
    private const string PASSPHRASEVERIFYHASHNAME = "PassphraseVerifyHash";

    /// <summary>
    /// The user ciphering key.
    /// </summary>
    private const string USERCIPHERINGKEYNAME = "UserCipheringKey";

    /// <summary>
    /// The user authentication key.
    /// </summary>
    private const string USERAUTHENTICATIONKEYNAME = "UserAuthenticationKey";
  }
}
