/*
 * Holds one international remittance order, keeps it under the persistence name
 * "InternationalRemittNonNotify", and reads and writes it as XML. The full constructor checks its
 * arguments against the EU standard remittance limits and fills in the payee account from the BIC
 * and IBAN. The parameterless constructor only creates empty text-line containers for ReadXml to
 * fill. ReadXml first resets all state through _Clear and then expects the optional elements in
 * the same fixed order that WriteXml emits. IsValid checks a minimum field set, and
 * IsValidEuStdRemitt adds the EU rules, using the parallel alpha and numeric country tables at the
 * end.
 */
using System;
using System.Xml;
using System.Windows.Forms;
using Galvira.Crypto;
using Galvira.Swift;

namespace Galvira.FinTS
{
	/// <summary>
	/// Business transaction (Geschäftsvorfall) for a
	/// CRM "internationale Überweisung".
	/// </summary>

	public class FinIntRemitt : FinPersist
	{
		/// <summary>
		/// Only the four text-line containers are created, because _Clear, ReadXml, WriteXml and
		/// IsValid call members on them without null checks; the accounts stay null and the amount
		/// and cost bearer keep their default values.
		/// </summary>
		public FinIntRemitt() : base("InternationalRemittNonNotify")
			{
			m_aOrderingCustName = new SwiftTextLines();
			m_aPayeeInstName = new SwiftTextLines();
			m_aPayeeName = new SwiftTextLines();
			m_aPaymtPurpose = new SwiftTextLines();
			}


		//------------------


		public FinIntRemitt(
			FinAcct aOrderingCustAcct,	// ordering account number (Auftraggeberkonto)
			string sPayeeBIC,			// BIC of the payee bank (Beguenstigten Kreditinstitut)
			SwiftIBAN tPayeeIBAN,		// IBAN of the payee account (International Bankkontonummer Zahlungsempfaenger) 
			string sPayeeName,			// account holder (Namenszeile Zahlungsempfaenger)
			SwiftAmt tAmount,			// amount (Betrag)
			string sPaymtPurpose		// remittance information (Verwendungszweck)
			) : base("InternationalRemittNonNotify")
			{
			// A null sPaymtPurpose is allowed and is only length-checked when present; the IBAN is
			// tested through IsNull instead.
			if (aOrderingCustAcct == null || sPayeeBIC == null || sPayeeName == null)
				throw new ArgumentNullException();

			if (!SwiftBIC.IsValid(sPayeeBIC))
				throw new ArgumentException("BIC");

			if (tPayeeIBAN.IsNull)
				throw new ArgumentException("IBAN");

			// MaxTextLength is 35 × 4 = 140, so a 140-character payee name passes and a
			// 141-character one throws.
			if (sPayeeName.Length == 0 || sPayeeName.Length > MaxTextLength || 
				sPaymtPurpose != null && sPaymtPurpose.Length > MaxTextLength)
				throw new ArgumentException();

			if (tAmount.Currency != "EUR")
				throw new ArgumentException();
			// Only EUR amounts above zero up to and including the limit pass: 50000.00 is
			// accepted, while 50000.01 and 0.00 throw, which matches the amount rule in
			// IsValidEuStdRemitt.
			if (tAmount.Value <= 0.00M || tAmount.Value > 50000.00M) // BGBL 122/2011
				throw new ArgumentOutOfRangeException();

			m_aOrderingCustName = new SwiftTextLines();
			m_aPayeeInstName = new SwiftTextLines();
			m_aPayeeName = new SwiftTextLines();
			m_aPaymtPurpose = new SwiftTextLines();

			m_aOrderingCustAcct = aOrderingCustAcct;
			string sOrderingCustName = aOrderingCustAcct.HolderName;
			// A missing or empty holder name becomes the placeholder "Unbekannt", the same text
			// ReadXml uses when the element is absent, so the ordering name is never left empty.
			if (sOrderingCustName == null || sOrderingCustName == "")
				sOrderingCustName = "Unbekannt";
			m_aOrderingCustName.AddText(sOrderingCustName, MaxLineLength, /*hyphenate:*/true, /*newLine:*/false);

			m_aPayeeAcct = new FinAcct();
			// The IBAN's alpha country code is stored in numeric form; GetNumericCountryCode
			// returns null for a code that is not in the table, so CountryCode can end up null.
			m_aPayeeAcct.CountryCode = GetNumericCountryCode(tPayeeIBAN.CountryCode);
			// The BIC fills both BankCode and BIC, so the payee bank check in IsValid passes
			// through either field.
			m_aPayeeAcct.BankCode = sPayeeBIC;
			m_aPayeeAcct.BIC = sPayeeBIC;
			string sIBAN = tPayeeIBAN.IBAN;
			// For an IBAN longer than 30 characters, AcctNo drops the first four characters, so a
			// 32-character IBAN gives a 28-character AcctNo; a shorter IBAN is stored whole, and
			// IBAN always keeps the full string.
			if (sIBAN.Length > 30)
				{
				m_aPayeeAcct.AcctNo = sIBAN.Substring(4); // 2 alpha country code, 2 digit check number
				}
			else
				{
				m_aPayeeAcct.AcctNo = sIBAN;
				}
			m_aPayeeAcct.IBAN = sIBAN;

			// The payee bank name is the fixed placeholder "Bank", the same default that ReadXml
			// applies.
			m_aPayeeInstName.AddLine("Bank");

			m_aPayeeName.AddText(sPayeeName, MaxLineLength, true, false);

			// SHA is the only cost bearer that IsValidEuStdRemitt accepts.
			m_nCostBearer = FinIntRemittCostBearer.SHA;
			m_tAmount = tAmount;

			// sPaymtPurpose is passed as given, including null, since the length check above skips
			// a null value.
			m_aPaymtPurpose.AddText(sPaymtPurpose, MaxLineLength, true, false);
			}


