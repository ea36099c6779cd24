using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Galvira.Swift;

namespace Galvira.FinTS {
/// <summary>
/// This class supports reading of files in DTAUS format (DTAZV "Richtung 0").
/// </summary>
public class FinDtaParser : FinDtaBase {
    /// <summary>
    /// The buffer is read in place from its Offset for Length bytes, and every reader checks
    /// against that end, so a record can never run past the given slice.
    /// </summary>
    public FinDtaParser(FinByteBuffer aDtausBuffer, int nHandbookVersion)
        : base(nHandbookVersion) {
        if (aDtausBuffer == null) {
            throw new ArgumentNullException();
        }
        // The length must be a multiple of 128 (bytes per record), or
        // a multiple of 256 (high record length).
        if ((aDtausBuffer.Length & 0x7F) != 0) {
            throw new ArgumentException();
        }

        m_vbDtausData = aDtausBuffer.Bytes;
        m_nCurrentOffset = aDtausBuffer.Offset;
        m_nFinalOffset = m_nCurrentOffset + aDtausBuffer.Length;
    }

    /// <summary>
    /// Record type of the current record offset.
    /// </summary>
    /// <remarks>
    /// Returns <c>0</c> if the current offset has reached the end
    /// of the buffer.
    /// </remarks>
    public char RecordType {
        get {
            if (m_nCurrentOffset == m_nFinalOffset) {
                return '\0';
            }
            // The first four bytes hold the record length as digits, so the type letter is the
            // fifth byte.
            return (char) m_vbDtausData[m_nCurrentOffset + 4];
        }
    }

    /// <summary>
    /// Record size of the current record offset.
    /// </summary>
    /// <remarks>
    /// Returns <c>0</c> if the current offset has reached the end
    /// of the buffer.
    /// </remarks>
    public int RecordSize {
        get {
            if (m_nCurrentOffset == m_nFinalOffset) {
                return 0;
            }
            // Throws BadFormat if the four length bytes are not all digits, so this can fail on a
            // corrupt record even though it does not move the offset.
            return (int) _GetNum(m_nCurrentOffset, 4);
        }
    }

    /// <summary>
    /// Ordering customer account from DTAUS.
    /// </summary>
    public FinAcct OrderingCustAcct {
        get { return m_aOrderingCustAcct; }
    }

    /// <summary>
    /// Type of order file from DTAUS.
    /// </summary>
    public DtausType Type {
        get { return m_nDtausType; }
    }

    /// <summary>
    /// Build date from DTAUS.
    /// </summary>
    public DateTime BuildDate {
        get { return m_tBuildDate; }
    }

    /// <summary>
    /// Reference number from DTAUS.
    /// </summary>
    public string ReferenceNo {
        get { return m_sReferenceNo; }
    }

    /// <summary>
    /// Scheduled date from DTAUS.
    /// </summary>
    public DateTime ScheduleDate {
        get { return m_tScheduleDate; }
    }

    /// <summary>
    /// Read the first record from a DTAUS file.
    /// </summary>
    /// <returns>
    /// <c>true</c> if a record was read, <c>false</c> if it was the last record.
    /// </returns>
    public bool ReadRecordA() {
		if (m_nCurrentOffset == m_nFinalOffset) {
            return false;
		}
        // Each A record starts a new logical file, so the totals for the E record checksum are
        // cleared here and not carried over from an earlier A-C-E group.
        Reset();
		if (_ReadNum(4) != 128) {
            throw new FinDtaException(FinDtaExceptionCode.BadRecordLength);
		}
		if (_ReadChar() != 'A')	{
            throw new FinDtaException(FinDtaExceptionCode.WrongRecord);
		}
		string sOrderID = _ReadAlpha(2);
		switch (sOrderID) {
            case "GK":
                m_nDtausType = DtausType.CustomerCredit;
                break;
		    case "LK":
			    m_nDtausType = DtausType.CustomerDebit;
                break;
		    case "GB":
			    m_nDtausType = DtausType.BankCredit;
                break;
		    case "LB":
			    m_nDtausType = DtausType.BankDebit;
                break;
            default:
                throw new FinDtaException(FinDtaExceptionCode.BadFormat);
        }
		string sBankCode = _ReadNumString(8);
        _SkipNum(8);	// Customer number
		string sInitiatorName = _ReadAlpha(27);
		m_tBuildDate = _ReadDate(DateFormat.DDMMYY);
		_SkipAlpha(4);	// DTA_ID_Extension
		string sAcctNo = _ReadNumString(10);
		m_sReferenceNo = _ReadNumString(10);
		_SkipAlpha(15);
        // The scheduled date is not present in all PC Banking versions.
        if (m_nCurrentOffset + 8 > m_nFinalOffset) {
            throw new FinDtaException(FinDtaExceptionCode.Truncated);
        }
		// A blank first byte means no scheduled date; the field stays DateTime.MinValue from
		// Reset, which ReadRecordC uses to leave ScheduledDate unset.
		if (m_vbDtausData[m_nCurrentOffset] ==  ' ') {
			_SkipAlpha(8);
		}
		else {
			m_tScheduleDate = _ReadDate(DateFormat.DDMMYYYY);
		}
		_SkipAlpha(24);
		if (_ReadChar() != '1') {
            throw new FinDtaException(FinDtaExceptionCode.BadFormat);
		}

        InitiatorName = sInitiatorName;
        // DTAUS carries no country or currency, so every ordering account is set up with "280" and
        // EUR.
        m_aOrderingCustAcct = new FinAcct(sAcctNo, "280", sBankCode);
        m_aOrderingCustAcct.HolderName = sInitiatorName;
        m_aOrderingCustAcct.Currency = "EUR";
        return true;
    }

