/*
 * Shared builder for single-payment segments such as HKUEB, HKUMB, HKLAS, HKTUE and HKTUL on
 * giro-class accounts. Build lays out the segment with BuildRemittSegment, lets CreateOrder make
 * the order object, and then fills the account, amount and challenge data. It also adds
 * visualization parameters that depend on the segment type. The parameter indexes for the
 * purpose-line limit and the first text key can be moved by subclasses with SetParamsGD. That call
 * must happen before the properties or the text-key check are used.
 */
namespace Galvira.FinTS
{
    using System;

    /// <summary>
    /// Abstract base class for the builders of the FinTS orders that make a transaction,
    /// e.g. a money transfer.
    /// </summary>
    public abstract class FinSingOrderBuilder : FinOrderBuilder
    {
        //@group Member variables

        private int m_nMaxNoPaymtPurposeLinesGD = 1;
        /// <summary>
        /// Index of the first text-key parameter; every parameter from here through the last one is
        /// treated as a text key.
        /// </summary>
        private int m_nSupportedTextKeysGD = 2;

        //@group Constructors

        /// <summary>
        /// Constructor
        /// </summary>
        protected FinSingOrderBuilder(FinContact aContact)
            : base(aContact, FinAcctTypeClass.Giro)
        {
        }


        //@group Additional constructors and initialization methods

        protected void SetParamsGD(int nMaxNoPaymtPurposeLinesGD,
                                   int nSupportedTextKeysGD)
        {
            // Without this call the indexes stay at 1 for the purpose-line limit and 2 for the
            // first text key.
            m_nMaxNoPaymtPurposeLinesGD = nMaxNoPaymtPurposeLinesGD;
            m_nSupportedTextKeysGD      = nSupportedTextKeysGD;
        }


        //@group Information properties
        /// <summary>
        /// Gets the maximum number of lines of payment purpose for payments/transfers via this order segment.
        /// </summary>
        public int MaxNoPaymtPurposeLines
        {
            get { return GetIntegerParameter(m_nMaxNoPaymtPurposeLinesGD); }
        }

        /// <summary>
        /// Gets the text keys that are supported by the bank for the transaction.
        /// </summary>
        public string[] SupportedTextKeys
        {
            get
            {
                // Counts the parameters from the first text-key index through ParameterCount. For
                // example, 5 parameters with index 2 give keys from parameters 2 to 5, so 4
                // entries. When ParameterCount is one below the index, the result is empty.
                int nKeyCount = ParameterCount - m_nSupportedTextKeysGD + 1;
                string[] vsTextKeys = new string[nKeyCount];

                for (int i = 0; i < nKeyCount; i++)
                {
                    vsTextKeys[i] = GetStringParameter(i + m_nSupportedTextKeysGD);
                }

                return vsTextKeys;
            }
        }


        //@group Text key methods

        /// <summary>
        /// Checks whether the given text key is supported by the bank for the transaction.
        /// </summary>
        /// <param name="sTextKey">The text key</param>
        /// <returns>True if the text key is supported</returns>
        public bool IsSupportedTextKey(string sTextKey)
        {
            // Null is rejected instead of being compared with the parameters.
            if (sTextKey == null)
            {
                throw new ArgumentNullException();
            }

            int nKeyCount = ParameterCount - m_nSupportedTextKeysGD + 1;

            for (int i = 0; i < nKeyCount; i++)
            {
                string sParameterTextKey = GetStringParameter(i + m_nSupportedTextKeysGD);

                // String == compares ordinally and case-sensitively, so "51" and " 51" do not
                // match.
                if (sTextKey == sParameterTextKey)
                {
                    return true;
                }
            }

            return false;
        }


        //@group Build methods

