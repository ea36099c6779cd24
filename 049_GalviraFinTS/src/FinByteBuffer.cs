using System;
using System.IO;
using System.Text;

namespace Galvira.FinTS
{
  /// <summary>
  /// A byte buffer to collect bytes or strings.
  /// You can supply your own buffer if you want.
  /// Buffers automatically grow as required.
  /// </summary>
  /// <remarks>
  /// The buffer will use 512 bytes as default initial size, then grow by this amount as required.
  /// You can change this default size per buffer if you desire.
  /// </remarks>
  public class FinByteBuffer
  {
    /// <summary>
    /// Accesses the "reserve", specifying how much the buffer grows as required.
    /// Defaults to 512.
    /// </summary>
    public int Reserve
    {
      get { return m_nReserve; }
      set
      {
        if (value <= 0)
          throw new ArgumentOutOfRangeException();

        m_nReserve = value;
      }
    }

    /// <summary>
    /// Direct access to the byte array.
    /// </summary>
    public byte[] Bytes
    {
      get { return m_vbBytes; }
    }
    
    /// <summary>
    /// Accesses one byte in the buffer.
    /// </summary>
    public byte this[int i]
    {
      get
      {
        if (i < 0 || i >= m_nLength)
          throw new ArgumentOutOfRangeException();

        return m_vbBytes[m_nOffset + i];
      }
      set
      {
        if (i < 0 || i >= m_nLength)
          throw new ArgumentOutOfRangeException();

        m_vbBytes[m_nOffset + i] = value;
      }
    }

    /// <summary>
    /// Gets the offset in bytes of the buffer view.
    /// </summary>
    public int Offset
    {
      get { return m_nOffset; }
    }

    /// <summary>
    /// Gets or sets the length of the buffer in bytes.
    /// </summary>
    public int Length
    {
      get { return m_nLength; }
      set
      {
        if (value < 0)
          throw new ArgumentOutOfRangeException();

        if (value > m_nLength)
        {
          // Growing Length zeroes the new bytes, so values left over from a shrink never reappear.
          _Ensure(value);

          // clear new reserved array part
          for (int i = m_nLength; i < value; i++)
            m_vbBytes[m_nOffset + i] = 0;
        }

        m_nLength = value;
      }
    }

    /// <summary>
    /// Gets or sets the current capacity of the buffer.
    /// </summary>
    public int Capacity
    {
      get { return m_nCapacity; }
      set
      {
        if (value < 0)
          throw new ArgumentOutOfRangeException();

        _Ensure(value);
      }
    }

    /// <summary>
    /// Creates a new empty byte buffer of the reserve size.
    /// </summary>
    public FinByteBuffer()
    {
      m_nCapacity = m_nReserve;
      m_vbBytes = new byte[m_nCapacity];
    }

    /// <summary>
    /// Creates a new empty byte buffer of the specified initial size.
    /// The size will grow by the reserve once the initial size has to be exceeded.
    /// </summary>
    public FinByteBuffer(int nInitialCapacity)
    {
      if (nInitialCapacity < 0)
        throw new ArgumentOutOfRangeException();

      m_nCapacity = nInitialCapacity;

      if (m_nCapacity > 0)
        m_vbBytes = new byte[m_nCapacity];
    }

    /// <summary>
    /// Creates a new buffer from an existing byte array.
    /// The new buffer does not copy the data. Changes to the buffer will be reflected by the byte array.
    /// </summary>
    public FinByteBuffer(byte[] vbBytes, int nOffset, int nLength)
    {
      if (vbBytes == null)
        throw new ArgumentNullException();

      if (nOffset < 0 || nLength < 0 || nOffset + nLength > vbBytes.Length)
        throw new ArgumentOutOfRangeException();

      m_vbBytes = vbBytes;
      m_nOffset = nOffset;
      m_nLength = nLength;
      // Capacity equals the view length, so the first append reallocates rather than writing past
      // the view into the rest of the caller's array.
      m_nCapacity = nLength;
    }

    /// <summary>
    /// Creates a new buffer from an existing byte array.
    /// The new buffer does not copy the data. Changes to the buffer will be reflected by the byte array.
    /// </summary>
    public FinByteBuffer(byte[] vbBytes)
    {
      if (vbBytes == null)
        throw new ArgumentNullException();

      m_vbBytes = vbBytes;
      m_nOffset = 0;
      m_nLength = vbBytes.Length;
      m_nCapacity = m_nLength;
    }

    /// <summary>
    /// Appends a single byte to the buffer.
    /// </summary>
    public void AppendByte(byte b)
    {
      _Ensure(m_nLength + 1);
      m_vbBytes[m_nOffset + m_nLength++] = b;
    }

    /// <summary>
    /// Replicates an byte to the specified size.
    /// </summary>
    public void AppendBytes(byte b, int nCount)
    {
      if (nCount < 0)
        throw new ArgumentOutOfRangeException();

      _Ensure(m_nLength + nCount);
      for (; nCount > 0; nCount--)
        m_vbBytes[m_nOffset + m_nLength++] = b;
    }

    /// <summary>
    /// Appends bytes to the buffer.
    /// </summary>
    public void AppendByteArray(byte[] vbBytes, int nOffset, int nLength)
    {
      if (vbBytes == null)
        throw new ArgumentNullException();
      if (nOffset < 0 || nLength < 0 || nOffset + nLength > vbBytes.Length)
        throw new ArgumentOutOfRangeException();

      _Ensure(m_nLength + nLength);

      Buffer.BlockCopy(vbBytes, nOffset, m_vbBytes, m_nOffset + m_nLength, nLength);
      m_nLength += nLength;
    }

