using System;
using System.IO;
using System.Text;
using Galvira.Crypto;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Digests;
using Org.BouncyCastle.Crypto.Encodings;
using Org.BouncyCastle.Crypto.Engines;
using Org.BouncyCastle.Crypto.Parameters;
using Org.BouncyCastle.Crypto.Signers;
using Org.BouncyCastle.Math;

namespace Galvira.FinTS
{
	/// <summary>
	/// Types of the certificates that go with a key (HKSAK/HIISA).
	/// </summary>
	public static class FinCertificateType
	{
		/// <summary>
		/// An X.509 certificate of the customer's own key, as read from the card.
		/// </summary>
		public const int Own = 3;
	}

	/// <summary>
	/// An RSA key of the bank or of the user: its name at the bank (country, bank code, user,
	/// type, number, version), its state, and the key itself.
	/// </summary>
	public class FinSecureKey
	{
		private CryRSA m_aRSA;
		private byte[] m_vbModulus;
		private byte[] m_vbExponent;

		public FinSecureKey()
		{
			KeyState = FinSecureKeyState.New;
			SignatureID = -1;
		}

		/// <summary>
		/// A public key of the given modulus and exponent (65537 when null).
		/// </summary>
		public FinSecureKey(byte[] vbModulus, byte[] vbExponent) : this()
		{
			if (vbModulus == null)
				throw new ArgumentNullException();

			m_vbModulus = vbModulus;
			m_vbExponent = vbExponent ?? new byte[] { 0x01, 0x00, 0x01 };
			m_aRSA = new CryRSA(CryNN.Decode(m_vbExponent, 0, m_vbExponent.Length), CryNN.Decode(m_vbModulus, 0, m_vbModulus.Length), null, null, null);
		}

		public FinSecureKey(CryRSA aRSA) : this()
		{
			if (aRSA == null)
				throw new ArgumentNullException();

			m_aRSA = aRSA;
			m_vbModulus = aRSA.Modulus.Encode(0);
			m_vbExponent = aRSA.PublicExponent.Encode(0);
		}

		public FinSecureKeyType KeyType { get; set; }
		public FinSecureKeyState KeyState { get; set; }
		public int KeyNumber { get; set; }
		public int KeyVersion { get; set; }
		public string CountryCode { get; set; }
		public string BankCode { get; set; }
		public string UserID { get; set; }
		/// <summary>
		/// The medium's own number of the key (a card's key ID, a file's key slot).
		/// </summary>
		public int KeyID { get; set; }
		/// <summary>
		/// The signature counter of a card key; -1 when the medium counts none.
		/// </summary>
		public long SignatureID { get; set; }
		/// <summary>
		/// The card ID sent with the key's security header, or null.
		/// </summary>
		public byte[] CID { get; set; }
		public int CertificateType { get; set; }
		public byte[] Certificate { get; set; }

		public CryRSA RSA { get { return m_aRSA; } }
		public bool IsRSA { get { return m_aRSA != null; } }
		public bool IsPrivateRSA { get { return m_aRSA != null && m_aRSA.IsPrivate; } }

		/// <summary>
		/// The length of the modulus in bytes.
		/// </summary>
		public int KeyLength
		{
			get { return m_vbModulus == null ? 0 : _Trim(m_vbModulus).Length; }
		}

		/// <summary>
		/// "S" for a signature (authentication) key, "V" for a ciphering key, "D" for a key of
		/// digital signatures.
		/// </summary>
		public string KeyTypeLetter
		{
			get
			{
				switch (KeyType)
				{
					case FinSecureKeyType.UserCipheringKey:
					case FinSecureKeyType.BankCipheringKey:
						return "V";
					case FinSecureKeyType.UserSignatureKey:
						return "D";
					default:
						return "S";
				}
			}
		}

		public static FinSecureKey Generate(int nKeyLength)
		{
			return new FinSecureKey(CryRSA.Generate(nKeyLength * 8));
		}

		public FinSecureKey Clone()
		{
			return (FinSecureKey)MemberwiseClone();
		}

		public byte[] GetPublicModulus()
		{
			return _Trim(m_vbModulus);
		}

		public byte[] GetPublicExponent()
		{
			return _Trim(m_vbExponent);
		}

		/// <summary>
		/// Writes the modulus right-aligned into nLength bytes at nOffset.
		/// </summary>
		public void GetPublicModulus(byte[] vbBuffer, int nOffset, int nLength)
		{
			_CopyRight(GetPublicModulus(), vbBuffer, nOffset, nLength);
		}

