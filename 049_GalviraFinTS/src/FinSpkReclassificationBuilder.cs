/*
 * Builds single DKURK orders, describing them with one segment entry paired with DIURKS.
 */
namespace Galvira.FinTS
	{
	/// <summary>
	/// FinSpkReclassificationBuilder
	/// </summary>
	public class FinSpkReclassificationBuilder : FinSingOrderBuilder
		{
		#region Constructor
		/// <summary>
		/// Constructor
		/// </summary>
		public FinSpkReclassificationBuilder (FinContact aContact) : base (aContact)
			{
			// Only one entry is listed, unlike the several versions offered by the other builders.
			FinOrderSegmentInfo[] vaOrderSegmentInfos =
				{
				new FinOrderSegmentInfo ("DKURK", "DIURKS", 1, 300)
				};

			Init (vaOrderSegmentInfos);
			}
		#endregion
		}
	}
