using System;
using System.Xml;

namespace Galvira.FinTS {
    /// <summary>
    /// An account: national account number, sub-account characteristic, country and bank code, and
    /// its international (IBAN, BIC) form, currency and holder.
    /// </summary>
    public class FinAcct {
        string m_sAcctNo;
        string m_sSubAcctCharacteristic;
        string m_sCountryCode;
        string m_sBankCode;
        string m_sIBAN;
        string m_sBIC;
        string m_sCurrency;
        string m_sHolderName;
        bool m_fSepaAcct;
        bool m_fFromUPD;
        bool m_fSepaAugmented;

        public FinAcct() {
        }

        public FinAcct(string sAcctNo, string sCountryCode, string sBankCode) {
            m_sAcctNo = sAcctNo;
            m_sCountryCode = sCountryCode;
            m_sBankCode = sBankCode;
        }

        /// <summary>
        /// A German account (country code 280).
        /// </summary>
        public FinAcct(string sAcctNo, string sBankCode)
            : this(sAcctNo, "280", sBankCode) {
        }

        public string AcctNo {
            get { return m_sAcctNo; }
            set { m_sAcctNo = value; }
        }

        public string SubAcctCharacteristic {
            get { return m_sSubAcctCharacteristic; }
            set { m_sSubAcctCharacteristic = value; }
        }

        public string CountryCode {
            get { return m_sCountryCode; }
            set { m_sCountryCode = value; }
        }

        public string BankCode {
            get { return m_sBankCode; }
            set { m_sBankCode = value; }
        }

        public string IBAN {
            get { return m_sIBAN; }
            set { m_sIBAN = value; }
        }

        public string BIC {
            get { return m_sBIC; }
            set { m_sBIC = value; }
        }

        public string Currency {
            get { return m_sCurrency; }
            set { m_sCurrency = value; }
        }

        public string HolderName {
            get { return m_sHolderName; }
            set { m_sHolderName = value; }
        }

        /// <summary>
        /// True when the bank reports the account as SEPA-capable (HISPA).
        /// </summary>
        public bool SepaAcct {
            get { return m_fSepaAcct; }
            set { m_fSepaAcct = value; }
        }

        /// <summary>
        /// True when the account was taken from the user parameter data (HIUPD).
        /// </summary>
        public bool FromUPD {
            get { return m_fFromUPD; }
        }

        /// <summary>
        /// True once the bank's SEPA account information was merged in (AugmentSepaInfo).
        /// </summary>
        public bool SepaAugmented {
            get { return m_fSepaAugmented; }
        }

        public void SetFromUPD(bool fFromUPD) {
            m_fFromUPD = fFromUPD;
        }

        /// <summary>
        /// Takes IBAN, BIC and the SEPA flag of the bank's SEPA account information.
        /// </summary>
        public void AugmentSepaInfo(FinAcct aSepaAcct) {
            if (aSepaAcct == null)
                throw new ArgumentNullException();

            m_fSepaAcct = aSepaAcct.SepaAcct;
            m_fSepaAugmented = true;
            if (aSepaAcct.IBAN != null)
                m_sIBAN = aSepaAcct.IBAN;
            if (aSepaAcct.BIC != null)
                m_sBIC = aSepaAcct.BIC;
        }

        public FinAcct Clone() {
            return (FinAcct)MemberwiseClone();
        }

        public void WriteXml(XmlWriter aXmlWriter) {
            if (aXmlWriter == null)
                throw new ArgumentNullException();

            // Null fields are left out; ReadXml reads the elements in this order.
            _WriteElement(aXmlWriter, "AcctNo", m_sAcctNo);
            _WriteElement(aXmlWriter, "SubAcctCharacteristic", m_sSubAcctCharacteristic);
            _WriteElement(aXmlWriter, "CountryCode", m_sCountryCode);
            _WriteElement(aXmlWriter, "BankCode", m_sBankCode);
            _WriteElement(aXmlWriter, "IBAN", m_sIBAN);
            _WriteElement(aXmlWriter, "BIC", m_sBIC);
            _WriteElement(aXmlWriter, "Currency", m_sCurrency);
            _WriteElement(aXmlWriter, "HolderName", m_sHolderName);
        }

        public void ReadXml(XmlReader aXmlReader) {
            if (aXmlReader == null)
                throw new ArgumentNullException();

            m_sAcctNo = _ReadElement(aXmlReader, "AcctNo");
            m_sSubAcctCharacteristic = _ReadElement(aXmlReader, "SubAcctCharacteristic");
            m_sCountryCode = _ReadElement(aXmlReader, "CountryCode");
            m_sBankCode = _ReadElement(aXmlReader, "BankCode");
            m_sIBAN = _ReadElement(aXmlReader, "IBAN");
            m_sBIC = _ReadElement(aXmlReader, "BIC");
            m_sCurrency = _ReadElement(aXmlReader, "Currency");
            m_sHolderName = _ReadElement(aXmlReader, "HolderName");
        }

        private static void _WriteElement(XmlWriter aXmlWriter, string sName, string sValue) {
            if (sValue != null)
                aXmlWriter.WriteElementString(sName, sValue);
        }

        private static string _ReadElement(XmlReader aXmlReader, string sName) {
            return aXmlReader.IsStartElement(sName) ? aXmlReader.ReadElementString() : null;
        }
    }
}
