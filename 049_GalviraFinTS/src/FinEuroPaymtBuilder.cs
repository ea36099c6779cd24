using System;
using Galvira.Swift;

namespace Galvira.FinTS
	{
	/// <summary>
	/// FinEuroPaymtBuilder
	/// </summary>
	public class FinEuroPaymtBuilder : FinOrderBuilder
		{
		/// <summary>
		/// Returns allowed country codes
		/// </summary>
		/// <param name="fAlphaCountryCodes">True for alpha-2, false for numeric</param>
		/// <returns>Array of allowed country codes</returns>
		/// <remarks>
		/// The returned values depend on the order segment that the builder is bound to.
		/// </remarks>
		public string[] GetAllowedCountryCodes (bool fAlphaCountryCodes)
			{
			// Returns null if m_nSegmentType holds a value not listed in the enum.
			switch (m_nSegmentType)
				{
				case FinEuroPaymtSegmentType.None:
					throw new InvalidOperationException();
				case FinEuroPaymtSegmentType.HKSTP:
					return m_aHKSTPBuilder.GetAllowedCountryCodes (fAlphaCountryCodes);
				case FinEuroPaymtSegmentType.HKAOM:
					return m_aHKAOMBuilder.GetAllowedCountryCodes (fAlphaCountryCodes);
				case FinEuroPaymtSegmentType.HKAUB:
				case FinEuroPaymtSegmentType.HKESU:
					// HKAUB and HKESU have no per-bank list and use the fixed FinIntRemitt tables.
					return fAlphaCountryCodes ? FinIntRemitt.AlphaCountryCodes : FinIntRemitt.NumericCountryCodes;
				}
			return null;
			}
		/// <summary>
		/// Builds a FinOrder object for a euro remittance.
		/// </summary>
		/// <param name="aIntRemitt">The remittance (Required)</param>
		/// <returns>A FinOrder object</returns>
		public FinOrder Build (FinIntRemitt aIntRemitt)
			{
			if (aIntRemitt == null)
				throw new ArgumentNullException();
			// Must be valid IBAN+BIC remittance
			if (!aIntRemitt.IsValidEuStdRemitt)
				throw new ArgumentException();

			// Dispatches to whichever builder the constructor selected; the validation above runs
			// for every type.
			switch (m_nSegmentType)
				{
				case FinEuroPaymtSegmentType.None:
					throw new InvalidOperationException();
				case FinEuroPaymtSegmentType.HKSTP:
					return m_aHKSTPBuilder.Build (aIntRemitt);
				case FinEuroPaymtSegmentType.HKAOM:
					return m_aHKAOMBuilder.Build (aIntRemitt);
				case FinEuroPaymtSegmentType.HKAUB:
					return m_aHKAUBBuilder.Build (aIntRemitt);
				case FinEuroPaymtSegmentType.HKESU:
					return m_aHKESUBuilder.Build (aIntRemitt);
				}
			return null;
			}
		/// <summary>
		/// FinEuroPaymtType
		/// </summary>
		private enum FinEuroPaymtSegmentType
			{
			None, HKSTP, HKAOM, HKAUB, HKESU
			}
		#region Constructor
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="aContact">The FinTS 3.0 PIN/TAN contact (Required)</param>
		public FinEuroPaymtBuilder (FinContact aContact) :
			base (aContact, FinAcctTypeClass.Giro)
			{
			// The candidate builders
			m_aHKSTPBuilder = new FinEuroSTPPaymtBuilder (aContact);
			m_aHKAOMBuilder = new FinInternationalRemittNonNotifyBuilder (aContact);
			m_aHKAUBBuilder = new FinInternationalRemittBuilder (aContact);
			m_aHKESUBuilder = new FinEUStandRemittBuilder (aContact);

			// Try the euro STP method if supported
			if (m_aHKSTPBuilder.IsSupported)
				{
				m_nSegmentType = FinEuroPaymtSegmentType.HKSTP;
				// Copies the chosen builder's segment info and bank parameters so the base-class
				// properties reflect it.
				Init (m_aHKSTPBuilder.OrderSegmentInfo, m_aHKSTPBuilder.BankParamSegment);
				return;
				}

			// Else try the non-notify method if supported
			if (m_aHKAOMBuilder.IsSupported)
				{
				m_nSegmentType = FinEuroPaymtSegmentType.HKAOM;
				Init (m_aHKAOMBuilder.OrderSegmentInfo, m_aHKAOMBuilder.BankParamSegment);
				return;
				}

			// Else try the international method
			if (m_aHKAUBBuilder.IsSupported)
				{
				m_nSegmentType = FinEuroPaymtSegmentType.HKAUB;
				Init (m_aHKAUBBuilder.OrderSegmentInfo, m_aHKAUBBuilder.BankParamSegment);
				return;
				}

			// Else try the EU standard remittance method
			if (m_aHKESUBuilder.IsSupported)
				{
				m_nSegmentType = FinEuroPaymtSegmentType.HKESU;
				Init (m_aHKESUBuilder.OrderSegmentInfo, m_aHKESUBuilder.BankParamSegment);
				return;
				}
			}
		#endregion
		#region Data
		/// <summary>
		/// Euro STP remittance builder
		/// </summary>
		private FinEuroSTPPaymtBuilder m_aHKSTPBuilder;
		/// <summary>
		/// Non-notify remittance builder
		/// </summary>
		private FinInternationalRemittNonNotifyBuilder m_aHKAOMBuilder;
		/// <summary>
		/// Remittance builder
		/// </summary>
		private FinInternationalRemittBuilder m_aHKAUBBuilder;
		/// <summary>
		/// Remittance builder
		/// </summary>
		private FinEUStandRemittBuilder m_aHKESUBuilder;
		/// <summary>
		/// Selected segment type
		/// </summary>
		private FinEuroPaymtSegmentType m_nSegmentType;
		#endregion
		}
	}
