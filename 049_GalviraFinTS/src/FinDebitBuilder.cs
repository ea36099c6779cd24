using System;
using Galvira.Swift;

namespace Galvira.FinTS
	{
	/// <summary>
	/// Collects all parameters required in order to build a FinTS instance with a direct debit order.
	/// </summary>
	/// <remarks>
	/// <para>
	/// This class builds a direct debit order either as a single direct debit
	/// or, if that is not supported, as a multiple direct debit.
	/// </para>
	/// <para>
	/// Like all classes derived from FinOrderBuilder, this class supports an <see cref="FinOrderBuilder.IsSupported"/> property
	/// that indicates whether the order type is supported.
	/// In addition, this class provides some other properties that describe
	/// the direct debit order limitations.
	/// </para>
	/// </remarks>
	/// <seealso cref="FinOrderBuilder"/>
	/// <seealso cref="FinSingOrderBuilder"/>
	public class FinDebitBuilder : FinOrderBuilder
		{
		#region Properties
		/// <summary>
		/// Returns the number of payment purpose lines that this instance supports
		/// </summary>
		public int MaxNoPaymtPurposeLines
			{
			get
				{
				switch (m_nSegmentType)
					{
					case FinDebitSegmentType.None:
						return 0;
					case FinDebitSegmentType.HKLAS:
						return m_aHKLASBuilder.MaxNoPaymtPurposeLines;
					case FinDebitSegmentType.HKSLA:
						// For the multiple order this returns a fixed 14 instead of asking the
						// HKSLA builder.
						return 14;
					}
				return 0;
				}
			}
		/// <summary>
		/// Returns an array of supported transaction codes (textschl).
		/// </summary>
		public string[] SupportedTextKeys
			{
			get
				{
				switch (m_nSegmentType)
					{
					case FinDebitSegmentType.None:
						// Returns null, not an empty array, when no debit method is supported.
						return null;
					case FinDebitSegmentType.HKLAS:
						return m_aHKLASBuilder.SupportedTextKeys;
					case FinDebitSegmentType.HKSLA:
						return m_aHKSLABuilder.SupportedTextKeys;
					}
				return null;
				}
			}
		#endregion
		#region Operations
		/// <summary>
		/// Builds a FinOrder object.
		/// </summary>
		/// <param name="aRemitt">The remittance instance</param>
		public FinOrder Build (FinRemitt aRemitt)
			{
			if (aRemitt == null)
				throw new ArgumentNullException();

			FinOrder aOrder = null;
			switch (m_nSegmentType)
				{
				case FinDebitSegmentType.None:
					// Reached when the bank supports neither the single nor the multiple direct
					// debit.
					throw new InvalidOperationException();
				case FinDebitSegmentType.HKLAS:
					aOrder = m_aHKLASBuilder.Build (aRemitt);
					break;
				case FinDebitSegmentType.HKSLA:
					aOrder = m_aHKSLABuilder.Build (aRemitt);
					break;
				}
			return aOrder;
			}
		/// <summary>
		/// FinDebitSegmentType
		/// </summary>
		private enum FinDebitSegmentType
			{
			None, HKLAS, HKSLA
			}
		#endregion
		#region Constructor
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="aContact">The FinTS 3.0 PIN/TAN contact (Required)</param>
		public FinDebitBuilder (FinContact aContact) :
			base (aContact, FinAcctTypeClass.Giro)
			{
			// The regular builders
			m_aHKLASBuilder = new FinSingDirDebBuilder (aContact);
			m_aHKSLABuilder = new FinMultDirDebBuilder (aContact);

			// Choose the first supported builder
			if (m_aHKLASBuilder.IsSupported)
				{
				m_nSegmentType = FinDebitSegmentType.HKLAS;
				Init (m_aHKLASBuilder.OrderSegmentInfo, m_aHKLASBuilder.BankParamSegment);
				}
			else if (m_aHKSLABuilder.IsSupported)
				{
				m_nSegmentType = FinDebitSegmentType.HKSLA;
				Init (m_aHKSLABuilder.OrderSegmentInfo, m_aHKSLABuilder.BankParamSegment);
				}
			}
		#endregion
		#region Data
		/// <summary>
		/// Single direct debit builder
		/// </summary>
		private FinSingDirDebBuilder m_aHKLASBuilder;
		/// <summary>
		/// Multiple direct debit builder
		/// </summary>
		private FinMultDirDebBuilder m_aHKSLABuilder;
		/// <summary>
		/// Current type
		/// </summary>
		private FinDebitSegmentType m_nSegmentType;
		#endregion
		}
	}
