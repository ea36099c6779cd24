/*
 * Builds orders that load a prepaid product for a phone number, charged to a giro account.
 * PrepaidProviders decodes the bank's parameter list, seven parameters per provider, into
 * FinPrepaidProvider objects whose setters enforce length and range limits. Build checks the phone
 * number and amount, fills the order segment, and attaches challenge and visualization data. That
 * data consists of challenge class 41 with up to 12 phone digits, and visualization class 65 with
 * four parameters.
 */
using System;
using System.Text;
using Galvira.Swift;

namespace Galvira.FinTS
{
    public class FinPrepaidLoadBuilder : FinOrderBuilder
    {
        #region constructor

        public FinPrepaidLoadBuilder(FinContact aContact)
            : base(aContact, FinAcctTypeClass.Giro)
        {
            FinOrderSegmentInfo[] vSegInfo = new FinOrderSegmentInfo[] 
            {
                new FinOrderSegmentInfo("HKPPD", "HIPPDS", 1, 300), 
                new FinOrderSegmentInfo("HKPPD", "HIPPDS", 2, 300, true) 
            };
            Init(vSegInfo);
        }


        #endregion

        #region Public Properties

        /// <param name="PrepaidProviders">Prepaid providers whose products can be
        /// loaded at the institution.</param>
        /// 
        public FinPrepaidProvider[] PrepaidProviders
        {
            get
            {
                // Rounds up: 14 parameters give 2 providers, 15 give 3, and a partial last group
                // still yields a provider.
                int nProviderCount = (this.ParameterCount + 6) / 7;
                FinPrepaidProvider[] vProviders = new FinPrepaidProvider[nProviderCount];
                for (int nI = 0; nI < nProviderCount; ++nI)
                {
                    FinPrepaidProvider aPrepaidProvider = new FinPrepaidProvider();
                    // Parameters are 1-based: provider 0 reads parameters 1 to 7, provider 1 reads
                    // 8 to 14.
                    int nP = 1 + nI * 7;
                    // The setters throw on out-of-range values, so a single bad parameter makes
                    // the whole getter throw.
                    aPrepaidProvider.ProviderNum = GetIntegerParameter(nP + 0);
                    aPrepaidProvider.ProviderName = GetStringParameter(nP + 1);
                    aPrepaidProvider.ProductName = GetStringParameter(nP + 2);
                    aPrepaidProvider.ArbitraryAmountAllowed = GetBoolParameter(nP + 3);
                    aPrepaidProvider.MinLoadAmount = GetIntegerParameter(nP + 4);
                    aPrepaidProvider.MaxLoadAmount = GetIntegerParameter(nP + 5);
                    string sLoadAmounts = GetStringParameter(nP + 6);
                    // A null or empty list leaves FixedLoadAmounts null.
                    if (sLoadAmounts != null &&
                        sLoadAmounts != "")
                    {
                        // Amounts are separated by semicolons: "15;25;50" gives {15, 25, 50}. A
                        // non-number, or the empty piece left by a trailing ";", makes int.Parse
                        // throw FormatException.
                        string[] vsLoadAmounts = sLoadAmounts.Split(';');
                        int[] vnLoadAmounts = new int[vsLoadAmounts.Length];
                        for (int nJ = 0; nJ < vnLoadAmounts.Length; ++nJ)
                        {
                            vnLoadAmounts[nJ] = int.Parse(vsLoadAmounts[nJ]);
                        }
                        aPrepaidProvider.FixedLoadAmounts = vnLoadAmounts;
                    }
                    vProviders[nI] = aPrepaidProvider;
                }
                return vProviders;
            }
        }

        #endregion

        #region Methods


        /// <param name="OrderAcct">prepaid account if not null</param>
        /// <param name="PrepaidProvider">Provider number</param>
        /// <param name="PhoneNumber">payor phone number (max 35)</param>
        /// <param name="LoadAmount">Load amount</param>
        /// <returns>the order to validate / authorize</returns>
        public FinOrder Build(FinAcct aOrderAcct, 
                            int nProviderNum,
                            string sPhoneNumber,
                            SwiftAmt tLoadAmount)
        {
            // The phone number must be non-null and 1 to 35 characters long, with every character
            // accepted by FinUtil.IsDigits.
            if (sPhoneNumber == null)
                throw new System.ArgumentNullException();
            if (sPhoneNumber == "" ||
                !FinUtil.IsDigits(sPhoneNumber) ||
                sPhoneNumber.Length > 35)
                throw new System.ArgumentException();
            // The amount must be above 0 and at most 999, the same upper bound the provider limits
            // use; 0 and 1000 both throw.
            if (tLoadAmount.Value <= 0 ||
                tLoadAmount.Value > 999)
                throw new System.ArgumentOutOfRangeException();

            FinSegment aOrderSegment = BuildOrderSegment(aOrderAcct);

            // Set the load parameters in the Prepaid Data Element Group
            aOrderSegment.SetIntegerElement(3, 1, nProviderNum);
            aOrderSegment.SetStringElement(4, 1, sPhoneNumber);
            // Group 5 carries the amount as value (element 1) and currency (element 2).
            aOrderSegment.SetDecimalElement(5, 1, tLoadAmount.Value);
            aOrderSegment.SetStringElement(5, 2, tLoadAmount.Currency);

            FinOrder aPrepaidLoadOrder = new FinOrder(aOrderSegment, "FinOrder");

            // Challenge / Visualization Info
            aPrepaidLoadOrder.OrderAcct = aOrderAcct;
            aPrepaidLoadOrder.OrderAmount = tLoadAmount;
            aPrepaidLoadOrder.OrderChallengeClass = 41;
            // The challenge parameter keeps at most 12 digits. A 15-digit number gives its first
            // 12, and a 10-digit number is kept whole.
            StringBuilder aBuilder = new StringBuilder(12);
            for (int nI = 0; nI < sPhoneNumber.Length &&
                aBuilder.Length < 12; ++nI)
            { 
                char cCh = sPhoneNumber[nI];
                if (cCh >= '0' && cCh <= '9')
                    aBuilder.Append(cCh);
            }
            string sPayorMSISDN = aBuilder.ToString();
            aPrepaidLoadOrder.OrderChallengeParameter = sPayorMSISDN;
            // Visualization parameters
            // Paramater 1: Amount to load
            // Parameter 2: FinAcct.BankCode
            // Parameter 3: FinAcct.AcctNo
            // Parameter 4: Phone Number
            aPrepaidLoadOrder.OrderVisualizationClass = 65;
            // The order of these four calls fixes visualization parameters 1 to 4 as listed above;
            // reordering them changes what each position shows.
            aPrepaidLoadOrder.AddOrderVisualizationParameter(
                new FinDataElement(tLoadAmount.Value));
            aPrepaidLoadOrder.AddOrderVisualizationParameter(
                new FinDataElement(aOrderAcct.BankCode));
            aPrepaidLoadOrder.AddOrderVisualizationParameter(
                new FinDataElement(aOrderAcct.AcctNo));
            aPrepaidLoadOrder.AddOrderVisualizationParameter(
                new FinDataElement(sPayorMSISDN));

            return aPrepaidLoadOrder;
        }