		public void GetPrivateExponent(byte[] vbBuffer, int nOffset, int nLength)
		{
			if (!IsPrivateRSA)
				throw new InvalidOperationException();

			_CopyRight(m_aRSA.PrivateExponent.Encode(0), vbBuffer, nOffset, nLength);
		}

		/// <summary>
		/// The hash over exponent and modulus, each right-aligned in 128 bytes (keys up to 1024
		/// bits) or 256 bytes, as the INI letter shows it.
		/// </summary>
		public byte[] ComputeFingerprint(FinHash nHash)
		{
			int nLength = KeyLength <= 128 ? 128 : 256;
			byte[] vbData = new byte[2 * nLength];
			_CopyRight(GetPublicExponent(), vbData, 0, nLength);
			_CopyRight(GetPublicModulus(), vbData, nLength, nLength);
			IFinHashAlgorithm aHash = FinHashAlgorithmFactory.CreateHashAlgorithm(nHash == FinHash.None ? FinHash.RipeMD160 : nHash);
			if (aHash == null)
				throw new ArgumentException("FinHash");

			aHash.Initialise();
			aHash.Hash(new FinByteBuffer(vbData));
			return aHash.Finalise();
		}

		public byte[] SignHash(FinOperationMode nOpMode, FinHash nHash, byte[] vbHash)
		{
			if (!IsPrivateRSA)
				throw new FinSecurityException(FinSecurityExceptionCode.IncompleteSecurityMedia, "The key has no private part.");

			switch (nOpMode)
			{
				case FinOperationMode.PSS:
					PssSigner aSigner = PssSigner.CreateRawSigner(new RsaEngine(), _Digest(nHash));
					aSigner.Init(true, _KeyParameters(true));
					aSigner.BlockUpdate(vbHash, 0, vbHash.Length);
					return aSigner.GenerateSignature();
				case FinOperationMode.PKCS1:
					return _Process(new Pkcs1Encoding(new RsaEngine()), true, true, CrySignaturePKCS.GetDigestInfo(vbHash, _Algorithm(nHash)));
				case FinOperationMode.ISO9796_1:
					return _Process(new ISO9796d1Encoding(new RsaEngine()), true, true, vbHash);
				case FinOperationMode.None:
				case FinOperationMode.ZeroPad:
					return m_aRSA.PrivateOperation(_ZeroPad(vbHash));
				default:
					throw new NotSupportedException(nOpMode.ToString());
			}
		}

		public bool Verify(FinOperationMode nOpMode, FinHash nHash, byte[] vbHash, byte[] vbSignature)
		{
			try
			{
				switch (nOpMode)
				{
					case FinOperationMode.PSS:
						PssSigner aSigner = PssSigner.CreateRawSigner(new RsaEngine(), _Digest(nHash));
						aSigner.Init(false, _KeyParameters(false));
						aSigner.BlockUpdate(vbHash, 0, vbHash.Length);
						return aSigner.VerifySignature(vbSignature);
					case FinOperationMode.PKCS1:
						return FinUtil.CompareBytes(_Process(new Pkcs1Encoding(new RsaEngine()), false, false, vbSignature),
							CrySignaturePKCS.GetDigestInfo(vbHash, _Algorithm(nHash)));
					case FinOperationMode.ISO9796_1:
						return FinUtil.CompareBytes(_Process(new ISO9796d1Encoding(new RsaEngine()), false, false, vbSignature), vbHash);
					case FinOperationMode.None:
					case FinOperationMode.ZeroPad:
						return FinUtil.CompareBytes(_Trim(m_aRSA.PublicOperation(_ZeroPad(vbSignature))), _Trim(vbHash));
					default:
						throw new NotSupportedException(nOpMode.ToString());
				}
			}
			catch (InvalidCipherTextException)
			{
				return false;
			}
		}

		/// <summary>
		/// Enciphers a session key with the public key.
		/// </summary>
		public byte[] Encrypt(FinOperationMode nOpMode, byte[] vbData)
		{
			if (nOpMode == FinOperationMode.PKCS1)
				return _Process(new Pkcs1Encoding(new RsaEngine()), true, false, vbData);

			return m_aRSA.PublicOperation(_ZeroPad(vbData));
		}

		/// <summary>
		/// Deciphers a session key with the private key.
		/// </summary>
		public byte[] Decrypt(FinOperationMode nOpMode, byte[] vbCrypt)
		{
			if (!IsPrivateRSA)
				throw new FinSecurityException(FinSecurityExceptionCode.IncompleteSecurityMedia, "The key has no private part.");

			if (nOpMode == FinOperationMode.PKCS1)
				return _Process(new Pkcs1Encoding(new RsaEngine()), false, true, vbCrypt);

			return m_aRSA.PrivateOperation(_ZeroPad(vbCrypt));
		}

