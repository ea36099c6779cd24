/*
 * Builds the order that submits an international remittance to a bank, in one of two ways. It
 * works either from a FinIntRemitt, which is first turned into a DTAZV record, or from a byte
 * buffer prepared beforehand. Both paths wrap the data in an HKAUB segment whose layout
 * _BuildHKAUB picks from the negotiated segment version. They then set the amount, challenge class
 * and visualization parameters on the FinOrder. HandbookVersion and MaxNoTrecs read bank
 * parameters whose positions also depend on that version.
 */
using System;
using System.Text;

namespace Galvira.FinTS
{
	/// <summary>
	/// Order builder for executing a FinTS international remittance.
	/// </summary>
	public class FinInternationalRemittBuilder : FinOrderBuilder
	{
		/// <summary>
		/// Yields 0 when the order is unsupported. From segment version 8 the bank states the value
		/// in parameter 1; version 7 implies 2004 and older versions 2003.
		/// </summary>
		public int HandbookVersion
		{
			get
			{
				if (!IsSupported) {
					return 0;
				}
				int nSegVersion = SegmentVersion;
				if (nSegVersion >= 8) {
					return GetIntegerParameter(1);
				} else if (nSegVersion == 7) {
					return 2004;
				} else {
					return 2003;
				}
			}
		}

		/// <summary>
		/// The maximum number of transfers supported by the bank for international remittances.
		/// </summary>
		public int MaxNoTrecs
		{
			get
			{
				if (!IsSupported) {
					return 0;
				}
				// From version 8, parameter 1 holds the handbook version, so the maximum count
				// moves to parameter 2.
				int nDEGIndex = SegmentVersion >= 8 ? 2 : 1;
				return GetIntegerParameter(nDEGIndex);
			}
		}

		/// <summary>
		/// Build a FinOrder object for a new international remittance from the provided FinIntRemitt object.
		/// </summary>
		/// <param name="aIntRemitt">The data for an outbound international remittance.</param>
		public FinOrder/*!*/Build(FinIntRemitt/*!*/aIntRemitt)
		{
			if (aIntRemitt == null) {
				throw new ArgumentNullException();
			}
			if (!aIntRemitt.IsValid) {
				throw new ArgumentException();
			}
			if (!IsSupported) {
				throw new InvalidOperationException();
			}

			int nHandbookVersion = HandbookVersion;
			// Passes the handbook version found above to FinDtaBuilder, then wraps the generated
			// record as the binary payload of HKAUB.
			FinByteBuffer aZADBuffer = new FinByteBuffer(FinDtaBuilder.GenerateDTAZV(aIntRemitt, nHandbookVersion).ToBytes());
			FinOrder aOrder = new FinOrder(_BuildHKAUB(aIntRemitt.OrderingCustAcct, aZADBuffer), "FinOrder");

			string tIban = aIntRemitt.PayeeAcct.IBAN;
			// The challenge uses the payee IBAN when present, otherwise the account number. Fewer
			// than two digits in that value selects class 21, otherwise class 20.
			string tVisualizationParameter = tIban != null ? tIban : aIntRemitt.PayeeAcct.AcctNo;
			aOrder.OrderAcct = aIntRemitt.OrderingCustAcct;
			aOrder.OrderAmount = aIntRemitt.Amount;
			aOrder.OrderChallengeClass = FinUtil.DigitCount(tVisualizationParameter) < 2 ? 21 : 20;
			aOrder.OrderChallengeParameter = tVisualizationParameter;
			aOrder.OrderVisualizationClass = 10;
			aOrder.AddOrderVisualizationParameter(new FinDataElement(aIntRemitt.Amount.Value));
			// Parameter positions matter here. After the amount, an IBAN goes into the third slot
			// with the second left null, while bank code and account number take slots two and
			// four around a null.
			if (tIban != null) {
				aOrder.AddOrderVisualizationParameter(null);
				aOrder.AddOrderVisualizationParameter(new FinDataElement(tIban));
			} else {
				aOrder.AddOrderVisualizationParameter(new FinDataElement(aIntRemitt.PayeeAcct.BankCode));
				aOrder.AddOrderVisualizationParameter(null);
				aOrder.AddOrderVisualizationParameter(new FinDataElement(aIntRemitt.PayeeAcct.AcctNo));
			}
			return aOrder;
		}