		//------------------


		public FinAcct OrderingCustAcct
			{ // Auftraggeberkonto
			get { return m_aOrderingCustAcct; }
			set
				{
				// Null is rejected here, although _Clear and the parameterless constructor leave
				// this account null; WriteXml and IsValid handle that state.
				if (value == null)
					throw new ArgumentNullException();

				m_aOrderingCustAcct = value;
				}
			}

		public SwiftTextLines OrderingCustName
			{ // Auftraggeber Namenszeile AZV (ordering customer name)
			get { return m_aOrderingCustName; }
			set
				{
				// The text-line fields must stay non-null, because WriteXml, IsValid and _Clear
				// use them without checks.
				if (value == null)
					throw new ArgumentNullException();

				m_aOrderingCustName = value;
				}
			}

		public FinAcct PayeeAcct
			{ // account number (Zahlungsempfaenger Kontonummer or IBAN)
			get { return m_aPayeeAcct; }
			set
				{
				if (value == null)
					throw new ArgumentNullException();

				m_aPayeeAcct = value;
				}
			}

		public SwiftTextLines PayeeName
			{ // account holder (Namenszeile Zahlungsempfaenger)
			get { return m_aPayeeName; }
			set
				{
				if (value == null)
					throw new ArgumentNullException();

				m_aPayeeName = value;
				}
			}

		public string PayeeCountry
			{ // alpha country code; explicit optional circumvention of SWIFT IBAN/BIC lookup
			get 
				{
				// With no explicit country set, the country comes from the BIC first, then from
				// the numeric CountryCode mapped back to alpha (for example "040" gives "AT"), and
				// otherwise null; the derived value is not stored.
				if (m_sPayeeCountry == null)
					{
					if (m_aPayeeAcct == null)
						return null;

					if (m_aPayeeAcct.BIC != null)
						return SwiftBIC.GetCountryCode(m_aPayeeAcct.BIC);

					if (m_aPayeeAcct.CountryCode != null)
						return GetAlphaCountryCode(m_aPayeeAcct.CountryCode);

					return null;
					}
				return m_sPayeeCountry;
				}
			set 
				{
				// Null removes the explicit country so the getter derives it again; any other
				// value must be exactly two letters.
				if (value != null)
					{
					if (value.Length != 2 || !SwiftCharset.IsAlpha(value))
						throw new ArgumentException();
					}
				m_sPayeeCountry = value;
				}
			}