    /// <summary>
    /// Appends bytes to the buffer.
    /// </summary>
    public void AppendByteArray(byte[] vbBytes)
    {
      AppendByteArray(vbBytes, 0, vbBytes.Length);
    }

    /// <summary>
    /// Appends bytes from another byte buffer instance.
    /// </summary>
    public void AppendByteBuffer(FinByteBuffer aByteBuffer)
    {
      if (aByteBuffer == null)
        throw new ArgumentNullException();

      _Ensure(m_nLength + aByteBuffer.m_nLength);

      Buffer.BlockCopy(aByteBuffer.m_vbBytes, aByteBuffer.m_nOffset, m_vbBytes, m_nOffset + m_nLength, aByteBuffer.m_nLength);
      m_nLength += aByteBuffer.m_nLength;
    }

    /// <summary>
    /// Appends a string to the buffer as a series of raw bytes - chars are stripped to 8 bit.
    /// Only if you have the funky feeling you will overlook this: this was intended!
    /// </summary>
    public void AppendString(string s)
    {
      if (s == null)
        throw new ArgumentNullException();
      
      _Ensure(m_nLength + s.Length);
      for (int i = 0; i < s.Length; i++)
        m_vbBytes[m_nOffset + m_nLength++] = (byte)s[i];
    }

    /// <summary>
    /// Appends an integer as the specified number of bytes in little endian order.
    /// </summary>
    public void AppendInteger(int i, int nLength)
    {
      if (nLength < 0)
        throw new ArgumentOutOfRangeException();

      _Ensure(m_nLength + nLength);
      for (; nLength > 0; nLength--)
      {
        // Little endian: AppendInteger(0x1234, 3) appends 34 12 00; bits beyond nLength bytes are
        // dropped.
        m_vbBytes[m_nOffset + m_nLength++] = (byte)(i & 0xff);
        i >>= 8;
      }
    }

    /// <summary>
    /// Reads bytes from a stream into the buffer.
    /// </summary>
    public int AppendByteStream(Stream aStream, int nLength)
    {
      if (aStream == null)
        throw new ArgumentNullException();
      // Rejecting int.MaxValue keeps the capacity request below the overflow guard in _Realloc.
      if (nLength < 0 || nLength == int.MaxValue)
        throw new ArgumentOutOfRangeException();
      _Ensure(m_nLength + nLength);

      int nRequested = nLength;
      while (nLength > 0)
      {
        int nCount = aStream.Read(m_vbBytes, m_nOffset + m_nLength, nLength);
        if (nCount == 0)
          break;

        m_nLength += nCount;
        nLength -= nCount;
      }

      // Returns the bytes actually read, which is less than requested when the stream ends early.
      return nRequested - nLength;
    }

    /// <summary>
    /// Copies the content of the buffer into a new byte array.
    /// </summary>
    public byte[] ToArray()
    {
      byte[] vbBytes = new byte[m_nLength];

      if (m_nLength > 0)
      {
        System.Buffer.BlockCopy(m_vbBytes, m_nOffset, vbBytes, 0, m_nLength);
      }

      return vbBytes;
    }

    /// <summary>
    /// Interprets the buffer as a byte string of raw bytes!
    /// </summary>
    public override string ToString()
    {
      StringBuilder sb = new StringBuilder(m_nLength);
      for (int i = 0; i < m_nLength; i++)
        sb.Append((char)m_vbBytes[m_nOffset + i]);

      return sb.ToString();
    }

    /// <summary>
    /// Interprets the buffer as an encoded string.
    /// The bytes are decoded using the specified encoding.
    /// </summary>
    public string ToString(Encoding aEncoding)
    {
      // Throws NullReferenceException if aEncoding is null, since no check is made.
      return aEncoding.GetString(m_vbBytes, m_nOffset, m_nLength);
    }

    /// <summary>
    /// Clones the content of the buffer into a new buffer.
    /// </summary>
    public FinByteBuffer Clone()
    {
      return new FinByteBuffer(ToArray());
    }

    // Supplied byte array or internal array
    private int    m_nCapacity = 0;
    private byte[] m_vbBytes = null;
    private int    m_nOffset = 0;
    private int    m_nLength = 0;
    private int   m_nReserve = 512;

    private void _Ensure(int nCapacity)
    {
      if (nCapacity > m_nCapacity)
        _Realloc(nCapacity);
    }

    private void _Realloc(int nCapacity)
    {
      int nNewCapacity;
      // Guards the addition against overflow; near the limit capacity becomes Int32.MaxValue
      // without a reserve.
      if (nCapacity >= Int32.MaxValue - m_nReserve)
        nNewCapacity = Int32.MaxValue;
      else
        nNewCapacity = nCapacity + m_nReserve;
      byte[] vbNewDataArray = new byte[nNewCapacity];

      // With zero length nothing needs copying, which also covers an array still null from the
      // zero-capacity constructor.
      if (m_nLength > 0) // m_vbBytes != null
      {
        Buffer.BlockCopy(m_vbBytes, m_nOffset, vbNewDataArray, 0, m_nLength);
      }

      m_nCapacity = nNewCapacity;
      m_vbBytes = vbNewDataArray;
      // After reallocation the view starts at 0 in a private array, so a caller-supplied array
      // stops reflecting later changes.
      m_nOffset = 0;
    }
  }
}
