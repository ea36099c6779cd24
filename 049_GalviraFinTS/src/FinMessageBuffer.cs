/*
 * Holds one FinTS message as raw byte buffers: an HNHBK header, an ordered list of body segment
 * buffers and an HNHBS trailer. The public constructor builds header and trailer from validated
 * numbers, while Read parses all three from a stream. The header's twelve-digit size field has to
 * match the total byte count, so Add, Insert, Encrypt and the setters call _PatchMsgSize after
 * rebuilding any header. Encrypt collapses the body into one buffer behind the HNVSDHEADER prefix,
 * and Decrypt rescans clear segments out of the decrypted bytes. Write emits header, body and
 * trailer in that order.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;

namespace Galvira.FinTS
{
	//========================================================================
	// FinMessageBuffer

	public sealed class FinMessageBuffer
	{
		/// <summary>
		/// Header and trailer are replaced with new buffers whenever _CreateHNHBK or _CreateHNHBS
		/// runs, so a reference taken earlier from HeaderBuffer or TrailerBuffer no longer belongs
		/// to this message after a setter call.
		/// </summary>
		private FinSegmentBuffer m_aHeaderBuffer = new FinSegmentBuffer();
		/// <summary>
		/// Body segments between header and trailer, in wire order; with a single-buffer body,
		/// FirstBuffer and LastBuffer return the same object.
		/// </summary>
		private List<FinSegmentBuffer> m_vaSegmentBuffers = new List<FinSegmentBuffer>();
		private FinSegmentBuffer m_aTrailerBuffer = new FinSegmentBuffer();

		private int m_nFinTSVersion;
		private string m_sDialogID;
		private int m_nMsgNo;
		private int m_nRefMsgNo;
		private int m_nFinalSegNo;

		/// <summary>
		/// Fixed 13-byte prefix placed in front of the length digits of the encrypted body; its
		/// length is part of the buffer size computed in Encrypt.
		/// </summary>
		static byte[] HNVSDHEADER = new byte[] { 0x48, 0x4E, 0x56, 0x53, 0x44, 0x3A, 0x39, 0x39, 0x39, 0x3A,
												 0x31, 0x2B, 0x40 };

		/// <summary>
		/// Left empty for Read, which fills the fields through _Read instead of going through the
		/// validating constructor.
		/// </summary>
		private FinMessageBuffer()
		{
		}
		
		public FinMessageBuffer(int nFinTSVersion,
								string sDialogID,
								int nMsgNo,
								int nRefMsgNo,
								int nFinalSegNo)
		{
			// A null dialog ID is allowed and makes the header carry a placeholder string, but an
			// empty one or one over 30 characters is rejected; the final segment number must lie
			// between 2 and 997.
			if( nFinTSVersion < 0 || nFinTSVersion > 999 ||
				sDialogID != null && (sDialogID.Length == 0 || sDialogID.Length > 30) || 
				nMsgNo < 0 || nMsgNo > 9999 ||
			    nRefMsgNo < 0 || nRefMsgNo > 9999 || 
				nFinalSegNo < 2 || nFinalSegNo > 997 )
			{
				throw new System.ArgumentOutOfRangeException();
			}

			m_nFinTSVersion = nFinTSVersion;
			m_sDialogID = sDialogID;
			m_nMsgNo = nMsgNo;
			m_nRefMsgNo = nRefMsgNo;
			m_nFinalSegNo = nFinalSegNo;
						
			// Order matters: both buffers must exist before _PatchMsgSize runs, because MsgSize
			// adds the header and trailer lengths.
			_CreateHNHBK();
			_CreateHNHBS();
			_PatchMsgSize();
		}

		//────────────────────────────────────────────────────────────────────

		public int FinTSVersion
		{
			get { return m_nFinTSVersion; }
		}

		public string DialogID
		{
			get { return m_sDialogID; }
			set 
			{ 
				if( value != null )
				{
					if( value.Length == 0 || value.Length > 30 )
						throw new System.ArgumentOutOfRangeException();
				}
				
				m_sDialogID = value; 
				// Only the header carries the dialog ID, so the trailer is kept; the size is
				// patched again because the header length changes with the length of the ID.
				_CreateHNHBK();
				_PatchMsgSize();
			}
		}

		public int MsgNo
		{
			get { return m_nMsgNo; }
			set
			{
				if( value < 0 || value > 9999 )
					throw new System.ArgumentOutOfRangeException();

				m_nMsgNo = value;
				// The message number appears in both header and trailer, so both are rebuilt
				// before the size is patched.
				_CreateHNHBK();
				_CreateHNHBS();
				_PatchMsgSize();
			}
		}

		public int RefMsgNo
		{
			get { return m_nRefMsgNo; }
		}

		public int FinalSegNo
		{
			get { return m_nFinalSegNo; }
		}

		public int MsgSize
		{
			get
			{
				// Example: a 40-byte header, body buffers of 100 and 60 bytes and a 20-byte
				// trailer give 220.
				int nSize = m_aHeaderBuffer.Length + m_aTrailerBuffer.Length;
				foreach( FinSegmentBuffer aBuffer in m_vaSegmentBuffers )
				{
					nSize += aBuffer.Length;
				}

				return nSize;
			}
		}

		//────────────────────────────────────────────────────────────────────

		public FinSegmentBuffer HeaderBuffer
		{
			get { return m_aHeaderBuffer; }
		}

		public FinSegmentBuffer TrailerBuffer
		{
			get { return m_aTrailerBuffer; }
		}
	
		public FinSegmentBuffer FirstBuffer
		{
			get
			{
				if( m_vaSegmentBuffers.Count <= 0 )
					return null;

				return m_vaSegmentBuffers[0];
			}
		}

		public FinSegmentBuffer LastBuffer
		{
			get
			{
				int nCount = m_vaSegmentBuffers.Count;
				if( nCount <= 0 )
					return null;

				return m_vaSegmentBuffers[nCount-1];
			}
		}

		public int Count
		{
			// Header and trailer count as two extra segments, so an empty body still yields 2.
			get { return m_vaSegmentBuffers.Count + 2; }
		}

		public IList Buffers
		{
			// Returns the live list itself, so changes made through it do not pass through
			// _PatchMsgSize.
			get { return m_vaSegmentBuffers; }
		}

		public bool Encrypted
		{
			get 
			{ 
				// Requires exactly two body buffers. Encrypt leaves a single HNVSD buffer, so this
				// becomes true only after an HNVSK buffer is inserted at index 0.
				return m_vaSegmentBuffers.Count == 2
					&& this.FirstBuffer.SegmentType == "HNVSK"
					&& this.LastBuffer.SegmentType == "HNVSD";
			}
		}

		public bool Signed
		{
			get 
			{ 
				// Needs two or more body buffers with HNSHK first and HNSHA last; the segments in
				// between are not checked.
				return m_vaSegmentBuffers.Count >= 2
					&& this.FirstBuffer.SegmentType == "HNSHK"
					&& this.LastBuffer.SegmentType == "HNSHA";
			}
		}

		//────────────────────────────────────────────────────────────────────

		public void Write( Stream aStream )
		{
			if( aStream == null )
				throw new System.ArgumentNullException();

			aStream.Write( m_aHeaderBuffer.Bytes, m_aHeaderBuffer.Offset, m_aHeaderBuffer.Length );

			foreach( FinSegmentBuffer aBuffer in m_vaSegmentBuffers )
			{
				aStream.Write( aBuffer.Bytes, aBuffer.Offset, aBuffer.Length );
			}

			aStream.Write( m_aTrailerBuffer.Bytes, m_aTrailerBuffer.Offset, m_aTrailerBuffer.Length );
		}

		public static FinMessageBuffer Read(Stream aStream)
		{
			if (aStream == null)
				throw new System.ArgumentNullException();

			FinMessageBuffer aMsgBuf = new FinMessageBuffer();
			aMsgBuf._Read(aStream);
			return aMsgBuf;
		}

		private void _Read(Stream aStream)
		{
			// The first segment must be HNHBK with segment number 1, and its size field decides
			// how many bytes the following reads may still take.
			m_aHeaderBuffer = FinSegmentBuffer.Read(aStream, 1000, false);
			if (m_aHeaderBuffer == null)
				throw new FinParseException(FinParseExceptionCode.NoData, "No data input stream.");

			int nReadSize = m_aHeaderBuffer.Length;

			FinSegment aMsgHeader = new FinSegment();
			aMsgHeader.ParseBytes( m_aHeaderBuffer );
			if( aMsgHeader.Type != "HNHBK" || aMsgHeader.SegNo != 1 )
				throw new FinParseException(FinParseExceptionCode.NoHNHBK, "Message does not start with \"HNHBK:1:\".");

			// These values come from the parsed header without the range checks of the public
			// constructor; the reference message number is read from group 2 of element 6.
			m_nFinTSVersion = aMsgHeader.GetIntegerElement( 3, 1 );
			m_sDialogID = aMsgHeader.GetStringElement( 4, 1 );
			m_nMsgNo = aMsgHeader.GetIntegerElement( 5, 1 );
			m_nRefMsgNo = aMsgHeader.GetIntegerElement( 6, 2 );
			
			// Interprete message size from HNHBK element DE 1.
			int nExpectedSize = aMsgHeader.GetIntegerElement( 2, 1 );

			for(;;)
			{
				// Passes the byte count still expected according to the header's size field; a
				// null result before HNHBS means the stream ended without a trailer.
				FinSegmentBuffer aBuffer = FinSegmentBuffer.Read( aStream, (nExpectedSize - nReadSize), false );
				if( aBuffer == null )
					throw new FinParseException(FinParseExceptionCode.NoHNHBS, "Message does not end with HNHBS segment.");

				nReadSize += aBuffer.Length;

				// Only the trailer's segment number is kept, as FinalSegNo; every other segment is
				// appended to the body in arrival order.
				if( aBuffer.SegmentType == "HNHBS" )
				{
					m_aTrailerBuffer = aBuffer;

					FinSegment aMsgTrailer = new FinSegment();
					aMsgTrailer.ParseBytes( aBuffer );
					m_nFinalSegNo = aMsgTrailer.SegNo;
					break;
				}
				else
				{
					m_vaSegmentBuffers.Add( aBuffer );
				}
			}
		}

		//────────────────────────────────────────────────────────────────────

		public void Add(FinSegmentBuffer aSegmentBuffer)
		{
			if( aSegmentBuffer == null )
				throw new System.ArgumentNullException();

			m_vaSegmentBuffers.Add( aSegmentBuffer );
			_PatchMsgSize();
		}

		public void Insert(int i, FinSegmentBuffer aSegmentBuffer)
		{
			if( aSegmentBuffer == null )
				throw new System.ArgumentNullException();

			// The index may equal Count, which appends at the end.
			if( i < 0 || i > m_vaSegmentBuffers.Count )
				throw new System.ArgumentOutOfRangeException();

			m_vaSegmentBuffers.Insert( i, aSegmentBuffer );
			_PatchMsgSize();
		}

		public void RemoveAt(int i)
		{
			if( i < 0 || i >= m_vaSegmentBuffers.Count )
				throw new System.ArgumentOutOfRangeException();

			m_vaSegmentBuffers.RemoveAt( i );
		}

		public void Encrypt(byte[] vbSessionKey, IFinCipherAlgorithm aCipherAlgorithm)
		{
			// Sums only the body buffers; header and trailer stay outside the encrypted segment.
			int nClearTextLen = 0;
			foreach( FinSegmentBuffer aBuffer in m_vaSegmentBuffers )
			{
				nClearTextLen += aBuffer.Length;
			}

			// Without an algorithm no padding is added, and the body is copied into the segment in
			// clear form.
			int nEncryptedLen = aCipherAlgorithm != null ? aCipherAlgorithm.PaddedLength( nClearTextLen ) : nClearTextLen;
			string sEncryptedLen = nEncryptedLen.ToString();

			// The data is framed by the prefix, the decimal length digits, one '@' and one closing
			// apostrophe. Example: 100 clear bytes padded to 104 give 13 + 3 + 1 + 104 + 1 = 122
			// bytes.
			int nCipherBufferLen = HNVSDHEADER.Length + sEncryptedLen.Length + 1 + nEncryptedLen + 1;
			byte[] aCipherBuffer = new byte[nCipherBufferLen];

			System.Buffer.BlockCopy( HNVSDHEADER, 0, aCipherBuffer, 0, HNVSDHEADER.Length );
			int i = HNVSDHEADER.Length;

			// The length digits are ASCII, so casting each char to a byte writes them directly.
			for(int k=0; k<sEncryptedLen.Length; k++)
			{
				aCipherBuffer[i++] = (byte) sEncryptedLen[k];
			}
			aCipherBuffer[i++] = (byte) '@';
			
			int nDataOffset = i;			

			foreach( FinSegmentBuffer aBuffer in m_vaSegmentBuffers )
			{
				System.Buffer.BlockCopy( aBuffer.Bytes, aBuffer.Offset, aCipherBuffer, i, aBuffer.Length );
				i += aBuffer.Length;
			}

			if( aCipherAlgorithm != null )
			{
				// Only nClearTextLen bytes are handed over starting at nDataOffset; the segment
				// still reserves nEncryptedLen bytes before the terminator.
				aCipherAlgorithm.Encrypt( vbSessionKey, aCipherBuffer, nDataOffset, nClearTextLen );
			}

			// The terminator goes after the reserved padded length, not after the clear text; in
			// the example it lands at 17 + 104 = 121, which is the last byte.
			aCipherBuffer[nDataOffset+nEncryptedLen] = (byte) '\'';	

			FinSegmentBuffer aEncryptedSegmentBuffer = new FinSegmentBuffer( aCipherBuffer, 0, nCipherBufferLen );

			// Replace m_vaSegmentBuffers by new encrypted one.
			m_vaSegmentBuffers.Clear();
			m_vaSegmentBuffers.Add( aEncryptedSegmentBuffer );

			// The header's size field must now match the single encrypted buffer, whose length can
			// differ from the clear total.
			_PatchMsgSize();
		}

		public void Decrypt(byte[] vbSessionKey, IFinCipherAlgorithm aCipherAlgorithm)
		{
			if( ! this.Encrypted )
				throw new System.InvalidOperationException( "Cannot decrypt because the FinMessageBuffer is not encrypted." );

			// Index 1 holds the HNVSD buffer, because Encrypted guarantees two body buffers with
			// HNVSD last.
			FinSegmentBuffer aCipherBuffer = m_vaSegmentBuffers[1];

			FinSegment aCipherSegment = new FinSegment();
			aCipherSegment.ParseBytes( aCipherBuffer );

			// Element 2, group 1 must hold binary data; its array, offset and length locate the
			// ciphertext inside the parsed bytes.
			FinDataElement aEncryptedDE = aCipherSegment[2,1];
			if( aEncryptedDE == null || ! aEncryptedDE.IsBinaryData )
				throw new FinParseException(FinParseExceptionCode.BadHNVSD, "HNVSD segment does not contain encrypted binary data.");					

			byte[] aCipherBytes = aEncryptedDE.BinaryDataArray;
			int nCipherOffset = aEncryptedDE.BinaryDataOffset;
			int nClearLen = aEncryptedDE.BinaryDataLength;

			// Removes both HNVSK and HNVSD before the body is rebuilt, so the message no longer
			// reports Encrypted.
			m_vaSegmentBuffers.Clear();
			
			if( aCipherAlgorithm != null )
			{
				// Decryption works in place and returns the clear length, which replaces the
				// ciphertext length for the scan below.
				nClearLen = aCipherAlgorithm.Decrypt( vbSessionKey, aCipherBytes, nCipherOffset, nClearLen );
			}

			// Each scan yields the segment that starts at the current offset. Its length moves the
			// offset forward and shrinks the remainder until all clear bytes are used up.
			while( nClearLen > 0 )
			{
				FinSegmentBuffer aClearBuffer = FinSegmentBuffer.Scan( aCipherBytes, nCipherOffset, nClearLen );
				m_vaSegmentBuffers.Add( aClearBuffer );
				
				nCipherOffset += aClearBuffer.Length;
				nClearLen -= aClearBuffer.Length;
			} 
		}

		public byte[] Hash(IFinHashAlgorithm aHashAlgorithm)
		{
			if( aHashAlgorithm == null )
				throw new System.ArgumentNullException();

			// Only body buffers are hashed, in list order, between Initialise and Finalise; header
			// and trailer are left out.
			aHashAlgorithm.Initialise();

			foreach( FinSegmentBuffer aBuffer in m_vaSegmentBuffers )
			{
				aHashAlgorithm.Hash( aBuffer );
			}
			
			return aHashAlgorithm.Finalise();
		}

		//────────────────────────────────────────────────────────────────────
 
		private void _CreateHNHBK()
		{
			// FinTS 220 and later use HNHBK version 3 and earlier versions use 2; for example, 300
			// gives 3 and 210 gives 2.
			FinSegment aMsgHeader = new FinSegment( "HNHBK", m_nFinTSVersion >= 220 ? 3 : 2 );
			
			aMsgHeader.SegNo = 1;
			// Twelve-digit placeholder for the message size, overwritten by _PatchMsgSize once all
			// lengths are known.
			aMsgHeader.SetStringElement(2,1,"000000000000");
			aMsgHeader.SetIntegerElement(3,1, m_nFinTSVersion);
			aMsgHeader.SetStringElement(4,1, m_sDialogID != null ? m_sDialogID : "unbekannt");
			aMsgHeader.SetIntegerElement(5,1, m_nMsgNo);
			// The reference element is written only for a positive reference number, and it pairs
			// that number with this message's dialog ID.
			if( m_nRefMsgNo > 0 )
			{
				aMsgHeader.SetStringElement(6,1, m_sDialogID);
				aMsgHeader.SetIntegerElement(6,2, m_nRefMsgNo);
			}

			m_aHeaderBuffer = aMsgHeader.GenerateBytes();
		}

		private void _CreateHNHBS()
		{
			FinSegment aMsgTrailer = new FinSegment( "HNHBS", 1 );

			// The trailer carries the final segment number and repeats the message number.
			aMsgTrailer.SegNo = m_nFinalSegNo;
			aMsgTrailer.SetIntegerElement(2,1, m_nMsgNo);

			m_aTrailerBuffer = aMsgTrailer.GenerateBytes();
		}

		private void _PatchMsgSize()
		{
			// Patch message size into HNHBK element DE 1.

			int nMsgSize = this.MsgSize;

			byte[] aBytes = m_aHeaderBuffer.Bytes;
			int nOffset = m_aHeaderBuffer.Offset;
			
			// Offsets 10 to 21 from the header start are treated as the twelve placeholder digits
			// and are filled from the right. Example: a size of 345 writes 5, 4 and 3 at offsets
			// 21, 20 and 19, then zeros at 10 to 18.
			for( int i = 21;
					i >= 10;
					i-- )
			{
				aBytes[nOffset+i] = (byte) ((nMsgSize % 10) + (byte)'0');
				nMsgSize /= 10;
				// Stops once no digits remain and zero-fills the rest, so a shorter size never
				// leaves digits behind from an earlier patch.
				if( nMsgSize == 0 )
				{
					for( int j = i - 1; j >= 10; j-- )
						aBytes[nOffset+j] = (byte)'0';
					break;
				}
			}

		}
	}
}