    /// <summary>
    /// Read a credit or debit record from a DTAUS file.
    /// </summary>
    /// <param name="sCustNumber">
    /// 13 character string containing the 11 digit customer number
    /// and a 1 digit subrecord number and a 1 digit check sum.
    /// </param>
    /// <returns>
    /// The <c>FinRemitt</c> from the record, or <c>null</c> if this is the last record.
    /// </returns>
    public FinRemitt ReadRecordC(out string sCustNumber) {
        // Set before any early return, because an out parameter must be assigned on every path.
        sCustNumber = null;
		if (m_nCurrentOffset == m_nFinalOffset) {
			return null;
		}
		// A C record grows with its extension parts, so only an upper limit is checked here, not
		// an exact length.
		if (_ReadNum(4) > 622) {
            throw new FinDtaException(FinDtaExceptionCode.BadRecordLength);
		}
		if (_ReadChar() != 'C')	{
            throw new FinDtaException(FinDtaExceptionCode.WrongRecord);
		}

		FinRemitt aRemitt = new FinRemitt();
        // Cloned because the bank code, account number and holder name read from this record are
        // written into it; without the clone every remittance would share and overwrite the
        // parser's account.
        aRemitt.OrderingCustAcct = m_aOrderingCustAcct.Clone();
        aRemitt.PayeePayerAcct = new FinAcct(null, "280", null);
        aRemitt.DtausReferenceNumber = m_sReferenceNo;

        List<string> vsPaymtPurpose = new List<string>();

		_ReadNumString(8);
		aRemitt.PayeePayerAcct.BankCode = _ReadNumString(8);
		aRemitt.PayeePayerAcct.AcctNo = _ReadNumString(10);
		sCustNumber = _ReadNumString(13);
        // Drops the first digit and the check digit from the 13 characters read, leaving the 11
        // digit customer number.
        aRemitt.DtausCustNumber = sCustNumber.Substring(1, 11);
		aRemitt.TextKey = _ReadNumString(2);
		aRemitt.TextKeyExt = _ReadNumString(3);
		_SkipAlpha(1);
		_SkipNum(11);
		aRemitt.OrderingCustAcct.BankCode = _ReadNumString(8);
		aRemitt.OrderingCustAcct.AcctNo = _ReadNumString(10);
		// Amounts to the second decimal, as a whole number database value:
		// "0000000000123" = 1.23 EUR.
		long lDmAmountInCents = _ReadNum(11);
		// Example: "00000012345" gives 12345 cents, so 123.45 EUR.
		aRemitt.Amount = new SwiftAmt((decimal) lDmAmountInCents / 100, "EUR");
		_SkipAlpha(3);
        aRemitt.PayeePayerName1 = _ReadAlpha(27);
		_SkipAlpha(8);
        aRemitt.OrderingCustAcct.HolderName = _ReadAlpha(27);
        string sPaymtPurpose = _ReadAlpha(27);
        // _ReadAlpha trims, so an all-blank purpose line comes back empty and is left out.
        if (sPaymtPurpose != "") {
            vsPaymtPurpose.Add(sPaymtPurpose);
        }
		if (_ReadChar() != '1') {
            throw new FinDtaException(FinDtaExceptionCode.BadFormat);
		}
		_SkipAlpha(2);
        int nSubrecordCount = (int) _ReadNum(2);
        // A count above 15 is rejected before the loop, which limits how far the extension parts
        // can run.
        if (nSubrecordCount > 15) {
            throw new FinDtaException(FinDtaExceptionCode.BadFormat);
        }
		while (nSubrecordCount > 0) {
            string sInfoType = _ReadNumString(2);
            string sInfo = _ReadAlpha(27);
            switch (sInfoType) {
		        case "01":
                    aRemitt.PayeePayerName2 = sInfo;
			        break;
		        case "02":
                    vsPaymtPurpose.Add(sInfo);
			        break;
		        case "03":
			        aRemitt.OrderingCustAcct.HolderName += sInfo;
			        break;
                default:
                    throw new FinDtaException(FinDtaExceptionCode.BadFormat);
            }
			// The offset inside the current 128-byte block; each extension part needs 29 bytes (2
			// type digits and 27 text bytes). Example: at block offset 110 only 18 bytes are left,
			// so they are skipped and the next part starts in the next block.
			int nMaxLength = 128 - (m_nCurrentOffset & 0x7F);
			if (nMaxLength < 29) {	// No further subrecord fits into this record.
				_SkipAlpha(nMaxLength);
			}
            nSubrecordCount--;
		}
        // Skip the padding up to the end of the record.
        if ((m_nCurrentOffset & 0x7F) != 0) {
            _SkipAlpha(128 - (m_nCurrentOffset & 0x7F));
        }

        aRemitt.PaymtPurpose = vsPaymtPurpose.ToArray();
        // MinValue stands for "no scheduled date", as set by Reset or by a blank or all-zero date
        // field.
        if (m_tScheduleDate > DateTime.MinValue) {
            aRemitt.ScheduledDate = new SwiftDate(m_tScheduleDate);
        }
		// AddCount is called only after every field has been read, so a record that fails parsing
		// adds nothing to the totals the E record compares against.
		AddCount(aRemitt.Amount.Value,
				Int64.Parse(aRemitt.PayeePayerAcct.AcctNo),
				Int64.Parse(aRemitt.PayeePayerAcct.BankCode));

        return aRemitt;
	}

