namespace Galvira.FinTS {
/// <summary>
/// Represents a DEKA fonds list order (DKFAF).
/// </summary>
public class FinDekaFondsList : FinOrder {
	/// <summary>
	/// Creates a new FinDekaFondsList instance.
	/// </summary>
	public FinDekaFondsList( FinSegment aOrderSegment ) : base( aOrderSegment, "FinDekaFondsList" ) {
		// Init member variables
		m_vFondsList = new System.Collections.Generic.List<FinDekaFondsListEntry>();
	}

	/// <summary>
	/// Returns a list of DEKA fonds portfolio entries.
	/// </summary>
	public System.Collections.IList DekaFondsList {
		get {
			return m_vFondsList;
		}
	}

	// Override
	protected override void OnExecuteComplete() {
		// Parse response segments
		foreach( FinSegment aDIFAF in ResponseSegments ) {
			// Create fonds list entry
			FinDekaFondsListEntry aFondsListEntry = new FinDekaFondsListEntry( aDIFAF );
			// Entries are appended, so running the order again adds to the existing list rather
			// than replacing it.
			m_vFondsList.Add( aFondsListEntry );
		}
	}

	// Override
	protected override bool InsertScrollRef( string sScrollRef ) {
		// The scroll reference goes into element 6, the same position Build uses, so a
		// continuation request replaces it in place.
		OrderSegment.SetStringElement( 6, 1, sScrollRef );
		return true;
	}

	// Implementation
	private System.Collections.Generic.List<FinDekaFondsListEntry> m_vFondsList;	// containing FinDekaFondsListEntry
}
}
