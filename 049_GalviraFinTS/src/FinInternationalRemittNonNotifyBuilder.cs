using System;
using System.Collections.Generic;

namespace Galvira.FinTS
{
	/// <summary>
	/// Order builder for executing a FinTS international remittance without notification.
	/// </summary>
	public class FinInternationalRemittNonNotifyBuilder : FinOrderBuilder
	{
		/// <summary>
		/// Whether the bank allows an IBAN to be given.
		/// </summary>
		public bool IBANPossible
		{
			get { return GetBoolParameter(1); }
		}

		/// <summary>
		/// Returns a list of all country codes supported for transfers without notification.
		/// </summary>
		/// <param name="fAlphaCountryCodes">Determines whether the country code is returned as an alphanumeric code.</param>
		public string[]/*!*/GetAllowedCountryCodes(bool fAlphaCountryCodes)
		{
			List<string> aCountryCodes = new List<string>(40);
			// Country codes start at parameter 2. The loop stops at the first missing parameter or
			// after parameter 100.
			for (int i = 2; i <= 100; i++) {
				string tCountryCode = GetStringParameter(i);
				if (tCountryCode == null) {
					break;
				}
				if (tCountryCode.Length >= 3) {
					string tNumericCountryCode = tCountryCode.Substring(0, 3);
					// For example, "40;" becomes "040". Entries shorter than three characters are
					// skipped.
					if (tNumericCountryCode[2] == ';') {
						// Two-digit code followed by a semicolon: pad with a leading zero
						tNumericCountryCode = '0' + tCountryCode.Substring(0, 2);
					}
					if (fAlphaCountryCodes) {
						tNumericCountryCode = FinIntRemitt.GetAlphaCountryCode(tNumericCountryCode);
					}
					// Codes that cannot be converted to an alphabetic code are dropped from the
					// list.
					if (tNumericCountryCode != null) {
						aCountryCodes.Add(tNumericCountryCode);
					}
				}
			}
			return aCountryCodes.ToArray();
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

			FinSegment aHKAOM = BuildOrderSegment(aIntRemitt.OrderingCustAcct);

			string tPayeeIban = aIntRemitt.PayeeAcct.IBAN;
			string tPayeeBIC = aIntRemitt.PayeeAcct.BIC;

			// The name falls back to the account holder name and then to "Unbekannt", so the
			// element is never empty.
			string tOrderingCustName = aIntRemitt.OrderingCustName.Pack(35);
			if (tOrderingCustName == null || tOrderingCustName == "") {
				tOrderingCustName = aIntRemitt.OrderingCustAcct.HolderName;
			}
			if (tOrderingCustName == null || tOrderingCustName == "") {
				tOrderingCustName = "Unbekannt";
			}
			if (tOrderingCustName.Length > 35) {
				tOrderingCustName = tOrderingCustName.Substring(0, 35);
			}
			aHKAOM.SetStringElement(3, 1, tOrderingCustName);

			FinAcct aPayeeAcct = aIntRemitt.PayeeAcct.Clone();
			if (aPayeeAcct.AcctNo == null || aPayeeAcct.AcctNo == "") {
				// Strip the country code and the two check digits from long IBANs
				if (tPayeeIban.Length > 30) {
					aPayeeAcct.AcctNo = tPayeeIban.Substring(4);
				} else {
					aPayeeAcct.AcctNo = tPayeeIban;
				}
			}
			if (aPayeeAcct.BankCode == null || aPayeeAcct.BankCode == "") {
				aPayeeAcct.BankCode = tPayeeBIC;
			}
			if (aPayeeAcct.CountryCode == null || aPayeeAcct.CountryCode == "") {
				// The numeric country code is derived from the first two letters of the IBAN, so a
				// payee IBAN is required whenever the account has no country code.
				aPayeeAcct.CountryCode = FinIntRemitt.GetNumericCountryCode(tPayeeIban.Substring(0, 2));
			}
			aHKAOM.SetAccount(4, true, aPayeeAcct);
			aHKAOM.SetStringElement(5, 1, tPayeeIban);

			string tPayeeInstitName = aIntRemitt.PayeeInstName.Pack(35);
			if (tPayeeInstitName == null || tPayeeInstitName == "") {
				tPayeeInstitName = "Bank";
			}
			if (tPayeeInstitName.Length > 140) {
				tPayeeInstitName = tPayeeInstitName.Substring(0, 140);
			}
			aHKAOM.SetStringElement(6, 1, tPayeeInstitName);

			string tPayeeName = aIntRemitt.PayeeName.Pack(35);
			if (tPayeeName != null && tPayeeName != "") {
				if (tPayeeName.Length > 140) {
					tPayeeName = tPayeeName.Substring(0, 140);
				}
				aHKAOM.SetStringElement(7, 1, tPayeeName);
			}

			aHKAOM.SetAmount(8, 1, aIntRemitt.Amount);

			FinIntRemittCostBearer nCostBearer = aIntRemitt.CostBearer;
			// When no cost bearer is given, SHA is sent.
			if (nCostBearer == FinIntRemittCostBearer.Null) {
				nCostBearer = FinIntRemittCostBearer.SHA;
			}
			aHKAOM.SetIntegerElement(9, 1, (int) nCostBearer);

			string tPaymtPurpose = aIntRemitt.PaymtPurpose.Pack(35);
			if (tPaymtPurpose != null && tPaymtPurpose != "") {
				if (tPaymtPurpose.Length > 140) {
					tPaymtPurpose = tPaymtPurpose.Substring(0, 140);
				}
				aHKAOM.SetStringElement(10, 1, tPaymtPurpose);
			}

			FinOrder aOrder = new FinOrder(aHKAOM, "FinOrder") {
				OrderAcct = aIntRemitt.OrderingCustAcct,
				OrderAmount = aIntRemitt.Amount
			};

			// Challenge class 21 is used when the IBAN has fewer than two digits, otherwise 20.
			aOrder.OrderChallengeClass = FinUtil.DigitCount(tPayeeIban) < 2 ? 21 : 20;
			aOrder.OrderChallengeParameter = tPayeeIban;
			aOrder.OrderVisualizationClass = 9;
			aOrder.AddOrderVisualizationParameter(new FinDataElement(aIntRemitt.Amount.Value));
			aOrder.AddOrderVisualizationParameter(new FinDataElement(tPayeeIban));

			return aOrder;
		}

		/// <summary>
		/// Constructs a new FinInternationalRemittNonNotifyBuilder.
		/// </summary>
		public FinInternationalRemittNonNotifyBuilder(FinContact aContact)
			: base(aContact, FinAcctTypeClass.Giro)
		{
			FinOrderSegmentInfo[] segmentVersions =
			{
				new FinOrderSegmentInfo("HKAOM", "HIAOMS", 2, 300),
				new FinOrderSegmentInfo("HKAOM", "HIAOMS", 1, 220)
			};

			Init(segmentVersions);
		}
	}
}
