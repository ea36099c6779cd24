/*
 * Declares the contracts that other parts plug into: a symmetric cipher and a hash over
 * FinByteBuffer data, a message filter over streams, a transport that exchanges FinMessageBuffer
 * requests and replies, an enumerable contact folder, and a security medium that holds contacts
 * and keys. Media IDs from Detect are the same kind of string that Select and Create take, and
 * every key operation names the FinContact that the key belongs to.
 */
namespace Galvira.FinTS
{
using System.IO;
using System.Collections;
using Galvira.Swift;


public interface IFinCipherAlgorithm
{
	/// <summary>
	/// The caller passes the session key into each Encrypt and Decrypt call, together with an
	/// offset and a length that select a range of vbData.
	/// </summary>
	byte[]  GenerateSessionKey();

	int     PaddedLength(int nLength);
	int     Decrypt(byte[] vbSessionKey, byte[] vbData,
	                        int nOffset, int nLength);
	int     Encrypt(byte[] vbSessionKey, byte[] vbData,
	                        int nOffset, int nLength);
}


public interface IFinCommService
{
	FinCommServiceState State
	{
		get;
	}

	string CommAddress
	{
		get;
	}

	string CommAddressSuffix
	{
		get;
	}

	/// <summary>
	/// The interface offers only getters, so the address and its suffix can be set only through
	/// Connect.
	/// </summary>
	void Connect(string sCommAddress, string sCommAddressSuffix,
	             IFinFilter aFilter);

	void Disconnect();

	FinMessageBuffer SendReceive(FinMessageBuffer aReqBuf, int nTimeout);
}


/// <summary>
/// Extends IEnumerable, so contacts are read by enumeration, while Add, Update and Remove change
/// the folder.
/// </summary>
public interface IFinContactFolder : IEnumerable
{
	void Add(FinContact aContact);

	void Update(FinContact aContact);

	void Remove(FinContact aContact);
}


public interface IFinFilter
{
	string FilterFunction
	{
		get;
	}

	int FilterFunctionVersion
	{
		get;
	}

	int FilteredOutputSize(int nMsgSize);

	Stream OutputFilter(Stream aStream);

	Stream InputFilter(Stream aStream);
}


public interface IFinHashAlgorithm
{
	/// <summary>
	/// Data reaches Hash as FinByteBuffer pieces between Initialise and Finalise, and Finalise
	/// returns the digest bytes.
	/// </summary>
	void     Initialise();
	void     Hash(FinByteBuffer aDataBuffer);

	byte[]   Finalise();
}


public interface IFinSecurityMedia
{
	FinSecurityMediaType SecurityMediaType
	{
		get;
	}

	string SecurityProcCode
	{
		get;
	}

	int[] SecurityProcVersions
	{
		get;
	}

	FinSecurityMediaState State
	{
		get;
	}

	string SecurityMediaID
	{
		get;
	}

	int ContactCapacity
	{
		get;
	}

	FinSecurityMediaCaps Capabilities
	{
		get;
	}

	int PassphraseMinLength
	{
		get;
	}

	int PassphraseMaxLength
	{
		get;
	}

	FinSecurityMediaPassphraseFlags PassphraseFlags
	{
		get;
	}

	int MaxKeyLength
	{
		get;
	}


	string[] Detect();

	void Create(string sSecurityMediaID, string sUserName, string sPassphrase);

	/// <summary>
	/// Select and the authenticate methods return FinAuthenticateResult codes, so callers test for
	/// Success (0) against the negative failures.
	/// </summary>
	FinAuthenticateResult Select(string sSecurityMediaID);

	FinAuthenticateResult Authenticate(string sUserName, 
	                                           string sPassphrase);

	FinAuthenticateResult AuthenticateAdmin(string sUserName, 
	                                            string sAdminPassphrase);

	/// <summary>
	/// Each secure variant has a matching Can test, so a caller can check support before calling
	/// AuthenticateSecure or ChangePassphraseSecure.
	/// </summary>
	bool CanAuthenticateSecure();

	FinAuthenticateResult AuthenticateSecure();

	FinAuthenticateResult InitPassphrase(string sUserName, 
	                                             string sPassphrase);

	FinAuthenticateResult ChangePassphrase(string sUserName, 
	                                               string sOldPassphrase, 
	                                               string sNewPassphrase);

	bool CanChangePassphraseSecure();

	FinAuthenticateResult ChangePassphraseSecure();

	void Cancel();

	void Release();


	FinContact CreateContact();

	FinContact ObtainContact(int nContactIndex);

	void StoreContact(int nContactIndex, FinContact aContact);

	void EraseContact(int nContactIndex);

	FinSecureKey ObtainKey(FinContact aContact, 
	                       FinSecureKeyType nKeyType, int nKeyNumber,
	                       int nKeyVersion);

	void StoreKey(FinContact aContact, FinSecureKey aKey);

	FinSecureKey GenerateKey(FinContact aContact, 
	                         FinSecureKeyType nKeyType, int nKeyLength,
	                         int nKeyNumber, int nKeyVersion);

	void EraseKey(FinContact aContact, FinSecureKey aKey);

	void ElevateKey(FinContact aContact, FinSecureKey aKey,
	                FinSecureKeyState nNewKeyState);

	void ResetKey(FinContact aContact, FinSecureKey aKey);

	/// <summary>
	/// Signing and verifying take a hash that is already computed, plus the FinOperationMode and
	/// FinHash codes, so the data is hashed before the medium is called.
	/// </summary>
	byte[] SignHash(FinContact aContact, FinSecureKey aKey,
	                FinOperationMode nOpMode, FinHash nHash, byte[] vbHash);

	bool Verify(FinContact aContact, FinSecureKey aKey,
	            FinOperationMode nOpMode, FinHash nHash, byte[] vbHash,
	            byte[] vbSignature);

	byte[] Encrypt(FinContact aContact, FinSecureKey aKey,
	               FinOperationMode nOpMode, byte[] vbData);

	byte[] Decrypt(FinContact aContact, FinSecureKey aKey,
	               FinOperationMode nOpMode, byte[] vbCrypt);

	int GetSecurityProcVersionSet(FinContact aContact);
}


}// namespace Galvira.FinTS
