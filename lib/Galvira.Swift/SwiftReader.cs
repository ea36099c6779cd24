using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Galvira.Swift {

    /// <summary>How strictly SWIFT text is read.</summary>
    [Flags]
    public enum SwiftOptions {
        None = 0,
        /// <summary>Tolerates text before the first field and a missing end mark.</summary>
        RelaxedReadWrite = 1,
        All = RelaxedReadWrite,
    }

    /// <summary>One field of a SWIFT message: tag (e.g. "61", "60F") and its lines.</summary>
    [Serializable]
    public class SwiftField {
        public SwiftField(string sTag, string sValue, int nLine) {
            Tag = sTag;
            Value = sValue;
            Line = nLine;
        }

        public string Tag { get; private set; }
        /// <summary>The field text; continuation lines are joined with "\r\n".</summary>
        public string Value { get; private set; }
        public int Line { get; private set; }

        public override string ToString() {
            return ":" + Tag + ":" + Value;
        }
    }

    /// <summary>A fault in SWIFT text: its code, the line and the field where it was found.</summary>
    [Serializable]
    public class SwiftException : Exception {
        public SwiftException(int nCode, int nLine, SwiftField aField, string sMessage) : base(sMessage) {
            Code = nCode;
            Line = nLine;
            Field = aField;
        }

        public int Code { get; private set; }
        public int Line { get; private set; }
        public SwiftField Field { get; private set; }
    }

    /// <summary>Reads SWIFT messages (":tag:value" fields, each message ended by a line "-") from a stream.</summary>
    public class SwiftReader {
        private readonly TextReader m_aReader;
        private readonly SwiftOptions m_nOptions;
        private int m_nLine;

        public SwiftReader(Stream aStream, SwiftOptions nOptions) {
            m_aReader = new StreamReader(aStream, Encoding.GetEncoding(28591));
            m_nOptions = nOptions;
        }

        /// <summary>Reads the fields of the next message; null at the end of the stream.</summary>
        public List<SwiftField> ReadMessage() {
            List<SwiftField> vFields = new List<SwiftField>();
            string sTag = null;
            StringBuilder sbValue = null;
            int nFieldLine = 0;
            string sLine;
            while ((sLine = m_aReader.ReadLine()) != null) {
                m_nLine++;
                if (sLine.Trim() == "-" || sLine.Trim() == "-}") {
                    break;
                }
                int nTagEnd = sLine.Length > 3 && sLine[0] == ':' ? sLine.IndexOf(':', 1) : -1;
                if (nTagEnd > 1 && nTagEnd <= 5) {
                    if (sTag != null) {
                        vFields.Add(new SwiftField(sTag, sbValue.ToString(), nFieldLine));
                    }
                    sTag = sLine.Substring(1, nTagEnd - 1);
                    sbValue = new StringBuilder(sLine.Substring(nTagEnd + 1));
                    nFieldLine = m_nLine;
                } else if (sTag != null) {
                    sbValue.Append("\r\n").Append(sLine);
                } else if (sLine.Trim().Length > 0 && (m_nOptions & SwiftOptions.RelaxedReadWrite) == 0) {
                    throw new SwiftException(1, m_nLine, null, "Text outside of a field");
                }
            }
            if (sTag != null) {
                vFields.Add(new SwiftField(sTag, sbValue.ToString(), nFieldLine));
            }
            return vFields.Count == 0 ? null : vFields;
        }
    }

    /// <summary>Reads statements (MT940, or MT942 for not yet booked items) from a SwiftReader.</summary>
    public class SwiftStatementReader {
        public SwiftStatementReader(SwiftReader aReader, int nMessageType) {
            Reader = aReader;
            MessageType = nMessageType == 0 ? 940 : nMessageType;
        }

        public SwiftReader Reader { get; private set; }
        public int MessageType { get; private set; }
    }

    /// <summary>A statement of holdings (MT535/MT571): the fields of its message.</summary>
    public class SwiftStatementOfHoldings {
        public int MessageType { get; private set; }
        public List<SwiftField> Fields { get; private set; }

        public static SwiftStatementOfHoldings Read(int nMessageType, SwiftReader aReader) {
            List<SwiftField> vFields = aReader.ReadMessage();
            return vFields == null ? null : new SwiftStatementOfHoldings { MessageType = nMessageType, Fields = vFields };
        }
    }
}
