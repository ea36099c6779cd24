/*
 * Describes one candidate order segment: its type, the matching parameter segment type and
 * version, the FinTS version it belongs to, and whether the ordering account is given in SEPA
 * form, plus flags derived from that FinTS version.
 */
namespace Galvira.FinTS
{
	public class FinOrderSegmentInfo
	{
		public string OrderSegmentType;
		public string ParamSegmentType;
		public int SegmentVersion;
		public int FinTSVersion;
		public int ParameterDEG;
		public bool SepaOrderCustAcct;


		public FinOrderSegmentInfo(string sOrderSegmentType,
								   string sParamSegmentType,
								   int nSegmentVersion,
								   int nFinTSVersion,
								   bool fSepaOrderCustAcct)
		{
			this.OrderSegmentType = sOrderSegmentType;
			this.ParamSegmentType = sParamSegmentType;
			this.SegmentVersion = nSegmentVersion;
			this.FinTSVersion = nFinTSVersion;
			// FinTS 300 and later use element 5 and earlier versions use element 4; for example,
			// 300 gives 5 and 220 gives 4.
			this.ParameterDEG = (nFinTSVersion >= 300) ? 5 : 4;
			this.SepaOrderCustAcct = fSepaOrderCustAcct;
		}

		/// <summary>
		/// Defaults to a non-SEPA ordering account.
		/// </summary>
		public FinOrderSegmentInfo(string sOrderSegmentType,
								   string sParamSegmentType,
								   int nSegmentVersion,
								   int nFinTSVersion) :
				this(sOrderSegmentType, sParamSegmentType, nSegmentVersion, nFinTSVersion, false)
		{
		}

		public bool WithSubAcctCharacteristic
		{
			get { return (this.FinTSVersion >= 220); }
		}

		public bool WithSecurityLevel
		{
			get { return (this.FinTSVersion >= 300); }
		}
	}
}
