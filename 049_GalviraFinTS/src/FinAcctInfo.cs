#region Using directives

using System;

#endregion

namespace Galvira.FinTS {
    /// <summary>
    /// A class that contains information pertaining to a bank account.
    /// </summary>
    public class FinAcctInfo {
        FinSegment m_aHIUPD;    // UPD service type account information
        int m_nVersion;         // HIUPD version no.
        FinAcct m_aAcct;        // account object

        /// <summary>
        /// Constructs a FinAcctInfo object that wraps a HIUPD segment object.
        /// </summary>
        /// <param name="aHIUPD">A FinSegment object that contains a HIUPD segment.</param>
        /// <exception cref="ArgumentNullException">The aHIUPD parameter is null.</exception>
        /// <exception cref="ArgumentOutOfRangeException">The aHIUPD parameter is not a valid UPD account information segment.</exception>
        public FinAcctInfo(FinSegment aHIUPD) {
            if (aHIUPD == null)
                throw new ArgumentNullException();
            // Versions 3 to 6 are accepted; the element positions below shift by one at version 5
            // and again at version 6.
            if (aHIUPD.Type != "HIUPD" || aHIUPD.Version < 3 || aHIUPD.Version > 6)
                throw new ArgumentOutOfRangeException();

            m_aHIUPD = aHIUPD;
            m_nVersion = aHIUPD.Version;
            // Versions 4 and later use the extended account layout. The account may be null, and
            // every accessor below checks for that.
            m_aAcct = m_aHIUPD.GetAccount(2, (m_nVersion >= 4));
            if (m_aAcct != null) {
                // These helpers read raw elements by version, so they must run after m_nVersion is
                // set. SetFromUPD marks the account as filled from user parameter data.
                m_aAcct.Currency = _GetAcctCcy();
                m_aAcct.HolderName = _GetAcctHolderName();
                m_aAcct.IBAN = _GetAcctIBAN();
                m_aAcct.SetFromUPD(true);
            }
        }   // FinAcctInfo

        /// <summary>
        /// An object that contains the HIUPD segment that underlies this class.
        /// </summary>
        /// <value>A read-only FinSegment value.</value>
        public FinSegment HIUPD {
            get {
                return m_aHIUPD;
            }
        }   // HIUPD

        /// <summary>
        /// An object that contains the account information in a FinAcct object.
        /// </summary>
        /// <value>A read-only FinAcct value.</value>
        public FinAcct Acct {
            get {
                return m_aAcct;
            }
        }   // Acct

        /// <summary>
        /// The Kontonummer (account no.) for this account.
        /// </summary>
        /// <value>A read-only string value.</value>
        public string AcctNo {
            get {
                if (m_aAcct == null)
                    return null;
                else
                    return m_aAcct.AcctNo;
            }
        }   // AcctNo

        /// <summary>
        /// A string value that identifies a sub-account.
        /// </summary>
        /// <value>A read-only string value.</value>
        public string SubAcctCharacteristic {
            get {
                if (m_aAcct == null)
                    return null;
                else
                    return m_aAcct.SubAcctCharacteristic;
            }
        }   // SubAcctCharacteristic

        /// <summary>
        /// The Bankleitzahl (bank sorting code).
        /// </summary>
        /// <value>A read-only string value.</value>
        public string BankCode {
            get {
                if (m_aAcct == null)
                    return null;
                else
                    return m_aAcct.BankCode;
            }
        }   // BankCode

        /// <summary>
        /// The Kreditinstituts-Länderkennzeichen (country code of the bank).
        /// </summary>
        /// <value>A read-only string value.</value>
        public string CountryCode {
            get {
                if (m_aAcct == null)
                    return null;
                else
                    return m_aAcct.CountryCode;
            }
        }   // CountryCode

        /// <summary>
        /// The International Bank Account Number (IBAN).
        /// </summary>
        /// <value>A read-only string value.</value>
        public string IBAN {
            get {
                if (m_aAcct == null)
                    return null;
                else
                    return m_aAcct.IBAN;
            }
        }   // IBAN

        /// <summary>
        /// The BIC-Code of the bank.
        /// </summary>
        /// <value>A read-only string value.</value>
        public string BIC {
            get {
                if (m_aAcct == null)
                    return null;
                else
                    return m_aAcct.BIC;
            }
        }  // BIC

        /// <summary>
        /// A boolean flag that is true if this account is a SEPA account.
        /// </summary>
        /// <value>A read-only bool value.</value>
        public bool SepaAcct {
            get {
                if (m_aAcct == null)
                    return false;
                else
                    return m_aAcct.SepaAcct;
            }
        }   // SepaAcct