		/// <summary>
		/// Build a FinOrder object for a new international remittance from the provided byte buffer.
		/// </summary>
		public FinOrder/*!*/Build(FinAcct/*!*/aOrderingCustAcct, FinByteBuffer/*!*/aDataBuffer, string sPayeeAcct)
		{
			if (aOrderingCustAcct == null || aDataBuffer == null) {
				throw new ArgumentNullException();
			}
			// The branch without a payee account reads at fixed offsets inside the last 256 bytes,
			// so shorter buffers are rejected.
			if (aDataBuffer.Length < 256) {
				throw new ArgumentException();
			}
			if (!IsSupported) {
				throw new InvalidOperationException();
			}

			FinOrder aOrder = new FinOrder(_BuildHKAUB(aOrderingCustAcct, aDataBuffer), "FinOrder");

			// For the order completion workflow, we need to inspect the data buffer to obtain the total order amount
			byte[] vbData = aDataBuffer.Bytes;
			int nChallengeClass, nVisualizationClass;
			// Without a payee account, the amount comes from the last 256 bytes: 15 characters at
			// offset 5 are the amount text, and 15 at offset 20 must parse as an integer or
			// Int32.Parse throws. Challenge class 60 and visualization class 14 apply, and the
			// challenge parameter stays null.
			if (sPayeeAcct == null) {
				nChallengeClass = 60;
				nVisualizationClass = 14;
				int nPos = aDataBuffer.Offset + aDataBuffer.Length - 256;
				string sAmount = Encoding.ASCII.GetString(vbData, nPos + 5, 15);
				string sPayeeSwiftBicCode = Encoding.ASCII.GetString(vbData, nPos + 20, 15);
				aOrder.OrderAmount = new Swift.SwiftAmt(sAmount, "000");
				aOrder.AddOrderVisualizationParameter(new FinDataElement(aOrder.OrderAmount.Value));
				aOrder.AddOrderVisualizationParameter(new FinDataElement(Int32.Parse(sPayeeSwiftBicCode)));
			} else {
				nChallengeClass = FinUtil.DigitCount(sPayeeAcct) < 2 ? 21 : 20;
				nVisualizationClass = 10;
				// With a payee account, the currency is 3 characters at offset 256 + 455 and the
				// value is 17 digits at 256 + 458, read in thousandths: 00000000001234500 / 1000
				// gives 1234.5.
				int nPos = aDataBuffer.Offset + 256;
				string sCurrency = Encoding.ASCII.GetString(vbData, nPos + 455, 3);
				string sValue = Encoding.ASCII.GetString(vbData, nPos + 458, 17);
				decimal dValue = decimal.Parse(sValue) / 1000;
				aOrder.OrderAmount = new Swift.SwiftAmt(dValue, sCurrency);

				aOrder.AddOrderVisualizationParameter(null);
				aOrder.AddOrderVisualizationParameter(new FinDataElement(sPayeeAcct));
			}
			aOrder.OrderAcct = aOrderingCustAcct;
			aOrder.OrderChallengeClass = nChallengeClass;
			aOrder.OrderChallengeParameter = sPayeeAcct;
			aOrder.OrderVisualizationClass = nVisualizationClass;

			return aOrder;
		}

		/// <summary>
		/// Constructs a new FinInternationalRemittBuilder.
		/// </summary>
		public FinInternationalRemittBuilder(FinContact aContact)
			: base(aContact, FinAcctTypeClass.Giro)
		{
			// Listed from segment version 8 down to 2, with each entry pairing HKAUB with the
			// HIAUBS parameter segment.
			FinOrderSegmentInfo[] segmentVersions =
			{
				new FinOrderSegmentInfo("HKAUB", "HIAUBS", 8, 300),
				new FinOrderSegmentInfo("HKAUB", "HIAUBS", 7, 300),
				new FinOrderSegmentInfo("HKAUB", "HIAUBS", 6, 300),
				new FinOrderSegmentInfo("HKAUB", "HIAUBS", 5, 220),
				new FinOrderSegmentInfo("HKAUB", "HIAUBS", 4, 210),
				new FinOrderSegmentInfo("HKAUB", "HIAUBS", 3, 201),
				new FinOrderSegmentInfo("HKAUB", "HIAUBS", 2, 201)
			};

			Init(segmentVersions);
		}

		/// <summary>
		/// The returned HKAUB depends on the negotiated segment version.
		/// </summary>
		private FinSegment/*!*/_BuildHKAUB(FinAcct aOrderingCustAcct, FinByteBuffer aDataBuffer)
		{
			FinSegment aHKAUB;
			// Versions 5 and up carry the ordering account in the segment. Version 8 adds the
			// handbook version at group 3 and puts the data at group 4, while versions 5 to 7 put
			// the data at group 3. Older versions build the segment without an account and put the
			// data at group 2.
			if (SegmentVersion >= 5) {
				aHKAUB = BuildOrderSegment(aOrderingCustAcct);
				if (SegmentVersion >= 8) {
					aHKAUB.SetIntegerElement(3, 1, HandbookVersion);
					aHKAUB.SetBinaryElement(4, 1, aDataBuffer);
				} else {
					aHKAUB.SetBinaryElement(3, 1, aDataBuffer);
				}
			} else {
				aHKAUB = BuildOrderSegment();
				aHKAUB.SetBinaryElement(2, 1, aDataBuffer);
			}
			return aHKAUB;
		}
	}
}