    /// <summary>
    /// Read the last record from a DTAUS file.
    /// </summary>
    /// <returns>
    /// <c>true</c> if a record was read, <c>false</c> if it was the last record.
    /// </returns>
    public bool ReadRecordE() {
        if (m_nCurrentOffset == m_nFinalOffset) {
            return false;
        }
		if (_ReadNum(4) != 128) {
            throw new FinDtaException(FinDtaExceptionCode.BadRecordLength);
		}
		if (_ReadChar() != 'E')	{
            throw new FinDtaException(FinDtaExceptionCode.WrongRecord);
		}
		_SkipAlpha(5);
		int nArecordCount =	(int) _ReadNum(7);
        _SkipNum(13);
		long lAcctNoSum = _ReadNum(17);
		long lBankCodeSum = _ReadNum(17);
		long lDmAmountInCents = _ReadNum(13);
		_SkipAlpha(51);
        // The E record's count, account number sum, bank code sum and amount in cents must all
        // match what the C records added up; any difference rejects the whole file.
        if (nArecordCount != TotalCount
            || lAcctNoSum != AcctNoSum
            || lBankCodeSum != BankCodeSum
            || lDmAmountInCents != (long) (100 * TotalValue)
            ) {
            throw new FinDtaException(FinDtaExceptionCode.BadChecksum);
        }

        return true;
    }

    /// <summary>
    /// Read an "Auftragssatz" record from a DTAZV file.
    /// </summary>
    /// <returns>
    /// <c>true</c> if a record was read, <c>false</c> if it was the last record.
    /// </returns>
    public bool ReadRecordQ() {
		if (m_nCurrentOffset == m_nFinalOffset) {
			return false;
		}
        // A Q record opens a new DTAZV group, so the state and totals of any earlier group are
        // dropped.
        Reset();
		if (_ReadNum(4) != 256) {
            throw new FinDtaException(FinDtaExceptionCode.BadRecordLength);
		}
		if (_ReadChar() != 'Q')	{
            throw new FinDtaException(FinDtaExceptionCode.WrongRecord);
		}
        string sBankCode = _ReadNumString(8);
        string sAcctNo = _ReadNumString(10);
        m_aOrderingCustAcct = new FinAcct(sAcctNo, "280", sBankCode);
        // The currency stays null until the first T record fills it in from that payment's
        // currency.
        m_aOrderingCustAcct.Currency = null;
        m_aOrderingCustName = new SwiftTextLines();
        m_aOrderingCustName.AddLine(_ReadAlpha(35));
        m_aOrderingCustName.AddLine(_ReadAlpha(35));
        m_aOrderingCustName.AddLine(_ReadAlpha(35));
        m_aOrderingCustName.AddLine(_ReadAlpha(35));
        string sAcctHolderName = m_aOrderingCustName[0];
        // With no first name line the holder name is filled with the fixed word "UNBEKANNT".
        if (sAcctHolderName == "") {
            sAcctHolderName = "UNBEKANNT";
        }
        else if (m_aOrderingCustName[1] != "") {
            // A first line of exactly 35 characters is joined to the second with no blank in
            // between.
            if (sAcctHolderName.Length < 35) {
                // Add a blank character, since the pieces have been cut in the middle of a word.
                sAcctHolderName = sAcctHolderName + " ";
            }
            sAcctHolderName = sAcctHolderName + m_aOrderingCustName[1];
        }
        m_aOrderingCustAcct.HolderName = sAcctHolderName;
        m_tBuildDate = _ReadDate(DateFormat.YYMMDD);
		_ReadNum(2);
		m_tScheduleDate = _ReadDate(DateFormat.YYMMDD);
		_SkipAlpha(1);
		_SkipNum(2);
        _SkipNum(8);
        _SkipAlpha(68);
        return true;
    }