        /// <summary>
        /// The  Kunden-ID ( customer ID). May be null.
        /// </summary>
        /// <value>A read-only string value.</value>
        public string CustID {
            get {
                string sCustID = null;
                if (m_nVersion >= 6)
                    sCustID = m_aHIUPD.GetStringElement(4, 1);
                else
                    sCustID = m_aHIUPD.GetStringElement(3, 1);

                // The bank may send "0" or an empty value when no customer ID exists; both are
                // reported as null.
                if (String.IsNullOrEmpty(sCustID) || sCustID == "0")
                    return null;
                else
                    return sCustID;
            }
        }   // CustID

        /// <summary>
        /// A value of the ACCOUNT_TYPE enumeration that specifies a rough Account Type classification.
        /// </summary>
        /// <value>A read-only int value.</value>
        public int AcctType {
            get {
                int nAcctType = 0;

                // Versions 3 and 4 have no account type element, so nAcctType stays 0 and the
                // guess is used instead.
                if (m_nVersion >= 6)
                    nAcctType = m_aHIUPD.GetIntegerElement(5, 1);
                else if (m_nVersion == 5)
                    nAcctType = m_aHIUPD.GetIntegerElement(4, 1);

                // 0 (absent) and values of 90 and above are replaced by the heuristic guess.
                if (nAcctType == 0 || nAcctType >= 90)
                    nAcctType = _GuessAcctType();

                return nAcctType;
            }
        }   // AcctType

        /// <summary>
        /// The account type class as a broad category.
        /// </summary>
        /// <value>A read-only FinAcctTypeClass value.</value>
        public FinAcctTypeClass AcctTypeClass {
            get {
                // Classes are tens of the account type, e.g. type 52 gives class 5. Guessed type 1
                // gives class 0.
                return (FinAcctTypeClass)(AcctType / 10);
            }
        }   // AcctTypeClass

        /// <summary>
        /// The Währungscode (transaction currency) for this account.
        /// </summary>
        /// <value>A read-only string value.</value>
        public string AcctCcy {
            get {
                if (m_aAcct == null)
                    return null;
                else
                    return m_aAcct.Currency;
            }
        }   // AcctCcy


        /// <summary>
        /// The Kontoinhaber-Bezeichnung (account holder name), made of both name lines.
        /// </summary>
        /// <value>A read-only string value.</value>
        public string AcctHolderName {
            get {
                if (m_aAcct == null)
                    return null;
                else
                    return m_aAcct.HolderName;
            }
        }   // AcctHolderName

        /// <summary>
        /// The Kontoinhaber-Bezeichnung - Zeile 1 (account name) or Kundenname - Zeile 1 (customer name).
        /// </summary>
        /// <value>A read-only string value.</value>
        public string AcctHolderName1 {
            get {
                if (m_nVersion >= 6)
                    return m_aHIUPD.GetStringElement(7, 1);
                else if (m_nVersion == 5)
                    return m_aHIUPD.GetStringElement(6, 1);
                else
                    return m_aHIUPD.GetStringElement(5, 1);
            }
        }   // AcctHolderName1

        /// <summary>
        /// The Kontoinhaber-Bezeichnung - Zeile 2 (account name) or Kundenname - Zeile 2 (customer name).
        /// </summary>
        /// <value>A read-only string value.</value>
        public string AcctHolderName2 {
            get {
                if (m_nVersion >= 6)
                    return m_aHIUPD.GetStringElement(8, 1);
                else if (m_nVersion == 5)
                    return m_aHIUPD.GetStringElement(7, 1);
                else
                    return m_aHIUPD.GetStringElement(6, 1);
            }
        }   // AcctHolderName2

        /// <summary>
        /// The Kundenprodukt-Bezeichnung (customer product name) for this account.
        /// </summary>
        /// <value>A read-only string value.</value>
        public string AcctName {
            get {
                if (m_nVersion >= 6)
                    return m_aHIUPD.GetStringElement(9, 1);
                else if (m_nVersion == 5)
                    return m_aHIUPD.GetStringElement(8, 1);
                else
                    return m_aHIUPD.GetStringElement(7, 1);
            }
        }   // AcctName

        // Methods

        /// <summary>
        /// Returns an indication as to whether a transaction, specified by the Geschäftsvorfall Kennung (transaction reference), is allowed.
        /// </summary>
        /// <param name="sSegmentType">A string value that specifies the type of transaction segment.</param>
        /// <returns>True if the transaction is allowed with this account; otherwise false.</returns>
        public bool IsAllowed(string sSegmentType) {
            if (sSegmentType == null)
                throw new ArgumentNullException();

            int nDEG = _GetFirstBusinessTransAllowedDEG();          // first DEG containing an actual business transaction
            // If the first allowed-transaction element is empty, the account lists no restrictions
            // and every transaction is treated as allowed.
            string sBuchungszeilen = m_aHIUPD.GetStringElement(nDEG, 1);
            if (sBuchungszeilen == null)
                return true;

            // loop through business transactions in DEG
            for (nDEG = _GetFirstBusinessTransAllowedDEG(); (sBuchungszeilen = m_aHIUPD.GetStringElement(nDEG, 1)) != null; nDEG++) {
                if (sBuchungszeilen == sSegmentType) {
                    return true;
                }
            }

            return false;
        }   // IsAllowed

