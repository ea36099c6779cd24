/*
 * Holds the schedule of a standing order: first execution date, time unit, period length,
 * execution day and an optional last scheduled date. Validate checks the combination of these
 * values. WriteXml and ReadXml persist the fields as XML child elements, leaving out unset values
 * and reading them back in the same order.
 */
using Galvira.Swift;
using System;
using System.Xml;

namespace Galvira.FinTS {

    public class FinStoDetails : FinPersist {

        private SwiftDate m_tExecuteFirstTimeOn;
        private FinStoTimeUnit m_nTimeUnit;
        private int m_nPeriodLen;
        private int m_nExecDay;
        private SwiftDate m_tLastScheduledDate;

        public FinStoDetails() : base("StandingOrder_Details") {
        }

        public SwiftDate ExecuteFirstTimeOn {
            get { return m_tExecuteFirstTimeOn; }
            set { m_tExecuteFirstTimeOn = value; }
        }

        public FinStoTimeUnit TimeUnit {
            get { return m_nTimeUnit; }
            set { m_nTimeUnit = value; }
        }

        public int PeriodLen {
            get { return m_nPeriodLen; }
            set { 
                // The setter allows 0 to 99; Validate narrows the range for each time unit.
                if (value < 0 || value > 99) {
                    throw new ArgumentOutOfRangeException();
                }
                m_nPeriodLen = value; 
            }
        }

        public int ExecDay {
            get { return m_nExecDay; }
            set { 
                if (value < 0 || value > 99) {
                    throw new ArgumentOutOfRangeException();
                }
                m_nExecDay = value; 
            }
        }

        public SwiftDate LastScheduledDate {
            get { return m_tLastScheduledDate; }
            set { m_tLastScheduledDate = value; }
        }

        public bool Validate() {
            
            // first-timeon is mandatory
            if (m_tExecuteFirstTimeOn.IsNull) {
                return false;
            }
            // period/timeunit
            switch (m_nTimeUnit) {
                case FinStoTimeUnit.Month:
                    // Monthly orders need a period of 1 to 12 and an execution day of 1 to 31 or
                    // 97 to 99.
                    if (m_nPeriodLen == 0 || m_nPeriodLen > 12) {
                        return false;
                    }
                    if (m_nExecDay == 0 || (m_nExecDay > 31 && m_nExecDay < 97)) {
                        return false;
                    }
                    break;
                case FinStoTimeUnit.Week:
                    // Weekly orders need a period of 1 to 52 and an execution day of at most 7,
                    // with 0 accepted.
                    if (m_nPeriodLen == 0 || m_nPeriodLen > 52) {
                        return false;
                    }
                    if (m_nExecDay > 7) {
                        return false;
                    }
                    break;
                // Any time unit other than Month and Week fails.
                default:
                    return false;
            }
            // last-scheduled-date: if present must be valid
            if (!m_tLastScheduledDate.IsNull && m_tLastScheduledDate < m_tExecuteFirstTimeOn) {
                return false;
            }
            return true;
        }

        public override void WriteXml(XmlWriter aXmlWriter) {

            if (aXmlWriter == null) {
                throw new ArgumentNullException();
            }

            if (!m_tExecuteFirstTimeOn.IsNull) {
                aXmlWriter.WriteElementString("Execute_FirstTimeOn", m_tExecuteFirstTimeOn.ToString(SwiftDateFormat.Internet));
            }
            // The time unit is written as a single character, its enum value cast to char. A value
            // of 0 counts as unset and is omitted, as are zero numbers and null dates.
            if (m_nTimeUnit != (FinStoTimeUnit)0) { 
                aXmlWriter.WriteElementString("TimeUnit", ((char)m_nTimeUnit).ToString());
            }
            if (m_nPeriodLen != 0) { 
                aXmlWriter.WriteElementString("PeriodLen", XmlConvert.ToString((Int32)m_nPeriodLen));
            }
            if (m_nExecDay != 0) { 
                aXmlWriter.WriteElementString("ExecDay", XmlConvert.ToString((Int32)m_nExecDay));
            }
            if (!m_tLastScheduledDate.IsNull) { 
                aXmlWriter.WriteElementString("LastScheduledDate", m_tLastScheduledDate.ToString(SwiftDateFormat.Internet));
            }
        }
        
        public override void ReadXml(XmlReader aXmlReader) {

            if (aXmlReader == null) {
                throw new ArgumentNullException();
            }

            // Each element is optional but is only recognised at the current reader position, so
            // the order must match WriteXml.
            if (aXmlReader.IsStartElement("Execute_FirstTimeOn")) {
                ExecuteFirstTimeOn = SwiftDate.Parse(aXmlReader.ReadElementString(), SwiftDateFormat.Internet);
            }
            if (aXmlReader.IsStartElement("TimeUnit")) {
                string sTimeUnit = aXmlReader.ReadElementString();
                if (sTimeUnit.Length > 0) {
                    // Only the first character is used, cast back to the enum; an empty element
                    // leaves TimeUnit unchanged.
                    TimeUnit = (FinStoTimeUnit)(char)sTimeUnit[0];
                }
            }
            if (aXmlReader.IsStartElement("PeriodLen")) {
                // Values go through the property setters, so a number outside 0 to 99 throws
                // ArgumentOutOfRangeException.
                PeriodLen = XmlConvert.ToInt32(aXmlReader.ReadElementString());
            }
            if (aXmlReader.IsStartElement("ExecDay")) {
                ExecDay = XmlConvert.ToInt32(aXmlReader.ReadElementString());
            }
            if (aXmlReader.IsStartElement("LastScheduledDate")) {
                LastScheduledDate = SwiftDate.Parse(aXmlReader.ReadElementString(), SwiftDateFormat.Internet);
            }
        }
    }
}