    /// <summary>
    /// Read a "Zahlungssatz" record from a DTAZV file.
    /// </summary>
    /// <returns>
    /// The <c>FinIntRemitt</c> from the record, or <c>null</c> if this is the last record.
    /// </returns>
    public FinIntRemitt ReadRecordT(out long nRecordCount) {
        nRecordCount = 0;
		if (m_nCurrentOffset == m_nFinalOffset) {
			return null;
		}
		if (_ReadNum(4) != 768) {
            throw new FinDtaException(FinDtaExceptionCode.BadRecordLength);
		}
		if (_ReadChar() != 'T')	{
            throw new FinDtaException(FinDtaExceptionCode.WrongRecord);
		}

        FinIntRemitt aRemitt = new FinIntRemitt();
        aRemitt.PayeeAcct = new FinAcct(null, "280", null);

        // Account-Owning Bank's Sort Code
        string sBankCode = _ReadNumString(8);
        // ISO Currency Code
        string sCurrency = _ReadAlpha(3);
        // About the ordering party for all Zahlungssatz's:
        // He's the same for all remittances and he is the client (Mandant).
        FinAcct aOrdCustAcct = new FinAcct(_ReadNumString(10), "280", sBankCode);
        // Uses the holder name built from the Q record, so a T record read without a preceding Q
        // record fails here on the null account.
        aOrdCustAcct.HolderName = m_aOrderingCustAcct.HolderName;
        aOrdCustAcct.Currency = sCurrency;
        aRemitt.OrderingCustAcct = aOrdCustAcct;
        aRemitt.OrderingCustName = m_aOrderingCustName.Clone();

        // if the currency of the sender ( which is the client ) has not been set,
        // i.e. for mixed currency remittances ( Sammelueberweisung ),
        // it will be set to the currency of the actual remittance
        if (m_aOrderingCustAcct.Currency == null) {
            m_aOrderingCustAcct.Currency = sCurrency;
        }
		_ReadDate(DateFormat.YYMMDD);
		string sCostBearerBankCode = _ReadNumString(8);
        string sCostBearerCurrency = _ReadAlpha(3);
        // Account-Holder's Account Number
        string sCostBearerAcctNo = _ReadNumString(10);
        if (sCostBearerBankCode != "00000000") {
            aRemitt.CostBearerAcct = new FinAcct(sCostBearerAcctNo, sCostBearerBankCode);
            aRemitt.CostBearerAcct.Currency = sCostBearerCurrency;
        }
        else {
            aRemitt.CostBearerAcct = null;
        }
        string sPayeeInstBIC = _ReadAlpha(11);
        string sPayeeInstCountry = _ReadAlpha(3);
		string sPayeeInstName1 = _ReadAlpha(35);
		string sPayeeInstName2 = _ReadAlpha(35);
		string sPayeeInstName3 = _ReadAlpha(35);
		string sPayeeInstName4 = _ReadAlpha(35);
        aRemitt.PayeeInstName.Clear();
        aRemitt.PayeeInstName.AddLine(sPayeeInstName1);
        aRemitt.PayeeInstName.AddLine(sPayeeInstName2);
        aRemitt.PayeeInstName.AddLine(sPayeeInstName3);
        aRemitt.PayeeInstName.AddLine(sPayeeInstName4);
        string sPayeeCountry = _ReadAlpha(3);
        // Only the first two of the three country bytes are kept; the third is dropped.
        aRemitt.PayeeCountry = sPayeeCountry.Substring(0, 2);

        aRemitt.PayeeName.Clear();
        aRemitt.PayeeName.AddLine(_ReadAlpha(35));
        aRemitt.PayeeName.AddLine(_ReadAlpha(35));
        aRemitt.PayeeName.AddLine(_ReadAlpha(35));
        aRemitt.PayeeName.AddLine(_ReadAlpha(35));
        _SkipAlpha(70);	// Payee Street, City, State, Zip Code
        string sPayeeAcctNo = _ReadAlpha(35);
        string sCurrency2 = _ReadAlpha(3);
		// Amounts to the thousandth, as last 3 digits after the decimal point, in the first 17 bytes of the 27 bytes field
		long lDmAmountInHundredths = _ReadNum(17);
        // Three decimal places are implied, so 17 digits "00000000000012345" give 12.345 in the
        // currency that follows.
        aRemitt.Amount = new SwiftAmt((decimal) lDmAmountInHundredths / (decimal) (Math.Pow(10, 3)), sCurrency2);
        aRemitt.PaymtPurpose.Clear();
        aRemitt.PaymtPurpose.AddLine(_ReadAlpha(35));
        aRemitt.PaymtPurpose.AddLine(_ReadAlpha(35));
        aRemitt.PaymtPurpose.AddLine(_ReadAlpha(35));
        aRemitt.PaymtPurpose.AddLine(_ReadAlpha(35));
        string sInstruction1 = _ReadNumString(6);
        string sInstruction2 = _ReadNumString(2);
        // Code "91" is appended to the six instruction digits, giving eight; any other value in
        // this field is dropped.
        if (sInstruction2 == "91") {
            sInstruction1 += sInstruction2;
        }
        aRemitt.InstructionCodes = sInstruction1;
        aRemitt.InstructionAdditionalInfo = _ReadAlpha(25);
		string sCharges = _ReadAlpha(2);
        // Any charges code other than "01" or "02", blank included, counts as SHA.
        FinIntRemittCostBearer nCostBearer = FinIntRemittCostBearer.SHA;
 		switch (sCharges) {
            case "01":
                nCostBearer = FinIntRemittCostBearer.OUR;
                break;
            case "02":
                nCostBearer = FinIntRemittCostBearer.BEN;
                break;
        }
        aRemitt.CostBearer = nCostBearer;
        int nPaymtType = (int) _ReadNum(2);
        // Must be formatted with leading 0.
        aRemitt.PaymtType = nPaymtType.ToString("D2");
        _SkipAlpha(27);	// Alternative Related Reference
	    aRemitt.NameAndPhoneForInquiries = _ReadAlpha(35);
        _SkipNum(1);	// Ausfuehrungszeit
        _SkipAlpha(51);	// Reserved
		nRecordCount = _ReadNum(2);

        // Make sure that the IBAN and/or account number are stored
        // at the right place.
        if ((nPaymtType >= 20 && nPaymtType < 24) || (nPaymtType >= 30 && nPaymtType < 34)) {
            // Foreign payee with BIC
        }
        else {
            // The first character of the 35-byte account field is dropped before the IBAN test.
            sPayeeAcctNo = sPayeeAcctNo.Substring(1);
            if (SwiftIBAN.IsValid(sPayeeAcctNo)) {
                aRemitt.PayeeAcct.IBAN = sPayeeAcctNo;
            }
            else {
                aRemitt.PayeeAcct.AcctNo = sPayeeAcctNo;
            }

            // A BIC field starting with "///" holds a domestic bank code after the prefix and not
            // a BIC.
            if (sPayeeInstBIC.StartsWith("///")) {
                string sPayeeBankCode = sPayeeInstBIC.Substring("///".Length);
                aRemitt.PayeeAcct.BankCode = sPayeeBankCode;
            }
            else {
                aRemitt.PayeeAcct.BIC = sPayeeInstBIC;
            }
            if (sPayeeInstCountry != "") {
                aRemitt.PayeeInstCountry = sPayeeInstCountry;
            }
        }

        // Only the whole units of each amount are summed, to compare with the Z record's amount
        // total, which has no decimal places; the account and bank code sums are not used for
        // DTAZV.
        AddCount(Math.Floor(aRemitt.Amount.Value), 0, 0);
        return aRemitt;
    }

