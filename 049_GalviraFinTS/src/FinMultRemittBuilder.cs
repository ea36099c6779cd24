using Galvira.Swift;

namespace Galvira.FinTS
	{
	/// <summary>
	/// Collects all parameters required in order to build a FinMultOrder for multiple domestic remittances.
	/// </summary>
	/// <remarks>
	/// This class can be used to build a FinMultOrder object for a multiple domestic remittance order.
	/// </remarks>
	/// <seealso cref="FinMultOrderBuilder"/>
	/// <seealso cref="FinMultDirDebBuilder"/>
	/// <seealso cref="FinMultOrder"/>
	public class FinMultRemittBuilder : FinMultOrderBuilder
		{
		/// <summary>
		/// Build a FinMultOrder for a remittance order based on a FinRemitt object
		/// </summary>
		/// <param name="aRemitt">A FinRemitt object (Required)</param>
		/// <returns>A FinMultOrder object</returns>
		public FinMultOrder Build (FinRemitt aRemitt)
			{
			// The remittance is serialized as DTAUS customer-credit data, and the amount and count
			// come back out of its trailer in the base Build.
			FinDtaBuilder aDtaBuilder = FinDtaBuilder.GenerateDTAUS (aRemitt, FinDtaBase.DtausType.CustomerCredit);
			byte[] baData = aDtaBuilder.ToBytes();
			FinByteBuffer aData = new FinByteBuffer (baData);
			return Build (aRemitt.OrderingCustAcct, aData);
			}

		#region Constructor
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="aContact">The FinTS 3.0 PIN/TAN contact (Required) </param>
		public FinMultRemittBuilder (FinContact aContact) : base (aContact)
			{
			// Listed newest first; for each FinTS version from 300 down to 201 the HKSUB version
			// drops by one, from 6 to 3.
			FinOrderSegmentInfo[] vaOrderSegmentInfos =
				{
				new FinOrderSegmentInfo ("HKSUB", "HISUBS", 6, 300),
				new FinOrderSegmentInfo ("HKSUB", "HISUBS", 5, 220),
				new FinOrderSegmentInfo ("HKSUB", "HISUBS", 4, 210),
				new FinOrderSegmentInfo ("HKSUB", "HISUBS", 3, 201)
				};

			Init (vaOrderSegmentInfos);
			}
		#endregion
		}
	}
