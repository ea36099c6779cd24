namespace Galvira.FinTS {
using System;

using Galvira.Swift;

/// <summary>
/// Represents a data element that holds either string data or binary data.
/// </summary>
public class FinDataElement {
	/// <summary>
	/// Returns the length of the data contained in this data element, regardless of the value type.
	/// </summary>
	public int Length {
		get {
			// String data is checked first; the setters keep at most one of the two fields
			// non-null, so the order only matters for the null case, which yields 0.
			if (m_sStringData != null)
				return m_sStringData.Length;
			else if (m_aByteBuffer != null)
				return m_aByteBuffer.Length;
			else
				return 0;
		}
	}

	/// <summary>
	/// Returns or sets the string data.
	/// </summary>
	public string StringData {
		get {
			if (m_sStringData == null)
				throw new InvalidOperationException();

			return m_sStringData;
		}
		set {
			if (value == null)
				throw new ArgumentNullException();

			_SetStringData(value);
		}
	}

	/// <summary>
	/// Returns or sets the binary data.
	/// </summary>
	public FinByteBuffer BinaryData {
		get {
			if (m_aByteBuffer == null)
				throw new InvalidOperationException();

			return m_aByteBuffer;
		}
		set {
			if (value == null)
				throw new ArgumentNullException();

			_SetBinaryData(value);
		}
	}

	/// <summary>
	/// Returns or sets the data as string in DTA character set.
	/// </summary>
	public string DtaData {
		get {
			if (m_sStringData == null)
				throw new InvalidOperationException();

			// The stored text is in DTA form and is converted back on every read.
			return FinConvert.FromDta(m_sStringData);
		}
		set {
			if (value == null)
				throw new ArgumentNullException();

			_SetDtaData(value);
		}
	}

	/// <summary>
	/// Returns or sets the string data as integer. The valid range is 0 to 2,147,483,647.
	/// </summary>
	public int IntegerData {
		get {
			if (m_sStringData == null)
				throw new InvalidOperationException();

			int nValue = 0;
			// Only ASCII digits are accepted, so a sign, spaces or separators raise
			// FormatException, e.g. "0042" gives 42 but "-1" throws.
			foreach (char c in m_sStringData) {
				// Digit?
				if (c < '0' || c > '9')
					throw new FormatException();

				// Checked arithmetic turns a value above 2,147,483,647 into an OverflowException
				// instead of wrapping; an empty string parses as 0.
				nValue = checked( nValue * 10 );
				nValue = checked( nValue + ( c - '0' ) );
			}

			return nValue;
		}
		set {
			if (value < 0)
				throw new ArgumentOutOfRangeException();

			_SetIntegerData(value);
		}
	}

	/// <summary>
	/// Returns or sets the string data as long integer. The valid range is 0 to 9,223,372,036,854,775,807.
	/// </summary>
	public long LongIntegerData {
		get {
			if (m_sStringData == null)
				throw new InvalidOperationException();

			long nValue = 0;
			foreach (char c in m_sStringData) {
				// Digit?
				if (c < '0' || c > '9')
					throw new FormatException();

				// Overflow past 9,223,372,036,854,775,807 throws OverflowException; an empty
				// string parses as 0.
				nValue = checked( nValue * 10 );
				nValue = checked( nValue + ( c - '0' ) );
			}

			return nValue;
		}
		set {
			if (value < 0)
				throw new ArgumentOutOfRangeException();

			_SetLongIntegerData(value);
		}
	}

	/// <summary>
	/// Returns or sets the string data as decimal. The valid range is 0.0 to 99,999,999,999,999.
	/// </summary>
	public decimal DecimalData {
		get {
			if (m_sStringData == null)
				throw new InvalidOperationException();

			return SwiftAmt.Parse(m_sStringData);
		}
		set {
			// The same bounds apply in the decimal constructor; negative amounts cannot be stored
			// because the element text carries no sign.
			if (value < 0.0M || value > 99999999999999M)
				throw new ArgumentOutOfRangeException();

			_SetDecimalData(value);
		}
	}

	/// <summary>
	/// Returns or sets the string data as boolean value.
	/// </summary>
	public bool BoolData {
		get {
			if (m_sStringData == null)
				throw new InvalidOperationException();

			if (m_sStringData.Length != 1)
				throw new FormatException();

			// Only a single character counts; 'J', 'Y', '2' and '3' read as true and every other
			// character, including 'N', reads as false.
			switch (m_sStringData[0]) {
				case 'J':
				case 'Y':
				case '2':
				case '3':
					return true;

				default:
					return false;
			}
		}
		// Writing always stores "J" or "N", so a value read as '2' or '3' is not written back
		// unchanged.
		set { _SetBoolData( value ); }
	}

	/// <summary>
	/// Returns or sets the string data as date.
	/// </summary>
	public SwiftDate DateData {
		get {
			if (m_sStringData == null)
				throw new InvalidOperationException();

			return SwiftDate.Parse(m_sStringData, SwiftDateFormat.DateCompact);
		}
		set { _SetDateData( value ); }
	}

	/// <summary>
	/// Returns or sets the string data as a time value.
	/// </summary>
	public SwiftTime TimeData {
		get {
			if (m_sStringData == null)
				throw new InvalidOperationException();

			return SwiftTime.Parse(m_sStringData);
		}
		set { _SetTimeData( value ); }
	}

	/// <summary>
	/// Returns the byte array that holds the binary data.
	/// The array can contain unused bytes in the beginning and
	/// the end, so you must also check the BinaryDataOffset and BinaryDataLength properties
	/// to know which portion of the byte array is part of the binary data.
	/// </summary>
	public byte[] BinaryDataArray {
		get {
			if (m_aByteBuffer == null)
				throw new InvalidOperationException();

			// The returned array may be larger than the data; use it only together with
			// BinaryDataOffset and BinaryDataLength.
			return m_aByteBuffer.Bytes;
		}
	}

	/// <summary>
	/// Returns the offset within the byte array that represents the beginning of the data element.
	/// </summary>
	public int BinaryDataOffset {
		get {
			if (m_aByteBuffer == null)
				throw new InvalidOperationException();

			return m_aByteBuffer.Offset;
		}
	}

	/// <summary>
	/// Returns the length of the data element within the byte array.
	/// </summary>
	public int BinaryDataLength {
		get {
			if (m_aByteBuffer == null)
				throw new InvalidOperationException();

			return m_aByteBuffer.Length;
		}
	}

	/// <summary>
	/// Sets binary data using a VB byte array.
	/// </summary>
	public void SetBinaryData(byte[] vbBinaryData) {
		if (vbBinaryData == null)
			throw new ArgumentNullException();

		_SetBinaryData(new FinByteBuffer(vbBinaryData));
	}

	/// <summary>
	/// Sets binary data using a range within a VB byte array.
	/// </summary>
	public void SetBinaryData(byte[] vbBinaryData, int nOffset, int nLength) {
		if (vbBinaryData == null)
			throw new ArgumentNullException();

		// The ranges are checked here, before the buffer is built; a zero length at the array end
		// is allowed.
		if (nOffset < 0 || nLength < 0 || nOffset + nLength > vbBinaryData.Length)
			throw new ArgumentOutOfRangeException();

		_SetBinaryData(new FinByteBuffer(vbBinaryData, nOffset, nLength));
	}

	/// <summary>
	/// Indicates whether this data element holds neither string data nor binary data.
	/// </summary>
	public bool IsNull {
		get {
			return m_sStringData == null && m_aByteBuffer == null;
		}
	}

	/// <summary>
	/// Indicates whether this data element contains string data.
	/// </summary>
	public bool IsStringData {
		get {
			return m_sStringData != null;
		}
	}

	/// <summary>
	/// Indicates whether this data element contains binary data.
	/// </summary>
	public bool IsBinaryData {
		get {
			return m_aByteBuffer != null;
		}
	}

	/// <summary>
	/// Returns the data element group position assigned to the data element.
	/// </summary>
	public int DEG {
		get {
			return m_nDEG;
		}
	}

	/// <summary>
	/// Returns the position within the data element group assigned to the data element.
	/// </summary>
	public int GD {
		get {
			return m_nGD;
		}
	}

	/// <summary>
	/// For internal use. Do not call.
	/// </summary>
	internal void SetPos( int nDEG, int nGD ) {
		// Positions are 1-based, so zero or negative values are rejected.
		if( nDEG <= 0 || nGD <= 0 )
			throw new ArgumentOutOfRangeException();

		m_nDEG = nDEG;
		m_nGD = nGD;
	}

	/// <summary>
	/// Creates an uninitialized data element.
	/// </summary>
	public FinDataElement() {
	}

	/// <summary>
	/// Creates a data element with string data.
	/// </summary>
	public FinDataElement( string sStringData ) {
		if( sStringData == null )
			throw new ArgumentNullException();

		_SetStringData( sStringData );
	}

	/// <summary>
	/// Creates a data element with integer data (max 2,147,483,647).
	/// </summary>
	public FinDataElement( int nIntegerData ) {
		if( nIntegerData < 0 )
			throw new ArgumentOutOfRangeException();

		_SetIntegerData( nIntegerData );
	}

	/// <summary>
	/// Creates a data element with long integer data (max 9,223,372,036,854,775,807).
	/// </summary>
	public FinDataElement( long nLongIntegerData ) {
		if( nLongIntegerData < 0 )
			throw new ArgumentOutOfRangeException();

		_SetLongIntegerData( nLongIntegerData );
	}

	/// <summary>
	/// Creates a data element with decimal data (max 99,999,999,999,999).
	/// </summary>
	public FinDataElement( decimal nDecimalData ) {
		if( nDecimalData < 0.0M || nDecimalData > 99999999999999M )
			throw new ArgumentOutOfRangeException();

		_SetDecimalData( nDecimalData );
	}

	/// <summary>
	/// Creates a data element with boolean data.
	/// </summary>
	public FinDataElement( bool fBoolData ) {
		_SetBoolData( fBoolData );
	}

	/// <summary>
	/// Creates a data element with date data.
	/// </summary>
	public FinDataElement( SwiftDate aDate ) {
		_SetDateData( aDate );
	}

	/// <summary>
	/// Creates a data element with time data.
	/// </summary>
	public FinDataElement( SwiftTime aTime ) {
		_SetTimeData( aTime );
	}

	/// <summary>
	/// Creates a data element with binary data.
	/// </summary>
	public FinDataElement( FinByteBuffer aByteBuffer ) {
		if( aByteBuffer == null )
			throw new ArgumentNullException();

		_SetBinaryData( aByteBuffer );
	}

	/// <summary>
	/// Creates a data element with binary data from a VB byte array.
	/// </summary>
	public FinDataElement( byte[] vbBinaryData ) {
		SetBinaryData( vbBinaryData );
	}

	/// <summary>
	/// Creates a data element with binary data from a range within a VB bytes array.
	/// </summary>
	public FinDataElement( byte[] vbBinaryData, int nOffset, int nLength ) {
		SetBinaryData( vbBinaryData, nOffset, nLength );
	}

	/// <summary>
	/// Setting string data drops any binary data, which keeps the element holding at most one kind
	/// of value.
	/// </summary>
	private void _SetStringData( string sStringData ) {
		m_sStringData = sStringData;
		m_aByteBuffer = null;
	}

	private void _SetDtaData( string sStringData ) {
		// The text is stored already converted to DTA, so StringData returns the converted form.
		_SetStringData( FinConvert.ToDta( sStringData, true ) );
	}

	private void _SetIntegerData( int nIntegerData ) {
		_SetStringData( nIntegerData.ToString() );
	}

	private void _SetLongIntegerData( long nLongIntegerData ) {
		_SetStringData( nLongIntegerData.ToString() );
	}

	private void _SetDecimalData( decimal nDecimalData ) {
		_SetStringData( SwiftAmt.Format( nDecimalData ) );
	}

	private void _SetBoolData( bool fBoolData ) {
		_SetStringData( fBoolData ? "J" : "N" );
	}

	private void _SetDateData( SwiftDate aDate ) {
		_SetStringData( aDate.ToString( SwiftDateFormat.DateCompact ) );
	}

	private void _SetTimeData( SwiftTime aTime ) {
		_SetStringData( aTime.ToString() );
	}

	/// <summary>
	/// Setting binary data drops any string data; the buffer is kept by reference.
	/// </summary>
	private void _SetBinaryData( FinByteBuffer aByteBuffer ) {
		m_sStringData = null;
		m_aByteBuffer = aByteBuffer;
	}

	// Implementation

	private int m_nDEG;
	private int m_nGD;

	private string m_sStringData;
	private FinByteBuffer m_aByteBuffer;
}
}