		public SwiftTextLines PayeeInstName
			{ // payee bank name (Namenszeile Beguenstigendes Kreditinstitut)
			get { return m_aPayeeInstName; }
			set
				{
				if (value == null)
					throw new ArgumentNullException();

				m_aPayeeInstName = value;
				}
			}

		public string PayeeInstCountry
			{ // alpha country code; explicit optional circumvention of SWIFT IBAN/BIC lookup
			get 
				{
				// This uses the same derivation from the same payee account as PayeeCountry, so
				// both return the same value unless one of them is set explicitly.
				if (m_sPayeeInstCountry == null)
					{
					if (m_aPayeeAcct == null)
						return null;

					if (m_aPayeeAcct.BIC != null)
						return SwiftBIC.GetCountryCode(m_aPayeeAcct.BIC);

					if (m_aPayeeAcct.CountryCode != null)
						return GetAlphaCountryCode(m_aPayeeAcct.CountryCode);

					return null;
					}
				return m_sPayeeInstCountry;
				}
			set 
				{
				if (value != null)
					{
					if (value.Length != 2 || !SwiftCharset.IsAlpha(value))
						throw new ArgumentException();
					}
				m_sPayeeInstCountry = value;
				}
			}

		public FinIntRemittCostBearer CostBearer 
			{ // who pays fee (Gebuehrenregelung)
			get { return m_nCostBearer; }
			// No check is made here; IsValid accepts only OUR, SHA or BEN, and WriteXml leaves out
			// the Null value.
			set { m_nCostBearer = value; }
			}

		public FinAcct CostBearerAcct
			{ // cost bearer account number (Gebuehrenpflichtiger Kontonummer)
			get { return m_aCostBearerAcct; }
			set { m_aCostBearerAcct = value; }
			}

		public string PaymtType
			{ // payment information (Zahlungsartenschluessel)
			get { return m_sPaymtType; }
			set
				{
				if (value != null)
					{
					// Exactly two digits are required: "01" passes, while "1" or "A1" throw; null
					// clears the value.
					if (value.Length != 2 || !SwiftCharset.IsNumeric(value))
						throw new ArgumentException();
					}
				m_sPaymtType = value;
				}
			}

		public string InstructionCodes
			{ // instruction codes (Anweisungsschlüssel)
			get { return m_sInstructionCodes; }
			set
				{
				if (value != null)
					{
					// Allows an even count of 2, 4, 6 or 8 digits, so "0203" passes, while "020"
					// (odd) and "" throw.
					if (value.Length % 2 == 1 || 
						value.Length == 0 || value.Length > 8 ||
						!SwiftCharset.IsNumeric(value))
						throw new ArgumentException();
					}
				m_sInstructionCodes = value;
				}
			}

		public string InstructionAdditionalInfo
			{ // additional information (Zusatzinformationen)
			get { return m_sInstructionAdditionalInfo; }
			set
				{
				if (value != null)
					{
					// Only the length is limited, to at most 25 characters; there is no character
					// set check.
					if (value.Length > 25)
						throw new ArgumentException();
					}
				m_sInstructionAdditionalInfo = value;
				}
			}

		public string NameAndPhoneForInquiries
			{ // name and phone no. of originator for inquiries (Batch Only) (Angabe des Namens des Auftraggebers und der Telefonnummer für Rückfragen)
			get { return m_sNameAndPhoneForInquiries; }
			set
				{
				if (value != null)
					{
					// Limited to a single line of MaxLineLength, which is 35 characters.
					if (value.Length > MaxLineLength)
						throw new ArgumentException();
					}
				m_sNameAndPhoneForInquiries = value;
				}
			}

		public SwiftAmt Amount
			{ // currency and value (Waehrung und Betrag)
			get { return m_tAmount; }
			// Unlike the constructor, this setter does not check the value; IsValid and
			// IsValidEuStdRemitt check the amount again.
			set { m_tAmount = value; }
			}

