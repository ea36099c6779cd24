using Galvira.Swift;

namespace Galvira.FinTS
	{
	/// <summary>
	/// Collects all parameters required in order to build a FinMultOrder for direct debits
	/// </summary>
	/// <remarks>
	/// This class can be used to build a FinMultOrder object for a domestic multiple direct debit order.
	/// </remarks>
	/// <seealso cref="FinMultOrderBuilder"/>
	/// <seealso cref="FinMultRemittBuilder"/>
	/// <seealso cref="FinMultOrder"/>
	public class FinMultDirDebBuilder : FinMultOrderBuilder
		{
		/// <summary>
		/// Build a FinMultOrder for a direct debit order based on a "debit" FinRemitt object
		/// </summary>
		/// <param name="aDebit">A remittance object that has reverse debit/credit semantics (Required)</param>
		/// <returns>A FinMultOrder object</returns>
		public FinMultOrder Build (FinRemitt aDebit)
			{
			// The debit is serialized as DTAUS customer-debit data and then runs through the
			// shared trailer-based Build.
			FinDtaBuilder aDtaBuilder = FinDtaBuilder.GenerateDTAUS (aDebit, FinDtaBase.DtausType.CustomerDebit);
			byte[] baData = aDtaBuilder.ToBytes();
			FinByteBuffer aData = new FinByteBuffer (baData);
			return Build (aDebit.OrderingCustAcct, aData);
			}

		#region Constructor
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="aContact">The FinTS 3.0 PIN/TAN contact (Required)</param>
		public FinMultDirDebBuilder (FinContact aContact) : base (aContact)
			{
			// Listed newest first; for each FinTS version from 300 down to 201 the HKSLA version
			// drops by one, from 6 to 3.
			FinOrderSegmentInfo[] vaOrderSegmentInfos =
				{
				new FinOrderSegmentInfo ("HKSLA", "HISLAS", 6, 300),
				new FinOrderSegmentInfo ("HKSLA", "HISLAS", 5, 220),
				new FinOrderSegmentInfo ("HKSLA", "HISLAS", 4, 210),
				new FinOrderSegmentInfo ("HKSLA", "HISLAS", 3, 201)
				};

			Init (vaOrderSegmentInfos);
			}
		#endregion
		}
	}