        /// <summary>
        /// True when the UPD lists at least one allowed business transaction.
        /// </summary>
        internal bool IsAnyAllowed() {
            int nDEG = _GetFirstBusinessTransAllowedDEG();          // first DEG containing an actual business transaction
            string sBuchungszeilen = m_aHIUPD.GetStringElement(nDEG, 1);
            return (sBuchungszeilen != null);
        }   // IsAnyAllowed

        // returns the first DEG containing an actual business transaction 
        int _GetFirstBusinessTransAllowedDEG() {
            int nDEG;
            // The allowed-transactions list starts after the name and product fields: element 11
            // for version 6, 10 for version 5, 9 for older versions.
            if (m_nVersion >= 6)
                nDEG = 11;
            else if (m_nVersion == 5)
                nDEG = 10;
            else
                nDEG = 9;
            return nDEG;
        }   // _GetFirstBusinessTransAllowedDEG

        // account currency
        string _GetAcctCcy() {
            if (m_nVersion >= 6)
                return m_aHIUPD.GetStringElement(6, 1);
            else if (m_nVersion == 5)
                return m_aHIUPD.GetStringElement(5, 1);
            else
                return m_aHIUPD.GetStringElement(4, 1);
        }   // _GetAcctCcy

        /// <summary>
        /// Only version 6 and later carry an IBAN (element 3). Older versions give null.
        /// </summary>
        string _GetAcctIBAN() {
            string sIBAN = null;
            if (m_nVersion >= 6)
                sIBAN = m_aHIUPD.GetStringElement(3, 1);
            return sIBAN;
        }   // _GetAcctIBAN

        string _GetAcctHolderName() {
            string sAcctHolderName1 = AcctHolderName1;
            string sAcctHolderName2 = AcctHolderName2;
            // The two name lines are joined with no separator; e.g. "Max " and "Muster" give "Max
            // Muster".
            if (sAcctHolderName2 == null)
                return sAcctHolderName1;
            else
                return sAcctHolderName1 + sAcctHolderName2;
        }   // _GetAcctHolderName

        // try to guess the account type
        int _GuessAcctType() {
            // Reached from AcctType, which runs only after construction, so m_aAcct is already
            // final here.
            if (m_aAcct == null)
                return 0;

            string sSubAcctChar = m_aAcct.SubAcctCharacteristic;

            // An account with no currency is assumed to be of type 30.
            if (AcctCcy == null)
                return 30;

            // Known sub-account codes are mapped first, then plain-text sub-account names, then
            // the product name, then the allowed transactions.
            switch (sSubAcctChar) {
                case "EUR100":
                    return 1;
                case "EUR200":
                    return 10;
                case "EUR310":
                    return 20;
                case "EUR350":
                case "EUR355":
                    return 40;
                case "EUR400":
                    return 30;
                case "EUR7XX":
                    return 50;
            }

            switch (m_aAcct.SubAcctCharacteristic) {
                case "Girokonto":
                case "Tagesgeldkonto":
                case "Tagesgeld PLUS":
                    return 1;
                case "Anlagekonten":
                    return 20;
                case "Depot":
                    return 30;
                case "Visa-Karte":
                    return 50;
            }

            if (string.Compare(AcctName, "depot", StringComparison.CurrentCultureIgnoreCase) == 0)
                return 30;

            if (string.Compare(AcctName, "KREDITKARTENKONTO", StringComparison.CurrentCultureIgnoreCase) == 0)
                return 50;

            // Each transaction-based rule applies only if the account cannot fetch transactions
            // via HKKAZ. The checks run in order, so an account allowing both HKWPD and DKFDA
            // gives 30.
            bool bAcctIsGiro = IsAllowed("HKKAZ");
            if (IsAllowed("HKWPD") && !bAcctIsGiro)
                return 30;

            if (IsAllowed("DKFDA") && !bAcctIsGiro)
                return 60;

            if (IsAllowed("HKFGB") && !bAcctIsGiro)
                return 20;

            if (IsAllowed("DKKKU") && !bAcctIsGiro)
                return 50;

            if (IsAllowed("DKBUM") && !bAcctIsGiro)
                return 70;

            if (IsAllowed("DKVVU") && !bAcctIsGiro)
                return 80;

            // AcctNo length: 11-19 => Kreditkartenkonto (credit card account)
            if (m_aAcct.AcctNo.Length > 10 && m_aAcct.AcctNo.Length <= 19 && FinUtil.IsDigits(m_aAcct.AcctNo))
                return 50;

            // Anything not matched above counts as type 1.
            return 1;
        }   // _GuessAcctType
    }
}
