/*
 * Encodes bytes written to it as Base64 text, with a CRLF after every 76 characters, and passes
 * that text to a wrapped writable stream. Write and WriteByte send input either into a three-byte
 * backlog or straight to _AddGroup. _AddGroup appends four characters to a 7800-byte buffer and
 * hands the buffer to the base stream whenever it fills. Flush works only once: it pads the
 * leftover one or two bytes with '=', ends the last line, writes everything out and forbids
 * further writes. Close and Dispose close the base stream without flushing.
 */
using System;
using System.IO;

namespace Galvira.FinTS
{
	internal class FinFilterBase64OutputStream : Stream, IDisposable
	{
		private const int Base64LineChars = 76;
		/// <summary>
		/// 57 input bytes yield exactly 76 characters (57 / 3 * 4), which is one full line.
		/// </summary>
		private const int Base64LineBytes = 57;

		private Stream m_aBaseStream;
		private static readonly byte[] Base64Alphabet = {
		  (byte)'A', (byte)'B', (byte)'C', (byte)'D', (byte)'E', (byte)'F', (byte)'G', (byte)'H', (byte)'I', (byte)'J', (byte)'K', (byte)'L', (byte)'M',
		  (byte)'N', (byte)'O', (byte)'P', (byte)'Q', (byte)'R', (byte)'S', (byte)'T', (byte)'U', (byte)'V', (byte)'W', (byte)'X', (byte)'Y', (byte)'Z',
		  (byte)'a', (byte)'b', (byte)'c', (byte)'d', (byte)'e', (byte)'f', (byte)'g', (byte)'h', (byte)'i', (byte)'j', (byte)'k', (byte)'l', (byte)'m',
		  (byte)'n', (byte)'o', (byte)'p', (byte)'q', (byte)'r', (byte)'s', (byte)'t', (byte)'u', (byte)'v', (byte)'w', (byte)'x', (byte)'y', (byte)'z',
		  (byte)'0', (byte)'1', (byte)'2', (byte)'3', (byte)'4', (byte)'5', (byte)'6', (byte)'7', (byte)'8', (byte)'9',
		  (byte)'+', (byte)'/'
		};

		private bool m_fFlushed;
		private bool m_fClosed;

		/// <summary>
		/// Holds exactly 100 lines of 76 characters plus CRLF (100 * 78). Line ends fall on
		/// multiples of 78 and the buffer is written out when full, so the largest fill before a
		/// final group is 99 * 78 + 72. The six bytes from _AddFinal then reach 7800 at most.
		/// </summary>
		private byte[] m_vbBuffer = new byte[7800];
		/// <summary>
		/// Keeps up to two input bytes that do not yet make a full three-byte group.
		/// m_nBacklogGauge counts them and drops back to 0 as soon as a group is emitted.
		/// </summary>
		private byte[] m_vbBacklog = new byte[3];
		private int m_nGauge;
		private int m_nBacklogGauge;
		private int m_nActualSize;

		internal static int Base64OutputSize(int nSize)
		{
			// Counts one CRLF for each started 57-byte line plus four characters for each started
			// three-byte group. For 100 bytes: (100 + 56) / 57 = 2 lines give 4 bytes, and (100 +
			// 2) / 3 * 4 = 136, for a total of 140.
			return (nSize + Base64LineBytes - 1) / Base64LineBytes * 2 + (nSize + 2) / 3 * 4;
		}

		public FinFilterBase64OutputStream(Stream aBaseStream)
		{
			if (aBaseStream == null) {
				throw new ArgumentNullException();
			}
			if (!aBaseStream.CanWrite) {
				throw new InvalidOperationException("Base stream cannot be used for writing.");
			}
			m_aBaseStream = aBaseStream;
		}

		~FinFilterBase64OutputStream()
		{
			_Dispose(false);
		}

		public override bool CanRead
		{
			get { return false; }
		}

		public override bool CanSeek
		{
			get { return false; }
		}

		public override bool CanWrite
		{
			get { return true; }
		}

		public override long Length
		{
			get { throw new NotSupportedException(); }
		}