        #endregion
    }
    #region FinPrepaidProvider

    /// <summary>
    /// Describes one provider's product. Each setter rejects a bad value and leaves the field
    /// unchanged.
    /// </summary>
    public class FinPrepaidProvider
    {
        #region Properties

        int m_nProviderNum;
        /// <summary>
        /// Prepaid provider number. Must be from 0 to 99.
        /// </summary>
        public int ProviderNum
        {
            get { return m_nProviderNum; }
            set 
            {
                // Accepts 0 to 99; 100 or -1 throws ArgumentOutOfRangeException.
                if (value < 0 || value > 99)
                    throw new ArgumentOutOfRangeException();
                m_nProviderNum = value;
            }
        }

        string m_sProviderName;
        /// <summary>
        /// Name of the prepaid provider.
        /// Must have length less than or equal to 35 characters.
        /// </summary>
        public string ProviderName
        {
            get { return m_sProviderName; }
            set 
            {
                // Null is allowed; a non-null name longer than 35 characters throws
                // ArgumentException.
                if (value != null && value.Length > 35)
                    throw new System.ArgumentException();
                m_sProviderName = value; 
            }
        }

        string m_sProductName;
        /// <summary>
        /// Name of the prepaid product.
        /// Must have length less than or equal to 35 characters.
        /// </summary>
        public string ProductName
        {
            get { return m_sProductName; }
            set {
                // Same rule as ProviderName: null allowed, at most 35 characters.
                if (value != null && value.Length > 35)
                    throw new System.ArgumentException();
                m_sProductName = value; 
            }
        }

        bool m_fArbitraryAmountAllowed;
        /// <summary>
        /// True if the account holder can specify their own load amounts for the product,
        /// in addition to the any fixed load amounts.
        /// </summary>
        public bool ArbitraryAmountAllowed
        {
            get { return m_fArbitraryAmountAllowed; }
            set { m_fArbitraryAmountAllowed = value; }
        }

        int m_nMinLoadAmount;
        /// <summary>
        /// Minumum load amount. Must be between 0 and 999 inclusive.
        /// </summary>
        public int MinLoadAmount
        {
            get { return m_nMinLoadAmount; }
            set 
            {
                // Accepts 0 to 999 inclusive.
                if (value < 0 || value > 999)
                    throw new ArgumentOutOfRangeException();
                m_nMinLoadAmount = value; 
            }
        }

        int m_nMaxLoadAmount;
        /// <summary>
        /// Maximum load amount. Must be between 0 and 999 inclusive.
        /// </summary>
        public int MaxLoadAmount
        {
            get { return m_nMaxLoadAmount; }
            set
            {
                // Accepts 0 to 999 inclusive; it is not compared with MinLoadAmount.
                if (value < 0 || value > 999)
                    throw new ArgumentOutOfRangeException();
                m_nMaxLoadAmount = value;
            }
        }

        int[] m_vnFixedLoadAmounts;
        /// <summary>
        /// Array of fixed loan amounts available. Each amount must be between 0 and 999 inclusive.
        /// </summary>
        public int[] FixedLoadAmounts
        {
            get { return m_vnFixedLoadAmounts; }
            // Null is accepted and means no fixed amounts. If any element falls outside 0 to 999,
            // the whole array is rejected with ArgumentException.
            set
            {
                if (value != null)
                {
                    for (int nI = 0; nI < value.Length; ++nI)
                    {
                        if (value[nI] < 0 || value[nI] > 999)
                            throw new ArgumentException();
                    }
                }
                m_vnFixedLoadAmounts = value; 
            }
        }

        #endregion

        #region ToString

        public override string ToString()
        {
            // Null parts concatenate as empty text: a null provider name with "Card" gives ":
            // Card".
            return m_sProviderName + ": " + m_sProductName;
        }

        #endregion
    }

    #endregion
}
