namespace Galvira.FinTS
{        
    /// <summary>
    /// Builds holdings query orders. The three flags below are read from the bank's parameters for
    /// the chosen segment version.
    /// </summary>
    public class FinPortfListBuilder : FinOrderBuilder
    {
        #region external config props

        /// <param name="MaxNoEntriesAllowed">Is the client permitted to determine
        /// the maximum number of transaction records in the response »Num max.
        /// EntriesParameter in the order, and, if so, what is the default value?</param>
        public bool MaxEntriesAllowed
        {
            get { return GetBoolParameter(1); }
        }

        /// <param name="PortfolioSecListCcyAvail">Is it possible to request
        /// the currency of the security holding accounts?</param>
        public bool PortfolioSecListCcyAvail
        {
            get { return GetBoolParameter(2); }
        }

        /// <param name="ExchRateQualityAvailable">Is it possible to influence
        /// the quality of the foreign exchange rate in the response?</param>
        public bool ExchRateQualityAvailable
        {
            get { return GetBoolParameter(3); }
        }

        #endregion

        #region constructor

        /// <summary>
        /// Listed from most to least preferred version; each has its own second number.
        /// </summary>
        public FinPortfListBuilder(FinContact aContact)
            : base(aContact, FinAcctTypeClass.Portfolio)
        {
            // Prefer segment 6 of HKWPD/HIWPDS over less preferred versions
            FinOrderSegmentInfo[] vSegInfo = new FinOrderSegmentInfo[] 
            {
                new FinOrderSegmentInfo("HKWPD", "HIWPDS", 6, 300),
                new FinOrderSegmentInfo("HKWPD", "HIWPDS", 5, 220),
                new FinOrderSegmentInfo("HKWPD", "HIWPDS", 4, 220),
                new FinOrderSegmentInfo("HKWPD", "HIWPDS", 3, 210),
                new FinOrderSegmentInfo("HKWPD", "HIWPDS", 2, 201),
            };
            Init(vSegInfo);
        }

        #endregion

        #region public methods

        public FinPortfList Build(FinAcct aOrderAcct,
            string sPortfolioSecurListCcy,
            FinExchRateQuality nExchRateQuality,
            int nMaxNoEntries,
            string sScrollRef)
        {
            // Create the order segment
            FinSegment aOrderSegment = BuildOrderSegment(aOrderAcct);

            // In versions below 4 only the entry limit follows the account, at index 3, and the
            // scroll reference is at 4. From version 4 the currency (3) and rate quality (4) come
            // first, then the limit (5) and the reference (6).
            int nParamIdx = 3;
            // New in segment version 4
            if (SegmentVersion >= 4)
            {
                if (sPortfolioSecurListCcy != null)
                    aOrderSegment.SetStringElement(nParamIdx, 1, sPortfolioSecurListCcy);
                nParamIdx = 4;
                // A rate quality of 0 or an entry limit of 0 or less leaves that element unset.
                if (nExchRateQuality != 0)
                    aOrderSegment.SetIntegerElement(nParamIdx,1,(int)nExchRateQuality);
                nParamIdx = 5;
            }

            if (nMaxNoEntries > 0)
                aOrderSegment.SetIntegerElement(nParamIdx, 1, nMaxNoEntries);
            
            nParamIdx = (SegmentVersion >= 4 ? 6 : 4);
            if (sScrollRef != null)
                aOrderSegment.SetStringElement(nParamIdx, 1, sScrollRef);

            return new FinPortfList(aOrderSegment);
        }
        
        #endregion
    }
}
