using System;
using Galvira.Swift;

namespace Galvira.FinTS
	{
	/// <summary>
	/// Collects all parameters required in order to build a HKESU order.
	/// </summary>
	public class FinEUStandRemittBuilder : FinOrderBuilder
		{
		#region Operations
		/// <summary>
		/// Builds a FinOrder object for an EU standard remittance.
		/// </summary>
		/// <param name="aIntRemitt">The remittance (Required)</param>
		/// <returns>A FinOrder object</returns>
		public FinOrder Build (FinIntRemitt aIntRemitt)
			{
			if (aIntRemitt == null)
				throw new ArgumentNullException();

			// Must be EU standard remittance
			if (!aIntRemitt.IsValidEuStdRemitt)
				throw new ArgumentException();

			if (!IsSupported)
				throw new InvalidOperationException();

			// Max lengths of payee name and payment purpose
			const int iMaxPayeeName = 35;
			const int iMaxPaymtPurposeLen = 35;
			const int iMaxPaymtPurpose = 2;

			// Set validated values
			// "Auftraggeber (Name und ggfs. Adresse).
			string sOrderingCustName = "UNBEKANNT";
			if (aIntRemitt.OrderingCustName != null)
				{
				sOrderingCustName = aIntRemitt.OrderingCustName.Pack (27);
				if (sOrderingCustName.Length > 27)
					sOrderingCustName = sOrderingCustName.Substring (0, 27);
				}

			// Payee name
			string sPayeeName = aIntRemitt.PayeeName.Pack (iMaxPayeeName);
			if (sPayeeName.Length > iMaxPayeeName)
				sPayeeName = sPayeeName.Substring (0, iMaxPayeeName);

			// Payment purpose
			SwiftTextLines aPaymtPurpose = aIntRemitt.PaymtPurpose;
			if (aPaymtPurpose != null)
				{
				// Throws when the purpose cannot be packed into 2 lines of 35 characters.
				if (!aPaymtPurpose.PackLines (iMaxPaymtPurposeLen, iMaxPaymtPurpose))
					throw new ArgumentException();
				}

			// Compute IBAN if needed
			string sOrderingCustIBAN = aIntRemitt.OrderingCustAcct.IBAN;
			if (sOrderingCustIBAN == null)
				{
				// When no IBAN is set, a German IBAN is built from the bank code and the account
				// number zero-padded to 10 digits.
				SwiftIBAN aSwiftIBAN = new SwiftIBAN ("DE",
					aIntRemitt.OrderingCustAcct.BankCode,
					aIntRemitt.OrderingCustAcct.AcctNo.PadLeft (10, '0'));
				sOrderingCustIBAN = aSwiftIBAN.IBAN;
				}

			// Build segment
			FinSegment aOrderSegment = BuildOrderSegment ((FinAcct)null);
			aOrderSegment.SetStringElement (2, 1, sOrderingCustIBAN);
			aOrderSegment.SetStringElement (3, 1, sOrderingCustName);
			aOrderSegment.SetStringElement (4, 1, aIntRemitt.PayeeAcct.IBAN);
			aOrderSegment.SetStringElement (5, 1, aIntRemitt.PayeeAcct.BIC);
			aOrderSegment.SetStringElement (6, 1, sPayeeName);
			aOrderSegment.SetAmount (7, 1, aIntRemitt.Amount);
			if (aPaymtPurpose != null)
				{
				for (int i = 0; i < aPaymtPurpose.Count; i++)
					aOrderSegment.SetStringElement (8 + i, 1, aPaymtPurpose[i]);
				}
			string sPayeeIBAN = aIntRemitt.PayeeAcct.IBAN;

			// Create order with TAN challenge data
			FinOrder aOrder = new FinOrder (aOrderSegment);
			aOrder.OrderAcct = aIntRemitt.OrderingCustAcct;
			aOrder.OrderAmount = aIntRemitt.Amount;
			// Challenge class 21 when the payee IBAN has fewer than 2 digits, otherwise 20.
			aOrder.OrderChallengeClass = (FinUtil.DigitCount (sPayeeIBAN) < 2) ? 21 : 20;
			aOrder.OrderChallengeParameter = sPayeeIBAN;
			aOrder.OrderVisualizationClass = 9;
			aOrder.AddOrderVisualizationParameter (new FinDataElement (aIntRemitt.Amount.Value));
			aOrder.AddOrderVisualizationParameter (new FinDataElement (sPayeeIBAN));
			return aOrder;
			}
		#endregion
		#region Constructor
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="aContact">The FinTS 3.0 PIN/TAN contact (Required)</param>
		public FinEUStandRemittBuilder (FinContact aContact) :
			base (aContact, FinAcctTypeClass.Giro)
			{
			FinOrderSegmentInfo[] vaOrderSegmentInfos =
				{
				new FinOrderSegmentInfo ("HKESU", "HIESUS", 1, 300)
				};

			Init (vaOrderSegmentInfos);
			}
		#endregion
		}
	}