    /// <summary>
    /// Read a "Zahlungssatzteilsatz" record from a DTAZV file.
    /// </summary>
    /// <returns>
    /// <c>true</c> if a record was read, <c>false</c> if it was the last record.
    /// </returns>
    public bool ReadRecordZ() {
		if (m_nCurrentOffset == m_nFinalOffset) {
			return false;
		}
		if (_ReadNum(4) != 256) {
            throw new FinDtaException(FinDtaExceptionCode.BadRecordLength);
        }
		if (_ReadChar() != 'Z')	{
            throw new FinDtaException(FinDtaExceptionCode.WrongRecord);
		}
        // Sum of the amounts without their decimal places
        long lNetAmountInPfennig = _ReadNum(15);
        long lZahlungssatzteilsaetze = _ReadNum(15);
		_SkipAlpha(221);	// Reserved
        // Both the number of T records and the whole-unit amount total must match, or the file is
        // rejected.
        if (lZahlungssatzteilsaetze != TotalCount || (decimal) lNetAmountInPfennig != TotalValue) {
            throw new FinDtaException(FinDtaExceptionCode.BadChecksum);
        }

        return true;
    }

    /// <summary>
    /// Read a "Weitere Verwendungszweckzeilen" record from a DTAZV file.
    /// </summary>
    /// <returns>
    /// <c>true</c> if a record was read, <c>false</c> if it was the last record.
    /// </returns>
    public bool ReadRecordV() {
		if (m_nCurrentOffset == m_nFinalOffset) {
			return false;
		}
		if (_ReadNum(4) != 256) {
            throw new FinDtaException(FinDtaExceptionCode.BadRecordLength);
        }
		if (_ReadChar() != 'V')	{
            throw new FinDtaException(FinDtaExceptionCode.WrongRecord);
		}
		_SkipAlpha(251);
        return true;
    }