		public SwiftTextLines PaymtPurpose
			{ // remittance information (Verwendungszweck)
			get { return m_aPaymtPurpose; }
			set
				{
				if (value == null)
					throw new ArgumentNullException();

				m_aPaymtPurpose = value;
				}
			}

		public bool IsValid
			{ // minimum set of required elements
			get 
				{
				// The ordering account needs an 8-character bank code and an account number of 2
				// to 10 characters.
				if (m_aOrderingCustAcct == null ||
					m_aOrderingCustAcct.BankCode == null ||
					m_aOrderingCustAcct.BankCode.Length != 8 ||
					m_aOrderingCustAcct.AcctNo == null ||
					m_aOrderingCustAcct.AcctNo.Length < 2 || m_aOrderingCustAcct.AcctNo.Length > 10)
					return false;
				
				// The payee needs an AcctNo or an IBAN, plus some bank identification: a BankCode,
				// a BIC, or at least one institution name line.
				if (m_aPayeeAcct == null ||
					m_aPayeeAcct.AcctNo == null && m_aPayeeAcct.IBAN == null ||
					m_aPayeeAcct.BankCode == null && m_aPayeeAcct.BIC == null && m_aPayeeInstName.Count == 0)
					return false;

				// Any three-letter currency passes here; EUR is enforced only by
				// IsValidEuStdRemitt.
				if (m_tAmount.Value <= 0.00M ||
					m_tAmount.Currency == null ||
					m_tAmount.Currency.Length != 3)
					return false;

				return m_nCostBearer == FinIntRemittCostBearer.OUR ||
					   m_nCostBearer == FinIntRemittCostBearer.SHA ||
				       m_nCostBearer == FinIntRemittCostBearer.BEN;
				}
			}

		public bool IsValidEuStdRemitt
			{ // BGBL 122/2011 terms for "EU standard remittance transaction" (EU-Standardüberweisung)
			get 
				{ 
				// IsValid is evaluated first, and short-circuiting means m_aPayeeAcct is known to
				// be non-null before its BIC is read.
				return IsValid &&
				       m_aPayeeAcct.BIC != null && SwiftBIC.IsValid(m_aPayeeAcct.BIC) &&  
					   IsEuAlphaCountryCode(SwiftBIC.GetCountryCode(m_aPayeeAcct.BIC)) &&
					   m_aPayeeAcct.IBAN != null &&
					   m_aPayeeAcct.IBAN.Length >= 6 && m_aPayeeAcct.IBAN.Length <= 34 &&
					   m_nCostBearer == FinIntRemittCostBearer.SHA && 
					   m_tAmount.Value <= 50000M &&
					   m_tAmount.Currency == "EUR";
				}
			}

		//------------------


