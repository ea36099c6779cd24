using System;
using Galvira.Crypto;

namespace Galvira.FinTS
{
  /// <summary>
  /// Provides encryption and decryption according to German ZKA for use in FinTS security.
  /// </summary>
  /// <remarks>
  /// The encryption follows the description in the ZKA "FinTS Formals" document.
  /// </remarks>
  public class FinCipherTrippleDES : IFinCipherAlgorithm
  {
    public FinCipherTrippleDES()
    {
      // We only need ECB mode.
      m_aTrippleDES = new CryTrippleDES(16);
    }

    /// <summary>
    /// Generates secure random byte data usable as session key for encryption.
    /// </summary>
    public byte[] GenerateSessionKey()
    {
      return m_aTrippleDES.GenerateKey();
    }

    /// <summary>
    /// Returns the buffer size required for encrypting data of the given length,
    /// including the padding.
    /// </summary>
    public int PaddedLength(int nLength)
    {
      if (nLength < 0)
        throw new ArgumentOutOfRangeException();

      // ZKA formal: PaddedLength = (UnPaddedLength + 8) / 2^3 * 2^3
      return (nLength + 8) & 0x7ffffff8;
    }

    /// <summary>
    /// Decrypts cipher data inline and returns the length of the decrypted data.
    /// The data will be overwritten in place. Therefore the buffer length will
    /// typically exceed the length of the decrypted data!
    /// </summary>
    public int Decrypt(byte[] vbSessionKey, byte[] vbData, int nOffset, int nLength)
    {
      if (vbSessionKey == null || vbData == null)
        throw new ArgumentNullException();

      if (nOffset < 0 || nLength < 0 || nOffset + nLength > vbData.Length)
        throw new ArgumentOutOfRangeException();

      if ((nLength & 0x07) != 0)
        throw new FinSecurityException(FinSecurityExceptionCode.DecryptFailure, "Length of encrypted data is not a multiple of eight!");

      byte[] k = _GetSessionKeys(vbSessionKey);
      m_aTrippleDES.Initialize(k, false);

      // Decrypt::
      int nPos = 0;
      while (nPos < nLength)
      {
        m_aTrippleDES.CryptBlock(vbData, nOffset + nPos, vbData, nOffset + nPos);
        nPos += m_aTrippleDES.BlockSize;
      }

      // Remove padding bytes.
      // The last byte gives the number of fill bytes. If it is implausible,
      // search backwards for the segment terminator instead.

      byte bFill = vbData[nOffset + nLength - 1];
      // A last byte of 0 or above the block size cannot be a fill count, so the fallback scans
      // back up to 8 bytes for the segment terminator 0x27.
      if (bFill == 0 || bFill > m_aTrippleDES.BlockSize)
      {
        bFill = 0;
        for (; bFill < m_aTrippleDES.BlockSize; bFill++)
          if (vbData[nOffset + nLength - bFill - 1] == 0x27)
            break;
      }

      // If no terminator is found, bFill ends at 8 and a full block is removed.
      return nLength - bFill;
    }

    /// <summary>
    /// Encrypts unencrypted data inline and returns the length of the encrypted data.
    /// The data will be overwritten in place. Therefore the buffer length will
    /// exceed the unencrypted length if not already padded appropriately!
    /// </summary>
    public int Encrypt(byte[] vbSessionKey, byte[] vbData, int nOffset, int nLength)
    {
      if (vbSessionKey == null || vbData == null)
        throw new ArgumentNullException();

      if (nOffset < 0 || nLength < 0)
        throw new ArgumentOutOfRangeException();

      int nPaddedLength = PaddedLength(nLength);

      if (nOffset + nPaddedLength > vbData.Length)
        throw new ArgumentOutOfRangeException();

      // Pad with zeroes (ZKA "formal" 5.4)
      for (int i = nLength; i < nPaddedLength; i++)
        vbData[nOffset + i] = 0x00;

      // Set fill bytes mark (ZKA "formal" 5.4)
      vbData[nOffset + nPaddedLength - 1] = (byte)(nPaddedLength - nLength);

      // Encrypt data with 2-key Triple DES

      byte[] k = _GetSessionKeys(vbSessionKey);
      m_aTrippleDES.Initialize(k, true);

      int nPos = 0;
      while (nPos < nPaddedLength)
      {
        m_aTrippleDES.CryptBlock(vbData, nOffset + nPos, vbData, nOffset + nPos);
        nPos += m_aTrippleDES.BlockSize;
      }

      return nPaddedLength;
    }

    // Adjusts the key length to 16 by enlarging/truncating in front.
    private byte[] _GetSessionKeys(byte[] vbSessionKey)
    {
      // Session keys longer than 16 bytes are only accepted if the excess leading
      // bytes are zero. Shorter keys are padded with leading zeroes.

      for (int i = 0; i < vbSessionKey.Length - OCTETS_PER_DOUBLE_TRIPPLE_DES_KEY; i++)
        if (vbSessionKey[i] != 0)
          throw new FinSecurityException(FinSecurityExceptionCode.BadSessionKey, "Session key is longer than 16 bytes!");

      byte[] k = new byte[OCTETS_PER_DOUBLE_TRIPPLE_DES_KEY];
      int nPadding = Math.Min(vbSessionKey.Length, OCTETS_PER_DOUBLE_TRIPPLE_DES_KEY);
      Buffer.BlockCopy(vbSessionKey, vbSessionKey.Length - nPadding, k, OCTETS_PER_DOUBLE_TRIPPLE_DES_KEY - nPadding, nPadding);

      // Make sure we have odd parity.

      if (!CryTrippleDES.IsOddParity(k))
        CryTrippleDES.MakeOddParity(k);

      return k;
    }

    private CryBlockCipher m_aTrippleDES;

    // we only support 8 octets per 3DES block
    private const int OCTETS_PER_TRIPPLE_DES_KEY = 8;
    private const int OCTETS_PER_DOUBLE_TRIPPLE_DES_KEY = 2 * OCTETS_PER_TRIPPLE_DES_KEY;
  }
}