    /// <summary>
    /// Read a "Weitere Anschriftenzeile fuer den Zahlungsempfänger" record
    /// from a DTAZV file.
    /// </summary>
    /// <returns>
    /// <c>true</c> if a record was read, <c>false</c> if it was the last record.
    /// </returns>
    public bool ReadRecordW() {
		if (m_nCurrentOffset == m_nFinalOffset) {
			return false;
		}
		if (_ReadNum(4) != 256) {
            throw new FinDtaException(FinDtaExceptionCode.BadRecordLength);
        }
		if (_ReadChar() != 'W')	{
            throw new FinDtaException(FinDtaExceptionCode.WrongRecord);
		}
		_SkipAlpha(251);
        return true;
    }

    /// <summary>
    /// Read a file in DTAUS ("Richtung 0") format to a remittance array.
    /// </summary>
    public static FinRemitt[] ReadDTAUS(FinByteBuffer aDtaBuffer) {
        if (aDtaBuffer == null) {
            throw new ArgumentNullException();
        }

        FinDtaParser aDtaParser = new FinDtaParser(aDtaBuffer, 2002);
        List<FinRemitt> vaRemittance = new List<FinRemitt>();

        while (aDtaParser.RecordType == 'A') {
            aDtaParser.ReadRecordA();
            while (aDtaParser.RecordType == 'C') {
                string sCustNumber;
                FinRemitt aRemitt = aDtaParser.ReadRecordC(out sCustNumber);
                // Each C record must repeat the account from its A record; a record for another
                // account rejects the file.
                if ((aRemitt.OrderingCustAcct.AcctNo != aDtaParser.OrderingCustAcct.AcctNo)
                    || (aRemitt.OrderingCustAcct.BankCode != aDtaParser.OrderingCustAcct.BankCode)
                    ) {
                    throw new FinDtaException(FinDtaExceptionCode.BadFormat);
                }
                vaRemittance.Add(aRemitt);
            }
            aDtaParser.ReadRecordE();
        }
        return vaRemittance.ToArray();
    }

    /// <summary>
    /// Read a file in DTAUS ("Richtung 0") from a named file
    /// to a remittance array.
    /// </summary>
    public static FinRemitt[] ReadDTAUS(string sFileName) {
        if (sFileName == null) {
            throw new ArgumentNullException();
        }
        if (sFileName == "") {
            throw new ArgumentException();
        }

        FinByteBuffer aDtaBuffer = new FinByteBuffer();
        // Each read must return a whole number of 128-byte records, or the file is rejected as bad
        // format.
        byte[] bRecord = new byte[16384];	// roughly 128 records
        using (FileStream aFileStream = File.OpenRead(sFileName)) {
            for ( ; ; ) {
                int nCount = aFileStream.Read(bRecord, 0, bRecord.Length);
                if (nCount == 0) {
                    break;
                }
                if ((nCount & 0x7F) != 0) {
                    throw new FinDtaException(FinDtaExceptionCode.BadFormat);
                }
                // The first block has to start with a 128-byte A record, which rejects other file
                // types early.
                if (aDtaBuffer.Length == 0 && System.Text.Encoding.ASCII.GetString(bRecord, 0, 5) != "0128A") {
                    throw new FinDtaException(FinDtaExceptionCode.BadFormat);
                }
                aDtaBuffer.AppendByteArray(bRecord, 0, nCount);
            }
        }
        return ReadDTAUS(aDtaBuffer);
    }