		public override void WriteXml(XmlWriter aXmlWriter)
			{
			if (aXmlWriter == null)
				throw new ArgumentNullException();

			// Each element is optional, but the order must match ReadXml, which checks elements
			// one after another; an element written out of order would not be read back.
			if (m_aOrderingCustAcct != null)
				{
				aXmlWriter.WriteStartElement("OrderingCustAcct");
				m_aOrderingCustAcct.WriteXml(aXmlWriter);
				aXmlWriter.WriteEndElement();
				}
			if (m_aOrderingCustName.Count > 0)
				{
				// Packs the lines into one string by MaxLineLength; ReadXml splits it again with
				// AddLine without hyphenation.
				aXmlWriter.WriteElementString("OrderingCustName_AZV", m_aOrderingCustName.Pack(MaxLineLength));
				}
			if (m_aPayeeAcct != null)
				{
				aXmlWriter.WriteStartElement("PayeeAcct");
				m_aPayeeAcct.WriteXml(aXmlWriter);
				aXmlWriter.WriteEndElement();

				// Written as its own element right after PayeeAcct; ReadXml looks for it only
				// inside the PayeeAcct branch.
				if (m_aPayeeAcct.IBAN != null)
					{
					aXmlWriter.WriteElementString("Payee_IBAN", m_aPayeeAcct.IBAN);
					}
				}
			if (m_aPayeeInstName.Count > 0)
				{
				aXmlWriter.WriteElementString("Payee_InstName_AZV", m_aPayeeInstName.Pack(MaxLineLength));
				}
			if (m_aPayeeName.Count > 0)
				{
				aXmlWriter.WriteElementString("PayeeName_AZV", m_aPayeeName.Pack(MaxLineLength));
				}
			if (!m_tAmount.IsNull)
				{
				aXmlWriter.WriteStartElement("Amount");
				// The value is formatted with '.' as the decimal separator, independent of the
				// current culture.
				aXmlWriter.WriteElementString("Value", SwiftAmt.Format(m_tAmount.Value, '.', -1));
				aXmlWriter.WriteElementString("Currency", m_tAmount.Currency);
				aXmlWriter.WriteEndElement();
				}
			if (m_nCostBearer != FinIntRemittCostBearer.Null)
				{
				// Stored as the enum's integer value; ReadXml parses it back with int.Parse.
				aXmlWriter.WriteElementString("CostBearer", ((int)m_nCostBearer).ToString());
				}
			if (m_sPaymtType != null)
				{
				aXmlWriter.WriteElementString("PaymtType", m_sPaymtType);
				}
			if (m_aPaymtPurpose.Count > 0)
				{
				aXmlWriter.WriteElementString("PaymtPurpose_AZV", m_aPaymtPurpose.Pack(MaxLineLength));
				}
			}


		//------------------


		public override void ReadXml(XmlReader aXmlReader)
			{
			if (aXmlReader == null)
				throw new ArgumentNullException();
				
			// Resetting first means that any element missing from the input leaves its field null,
			// empty or Null instead of keeping earlier data.
			_Clear();

			if (aXmlReader.IsStartElement("OrderingCustAcct"))
				{
				aXmlReader.ReadStartElement();
				m_aOrderingCustAcct = new FinAcct();
				m_aOrderingCustAcct.ReadXml(aXmlReader);
				aXmlReader.ReadEndElement();
				}
			if (aXmlReader.IsStartElement("OrderingCustName_AZV"))
				{
				m_aOrderingCustName.AddLine(aXmlReader.ReadElementString(), MaxLineLength, /*hyphenate:*/false);
				}
			else
				{
				// A missing name defaults to "Unbekannt", as in the constructor.
				m_aOrderingCustName.AddLine("Unbekannt");
				}
			if (aXmlReader.IsStartElement("PayeeAcct"))
				{
				aXmlReader.ReadStartElement();
				m_aPayeeAcct = new FinAcct();
				m_aPayeeAcct.ReadXml(aXmlReader);
				aXmlReader.ReadEndElement();

				if (aXmlReader.IsStartElement("Payee_IBAN"))
					{
					m_aPayeeAcct.IBAN = aXmlReader.ReadElementString();
					}
				}
			if (aXmlReader.IsStartElement("Payee_InstName_AZV"))
				{
				m_aPayeeInstName.AddLine(aXmlReader.ReadElementString(), MaxLineLength, /*hyphenate:*/false);
				}
			else
				{
				// A missing bank name defaults to "Bank", so a read order always has at least one
				// institution name line for the payee check in IsValid.
				m_aPayeeInstName.AddLine("Bank");
				}
			// Accepts "PayeeName_AZV" as written by WriteXml, and also a plain "PayeeName"
			// element.
			if (aXmlReader.IsStartElement("PayeeName_AZV") ||
			    aXmlReader.IsStartElement("PayeeName"))
				{
				m_aPayeeName.AddLine(aXmlReader.ReadElementString(), MaxLineLength, /*hyphenate:*/false);
				}
			if (aXmlReader.IsStartElement("Amount"))
				{
				aXmlReader.ReadStartElement();
				string sValue = aXmlReader.ReadElementString("Value");
				string sCurrency = aXmlReader.ReadElementString("Currency");
				m_tAmount = new SwiftAmt(sValue, sCurrency);
				aXmlReader.ReadEndElement();
				}
			if (aXmlReader.IsStartElement("CostBearer"))
				{
				// int.Parse throws on non-numeric text; a number the enum does not define is still
				// stored, and IsValid then returns false.
				m_nCostBearer = (FinIntRemittCostBearer)int.Parse(aXmlReader.ReadElementString());
				}
			if (aXmlReader.IsStartElement("PaymtType"))
				{
				m_sPaymtType = aXmlReader.ReadElementString();
				}
			if (aXmlReader.IsStartElement("PaymtPurpose_AZV"))
				{
				m_aPaymtPurpose.AddLine(aXmlReader.ReadElementString(), MaxLineLength, /*hyphenate:*/false);
				}
			else if (aXmlReader.IsStartElement("PaymtPurpose"))
				{
				// Reads a structured form with one PaymtPurposeLine child per line. IsEmptyElement
				// is captured before ReadStartElement because an empty <PaymtPurpose/> has no end
				// tag, so ReadEndElement must be skipped for it.
				bool bEmpty = aXmlReader.IsEmptyElement;
				aXmlReader.ReadStartElement();
				if (!bEmpty)
					{
					while (aXmlReader.IsStartElement("PaymtPurposeLine"))
						{
						m_aPaymtPurpose.AddLine(aXmlReader.ReadElementString());
						}
					aXmlReader.ReadEndElement();
					}
				}
			}


