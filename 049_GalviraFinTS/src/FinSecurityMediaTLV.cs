/*
 * Holds tag/length/value records for key files: a two-character tag, a two-byte little-endian
 * length, then the value bytes. Read and Write move whole records to and from a stream. Hash feeds
 * the HMAC the same bytes that Write emits. A record's value is built with the Append methods and
 * parsed with the Extract methods. Reading uses a cursor that only the Extract methods move and
 * ReRead resets. AppendTLV and ExtractTLV nest records inside a value, so a key file can form a
 * tree.
 */
using System;
using System.Text;

using Galvira.Crypto;

namespace Galvira.FinTS
{

/*	Tag/Length/Value object for storing key file data.
*/
internal class FinSecurityMediaTLV
{
	// instance data
	private string m_sTag;
	private FinByteBuffer m_aDataBuffer;
	/// <summary>
	/// Starts at zero. Appends never move it, so reading always starts from the front of the value.
	/// </summary>
	private int m_nReadOffset;






	public FinSecurityMediaTLV( string sTag, byte[] vbData, int nOffset, int nLength )
	{
		m_sTag = sTag;
		m_aDataBuffer = new FinByteBuffer(vbData, nOffset, nLength);
	}


	public FinSecurityMediaTLV( string sTag, int nInitialCapacity )
	{
		m_sTag = sTag;
		m_aDataBuffer = new FinByteBuffer(nInitialCapacity);
	}


	public FinSecurityMediaTLV( string sTag, FinByteBuffer aDataBuffer )
	{
		m_sTag = sTag;
		m_aDataBuffer = aDataBuffer;
	}





	public static FinSecurityMediaTLV Read( System.IO.Stream aStream )
	{
		byte[] vbData = new byte[4];
		// Zero bytes read means the end of the stream, and null is returned. Any other count short
		// of 4 is treated as a broken file.
		int nRC = aStream.Read(vbData, 0, 4);
		if (nRC == 0)
			return null;	// encountered EOS
		if (nRC != 4)
			throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, "Broken TLV header!");

		// Each tag byte becomes a character with the same code.
		string sTag = new String(new char[] { (char) vbData[0], (char) vbData[1] });
		// The low byte comes first. For example, header bytes 0x10 and 0x02 give 16 + 512 = 528,
		// and the largest possible length is 65535.
		int nLength = vbData[2] + (vbData[3]<<8);
		byte[] vbNewData = new byte[nLength];

		nRC = aStream.Read(vbNewData, 0, nLength);
		if (nRC != nLength)
			throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, "Bad length in TLV header!");