        public virtual FinOrder Build(FinRemitt aRemitt)
        {
            if (aRemitt == null)
            {
                throw new ArgumentNullException();
            }

            // The segment is built before the order object, so layout failures happen before
            // CreateOrder runs.
            FinSegment tOrderSegment = BuildRemittSegment(aRemitt);
            FinOrder   tOrder        = CreateOrder(tOrderSegment);

            tOrder.OrderAcct        = aRemitt.OrderingCustAcct;
            tOrder.OrderAmount      = aRemitt.Amount;
            // Challenge class 10, with the counterparty account number as parameter, is used for
            // every segment type.
            tOrder.OrderChallengeClass = 10;
            tOrder.OrderChallengeParameter = aRemitt.PayeePayerAcct.AcctNo;

            // Only the listed segment types get visualization data; any other type leaves the
            // class and parameters unset.
            switch (tOrderSegment.Type)
            {
            case "HKUEB":
                tOrder.OrderVisualizationClass = 4;
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.Amount.Value));
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.BankCode));
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.AcctNo));
                break;

            case "HKUMB":
                tOrder.OrderVisualizationClass = 5;
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.Amount.Value));
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.AcctNo));
                break;

            case "HKLAS":
                tOrder.OrderVisualizationClass = 15;
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.Amount.Value));
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.BankCode));
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.AcctNo));
                break;

            case "HKTUE":
                tOrder.OrderVisualizationClass = 22;
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.Amount.Value));
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.BankCode));
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.AcctNo));
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.ScheduledDate));
                break;

            case "HKTUL":
                tOrder.OrderVisualizationClass = 40;
                // Null entries take parameter positions without a value, so the order ID is
                // second, the amount third, the ordering account fourth and the counterparty
                // account sixth.
                tOrder.AddOrderVisualizationParameter(null);
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.OrderID));
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.Amount.Value));
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.OrderingCustAcct.AcctNo));
                tOrder.AddOrderVisualizationParameter(null);
                tOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.AcctNo));
                break;
            }

            return tOrder;
        }


        protected FinSegment BuildRemittSegment(FinRemitt aRemitt)
        {
            // BuildOrderSegment picks the segment type and fills the ordering account; the fields
            // below go into elements 3 to 11.
            FinSegment      tOrderSegment = BuildOrderSegment(aRemitt.OrderingCustAcct);
            string          sDta;
            bool            fCumulativeReformattingEnabled = true;
            string          commAddress = Contact.CommAddress;

            // For HKTUL only, a communication address containing a particular substring switches
            // off cumulative reformatting in FinConvert.ToDta for the names and purpose lines.
            if (tOrderSegment.Type == "HKTUL" && commAddress != null && commAddress.IndexOf("fiducia") >= 0)
            {
                fCumulativeReformattingEnabled = false;
            }

            // The counterparty account goes into element 3; the flag passed is true from FinTS
            // version 220 on.
            tOrderSegment.SetAccount(3, (FinTSVersion >= 220), aRemitt.PayeePayerAcct);
            // Names and purpose lines are converted with FinConvert.ToDta and trimmed. Name 1 is
            // always written; name 2 only when it is set.
            sDta = FinConvert.ToDta(aRemitt.PayeePayerName1, fCumulativeReformattingEnabled).Trim();
            tOrderSegment.SetStringElement(4, 1, sDta);

            if (aRemitt.PayeePayerName2 != null)
            {
                sDta = FinConvert.ToDta(aRemitt.PayeePayerName2, fCumulativeReformattingEnabled).Trim();
                tOrderSegment.SetStringElement(5, 1, sDta);
            }

            tOrderSegment.SetAmount(6, 1, aRemitt.Amount);
            // The text key is written even when null; the extension goes into element 8 only when
            // set.
            tOrderSegment.SetStringElement(7, 1, aRemitt.TextKey);

            if (aRemitt.TextKeyExt != null)
            {
                tOrderSegment.SetStringElement(8, 1, aRemitt.TextKeyExt);
            }

            string[] vsPaymtPurpose = aRemitt.PaymtPurpose;

            if (vsPaymtPurpose != null)
            {
                for (int i = 0; i < vsPaymtPurpose.Length; i++)
                {
                    sDta = FinConvert.ToDta(vsPaymtPurpose[i], fCumulativeReformattingEnabled).Trim();
                    // Each purpose line becomes one sub-element of element 9, so three lines fill
                    // 9:1 to 9:3; the count is not checked against MaxNoPaymtPurposeLines here.
                    tOrderSegment.SetStringElement(9, 1 + i, sDta);
                }
            }

            // HKTUE adds the scheduled date in element 10, and HKTUL adds that date plus the order
            // ID in element 11; other types end at element 9.
            switch (tOrderSegment.Type)
            {
            case "HKTUE":
                tOrderSegment.SetDateElement(10, 1, aRemitt.ScheduledDate);
                break;

            case "HKTUL":
                tOrderSegment.SetDateElement(10, 1, aRemitt.ScheduledDate);
                tOrderSegment.SetStringElement(11, 1, aRemitt.OrderID);
                break;
            }

            return tOrderSegment;
        }

        /// <summary>
        /// Subclasses override this to return a more specific order class for the segment; the base
        /// returns a plain FinOrder.
        /// </summary>
        protected virtual FinOrder CreateOrder(FinSegment aSegment)
        {
            return new FinOrder(aSegment, "FinOrder");
        }
    }
}