		//------------------


		public static string GetNumericCountryCode(string sAlphaCountryCode)
			{ // EU countries only

			// SWIFT BIC IBAN country codes to numeric ISO 3166 country codes

			if (sAlphaCountryCode == null)
				throw new ArgumentNullException();
			// Input must be exactly two letters; the result is the numeric code at the same index,
			// such as "BE" to "056", or null if the code is not listed.
			if (sAlphaCountryCode.Length != 2 || !SwiftCharset.IsAlpha(sAlphaCountryCode))
				throw new ArgumentException();
			string sCode = null;
			int nCodes = FinIntRemitt.AlphaCountryCodes.Length;
			// Linear scan of the parallel arrays, where the first match wins.
			for (int i = 0; i < nCodes; i++)
				{
				if (FinIntRemitt.AlphaCountryCodes[i] == sAlphaCountryCode)
					{
					sCode = FinIntRemitt.NumericCountryCodes[i];
					break;
					}
				}
			return sCode;
			}


		public static string GetAlphaCountryCode(string sNumericCountryCode)
			{ // EU countries only

			// numeric ISO 3166 country codes to SWIFT BIC IBAN country codes

			if (sNumericCountryCode == null)
				throw new ArgumentNullException();
			// Input must be exactly three digits; "056" returns "BE", and an unlisted code such as
			// "999" returns null.
			if (sNumericCountryCode.Length != 3 || !SwiftCharset.IsNumeric(sNumericCountryCode))
				throw new ArgumentException();
			string sCode = null;
			int nCodes = FinIntRemitt.NumericCountryCodes.Length;
			for (int i = 0; i < nCodes; i++)
				{
				if (FinIntRemitt.NumericCountryCodes[i] == sNumericCountryCode)
					{
					sCode = FinIntRemitt.AlphaCountryCodes[i];
					break;
					}
				}
			return sCode;
			}


		public static bool IsEuAlphaCountryCode(string sAlphaCountryCode)
			{ // EU countries only

			// SWIFT BIC IBAN country code to BGBL 122/2011

			int nCodes = FinIntRemitt.AlphaCountryCodes.Length;
			// A null argument matches no table entry, so it returns false instead of throwing.
			for (int i = 0; i < nCodes; i++)
				{
				if (FinIntRemitt.AlphaCountryCodes[i] == sAlphaCountryCode)
					{
					return true;
					}
				}
			return false;
			}

					
		//------------------


