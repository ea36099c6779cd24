using System;

namespace Galvira.FinTS
{
  /// <summary>
  /// Represents the optical challenge code defined by the German ZKA for PIN/TAN FinTS security.
  /// </summary>
  /// <remarks>
  /// <para>
  /// The HITAN challenge response may contain HHD rendering instructions for an optical
  /// TAN procedure, in which a flashing code must be scanned with a TAN generator.
  /// </para>
  /// <para>
  /// This class parses the "Challenge HHDUC" string present in the HITAN, and allows to construct
  /// the transmission block which is rendered as the optical challenge.
  /// </para>
  /// </remarks>
  public class FinChallengeHHDUC
  {
    private FinChallengeHHDUC(bool fHHD140)
    {
      m_fHHD140 = fHHD140;
      m_nControlByte = -1;
    }

    /// <summary>
    /// Creates a FinChallengeHHDUC instance from the specified "_Challenge_HHDUC" string,
    /// parsing its contents.
    /// </summary>
    public static FinChallengeHHDUC FromString(string sChallengeHHDUC, string sVersion)
    {
      if (sChallengeHHDUC == null)
        throw new ArgumentNullException();
      if (sChallengeHHDUC.Length < 4)
        throw new ArgumentException();

      FinChallengeHHDUC aChallengeHHDUC = new FinChallengeHHDUC(sVersion == "1.4");
      aChallengeHHDUC._Parse(sChallengeHHDUC);

      return aChallengeHHDUC;
    }

    /// <summary>
    /// Creates the transmission block to be rendered as an HHD optical challenge,
    /// suitable for both versions 1.4 and 2.2.
    /// Returns null if the HHD instance was not initialized properly.
    /// </summary>
    public byte[] CreateTransmissionBlock()
    {
      if (m_sStartCode == null)
        return null;

      // A fixed 256-byte scratch block limits the total; longer input would overflow the array.
      byte[] vTransmissionBlock = new byte[256];
      // Position in vTransmissionBlock; offset 0 holds the LC.
      int nTransmissionBlockOffset = 1;

      byte[] aStartcode = _EncodeZKA(m_sStartCode);
      byte[] vDE1 = _EncodeZKA(m_sDE1);
      byte[] vDE2 = _EncodeZKA(m_sDE2);
      byte[] vDE3 = _EncodeZKA(m_sDE3);

      int  nPadding    = 0;
      byte bLuhn       = 0;

      // Begin with startcode and aDE[i]
      // In HHD 1.4, Startcode is preceded by _TG(C0) and control byte
      nPadding += _Append(aStartcode, vTransmissionBlock, true, ref nTransmissionBlockOffset);
      nPadding += _Append(vDE1, vTransmissionBlock, false, ref nTransmissionBlockOffset);
      nPadding += _Append(vDE2, vTransmissionBlock, false, ref nTransmissionBlockOffset);
      nPadding += _Append(vDE3, vTransmissionBlock, false, ref nTransmissionBlockOffset);

      // Update LC
      byte bLc = (byte)nTransmissionBlockOffset;
      vTransmissionBlock[0] = bLc;

      // Luhn check digit from the Luhn sum
      nPadding = 10 - (nPadding % 10);
      if (nPadding == 10)
        nPadding = 0;

      // XOR checksum over all nibbles, including the LC
      byte bHi;
      // The XOR covers LC and all data bytes, before the check byte is appended.
      for (int i = 0; i < nTransmissionBlockOffset; i++)
      {
        bHi = vTransmissionBlock[i];

        bLuhn ^= (byte)(((bHi & 0x0f) ^ ((bHi >> 4) & 0x0f)));
      }

      // Append Luhn check digit and XOR checksum
      vTransmissionBlock[nTransmissionBlockOffset++] = (byte)((nPadding << 4) + bLuhn);

      // Reallocate
      byte[] vResult = new byte[nTransmissionBlockOffset];
      Buffer.BlockCopy(vTransmissionBlock, 0, vResult, 0, nTransmissionBlockOffset);
      return vResult;
    }

    // Parses an HHDUC, filling in the fields above.
    private void _Parse(string sChallengeHHDUC)
    {
      int i = 0;
      
      // The LC has 3 digits in HHD 1.4 and 2 digits in HHD 2.2
      int nLenLE = m_fHHD140 ? 3 : 2;

      // First check LC
      if (Int32.Parse(sChallengeHHDUC.Substring(i, nLenLE)) + nLenLE != sChallengeHHDUC.Length)
        throw new ArgumentException("LC");
      i += nLenLE;

      if (m_fHHD140)
      {
        // GetTagGrouping
        int nTg = 16 * _FromHexDigit(sChallengeHHDUC[i]) + _FromHexDigit(sChallengeHHDUC[i + 1]);
        i += 2;

        // A set high bit in the tag grouping signals that a control byte follows; the remaining 7
        // bits give the start code length.
        if ((nTg & 0x80) != 0)
        {
          // Reset highest bit
          nTg &= 0x7f;
          m_nControlByte = (16 * _FromHexDigit(sChallengeHHDUC[i])) + _FromHexDigit(sChallengeHHDUC[i + 1]);
          i += 2;
        }

        m_sStartCode = sChallengeHHDUC.Substring(i, nTg);
        i += nTg;
      }
      else
        m_sStartCode = _ParseDE(sChallengeHHDUC, ref i);

      m_sDE1 = _ParseDE(sChallengeHHDUC, ref i);
      m_sDE2 = _ParseDE(sChallengeHHDUC, ref i);
      m_sDE3 = _ParseDE(sChallengeHHDUC, ref i);
    }