		public override long Position
		{
			get { throw new NotSupportedException(); }
			set { throw new NotSupportedException(); }
		}

		/// <summary>
		/// Close does not call Flush, so bytes still in the buffer or backlog reach the base stream
		/// only if Flush ran first. A second Close throws, while _Dispose ignores an already closed
		/// stream.
		/// </summary>
		public override void Close()
		{
			if (m_fClosed) {
				throw new InvalidOperationException("Stream is already closed.");
			}
			m_aBaseStream.Close();
			base.Close();
			m_fClosed = true;
		}

		void IDisposable.Dispose()
		{
			_Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// When called from the finalizer (fDisposing false), the base stream is not touched and
		/// the object is only marked closed.
		/// </summary>
		private void _Dispose(bool fDisposing)
		{
			if (!m_fClosed) {
				if (fDisposing) {
					m_aBaseStream.Close();
					base.Close();
				}
				m_fClosed = true;
			}
		}

		public override void Flush()
		{
			if (m_fClosed) {
				throw new InvalidOperationException("Stream is already closed.");
			}
			if (m_fFlushed) {
				return;
			}

			// Pads a trailing one or two bytes. _AddFinal writes the buffer and resets m_nGauge to
			// 0, so the CRLF step below runs only when the total input was a multiple of three.
			if (m_nBacklogGauge == 1) {
				_AddFinal(m_vbBacklog[0]);
				m_nBacklogGauge = 0;
			} else if (m_nBacklogGauge == 2) {
				_AddFinal(m_vbBacklog[0], m_vbBacklog[1]);
				m_nBacklogGauge = 0;
			}

			if (m_nGauge > 0) {
				// A line that ended at exactly 76 characters already got its CRLF in _AddGroup; 78
				// is the line length including CRLF.
				if (m_nGauge % (Base64LineChars + 2) != 0) {
					m_vbBuffer[m_nGauge++] = (byte)'\r';
					m_vbBuffer[m_nGauge++] = (byte)'\n';
				}

				m_nActualSize += m_nGauge;
				m_aBaseStream.Write(m_vbBuffer, 0, m_nGauge);
				m_nGauge = 0;
			}

			m_aBaseStream.Flush();
			// From here on Write and WriteByte throw, so the padded ending is emitted only once.
			m_fFlushed = true;
		}

		public override int Read(byte[] /*!*/ vbBuffer, int nOffset, int nCount)
		{
			throw new NotSupportedException();
		}

		public override int ReadByte()
		{
			throw new NotSupportedException();
		}

		public override long Seek(long nOffset, SeekOrigin nOrigin)
		{
			throw new NotSupportedException();
		}

		public override void SetLength(long nValue)
		{
			throw new NotSupportedException();
		}

		public override void Write(byte[] /*!*/ vbBuffer, int nOffset, int nCount)
		{
			if (vbBuffer == null) {
				throw new ArgumentNullException();
			}
			if (nOffset < 0 || nCount < 0 || nOffset + nCount > vbBuffer.Length) {
				throw new ArgumentOutOfRangeException();
			}
			if (m_fClosed) {
				throw new InvalidOperationException("Stream is already closed.");
			}
			if (m_fFlushed) {
				throw new InvalidOperationException("The Base 64 stream was already flushed, thus no more data can be added.");
			}

			// First empty the backlog if possible (that is, while input is available).
			if (m_nBacklogGauge > 0) {
				// Completes the pending group first so that bytes keep their order; the loop stops
				// as soon as _LogByte emits the group and resets the count. Example: with 2 bytes
				// pending and 5 written, the first byte completes the group, the next 3 form a
				// group below, and the last byte goes to the backlog.
				while (nCount > 0) {
					_LogByte(vbBuffer[nOffset++]);
					nCount--;
					if (m_nBacklogGauge == 0) {
						break;
					}
				}
			}

			// Then encode whole groups of 3 bytes directly from the input buffer.
			while (nCount >= 3) {
				_AddGroup(vbBuffer[nOffset], vbBuffer[nOffset + 1], vbBuffer[nOffset + 2]);

				nOffset += 3;
				nCount -= 3;
			}

			// Finally, save extra bytes to the backlog.
			while (nCount > 0) {
				_LogByte(vbBuffer[nOffset++]);
				nCount--;
			}
		}

		public override void WriteByte(byte nValue)
		{
			if (m_fClosed) {
				throw new InvalidOperationException("Stream is already closed.");
			}
			if (m_fFlushed) {
				throw new InvalidOperationException("The Base 64 stream was already flushed, thus no more data can be added.");
			}
			_LogByte(nValue);
		}

		private void _LogByte(byte b)
		{
			// The count is never 3 on entry, because a full backlog is encoded and reset within
			// the same call.
			m_vbBacklog[m_nBacklogGauge++] = b;
			if (m_nBacklogGauge == 3) {
				_AddGroup(m_vbBacklog[0], m_vbBacklog[1], m_vbBacklog[2]);
				m_nBacklogGauge = 0;
			}
		}

		private void _AddGroup(byte b1, byte b2, byte b3)
		{
			// Splits 24 bits into four 6-bit alphabet indices. For the bytes 77, 97, 110 the
			// indices are 19, 22, 5, 46, which gives TWFu.
			m_vbBuffer[m_nGauge++] = Base64Alphabet[b1 >> 2];
			m_vbBuffer[m_nGauge++] = Base64Alphabet[((b1 << 4) & 0x3f) | (b2 >> 4)];
			m_vbBuffer[m_nGauge++] = Base64Alphabet[((b2 << 2) & 0x3f) | (b3 >> 6)];
			m_vbBuffer[m_nGauge++] = Base64Alphabet[b3 & 0x3f];

			// m_nGauge + 2 is a multiple of 78 exactly when the current line holds 76 characters,
			// that is, after 19 groups.
			if ((m_nGauge + 2) % (Base64LineChars + 2) == 0) {
				m_vbBuffer[m_nGauge++] = (byte)'\r';
				m_vbBuffer[m_nGauge++] = (byte)'\n';
			}

			// Because line ends land on multiples of 78, the buffer fills at exactly 7800 after
			// 100 lines and is handed on in one write.
			if (m_nGauge == m_vbBuffer.Length) {
				m_nActualSize += m_nGauge;
				m_aBaseStream.Write(m_vbBuffer, 0, m_nGauge);
				m_nGauge = 0;
			}
		}

		private void _AddFinal(byte b1, byte b2)
		{
			m_vbBuffer[m_nGauge++] = Base64Alphabet[b1 >> 2];
			m_vbBuffer[m_nGauge++] = Base64Alphabet[((b1 << 4) & 0x3f) | (b2 >> 4)];
			// Two bytes give 16 bits, so the third index holds the low four bits of b2 followed by
			// two zero bits, and one '=' fills the fourth place. The CRLF always ends the final
			// line, and the buffer is written at once.
			m_vbBuffer[m_nGauge++] = Base64Alphabet[(b2 << 2) & 0x3f];
			m_vbBuffer[m_nGauge++] = (byte)'=';
			m_vbBuffer[m_nGauge++] = (byte)'\r';
			m_vbBuffer[m_nGauge++] = (byte)'\n';

			m_nActualSize += m_nGauge;
			m_aBaseStream.Write(m_vbBuffer, 0, m_nGauge);
			m_nGauge = 0;
		}

		private void _AddFinal(byte b1)
		{
			m_vbBuffer[m_nGauge++] = Base64Alphabet[b1 >> 2];
			// One byte gives two characters, the second made from its low two bits followed by
			// four zero bits, and two '=' complete the group of four.
			m_vbBuffer[m_nGauge++] = Base64Alphabet[(b1 << 4) & 0x3f];
			m_vbBuffer[m_nGauge++] = (byte)'=';
			m_vbBuffer[m_nGauge++] = (byte)'=';
			m_vbBuffer[m_nGauge++] = (byte)'\r';
			m_vbBuffer[m_nGauge++] = (byte)'\n';

			m_nActualSize += m_nGauge;
			m_aBaseStream.Write(m_vbBuffer, 0, m_nGauge);
			m_nGauge = 0;
		}
	}
}