		private void _Clear()
			{
			// The text-line fields are cleared in place rather than replaced, which is why they
			// must already exist.
			m_aOrderingCustAcct = null;
			m_aOrderingCustName.Clear();
			m_aPayeeAcct = null;
			m_aPayeeInstName.Clear();
			m_sPayeeInstCountry = null;
			m_aPayeeName.Clear();
			m_sPayeeCountry = null;
			// Null makes WriteXml omit the cost bearer until a value is read or set.
			m_nCostBearer = FinIntRemittCostBearer.Null;
			m_aCostBearerAcct = null;
			m_tAmount = SwiftAmt.NullAmt;
			m_aPaymtPurpose.Clear();
			m_sPaymtType = null;
			m_sInstructionCodes = null;
			m_sInstructionAdditionalInfo = null;
			m_sNameAndPhoneForInquiries = null;
			}


		//------------------ members


		private	FinAcct				m_aOrderingCustAcct;		// ordering account number (Auftraggeberkonto)
		private SwiftTextLines		m_aOrderingCustName;		// ordering customer name (account holder name) (Auftraggeber Namenszeile) AZV
		
		private	FinAcct				m_aPayeeAcct;				// account number (Zahlungsempfaenger Kontonummer or IBAN)
		private SwiftTextLines		m_aPayeeInstName;			// payee bank name (Namenszeile Beguenstigendes Kreditinstitut)
		/// <summary>
		/// An explicit two-letter override; null means PayeeInstCountry derives the country from
		/// the payee account.
		/// </summary>
		private string				m_sPayeeInstCountry;
		private	SwiftTextLines		m_aPayeeName;				// account holder (Namenszeile Zahlungsempfaenger)
		/// <summary>
		/// An explicit two-letter override; null means PayeeCountry derives the country from the
		/// payee account.
		/// </summary>
		private string				m_sPayeeCountry;

		private	FinIntRemittCostBearer m_nCostBearer;			// who pays fee (Gebuehrenregelung)
		private	FinAcct				m_aCostBearerAcct;			// cost bearer account number (Gebuehrenpflichtiger Kontonummer)
		private	SwiftAmt			m_tAmount;					// amount (Betrag)
		private	SwiftTextLines		m_aPaymtPurpose;			// remittance information (Verwendungszweck)
		private	string				m_sPaymtType;				// payment information (Zahlungsartenschluessel)
		private string				m_sInstructionCodes;		// instruction codes (Anweisungsschlüssel)
		private string				m_sInstructionAdditionalInfo; // additional information (Zusatzinformationen)
		private string				m_sNameAndPhoneForInquiries; // name and phone no. of originator for inquiries (Angabe des Namens des Auftraggebers und der Telefonnummer für Rückfragen)


		//------------------ constants


		public const int MaxTextLines = 4;
		public const int MaxLineLength = 35;
		/// <summary>
		/// 35 × 4 = 140 characters, the limit the constructor applies to the payee name and the
		/// payment purpose.
		/// </summary>
		public const int MaxTextLength = (FinIntRemitt.MaxLineLength * FinIntRemitt.MaxTextLines);

		// treaty country codes for EU standard remittance transaction (EU-Standardüberweisung), BGBL 122/2011
		public static readonly string[] AlphaCountryCodes = new string[] {
		    "BE", "DK", "EE", "FI", "FR", "GF", "GI", "GR", "GP", "IE",
			"IS", "IT", "LV", "LI", "LT", "LU", "MT", "MQ", "NL", "NO",
			"AT", "PL", "PT", "RE", "SE", "SK", "SI", "ES", "CZ", "HU",
			"GB", "CY", "BG", "RO", "DE", "CH", "HR", "YT", "MC", "BL",
			"MF", "PM"
			};

		// numeric equivalents for FinIntRemitt.AlphaCountryCodes
		public static readonly string[] NumericCountryCodes = new string[] {
			"056", "208", "233", "246", "250", "254", "292", "300", "312", "372",
			"352", "380", "428", "438", "440", "442", "470", "474", "528", "578",
			"040", "616", "620", "638", "752", "703", "705", "724", "203", "348",
			"826", "196", "100", "642", "280", "756", "191", "175", "492", "652",
			"663", "666"
			};
		}
	}