    private static byte[] _EncodeZKA(string sText)
    {
      if (sText == null)
        return null;

      byte[] vbBytes = new byte[sText.Length];
      for (int i = 0; i < sText.Length; i++)
      {
        char c = sText[i];
        byte bZKA;
        switch (c)
        {
          case '#':
            bZKA = 0x23;
            break;
          case '€':
            bZKA = 0x24;
            break;
          case '@':
            bZKA = 0x40;
            break;
          case 'Ä':
            bZKA = 0x5b;
            break;
          case 'Ö':
            bZKA = 0x5c;
            break;
          case 'Ü':
            bZKA = 0x5d;
            break;
          case '£':
            bZKA = 0x5e;
            break;
          case '`':
            bZKA = 0x60;
            break;
          case 'ä':
            bZKA = 0x7b;
            break;
          case 'ö':
            bZKA = 0x7c;
            break;
          case 'ü':
            bZKA = 0x7d;
            break;
          case 'ß':
            bZKA = 0x7e;
            break;
          default:
            bZKA = (byte)c;
            break;
        }
        vbBytes[i] = bZKA;
      }

      return vbBytes;
    }

    // Parses the string for an HHD DE, incrementing the offset by the DE length.
    private static string _ParseDE(string sChallengeHHDUC, ref int nOffset)
    {
      string s = null;
      if (nOffset + 2 <= sChallengeHHDUC.Length)
      {
        // Each DE is prefixed by two decimal length digits; a DE absent at the end of the string
        // stays null and is skipped when encoding.
        byte bLength = Byte.Parse(sChallengeHHDUC.Substring(nOffset, 2));
        nOffset += 2;
        if ((nOffset + bLength) > sChallengeHHDUC.Length)
          throw new ArgumentException("FinChallengeHHDUC: Wrong length byte!");

        s = sChallengeHHDUC.Substring(nOffset, (int)bLength);
        nOffset += bLength;
      }

      return s;
    }

    // Appends a ZKA encoded DE with length to the specified
    // buffer at the current offset, incrementing the offset.
    // Returns the Luhn sum of the appended data.
    private int _Append(byte[] vbDE, byte[] vbBlock, bool fStartCode, ref int nOffset)
    {
      // This is known as the (original) Luhn algorithm or modulus 10 or 'mod 10' algorithm
      // see https://en.wikipedia.org/wiki/Luhn_algorithm

      int nLuhn = 0;

      if (vbDE != null)
      {
        bool fPackBCD = _MayPackBCD(vbDE);
        int nHead = m_fHHD140 ? 0x40 : 0x10;
        if (fPackBCD)
        {
          vbDE = _PackBCD(vbDE);
          nHead = 0;
        }

        // The length byte combines the format bits with the data length; packed BCD clears the
        // format bits.
        int nByte = nHead | vbDE.Length;

        // Add _TG in HHD 1.4
        if (fStartCode && m_fHHD140 && m_nControlByte >= 0)
        {
          vbBlock[nOffset++] = (byte)(nByte | 0x80);
          vbBlock[nOffset++] = (byte)m_nControlByte;
          // The control byte counts toward the Luhn sum, the length/tag byte does not.
          nLuhn = _AddLuhn(nLuhn, (byte)m_nControlByte);
        }
        else
          vbBlock[nOffset++] = (byte)nByte;

        for (int i = 0; i < vbDE.Length; i++)
        {
          byte b = vbDE[i];
          vbBlock[nOffset++] = b;
          nLuhn = _AddLuhn(nLuhn, b);
        }
      }

      return nLuhn;
    }

    // BCD(Text)
    // If vbText contains chars other than '0'..'9' do not call this function!
    private static byte[] _PackBCD(byte[] vbText)
    {
      int nLen = vbText.Length;

      // Don't optimize. Empty field is OK.
      if (nLen == 0)
        return vbText;

      byte[] vbPacked = new byte[(nLen + 1) / 2];
      for (int i = 0; i < nLen; i++)
      {
        byte bHi = (byte)(vbText[i] & 0x0f);
        if ((i & 1) == 0)
          bHi <<= 4;
        vbPacked[i / 2] |= bHi;
      }

      // An odd digit count fills the last low nibble with 0xF; "123" packs to 12 3F.
      if ((nLen & 1) == 1)
        vbPacked[vbPacked.Length - 1] |= 0x0f;

      return vbPacked;
    }

    private static bool _MayPackBCD(byte[] vbText)
    {
      int nLen = vbText.Length;
      if (nLen == 0)
        return false;
      for (int i = 0; i < nLen; i++)
      {
        byte b = vbText[i];
        if ((b < '0' || b > '9'))
          return false;
      }
      return true;
    }

    private static int _AddLuhn(int nLuhn, byte b)
    {
      // high + (low*2)/10 + (low*2)%10
      int d = (b & 0x0f) * 2;
      // Example: byte 0x37 adds 3 + (14 / 10) + (14 % 10) = 3 + 1 + 4 = 8.
      nLuhn += ((b & 0xf0) >> 4) + (d / 10) + (d % 10);

      return nLuhn;
    }

    private static int _FromHexDigit(char ch)
    {
      if ((ch >= '0') && (ch <= '9'))
        return ch - '0';
      if ((ch >= 'a') && (ch <= 'f'))
        return ch - 'a' + 10;
      if ((ch >= 'A') && (ch <= 'F'))
        return ch - 'A' + 10;

      throw new ArgumentOutOfRangeException();
    }

    private bool m_fHHD140;
    private int   m_nControlByte;

    private string m_sStartCode;
    private string m_sDE1;
    private string m_sDE2;
    private string m_sDE3;
  }
}