		/// <summary>
		/// Reads a bank key from a HIISA segment: key name, public key and certificate (one element
		/// later from version 3 on, which adds the security profile).
		/// </summary>
		public static FinSecureKey ParseHIISA(FinSegment aSegment)
		{
			if (aSegment == null)
				throw new ArgumentNullException();

			int nDEG = aSegment.Version >= 3 ? 5 : 4;
			FinSecureKey aKey = _ParseKey(aSegment, nDEG, true);
			if (aKey != null && aSegment.ElementExists(nDEG + 2, 2))
			{
				aKey.CertificateType = aSegment.GetIntegerElement(nDEG + 2, 1);
				aKey.Certificate = aSegment.GetBinaryElement(nDEG + 2, 2).ToArray();
			}
			return aKey;
		}

		/// <summary>
		/// Writes the key as the contact stores it: an INKEY segment with key name (element 2),
		/// public key (element 3) and key state (element 4).
		/// </summary>
		public FinSegment GenerateINKEY(FinOperationMode nOpMode)
		{
			FinSegment aSegment = new FinSegment("INKEY", 1);
			aSegment.SetStringElement(2, 1, CountryCode ?? "280");
			aSegment.SetStringElement(2, 2, BankCode ?? "");
			aSegment.SetStringElement(2, 3, UserID ?? "");
			aSegment.SetStringElement(2, 4, KeyTypeLetter);
			aSegment.SetIntegerElement(2, 5, KeyNumber);
			aSegment.SetIntegerElement(2, 6, KeyVersion);
			aSegment.SetStringElement(3, 1, KeyTypeLetter == "V" ? "5" : "6");
			aSegment.SetIntegerElement(3, 2, (int)nOpMode);
			aSegment.SetStringElement(3, 3, "10");
			aSegment.SetBinaryElement(3, 4, GetPublicModulus());
			aSegment.SetStringElement(3, 5, "12");
			aSegment.SetBinaryElement(3, 6, GetPublicExponent());
			aSegment.SetStringElement(3, 7, "13");
			aSegment.SetIntegerElement(4, 1, (int)KeyState);
			return aSegment;
		}

		public static FinSecureKey ParseINKEY(FinSegment aSegment)
		{
			if (aSegment == null)
				throw new ArgumentNullException();

			FinSecureKey aKey = _ParseKey(aSegment, 2, true);
			if (aKey != null && aSegment.ElementExists(4, 1))
				aKey.KeyState = (FinSecureKeyState)aSegment.GetIntegerElement(4, 1);
			return aKey;
		}

		/// <summary>
		/// The key with its name and state, as bytes padded to a multiple of 16.
		/// </summary>
		public byte[] ExportKeyBlob()
		{
			MemoryStream aStream = new MemoryStream();
			BinaryWriter aWriter = new BinaryWriter(aStream, Encoding.UTF8);
			aWriter.Write((int)KeyType);
			aWriter.Write((int)KeyState);
			aWriter.Write(KeyNumber);
			aWriter.Write(KeyVersion);
			aWriter.Write(KeyID);
			aWriter.Write(CountryCode ?? "");
			aWriter.Write(BankCode ?? "");
			aWriter.Write(UserID ?? "");
			byte[] vbRSA = m_aRSA.ToBlob();
			aWriter.Write(vbRSA.Length);
			aWriter.Write(vbRSA);
			aWriter.Flush();
			byte[] vbBlob = new byte[(aStream.Length + 15) & ~15];
			Buffer.BlockCopy(aStream.ToArray(), 0, vbBlob, 0, (int)aStream.Length);
			return vbBlob;
		}

		public static FinSecureKey ImportKeyBlob(byte[] vbKeyBlob)
		{
			BinaryReader aReader = new BinaryReader(new MemoryStream(vbKeyBlob), Encoding.UTF8);
			FinSecureKeyType nKeyType = (FinSecureKeyType)aReader.ReadInt32();
			FinSecureKeyState nKeyState = (FinSecureKeyState)aReader.ReadInt32();
			int nKeyNumber = aReader.ReadInt32();
			int nKeyVersion = aReader.ReadInt32();
			int nKeyID = aReader.ReadInt32();
			string sCountryCode = aReader.ReadString();
			string sBankCode = aReader.ReadString();
			string sUserID = aReader.ReadString();
			FinSecureKey aKey = new FinSecureKey(CryRSA.FromBlob(aReader.ReadBytes(aReader.ReadInt32())));
			aKey.KeyType = nKeyType;
			aKey.KeyState = nKeyState;
			aKey.KeyNumber = nKeyNumber;
			aKey.KeyVersion = nKeyVersion;
			aKey.KeyID = nKeyID;
			aKey.CountryCode = sCountryCode.Length == 0 ? null : sCountryCode;
			aKey.BankCode = sBankCode.Length == 0 ? null : sBankCode;
			aKey.UserID = sUserID.Length == 0 ? null : sUserID;
			return aKey;
		}