    /// <summary>
    /// Read a file in DTAZV ("Richtung 0") format to a remittance array.
    /// </summary>
    public static FinIntRemitt[] ReadDTAZV(FinByteBuffer aDtaBuffer) {
        if (aDtaBuffer == null) {
            throw new ArgumentNullException();
        }

        FinDtaParser aDtaParser = new FinDtaParser(aDtaBuffer, 2002);
        List<FinIntRemitt> vaRemittance = new List<FinIntRemitt>();

        while (aDtaParser.RecordType == 'Q') {
            aDtaParser.ReadRecordQ();
            while (aDtaParser.RecordType == 'T') {
                long nRecordCount;
                FinIntRemitt aRemitt = aDtaParser.ReadRecordT(out nRecordCount);
                if ((aRemitt.OrderingCustAcct.AcctNo != aDtaParser.OrderingCustAcct.AcctNo)
                    || (aRemitt.OrderingCustAcct.BankCode != aDtaParser.OrderingCustAcct.BankCode)
                    ) {
                    throw new FinDtaException(FinDtaExceptionCode.BadFormat);
                }
                vaRemittance.Add(aRemitt);
                // The T record gives how many V or W extension records follow; any other record
                // type in their place is rejected.
                for (long ii = 0; ii != nRecordCount; ii++) {
                    if (aDtaParser.RecordType == 'V') {
                        if (!aDtaParser.ReadRecordV()) {
                            throw new FinDtaException(FinDtaExceptionCode.BadFormat);
                        }
                    }
                    else if (aDtaParser.RecordType == 'W') {
                        if (!aDtaParser.ReadRecordW()) {
                            throw new FinDtaException(FinDtaExceptionCode.BadFormat);
                        }
                    }
                    else {
                        throw new FinDtaException(FinDtaExceptionCode.BadFormat);
                    }
                }
            }
            aDtaParser.ReadRecordZ();
        }
        return vaRemittance.ToArray();
    }

    /// <summary>
    /// Read a file in DTAZV ("Richtung 0") from a named file to a remittance array.
    /// </summary>
    public static FinIntRemitt[] ReadDTAZV(string sFileName) {
        if (sFileName == null) {
            throw new ArgumentNullException();
        }
        if (sFileName == "") {
            throw new ArgumentException();
        }

        FinByteBuffer aDtaBuffer = new FinByteBuffer();
        byte[] bRecord = new byte[16384];	// roughly 64 records
        using (FileStream aFileStream = File.OpenRead(sFileName)) {
            for ( ; ; ) {
                int nCount = aFileStream.Read(bRecord, 0, bRecord.Length);
                if (nCount == 0) {
                    break;
                }
                // Same as for DTAUS, but with 256-byte records and a first block that starts with
                // "0256Q".
                if ((nCount & 0xFF) != 0) {
                    throw new FinDtaException(FinDtaExceptionCode.BadFormat);
                }
                if (aDtaBuffer.Length == 0 && System.Text.Encoding.ASCII.GetString(bRecord, 0, 5) != "0256Q") {
                    throw new FinDtaException(FinDtaExceptionCode.BadFormat);
                }
                aDtaBuffer.AppendByteArray(bRecord, 0, nCount);
            }
        }
        return ReadDTAZV(aDtaBuffer);
    }

    /// <summary>
    /// Reset the parser to a blank state.
    /// </summary>
    public void Reset() {
        m_aOrderingCustAcct = null;
        m_nDtausType = DtausType.Null;
        m_tBuildDate = DateTime.MinValue;
        m_sReferenceNo = null;
        m_tScheduleDate = DateTime.MinValue;
        m_aOrderingCustName = null;
        ResetCount();
    }

	#region Private and protected

    private byte[] m_vbDtausData;
    private int m_nCurrentOffset;
    private int m_nFinalOffset;
    private FinAcct m_aOrderingCustAcct;
    private DtausType m_nDtausType;
    private DateTime m_tBuildDate;
    private string m_sReferenceNo;
    private DateTime m_tScheduleDate;
    SwiftTextLines m_aOrderingCustName;

    private char _ReadChar() {
        if (m_nCurrentOffset == m_nFinalOffset) {
            throw new FinDtaException(FinDtaExceptionCode.Truncated);
        }
        return (char) m_vbDtausData[m_nCurrentOffset++];
    }

