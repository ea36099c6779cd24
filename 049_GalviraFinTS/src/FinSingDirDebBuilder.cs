using Galvira.Swift;

namespace Galvira.FinTS
	{
	/// <summary>
	/// Collects all parameters required in order to build a HKLAS order for a single domestic direct debit.
	/// </summary>
	public class FinSingDirDebBuilder : FinSingOrderBuilder
		{
		#region Constructor
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="aContact">The FinTS 3.0 PIN/TAN contact (Required)</param>
		public FinSingDirDebBuilder (FinContact aContact) :
			base (aContact)
			{
			// Listed newest first; for each FinTS version from 300 down to 201 the HKLAS version
			// drops by one, from 5 to 2.
			FinOrderSegmentInfo[] vaOrderSegmentInfos =
				{
				new FinOrderSegmentInfo ("HKLAS", "HILASS", 5, 300),
				new FinOrderSegmentInfo ("HKLAS", "HILASS", 4, 220),
				new FinOrderSegmentInfo ("HKLAS", "HILASS", 3, 210),
				new FinOrderSegmentInfo ("HKLAS", "HILASS", 2, 201)
				};

			Init (vaOrderSegmentInfos);
			}
		#endregion
		}
	}