		return new FinSecurityMediaTLV(sTag, vbNewData, 0, nLength);
	}


	public void Write( System.IO.Stream aStream )
	{
		byte[] vbData = _BuildHeader();
		aStream.Write(vbData, 0, 4);
		aStream.Write(m_aDataBuffer.Bytes, m_aDataBuffer.Offset, m_aDataBuffer.Length);
	}


	/// <summary>
	/// Hashes the tag, the low then the high length byte, and then the value, so the MAC covers
	/// exactly what Write produces.
	/// </summary>
	public void Hash( CryHMAC aHMAC )
	{
		aHMAC.HashByte((byte) m_sTag[0]);
		aHMAC.HashByte((byte) m_sTag[1]);
		aHMAC.HashByte((byte) (m_aDataBuffer.Length & 0xff));
		aHMAC.HashByte((byte) (m_aDataBuffer.Length >> 8));

		aHMAC.HashCore(m_aDataBuffer.Bytes, m_aDataBuffer.Offset, m_aDataBuffer.Length);
	}


	public string Tag
	{
		get { return m_sTag; }
	}

	public int Length
	{
		get { return m_aDataBuffer.Length; }
	}




	public void ReRead()
	{
		m_nReadOffset = 0;
	}




	/// <summary>
	/// Writes a fixed-width field. Null becomes nFieldLength spaces, longer text is cut to
	/// nFieldLength bytes, and shorter text is padded with spaces. For example, "AB" with width 5
	/// gives A, B and three spaces.
	/// </summary>
	public void AppendString( string s, int nFieldLength )
	{
		if (s == null)
		{
			m_aDataBuffer.AppendBytes((byte) ' ', nFieldLength);
			return;
		}

		byte[] vb = g_aEncoding.GetBytes(s);
		int nLen = vb.Length;
		if (nLen >= nFieldLength)
		{
			m_aDataBuffer.AppendByteArray(vb, 0, nFieldLength);
		}
		else
		{
			m_aDataBuffer.AppendByteArray(vb, 0, nLen);
			m_aDataBuffer.AppendBytes((byte) ' ', nFieldLength-nLen);
		}
	}


	public string ExtractString( int nFieldLength )
	{
		if (m_nReadOffset + nFieldLength > m_aDataBuffer.Length)
			throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, "ExtractString: Field too short!");

		// Trailing spaces and NUL bytes are trimmed. This turns the padding from AppendString back
		// into the original text, and an all-space field into null.
		string s = g_aEncoding.GetString(m_aDataBuffer.Bytes, m_aDataBuffer.Offset+m_nReadOffset, nFieldLength).TrimEnd(' ', '\0');
		m_nReadOffset += nFieldLength;
		if (s.Length <= 0)
			return null;	// treat empty strings as null

		return s;
	}


	public void AppendByte( byte b )
	{
		m_aDataBuffer.AppendByte(b);
	}

	public byte ExtractByte()
	{
		if (m_nReadOffset + 1 > m_aDataBuffer.Length)
			throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, "ExtractByte: Field too short!");

		return m_aDataBuffer[m_nReadOffset++];
	}


	public void AppendInt( int i )
	{
		m_aDataBuffer.AppendInteger(i, 2);
	}

	public int ExtractInt()
	{
		if (m_nReadOffset + 2 > m_aDataBuffer.Length)
			throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, "ExtractInt: Field too short!");

		// Gives a value from 0 to 65535, low byte first.
		int i =  m_aDataBuffer[m_nReadOffset] + (m_aDataBuffer[m_nReadOffset+1]<<8);
		m_nReadOffset += 2;
		return i;
	}


	public void AppendLong( int i )
	{
		m_aDataBuffer.AppendInteger(i, 4);
	}

	public int ExtractLong()
	{
		if (m_nReadOffset + 4 > m_aDataBuffer.Length)
			throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, "ExtractLong: Field too short!");

		// The top byte is shifted by 24, so a stored value whose highest bit is set comes back
		// negative.
		int i = 
			m_aDataBuffer[m_nReadOffset] + 
			(m_aDataBuffer[m_nReadOffset+1]<<8) +
			(m_aDataBuffer[m_nReadOffset+2]<<16) +
			(m_aDataBuffer[m_nReadOffset+3]<<24);
		m_nReadOffset += 4;
		return i;
	}


	public void AppendBlock( byte[] vb )
	{
		m_aDataBuffer.AppendByteArray(vb, 0, vb.Length);
	}

	public byte[] ExtractBlock( int nBlockLength )
	{
		if (m_nReadOffset + nBlockLength > m_aDataBuffer.Length)
			throw new FinSecurityException(FinSecurityExceptionCode.BrokenKeyFile, "ExtractBlock: Field too short!");

		byte[] vb = new byte[nBlockLength];
		Buffer.BlockCopy(m_aDataBuffer.Bytes, m_aDataBuffer.Offset+m_nReadOffset, vb, 0, nBlockLength);
		m_nReadOffset += nBlockLength;
		return vb;
	}




	/// <summary>
	/// Embeds the child's header and value, which ExtractTLV later parses back as one record.
	/// </summary>
	public void AppendTLV( FinSecurityMediaTLV aTLV )
	{
		m_aDataBuffer.AppendByteArray(aTLV._BuildHeader());
		m_aDataBuffer.AppendByteBuffer(aTLV.m_aDataBuffer);
	}

	public FinSecurityMediaTLV ExtractTLV()
	{
		// Stopping exactly at the end returns null. A leftover too short for a header throws
		// BrokenKeyFile from ExtractString or ExtractInt.
		if (m_nReadOffset == m_aDataBuffer.Length)
			return null;	// we reached our end

		string sTag = ExtractString(2);
		int nLen = ExtractInt();
		byte[] vbData = ExtractBlock(nLen);

		return new FinSecurityMediaTLV(sTag, vbData, 0, nLen);
	}



	private byte[] _BuildHeader()
	{
		byte[] vbHeader = new byte[4];
		vbHeader[0] = (byte) m_sTag[0];
		vbHeader[1] = (byte) m_sTag[1];
		vbHeader[2] = (byte) (m_aDataBuffer.Length & 0xff);
		vbHeader[3] = (byte) (m_aDataBuffer.Length >> 8);

		return vbHeader;
	}


	/// <summary>
	/// Windows code page 1252 uses one byte per character, so a field width counted in bytes equals
	/// its width in characters.
	/// </summary>
	private static Encoding g_aEncoding = System.Text.Encoding.GetEncoding(1252/*Western (Windows)*/);

}
}