    private string _ReadAlpha(int nLength) {
        if (m_nCurrentOffset + nLength > m_nFinalOffset) {
            throw new FinDtaException(FinDtaExceptionCode.Truncated);
        }
        StringBuilder aString = new StringBuilder(nLength);
        for (int ii = 0; ii < nLength; ii++) {
            byte bb = m_vbDtausData[m_nCurrentOffset++];
            aString.Append(FinConvert.FromDta(bb));
        }
        // Trimmed, so leading and trailing blanks are removed and an all-blank field comes back as
        // "".
        return aString.ToString().Trim();
    }

    private long _ReadNum(int nLength)	{
        long vv = _GetNum(m_nCurrentOffset, nLength);
        m_nCurrentOffset += nLength;
        return vv;
    }

    private string _ReadNumString(int nLength) {
        if (m_nCurrentOffset + nLength > m_nFinalOffset) {
            throw new FinDtaException(FinDtaExceptionCode.Truncated);
        }
        char[] vcChars = new char[nLength];
        for (int ii = 0; ii < nLength; ii++) {
            char cc = (char) m_vbDtausData[m_nCurrentOffset++];
            // Blanks are allowed along with digits, so an all-blank field comes back as "".
            if (cc != ' ' && (cc < '0' || cc > '9')) {
                throw new FinDtaException(FinDtaExceptionCode.BadFormat);
            }
            vcChars[ii] = cc;
        }
        string sNum = new string(vcChars);
        return sNum.Trim();
    }

    private DateTime _ReadDate(DateFormat nFormat) {
        int nReadLength;
        int nCentury;
        int nYear;
        int nMonth;
        int nDay;

        switch (nFormat) {
            case DateFormat.DDMMYY:
                nReadLength = 6;
                nCentury = 2000;
                // Two-digit years are always placed in 2000 to 2099.
                nYear = (int) _GetNum(m_nCurrentOffset + 4, 2);
                nMonth = (int) _GetNum(m_nCurrentOffset + 2, 2);
                nDay = (int) _GetNum(m_nCurrentOffset, 2);
                break;
            case DateFormat.YYMMDD:
                nReadLength = 6;
                nCentury = 2000;
                nYear = (int) _GetNum(m_nCurrentOffset, 2);
                nMonth = (int) _GetNum(m_nCurrentOffset + 2, 2);
                nDay = (int) _GetNum(m_nCurrentOffset + 4, 2);
                break;
            case DateFormat.DDMMYYYY:
                nReadLength = 8;
                nCentury = 0;
                nYear = (int) _GetNum(m_nCurrentOffset + 4, 4);
                nMonth = (int) _GetNum(m_nCurrentOffset + 2, 2);
                nDay = (int) _GetNum(m_nCurrentOffset, 2);
                break;
            default:
                throw new ArgumentException();
        }
        m_nCurrentOffset += nReadLength;

        // An all-zero date means "not set" and returns MinValue rather than failing.
        if (nDay == 0 && nMonth == 0 && nYear == 0) {
            return DateTime.MinValue;
        }

        // If a date is invalid, regard the file as corrupt.
        try {
            return new DateTime(nCentury + nYear, nMonth, nDay);
        }
        catch {
            throw new FinDtaException(FinDtaExceptionCode.BadFormat);
        }
    }

    private void _SkipAlpha(int nLength) {
        if (m_nCurrentOffset + nLength > m_nFinalOffset) {
            throw new FinDtaException(FinDtaExceptionCode.Truncated);
        }
        m_nCurrentOffset += nLength;
    }

    private void _SkipNum(int nLength) {
        if (m_nCurrentOffset + nLength > m_nFinalOffset) {
            throw new FinDtaException(FinDtaExceptionCode.Truncated);
        }
        m_nCurrentOffset += nLength;
    }

    private long _GetNum(int nNumOffset, int nNumLength) {
        long vv = 0;
        if (nNumOffset + nNumLength > m_nFinalOffset) {
            throw new FinDtaException(FinDtaExceptionCode.Truncated);
        }
        while (nNumLength > 0) {
            char cc = (char) m_vbDtausData[nNumOffset];
            // Blanks are not accepted here, unlike in _ReadNumString, so a blank numeric field
            // throws BadFormat.
            if (cc < '0' || cc > '9') {
                throw new FinDtaException(FinDtaExceptionCode.BadFormat);
            }
            vv *= 10;
            vv += cc - '0';
            nNumOffset++;
            nNumLength--;
        }
        return vv;
    }

	#endregion
}
}
