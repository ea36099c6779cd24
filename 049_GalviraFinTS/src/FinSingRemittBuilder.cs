using Galvira.Swift;

namespace Galvira.FinTS
	{
	/// <summary>
	/// Collects all parameters required in order to build a FinTS instance with a remittance order.
	/// </summary>
	/// <remarks>
	/// <para>
	/// This class is used to build a FinOrder object for a single domestic remittance order.
	/// </para>
	/// <para>
	/// Like all classes derived from FinOrderBuilder, this class supports an <see cref="FinOrderBuilder.IsSupported"/> property
	/// that indicates whether the order type is supported.
	/// </para>
	/// </remarks>
	/// <seealso cref="FinMultOrder"/>
	public class FinSingRemittBuilder : FinSingOrderBuilder
		{
		#region Constructor
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="aContact">The FinTS 3.0 PIN/TAN contact (Required)</param>
		public FinSingRemittBuilder (FinContact aContact) :
			base (aContact)
			{
			// Listed newest first; for each FinTS version from 300 down to 201 the HKUEB version
			// drops by one, from 5 to 2.
			FinOrderSegmentInfo[] vaOrderSegmentInfos =
				{
				new FinOrderSegmentInfo ("HKUEB", "HIUEBS", 5, 300),
				new FinOrderSegmentInfo ("HKUEB", "HIUEBS", 4, 220),
				new FinOrderSegmentInfo ("HKUEB", "HIUEBS", 3, 210),
				new FinOrderSegmentInfo ("HKUEB", "HIUEBS", 2, 201)
				};

			Init (vaOrderSegmentInfos);
			}
		#endregion
		}
	}
