/*
 * Holds one SEPA payment order: the ordering account, summary values (format, amount, batch
 * booking, transaction count, single counterparty) and the SEPA document. The document is kept
 * either parsed as a SepaDocument or as raw bytes. The document constructor derives the summary
 * values from a pain message that has exactly one payment information block. SepaBuffer and
 * SepaDocument convert lazily between the two forms and cache the result, and setting either one
 * discards the other. Raw bytes are decoded as UTF-8 when they pass a structural check, otherwise
 * as code page 1252.
 */
namespace Galvira.FinTS
{
    using System;
    using System.IO;
    using System.Text;

    using Galvira.Sepa;
    using Galvira.Swift;

    /// <summary>
    /// A SEPA remittance to a payee on a customer account, or a collection from a payer on a customer account.
    /// </summary>
    public class FinSepaRemitt
    {
        //@group Member Variables

        private FinAcct               m_aOrderingCustAcct;
        /// <summary>
        /// Pain identifier taken from the document's message info.
        /// </summary>
        private string                m_sSepaFormat;
        private SwiftAmt              m_tAmt;
        private SepaTriState          m_nBtchBookg;
        private int                   m_nCount;
        private string                m_sPayeePayerIBAN;
        private string                m_sPayeePayerBIC;
        private SwiftDate             m_tScheduledDate;
        private string                m_sOrderID;
        private FinByteBuffer         m_aSepaBuffer;
        private SepaDocument          m_aSepaDocument;


        //@group Constructors

        public FinSepaRemitt()
        {
        }

        public FinSepaRemitt(FinAcct     aAcct,
                             SepaDocument aSepaDoc)
        {
            // Both arguments are required, and the exception carries no parameter name.
            if (aAcct == null || aSepaDoc == null)
            {
                throw new ArgumentNullException();
            }

            SepaPaymentInitiation aPmtInit = aSepaDoc.Message as SepaPaymentInitiation;

            // Only a payment initiation with exactly one payment information block is accepted,
            // since the summary fields below describe one block; two blocks or another message
            // kind throw.
            if (aPmtInit == null || aPmtInit.PaymentInformations.Count != 1)
            {
                throw new ArgumentException();
            }

            SepaPaymentInformation aPmtInf = aPmtInit.PaymentInformations[0];

            // An empty block is rejected; any positive count is accepted.
            if (aPmtInf.NumberOfTransactions == 0)
            {
                throw new ArgumentException();
            }

            m_aOrderingCustAcct             = aAcct;
            m_sSepaFormat                   = aSepaDoc.MessageInfo.PainIdentifier;
            // The amount is the message-level control sum, always in EUR, and is not recomputed
            // from the transactions.
            m_tAmt                          = new SwiftAmt(aPmtInit.ControlSum, "EUR");
            m_nBtchBookg                    = aPmtInf.BatchBooking;
            m_nCount                        = aPmtInf.NumberOfTransactions;

            // Counterparty IBAN and BIC are filled only for a single transaction; with two or more
            // transactions they stay null.
            if (m_nCount == 1)
            {
                SepaTransactionInformation aTxInf = aPmtInf.TransactionInformations[0];

                // For a credit transfer the counterparty is the creditor, for a direct debit the
                // debtor; any other message type leaves both null.
                if (aSepaDoc.MessageType == SepaMessageType.CreditTransfer)
                {
                    SepaCreditTransferTransactionInformation aCTTxInf = (SepaCreditTransferTransactionInformation)aTxInf;

                    m_sPayeePayerIBAN = aCTTxInf.CreditorAccountIBAN.IBAN;
                    m_sPayeePayerBIC  = aCTTxInf.CreditorAgentBIC.BIC;
                }
                else if (aSepaDoc.MessageType == SepaMessageType.DirectDebit)
                {
                    SepaDirectDebitTransactionInformation aDDTxInf = (SepaDirectDebitTransactionInformation)aTxInf;

                    m_sPayeePayerIBAN = aDDTxInf.DebtorAccountIBAN.IBAN;
                    m_sPayeePayerBIC  = aDDTxInf.DebtorAgentBIC.BIC;
                }
            }

            // The document is stored parsed and no buffer exists yet; SepaBuffer serializes it on
            // first access.
            m_aSepaDocument = aSepaDoc;
        }

      
        //@group Remitt properties

        public FinAcct OrderingCustAcct
        {
            get { return m_aOrderingCustAcct; }
            set { m_aOrderingCustAcct = value; }
        }

        public string SepaFormat
        {
            get { return m_sSepaFormat; }
            set { m_sSepaFormat = value; }
        }

        public SwiftAmt Amount
        {
            get { return m_tAmt; }
            set { m_tAmt = value; }
        }

        public SepaTriState BatchBooking
        {
            get { return m_nBtchBookg; }
            set { m_nBtchBookg = value; }
        }

        /// <summary>
        /// The document constructor does not set this; callers assign it when a segment needs a
        /// scheduled date.
        /// </summary>
        public SwiftDate ScheduleDate
        {
            get { return m_tScheduledDate; }
            set { m_tScheduledDate = value; }
        }