		// Implementation

		private static FinSecureKey _ParseKey(FinSegment aSegment, int nDEG, bool fBankKey)
		{
			FinByteBuffer aModulus = aSegment.GetBinaryElement(nDEG + 1, 4);
			if (aModulus == null)
				return null;

			FinByteBuffer aExponent = aSegment.GetBinaryElement(nDEG + 1, 6);
			FinSecureKey aKey = new FinSecureKey(aModulus.ToArray(), aExponent == null ? null : aExponent.ToArray());
			aKey.CountryCode = aSegment.GetStringElement(nDEG, 1);
			aKey.BankCode = aSegment.GetStringElement(nDEG, 2);
			aKey.UserID = aSegment.GetStringElement(nDEG, 3);
			aKey.KeyType = aSegment.GetStringElement(nDEG, 4) == "V" ? FinSecureKeyType.BankCipheringKey : FinSecureKeyType.BankAuthenticationKey;
			aKey.KeyNumber = aSegment.GetIntegerElement(nDEG, 5);
			aKey.KeyVersion = aSegment.GetIntegerElement(nDEG, 6);
			return aKey;
		}

		private RsaKeyParameters _KeyParameters(bool fPrivate)
		{
			BigInteger aModulus = new BigInteger(1, GetPublicModulus());
			return fPrivate
				? new RsaKeyParameters(true, aModulus, new BigInteger(1, m_aRSA.PrivateExponent.Encode(0)))
				: new RsaKeyParameters(false, aModulus, new BigInteger(1, GetPublicExponent()));
		}

		private byte[] _Process(IAsymmetricBlockCipher aCipher, bool fEncrypt, bool fPrivate, byte[] vbData)
		{
			aCipher.Init(fEncrypt, _KeyParameters(fPrivate));
			byte[] vbResult = aCipher.ProcessBlock(vbData, 0, vbData.Length);
			if (fEncrypt && vbResult.Length < KeyLength)
			{
				byte[] vbFilled = new byte[KeyLength];
				_CopyRight(vbResult, vbFilled, 0, KeyLength);
				vbResult = vbFilled;
			}
			return vbResult;
		}

		private static IDigest _Digest(FinHash nHash)
		{
			switch (nHash)
			{
				case FinHash.Sha1: return new Sha1Digest();
				case FinHash.Sha384: return new Sha384Digest();
				case FinHash.Sha512: return new Sha512Digest();
				case FinHash.RipeMD160: return new RipeMD160Digest();
				default: return new Sha256Digest();
			}
		}

		private static CryDigestAlgorithm _Algorithm(FinHash nHash)
		{
			switch (nHash)
			{
				case FinHash.Sha1: return CryDigestAlgorithm.Sha1;
				case FinHash.Sha384: return CryDigestAlgorithm.Sha384;
				case FinHash.Sha512: return CryDigestAlgorithm.Sha512;
				case FinHash.RipeMD160: return CryDigestAlgorithm.RipeMD160;
				default: return CryDigestAlgorithm.Sha256;
			}
		}

		private byte[] _ZeroPad(byte[] vbData)
		{
			byte[] vbTrimmed = _Trim(vbData);
			byte[] vbBlock = new byte[KeyLength];
			_CopyRight(vbTrimmed, vbBlock, 0, KeyLength);
			return vbBlock;
		}

		private static byte[] _Trim(byte[] vb)
		{
			int n = 0;
			while (n < vb.Length - 1 && vb[n] == 0)
				n++;
			byte[] vbTrimmed = new byte[vb.Length - n];
			Buffer.BlockCopy(vb, n, vbTrimmed, 0, vbTrimmed.Length);
			return vbTrimmed;
		}

		private static void _CopyRight(byte[] vbSource, byte[] vbTarget, int nOffset, int nLength)
		{
			if (vbSource.Length > nLength)
				throw new ArgumentOutOfRangeException();

			Array.Clear(vbTarget, nOffset, nLength);
			Buffer.BlockCopy(vbSource, 0, vbTarget, nOffset + nLength - vbSource.Length, vbSource.Length);
		}
	}
}
