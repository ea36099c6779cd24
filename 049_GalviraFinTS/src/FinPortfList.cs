/*
 * Holds a request for the holdings of a portfolio account and builds its answer. After execution,
 * OnExecuteComplete joins the binary fragments carried by the response segments into one buffer.
 * PortfSecuritiesList then parses that buffer as a SWIFT statement of holdings whose message type
 * SwiftMessageType derives from the order segment version. InsertScrollRef writes a continuation
 * reference into the order segment, at the position that same version uses.
 */
using System;
using System.IO;

namespace Galvira.FinTS
{
    public class FinPortfList : FinOrder
    {
        #region private vars
        
        /// <summary>
        /// Joined response data. It stays null until a non-empty fragment arrives; the first
        /// fragment object is kept and later fragments are appended to it.
        /// </summary>
        FinByteBuffer m_aPortfSecuritiesListBuffer;
        
        #endregion

        #region public props

        /// <summary>
        /// SWIFT Statement Of Holdigns 535 or 571
        /// </summary>
        public Galvira.Swift.SwiftStatementOfHoldings PortfSecuritiesList
        {
            get
            {
                // The buffer is parsed again on every get, and nothing is cached. The result is
                // null when there is no data or when the version maps to type 0.
                if (m_aPortfSecuritiesListBuffer == null)
                    return null;
                int nMessageType = this.SwiftMessageType;
                switch (nMessageType)
                {
                    case 571:
                    case 535:
                        // Read-only MemoryStream over just the used slice of the buffer, starting
                        // at its Offset.
                        MemoryStream aStream = new MemoryStream(
                            m_aPortfSecuritiesListBuffer.Bytes,
                            m_aPortfSecuritiesListBuffer.Offset,
                            m_aPortfSecuritiesListBuffer.Length,
                            false);
                        Galvira.Swift.SwiftReader aReader = new Galvira.Swift.SwiftReader(
                            aStream, Galvira.Swift.SwiftOptions.RelaxedReadWrite);

                        return Galvira.Swift.SwiftStatementOfHoldings.Read(nMessageType, aReader);
                    default:
                        return null;
                }
            }
        }

        public FinByteBuffer PortfSecuritiesListBuffer
        {
            get { return m_aPortfSecuritiesListBuffer; }
        }
        
        /// <summary>
        /// Maps the segment version to a message type: versions 1, 2 and 4 give 571, versions 3, 5
        /// and 6 give 535, and any other version gives 0.
        /// </summary>
        public int SwiftMessageType
        {
            get
            {
                int nType = 0;
                switch (OrderSegment.Version)
                {
                    case 1:
                    case 2:
                    case 4:
                        nType = 571; //SWIFT Message Type for Sec Balances Query response
                        break;
                    case 3:
                    case 5:
                    case 6:
                        nType = 535;
                        break;
                    default:
                        break;
                }
                return nType;
            }
        }

        #endregion

        #region constructor

        public FinPortfList(FinSegment aOrderSegment)
            : base(aOrderSegment, "FinPortfList")
        {
        }

        #endregion

        /// <summary>
        /// Response segments are taken in order, and each one contributes data element group 2,
        /// element 1.
        /// </summary>
        protected override void OnExecuteComplete()
        {
            // Combine HIWPDS segments in the response
            foreach (FinSegment aResponseSegment in ResponseSegments)
            {
                FinByteBuffer aPortfSecuritiesListBufferFragment;
                aPortfSecuritiesListBufferFragment =
                    aResponseSegment.GetBinaryElement(2, 1);
                // Missing or empty fragments are skipped, so they neither create the buffer nor
                // add line breaks.
                if (aPortfSecuritiesListBufferFragment != null && aPortfSecuritiesListBufferFragment.Length > 0)
                {
                    if (m_aPortfSecuritiesListBuffer == null)
                    {
                        m_aPortfSecuritiesListBuffer = aPortfSecuritiesListBufferFragment;
                    }
                    else
                    {
                        //
                        // The continuation may just block on the start of the line
                        // Insert CRLF if necessary to terminate whatever line is left off.
                        // This is a minor workaround for a bug in an FinInstituten 
                        // which drops this crlf.
                        //
                        if (m_aPortfSecuritiesListBuffer.Length > 0)
                        {
                            // For example, if the buffer ends with "-" and the next fragment
                            // starts with ":16R:", a CRLF is inserted first, so that the tag
                            // begins its own line.
                            byte aByteTail = m_aPortfSecuritiesListBuffer[m_aPortfSecuritiesListBuffer.Length - 1];
                            byte aByteHead = aPortfSecuritiesListBufferFragment[0];
                            if (aByteTail == '-' && aByteHead == ':') // closing '-' and opening brace ':' of the tag
                            {
                                m_aPortfSecuritiesListBuffer.AppendByte((byte)'\r');
                                m_aPortfSecuritiesListBuffer.AppendByte((byte)'\n');
                            }
                        }
                        m_aPortfSecuritiesListBuffer.AppendByteBuffer(
                            aPortfSecuritiesListBufferFragment);
                    }
                }
            }
        }

        /// <summary>
        /// The reference must be 1 to 35 characters long. It goes into group 6 for segment version
        /// 4 and above, otherwise into group 4, the same positions FinPortfListBuilder.Build uses.
        /// The method always returns true.
        /// </summary>
        protected override bool InsertScrollRef(string sScrollRef)
        {
            if (sScrollRef == null)
                throw new System.ArgumentNullException();
            if (sScrollRef.Length == 0 || sScrollRef.Length > 35)
                throw new System.ArgumentOutOfRangeException();

            // Insert the scrolling reference
            int nScrollRefParameterIndex = (OrderSegment.Version >= 4 ? 6 : 4);
            OrderSegment.SetStringElement(nScrollRefParameterIndex, 1, sScrollRef);

            return true;
        }
    }
}
