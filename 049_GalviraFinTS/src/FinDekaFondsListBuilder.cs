namespace Galvira.FinTS {
/// <summary>
/// Builds a DEKA fonds list order (DKFAF).
/// </summary>
public class FinDekaFondsListBuilder : FinOrderBuilder {
	/// <summary>
	/// Creates a new FinDekaFondsListBuilder instance.
	/// </summary>
	/// <param name="aContact">The contact through which this FinTS business transaction will be transmitted.</param>
	public FinDekaFondsListBuilder( FinContact aContact ) : base( aContact, FinAcctTypeClass.FondsPortfolio ) {
		// List of supported order segments and their versions
		FinOrderSegmentInfo[] arrOrderSegment = new FinOrderSegmentInfo[] {
			new FinOrderSegmentInfo( "DKFAF", "DIFAFS", 2, 300 )
		};

		// Init base class
		Init( arrOrderSegment );
	}

	/// <summary>
	/// Indicates whether the bank allows a maximum number of entries to be specified with a fonds list request.
	/// </summary>
	public bool MaxEntriesAllowed {
		get {
			// Parameter 1 of the bank's parameter data for this segment.
			return GetBoolParameter( 1 );
		}
	}

	/// <summary>
	/// Indicates whether the bank allows to retrieve fonds portfolios that do not have any holdings.
	/// </summary>
	public bool EmptyFondAcctsAllowed {
		get {
			return GetBoolParameter( 2 );
		}
	}

	/// <summary>
	/// Builds a DEKA fonds list order for a specified account.
	/// </summary>
	/// <param name="aOrderAcct">The account for which the fonds entries are to be retrieved.</param>
	/// <param name="nMaxNoEntries">
	///		The maximum number of entries to be returned in the reply message.
	///		Pass 0 to let the bank decide on the number of entries.
	/// </param>
	/// <param name="sScrollRef">
	///		A scroll reference returned from a previously executed FinDekaFondsList order.
	///		Specify null if no scroll reference exists.
	/// </param>
	/// <returns>The built FinDekaFondsList order.</returns>
	public FinDekaFondsList Build( FinAcct aOrderAcct, int nMaxNoEntries, string sScrollRef ) {
		// Build message segments
		FinSegment aOrderSegment = BuildOrderSegment( aOrderAcct );

		// Elements up to 5 are skipped here: the account occupies the leading elements and element
		// 5 is left empty.
		int nDataElement = 3;
		nDataElement++;
		nDataElement++;

		// If max. entries specified, add
		if( nMaxNoEntries > 0 )
			aOrderSegment.SetIntegerElement( nDataElement, 1, nMaxNoEntries );

		// Element 6 holds the scroll reference and is advanced even when no maximum was set, so
		// the positions stay fixed.
		nDataElement++;

		// If scroll reference specified, add
		if( sScrollRef != null )
			aOrderSegment.SetStringElement( nDataElement, 1, sScrollRef );

		// Create FinDekaFondsList instance
		FinDekaFondsList aDekaFondsList = new FinDekaFondsList( aOrderSegment );
		return aDekaFondsList;
	}
};
}