        public int Count
        {
            get { return m_nCount; }
            set { m_nCount = value; }
        }

        public string PayeePayerIBAN
        {
            get { return m_sPayeePayerIBAN; }
            set { m_sPayeePayerIBAN = value; }
        }

        public string PayeePayerBIC
        {
            get { return m_sPayeePayerBIC; }
            set { m_sPayeePayerBIC = value; }
        }

        public string OrderID
        {
            get { return m_sOrderID; }
            set { m_sOrderID = value; }
        }

        /// <summary>
        /// Gets the SEPA document as buffered data. If the SEPA document was not yet written
        /// to its data buffer, this is done when SepaBuffer is accessed.
        /// </summary>
        public FinByteBuffer SepaBuffer
        {
            get
            {
                // Serialization happens only while no buffer is cached, so changes made to the
                // document object after the first access are not reflected in the buffer.
                if (m_aSepaBuffer == null && m_aSepaDocument != null)
                {
                    byte[] vbBuffer = null;

                    // 4000 is only the initial capacity; the stream grows as needed, and ToArray
                    // returns exactly the bytes written.
                    using (MemoryStream aMemoryStream = new MemoryStream(4000))
                    {
                        m_aSepaDocument.WriteDocument(aMemoryStream);
                        vbBuffer = aMemoryStream.ToArray();
                    }

                    m_aSepaBuffer = new FinByteBuffer(vbBuffer);
                }

                return m_aSepaBuffer;
            }

            set
            {
                // Dropping the parsed document makes SepaDocument reparse from these bytes.
                m_aSepaBuffer = value;
                m_aSepaDocument = null;
            }
        }

        /// <summary>
        /// Gets the SEPA document. If the SEPA buffer holds data for the SEPA document,
        /// the SEPA document is deserialized from the buffer when SepaDocument is accessed.
        /// </summary>
        public SepaDocument SepaDocument
        {
            get
            {
                // Parses only when no document is cached and a buffer exists; with neither one
                // set, null is returned.
                if (m_aSepaDocument == null && m_aSepaBuffer != null)
                {
                    using (TextReader aReader = _CreateReader(m_aSepaBuffer.Bytes, m_aSepaBuffer.Offset, m_aSepaBuffer.Length))
                    {
                        m_aSepaDocument = SepaDocument.NewDocument(aReader);
                        aReader.Close();
                    }
                }
                return m_aSepaDocument;
            }

            set
            {
                // Dropping the buffer makes SepaBuffer reserialize from this document.
                m_aSepaDocument = value;
                m_aSepaBuffer = null;
            }
        }

        private TextReader _CreateReader(byte[] vbData, int nOffset, int nLength)
        {
            // A lone 0xE4 followed by an ASCII byte fails the check, so such data is read as code
            // page 1252.
            Encoding aEncoding = _IsValidUTF8(vbData, nOffset, nLength) ? Encoding.UTF8 : Encoding.GetEncoding(1252);

            // The read-only MemoryStream wraps the given slice of the array; disposing the reader
            // also disposes the stream.
            return new StreamReader(new MemoryStream(vbData, nOffset, nLength, false), aEncoding);
        }

        private bool _IsValidUTF8(byte[] vbData, int nOffset, int nLength)
        {
            // Number of continuation bytes still expected for the current multi-byte sequence.
            int  nMultiByteSentinel = 0;
            bool fIsUtf8 = true;

            for (int i = nOffset; i < nOffset + nLength; i++)
            {
                byte  b = vbData[i];

                // While a sequence is open, the byte must be a continuation byte from 0x80 to
                // 0xBF. For example, C3 A4 sets the counter to 1 at C3, and A4 brings it back to
                // 0.
                if (nMultiByteSentinel > 0)
                {
                    if (b >= 0x80 && b < 0xC0)
                    {
                        nMultiByteSentinel--;
                        continue;
                    }
                    else
                    {
                        fIsUtf8 = false;
                        break;
                    }
                }

                // Bytes below 0x80 pass without changing the state.
                if (b >= 0x80)
                {
                    // Lead bytes 0xC2 to 0xDF expect one continuation byte, 0xE0 to 0xEF two and
                    // 0xF0 to 0xF4 three. 0xC0, 0xC1, 0xF5 and above, or a stray continuation
                    // byte, fail.
                    if (b >= 0xC2 && b <= 0xF4)
                    {
                        if (b < 0xE0)
                        {
                            nMultiByteSentinel = 1;
                        }
                        else if (b < 0xF0)
                        {
                            nMultiByteSentinel = 2;
                        }
                        else
                        {
                            nMultiByteSentinel = 3;
                        }
                    }
                    else
                    {
                        fIsUtf8 = false;
                        break;
                    }
                }
            }

            // A sequence cut off at the end of the range fails; an empty range passes and is read
            // as UTF-8.
            if (nMultiByteSentinel > 0)
            {
                fIsUtf8 = false;
            }

            return fIsUtf8;
        }
    }
}
