/*
 * Holds one payment record (ordering and counterpart accounts, a two-line counterpart name,
 * amount, text key and extension, purpose lines, scheduled date and order ID) and converts it to
 * and from its stored forms. FromSegment fills it from a FinTS segment by fixed group positions.
 * WriteXml and ReadXml persist it under the root "Remitt", using one fixed element sequence on
 * both sides. IsDebit, derived from the text key, selects Payer or Payee element names on write,
 * and reading accepts either. FinRevokePinBlockBuilder, in the same file, builds a parameterless
 * order and accepts only PIN/TAN contacts.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using Galvira.Swift;

namespace Galvira.FinTS
{
    public class FinRemitt : FinPersist
    {
        /// <summary>
        /// Length limit of the Credit Transfer Name Data Element and payment purpose text data elements
        /// that are separated into 2 or 14 text lines, since these are constrained to 27 characters.
        /// </summary>
        public const int MaxLineLength = 27;
        /// <summary>
        /// Maximum number of text lines in the payment purpose data element.
        /// </summary>
        public const int MaxPaymtPurposeLines = 14;

        #region member fields

        FinAcct m_aOrderingCustAcct;
        FinAcct m_aPayeePayerAcct;
        string m_sPayeePayerName1;
        string m_sPayeePayerName2;
        SwiftAmt m_tAmount;
        string m_sTextKey;
        string m_sTextKeyExt;
        string[] m_vsPaymtPurpose;
        SwiftDate m_tScheduledDate;
        string m_sOrderID;

        // Dtaus specific fields.
        // For other file types this information is part of the Swift data fields.
        string m_sDtausReferenceNumber;
        string m_sDtausCustNumber;

        #endregion

        #region constructors

        /// <summary>
        /// Values go through the property setters, so the name is trimmed and split, and a text key
        /// that is not two digits throws ArgumentException.
        /// </summary>
        public FinRemitt(FinAcct aOrderingCustAcct, FinAcct aPayeePayerAcct,
            string sPayeePayerName, SwiftAmt aAmount, string sTextKey)
            : base("Remitt")
        {
            OrderingCustAcct = aOrderingCustAcct;
            PayeePayerAcct = aPayeePayerAcct;
            PayeePayerName1 = sPayeePayerName;
            Amount = aAmount;
            TextKey = sTextKey;
        }

        /// <summary>
        /// Empty record, meant to be filled by FromSegment or ReadXml.
        /// </summary>
        public FinRemitt()
            : base("Remitt")
        {
        }

        #endregion

        #region properties

        public FinAcct OrderingCustAcct
        {
            get { return m_aOrderingCustAcct; }
            set { m_aOrderingCustAcct = value; }
        }

        public FinAcct PayeePayerAcct
        {
            get { return m_aPayeePayerAcct; }
            set { m_aPayeePayerAcct = value; }
        }

        /// <summary>
        /// The complete payee or payer name, split into two lines of at most
        /// MaxLineLength characters when set.
        /// </summary>
        public string PayeePayerName
        {
            get
            {
                string sName;
                if (m_sPayeePayerName1 != null && m_sPayeePayerName1.Length == MaxLineLength)
                    sName = m_sPayeePayerName1 + m_sPayeePayerName2;
                else
                    sName = m_sPayeePayerName1 + " " + m_sPayeePayerName2;
                return sName.Trim();
            }
            set
            {
                if (value == null)
                {
                    m_sPayeePayerName1 = null;
                    m_sPayeePayerName2 = null;
                    return;
                }

                string sName = value.Trim();
                if (sName.Length <= MaxLineLength)
                {
                    m_sPayeePayerName1 = sName;
                    m_sPayeePayerName2 = null;
                }
                else
                {
                    m_sPayeePayerName1 = sName.Substring(0, MaxLineLength).Trim();
                    m_sPayeePayerName2 = sName.Substring(MaxLineLength,
                        Math.Min(MaxLineLength, sName.Length - MaxLineLength)).Trim();
                }
            }
        }

        public string PayeePayerName1
        {
            get { return m_sPayeePayerName1; }
            set { m_sPayeePayerName1 = FinUtil.Trim(value); }
        }

        public string PayeePayerName2
        {
            get { return m_sPayeePayerName2; }
            set { m_sPayeePayerName2 = FinUtil.Trim(value); }
        }

        public SwiftAmt Amount
        {
            get { return m_tAmount; }
            set { m_tAmount = value; }
        }

        /// <summary>
        /// Two digit text key.
        /// </summary>
        public string TextKey
        {
            get { return m_sTextKey; }
            set
            {
                // Null clears the key; otherwise exactly two digit characters are required, so
                // "51" passes while "5" or "5A" throws ArgumentException.
                if (value != null && (value.Length != 2 || !FinUtil.IsDigits(value)))
                    throw new System.ArgumentException();
                m_sTextKey = value;
            }
        }

        /// <summary>
        /// Three digit text key extension.
        /// </summary>
        public string TextKeyExt
        {
            get { return m_sTextKeyExt; }
            set
            {
                // Null clears the extension; otherwise exactly three digit characters are
                // required.
                if (value != null && (value.Length != 3 || !FinUtil.IsDigits(value)))
                    throw new System.ArgumentException();
                m_sTextKeyExt = value;
            }
        }

        /// <summary>
        /// True if the text key is below "50".
        /// </summary>
        public bool IsDebit
        {
            // Compares the key as a string: "05" counts as a debit, while "50" and "51" do not. A
            // null key is never a debit.
            get { return (m_sTextKey != null) && (m_sTextKey.CompareTo("50") < 0); }
        }

        public string[] PaymtPurpose
        {
            get { return m_vsPaymtPurpose; }
            set { m_vsPaymtPurpose = value; }
        }

        public SwiftDate ScheduledDate
        {
            get { return m_tScheduledDate; }
            set { m_tScheduledDate = value; }
        }

        public string OrderID
        {
            get { return m_sOrderID; }
            set { m_sOrderID = FinUtil.Trim(value); }
        }

        public string DtausReferenceNumber
        {
            get { return m_sDtausReferenceNumber; }
            set { m_sDtausReferenceNumber = FinUtil.Trim(value); }
        }

        public string DtausCustNumber
        {
            get { return m_sDtausCustNumber; }
            set { m_sDtausCustNumber = FinUtil.Trim(value); }
        }

        #endregion

        #region public methods

        /// <summary>
        /// Reads fixed group positions: accounts in groups 2 and 3, names in 4 and 5, amount in 6,
        /// key and extension in 7 and 8, purpose in 9, date in 10 and order ID in 11. A malformed
        /// text key throws partway through, after the earlier fields are already set.
        /// </summary>
        public void FromSegment(FinSegment aSegment, bool fWithSubAcct)
        {
            if (aSegment == null)
                throw new System.ArgumentNullException();

            OrderingCustAcct = aSegment.GetAccount(2, fWithSubAcct);
            PayeePayerAcct = aSegment.GetAccount(3, fWithSubAcct);
            PayeePayerName1 = FinUtil.Trim(FinConvert.FromDta(aSegment.GetStringElement(4, 1)));
            PayeePayerName2 = FinUtil.Trim(FinConvert.FromDta(aSegment.GetStringElement(5, 1)));
            Amount = aSegment.GetAmount(6, 1);
            TextKey = aSegment.GetStringElement(7, 1);
            TextKeyExt = aSegment.GetStringElement(8, 1);

            // Group 9 is repeatable, and its element indexes are 1-based. A count of zero leaves
            // PaymtPurpose as it was rather than clearing it.
            int nPurposeLines = aSegment.MaxGD(9);
            if (nPurposeLines > 0)
            {
                string[] vsPaymtPurpose = new string[nPurposeLines];
                for (int nLine = 0; nLine < nPurposeLines; ++nLine)
                {
                    vsPaymtPurpose[nLine] = FinUtil.Trim(
                        FinConvert.FromDta(aSegment.GetStringElement(9, nLine + 1)));
                }
                PaymtPurpose = vsPaymtPurpose;
            }

            ScheduledDate = aSegment.GetDateElement(10, 1);
            OrderID = aSegment.GetStringElement(11, 1);
        }

        #endregion

        #region FinPersist overrides

        public override void WriteXml(XmlWriter aXmlWriter)
        {
            if (aXmlWriter == null)
                throw new System.ArgumentNullException();

            // Computed once so that every counterpart element name below uses the same Payer or
            // Payee prefix.
            bool fDebit = IsDebit;

            if (m_aOrderingCustAcct != null)
            {
                aXmlWriter.WriteStartElement("OrderingCustAcct");
                m_aOrderingCustAcct.WriteXml(aXmlWriter);
                aXmlWriter.WriteEndElement();
            }
            if (m_aPayeePayerAcct != null)
            {
                // Null fields are left out entirely, so ReadXml finds nothing at that point and
                // leaves the field untouched.
                aXmlWriter.WriteStartElement(fDebit ? "PayerAcct" : "PayeeAcct");
                m_aPayeePayerAcct.WriteXml(aXmlWriter);
                aXmlWriter.WriteEndElement();
            }
            if (m_sPayeePayerName1 != null)
                aXmlWriter.WriteElementString(fDebit ? "PayerName_1" : "PayeeName_1", m_sPayeePayerName1);
            if (m_sPayeePayerName2 != null)
                aXmlWriter.WriteElementString(fDebit ? "PayerName_2" : "PayeeName_2", m_sPayeePayerName2);
            if (!m_tAmount.IsNull)
            {
                aXmlWriter.WriteStartElement("Amount");
                // Value comes before Currency, the order ReadXml reads them by name; a swap makes
                // ReadElementString throw.
                aXmlWriter.WriteElementString("Value", SwiftAmt.Format(m_tAmount.Value, '.', -1));
                aXmlWriter.WriteElementString("Currency", m_tAmount.Currency);
                aXmlWriter.WriteEndElement();
            }
            if (m_sTextKey != null)
                aXmlWriter.WriteElementString("TextKey", m_sTextKey);
            if (m_sTextKeyExt != null)
                aXmlWriter.WriteElementString("TextKeyExt", m_sTextKeyExt);
            if (m_vsPaymtPurpose != null)
            {
                aXmlWriter.WriteStartElement("PaymtPurpose");
                foreach (string sLine in m_vsPaymtPurpose)
                {
                    // Null lines are dropped, so {"a", null, "c"} reads back as {"a", "c"}.
                    if (sLine != null)
                        aXmlWriter.WriteElementString("PaymtPurposeLine", sLine);
                }
                aXmlWriter.WriteEndElement();
            }
            if (!m_tScheduledDate.IsNull)
                aXmlWriter.WriteElementString("ScheduledDate", m_tScheduledDate.ToString(SwiftDateFormat.IsoDate));
            if (m_sOrderID != null)
                aXmlWriter.WriteElementString("OrderID", m_sOrderID);
        }

        /// <summary>
        /// Each optional element is accepted only when it is next, in the order WriteXml emits
        /// them. An element out of place stays unread, and the ReadEndElement in ReadXmlDocument
        /// then throws.
        /// </summary>
        public override void ReadXml(XmlReader aXmlReader)
        {
            if (aXmlReader == null)
                throw new System.ArgumentNullException();

            if (aXmlReader.IsStartElement("OrderingCustAcct"))
            {
                aXmlReader.ReadStartElement();
                // A new account object replaces any existing one before it reads its own child
                // elements.
                m_aOrderingCustAcct = new FinAcct();
                m_aOrderingCustAcct.ReadXml(aXmlReader);
                aXmlReader.ReadEndElement();
            }
            if (aXmlReader.IsStartElement("PayeeAcct") || aXmlReader.IsStartElement("PayerAcct"))
            {
                aXmlReader.ReadStartElement();
                m_aPayeePayerAcct = new FinAcct();
                m_aPayeePayerAcct.ReadXml(aXmlReader);
                aXmlReader.ReadEndElement();
            }

            // Single name element of older documents
            if (aXmlReader.IsStartElement("PayeeName") || aXmlReader.IsStartElement("PayerName"))
                PayeePayerName = aXmlReader.ReadElementString();

            // When split name elements follow a legacy single name, they overwrite the halves that
            // the single name set.
            if (aXmlReader.IsStartElement("PayeeName_1") || aXmlReader.IsStartElement("PayerName_1"))
                PayeePayerName1 = aXmlReader.ReadElementString();
            if (aXmlReader.IsStartElement("PayeeName_2") || aXmlReader.IsStartElement("PayerName_2"))
                PayeePayerName2 = aXmlReader.ReadElementString();

            if (aXmlReader.IsStartElement("Amount"))
            {
                aXmlReader.ReadStartElement();
                // Both children are required, in this order; either one missing throws an
                // XmlException.
                string sValue = aXmlReader.ReadElementString("Value");
                string sCurrency = aXmlReader.ReadElementString("Currency");
                m_tAmount = new SwiftAmt(sValue, sCurrency);
                aXmlReader.ReadEndElement();
            }
            if (aXmlReader.IsStartElement("TextKey"))
                TextKey = aXmlReader.ReadElementString();
            if (aXmlReader.IsStartElement("TextKeyExt"))
                TextKeyExt = aXmlReader.ReadElementString();
            if (aXmlReader.IsStartElement("PaymtPurpose"))
            {
                List<string> vsLines = new List<string>();
                // IsEmptyElement is checked before ReadStartElement because <PaymtPurpose/> has no
                // end tag, so ReadEndElement may only run for the non-empty form.
                bool fEmpty = aXmlReader.IsEmptyElement;
                aXmlReader.ReadStartElement();
                if (!fEmpty)
                {
                    while (aXmlReader.IsStartElement("PaymtPurposeLine"))
                        vsLines.Add(aXmlReader.ReadElementString());
                    aXmlReader.ReadEndElement();
                }
                // An empty PaymtPurpose element gives an empty array, unlike an absent element,
                // which keeps the current value.
                PaymtPurpose = vsLines.ToArray();
            }
            if (aXmlReader.IsStartElement("ScheduledDate"))
                ScheduledDate = SwiftDate.Parse(aXmlReader.ReadElementString(), SwiftDateFormat.IsoDate);
            if (aXmlReader.IsStartElement("OrderID"))
                OrderID = aXmlReader.ReadElementString();
        }

        #endregion
    }

    public class FinRevokePinBlockBuilder : FinOrderBuilder
    {
        #region constructor

        /// <param name="aContact">A Contact that corresponds to an account holder in the
        /// banking application, which has previously signed up to the Internet Banking service
        /// with sufficient authority to access the account, and with sufficient authority to create
        /// new TAN media for Internet Banking access to the account.
        /// </param>
        /// 
        public FinRevokePinBlockBuilder(FinContact aContact)
            : base(aContact, FinAcctTypeClass.Giro)
        {
            // The base constructor runs before this check. A contact that is not PIN/TAN throws
            // InvalidOperationException before any segment is registered.
            if (!aContact.IsPinTan)
                throw new System.InvalidOperationException();
            // HKPSA version 1 comes before DKPSA version 1 in the list passed to Init.
            FinOrderSegmentInfo[] vSegInfo = new FinOrderSegmentInfo[] 
            {
                new FinOrderSegmentInfo("HKPSA", "HIPSAS", 1, 300),
                new FinOrderSegmentInfo("DKPSA", "DIPSAS", 1, 220)
            };
            Init(vSegInfo);
        }


        #endregion

        /// <summary>
        /// No account is needed, because the segment comes from the BuildOrderSegment overload
        /// without one. The order gets visualization class 63 and no challenge data.
        /// </summary>
        public FinOrder Build()
        {
            FinOrder aChangePinOrder = new FinOrder(
                this.BuildOrderSegment(), "FinOrder");
            aChangePinOrder.OrderVisualizationClass = 63;
            return aChangePinOrder;
        }

    }
}
