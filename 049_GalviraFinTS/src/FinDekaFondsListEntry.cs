namespace Galvira.FinTS {
using Galvira.Swift;

/// <summary>
/// Represents a DEKA fonds list entry.
/// </summary>
public class FinDekaFondsListEntry {
	/// <summary>
	/// Returns the security ID of the DEKA fonds.
	/// </summary>
	public string FondSecurityID {
		get {
			return m_sFondSecurityID;
		}
	}

	/// <summary>
	/// Returns the name of the DEKA fonds.
	/// </summary>
	public string FondSecurityName {
		get {
			return m_sFondSecurityName;
		}
	}

	/// <summary>
	/// Returns a slash-delimited string of portfolio key information consolidated into a single string.
	/// </summary>
	public string PortfolioKey {
		get {
			return m_sPortfolioKey;
		}
	}

	/// <summary>
	/// Returns the number of shares in that portfolio.
	/// </summary>
	public decimal Shares {
		get {
			return m_dShares;
		}
	}

	/// <summary>
	/// Returns the total value of shares in that portfolio.
	/// </summary>
	public SwiftAmt TotalValue {
		get {
			return m_tTotalValue;
		}
	}

	/// <summary>
	/// Returns the redemption price of the chosen portfolio.
	/// </summary>
	public SwiftAmt RedemptionPrice {
		get {
			return m_tRedemptionPrice;
		}
	}

	/// <summary>
	/// Returns the date of the last quote used.
	/// </summary>
	public SwiftDate PriceDate {
		get {
			return m_tPriceDate;
		}
	}

	// Construction

	internal FinDekaFondsListEntry( FinSegment aDIFAF ) {

		// Portfolio data
		int qElem = 6;
			
		// Three fields are joined with "/", e.g. "A", "B", "C" gives "A/B/C"; a missing part
		// leaves an empty slot between slashes.
		m_sPortfolioKey = aDIFAF.GetStringElement(qElem, 1) + "/" + aDIFAF.GetStringElement(qElem, 2) + "/" + aDIFAF.GetStringElement(qElem, 3);
		
		m_dShares = aDIFAF.GetDecimalElement(qElem, 13);

		// If the currency element is absent, EUR is assumed; the same currency is used for both
		// the total value and the redemption price.
		string strCCY = aDIFAF.GetStringElement(qElem, 15) ?? "EUR";
		m_tTotalValue = new SwiftAmt( aDIFAF.GetDecimalElement(qElem, 16), strCCY);

		m_sFondSecurityID = aDIFAF.GetStringElement(qElem, 17);
		
		m_sFondSecurityName = aDIFAF.GetStringElement(qElem, 18);
		
		m_tRedemptionPrice = new SwiftAmt( aDIFAF.GetDecimalElement(qElem, 19), strCCY);
		
		m_tPriceDate = aDIFAF.GetDateElement(qElem, 20);
	}

	// Implementation

	private string m_sPortfolioKey;
	private decimal m_dShares;
	private SwiftAmt m_tTotalValue;

	private string m_sFondSecurityID;
	private string m_sFondSecurityName;

	private SwiftAmt m_tRedemptionPrice;
	private SwiftDate m_tPriceDate;
};
}
