using Galvira.Swift;

namespace Galvira.FinTS
	{
	/// <summary>
	/// Collects all parameters required in order to build a FinSubmitPostdatedSingRemitt for submit a single postdated EU remittance order.
	/// </summary>
	public class FinSubmitPostdatedSingRemittBuilder : FinSingOrderBuilder
		{
		#region Properties
		/// <summary>
		/// Returns the minimum lead time in days
		/// </summary>
		public int MinLeadTime
			{
			// Parameter 1 of the bank parameter segment holds the minimum lead time; the index is
			// one-based.
			get { return GetIntegerParameter (1); }
			}
		/// <summary>
		/// Returns the maximum lead time in days
		/// </summary>
		public int MaxLeadTime
			{
			get { return GetIntegerParameter (2); }
			}
		#endregion

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="aContact">The FinTS 3.0 PIN/TAN contact</param>
		public FinSubmitPostdatedSingRemittBuilder (FinContact aContact) : base (aContact)
			{
			// Listed newest first, pairing each segment version with the FinTS version it belongs
			// to (4 for 300 down to 2 for 201); version 2 serves both 210 and 201.
			FinOrderSegmentInfo[] vaOrderSegmentInfos =
				{
				new FinOrderSegmentInfo ("HKTUE", "HITUES", 4, 300),
				new FinOrderSegmentInfo ("HKTUE", "HITUES", 3, 220),
				new FinOrderSegmentInfo ("HKTUE", "HITUES", 2, 210),
				new FinOrderSegmentInfo ("HKTUE", "HITUES", 2, 201)
				};

			Init (vaOrderSegmentInfos);

			// Marks which parameter data elements carry the lead-time group, as this builder
			// passes 3 and 4 to SetParamsGD.
			SetParamsGD (3, 4);
			}
		/// <summary>
		/// Builds a FinSubmitPostdatedSingRemitt object
		/// </summary>
		/// <param name="aSegment">The order data segment</param>
		/// <returns>A FinSubmitPostdatedSingRemitt object</returns>
		protected override FinOrder CreateOrder (FinSegment aSegment)
			{
			return new FinSubmitPostdatedSingRemitt (aSegment);
			}
		}
	}
