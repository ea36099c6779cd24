/*
 * Describes an interruption of a standing order: an annual flag, a from and a to date, a number of
 * skipped payments and an optional differing amount. Validate checks how these may be combined.
 * WriteXml and ReadXml persist them as XML elements in a fixed order, with the annual flag always
 * present and the other elements only when set.
 */
using Galvira.Swift;
using System;
using System.Xml;

namespace Galvira.FinTS {

    public class FinStoInterruption : FinPersist {

        private bool m_fAnnualInterruption;
        private SwiftDate m_tInterruptionFrom;
        private SwiftDate m_tInterruptionTo;
        private int m_nPaymtSkippedNo;
        private SwiftAmt m_tDifferingAmt;

        public FinStoInterruption() : base("Interruption") {
        }

        public bool AnnualInterruption {
            get { return m_fAnnualInterruption; }
            set { m_fAnnualInterruption = value; }
        }

        public SwiftDate InterruptionFrom {
            get { return m_tInterruptionFrom; }
            set { m_tInterruptionFrom = value; }
        }

        public SwiftDate InterruptionTo {
            get { return m_tInterruptionTo; }
            set { m_tInterruptionTo = value; }
        }

        public int PaymtSkippedNo {
            get { return m_nPaymtSkippedNo; }
            set {
                // Two digits at most; 0 means no skip count, and WriteXml then omits the element.
                if (value < 0 || value > 99) {
                    throw new ArgumentOutOfRangeException();
                }
                m_nPaymtSkippedNo = value;
            }
        }

        public SwiftAmt DifferingAmt {
            get { return m_tDifferingAmt; }
            set { m_tDifferingAmt = value; }
        }

        public bool Validate() {
        
            // When both dates are set, the end may not precede the start; equal dates pass.
            if (!m_tInterruptionFrom.IsNull && !m_tInterruptionTo.IsNull &&
                 m_tInterruptionTo < m_tInterruptionFrom) {
                return false;
            }
            // An end date and a skip count exclude each other, so only one of them may be given.
            if (!m_tInterruptionTo.IsNull && m_nPaymtSkippedNo != 0) {
                return false;
            }
            return true;
        }

        public override void WriteXml(XmlWriter aXmlWriter) {

            if (aXmlWriter == null) {
                throw new ArgumentNullException();
            }

            // Written unconditionally, since ReadXml reads it without checking that it is there.
            aXmlWriter.WriteElementString("AnnualInterruption", XmlConvert.ToString(m_fAnnualInterruption));
            if (!m_tInterruptionFrom.IsNull) {
                aXmlWriter.WriteElementString("Interruption_From", m_tInterruptionFrom.ToString(SwiftDateFormat.Internet));
            }
            if (!m_tInterruptionTo.IsNull) {
                aXmlWriter.WriteElementString("Interruption_To", m_tInterruptionTo.ToString(SwiftDateFormat.Internet));
            }
            if (m_nPaymtSkippedNo > 0) {
                aXmlWriter.WriteElementString("PaymtSkipped_No", XmlConvert.ToString((Int32)m_nPaymtSkippedNo));
            }
            if (!m_tDifferingAmt.IsNull) {
                // The amount is nested as Value and Currency child elements, with the value
                // formatted using '.' as the decimal separator.
                aXmlWriter.WriteStartElement("DifferingAmt");
                aXmlWriter.WriteElementString("Value", SwiftAmt.Format(m_tDifferingAmt.Value, '.', -1));
                aXmlWriter.WriteElementString("Currency", m_tDifferingAmt.Currency);
                aXmlWriter.WriteEndElement();
            }
        }
        
        public override void ReadXml(XmlReader aXmlReader) {

            if (aXmlReader == null) {
                throw new ArgumentNullException();
            }

            // ReadElementString with a name throws an XmlException if the current element is not
            // AnnualInterruption.
            AnnualInterruption = XmlConvert.ToBoolean(aXmlReader.ReadElementString("AnnualInterruption"));
            // The optional elements are only recognised in the order WriteXml emits them.
            if (aXmlReader.IsStartElement("Interruption_From")) {
                InterruptionFrom = SwiftDate.Parse(aXmlReader.ReadElementString(), SwiftDateFormat.Internet);
            }
            if (aXmlReader.IsStartElement("Interruption_To")) {
                InterruptionTo = SwiftDate.Parse(aXmlReader.ReadElementString(), SwiftDateFormat.Internet);
            }
            if (aXmlReader.IsStartElement("PaymtSkipped_No")) {
                PaymtSkippedNo = XmlConvert.ToInt32(aXmlReader.ReadElementString());
            }
            // Reads the nested Value and Currency elements in that order and assigns the field
            // directly, without going through the property.
            if (aXmlReader.IsStartElement("DifferingAmt")) {
                aXmlReader.ReadStartElement();
                string sValue = aXmlReader.ReadElementString("Value");
                string sCurrency = aXmlReader.ReadElementString("Currency");
                m_tDifferingAmt = new SwiftAmt(sValue, sCurrency);
                aXmlReader.ReadEndElement();
            }
        }
    }
}
