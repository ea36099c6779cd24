#region Using directives

using System;

using Galvira.Swift;

#endregion

namespace Galvira.FinTS {
    /// <summary>
    /// An object that wraps a balance response segment (HISAL).
    /// </summary>
    public class FinAcctBalResp {
        /// <summary>
        /// Every property reads this segment on demand, so the values follow the segment's version
        /// rather than being stored once at construction.
        /// </summary>
        FinSegment m_aHISAL;    // balance response segment

        /// <summary>
        /// The customer's FinAcct being used for the balance type.
        /// </summary>
        /// <value>A read-only FinAcct value.</value>
        public FinAcct Account {
            get {
                FinAcct aAcct;
                // Version 7 and later carry an international account (IBAN-style) in element 2.
                // Older versions use the national account, with the extended layout from version 5
                // on.
                if (m_aHISAL.Version >= 7)
                    aAcct = m_aHISAL.GetIntlAccount(2, 1);
                else
                    aAcct = m_aHISAL.GetAccount(2, (m_aHISAL.Version >= 5));

                // The account element does not hold the currency, so it is copied in from element
                // 4 on every read.
                aAcct.Currency = AcctCcy;
                return aAcct;
            }
        }   // Account

        /// <summary>
        /// The Kontonummer (account no.) of the customer's account being used to execute transactions.
        /// </summary>
        /// <value>A read-only string value.</value>
        public string AcctNo {
            get {
                return m_aHISAL.GetStringElement(2, 1);
            }
        }   // AcctNo

        /// <summary>
        /// The Kontoinhaber-Bezeichnung (account name) of the customers's account being used.
        /// </summary>
        /// <value>A read-only string value.</value>
        public string AcctName {
            get {
                return m_aHISAL.GetStringElement(3, 1);
            }
        }   // AcctName

        /// <summary>
        /// The Währungscode (transaction currency) of the customer's account being used.
        /// </summary>
        /// <value>A read-only string value.</value>
        public string AcctCcy {
            get {
                return m_aHISAL.GetStringElement(4, 1);
            }
        }   // AcctCcy

        /// <summary>
        /// The Saldo (balance) of the customers's account being used.
        /// </summary>
        /// <value>A read-only SwiftBalance value.</value>
        public SwiftBalance CurrentBal {
            get {
                return m_aHISAL.GetBalance(5, 1);
            }
        }   // CurrentBal

        /// <summary>
        /// The Saldo inkl. reservierter Umsätze (balance including reserved transactions) of the current account.
        /// </summary>
        /// <value>A read-only SwiftBalance value.</value>
        public SwiftBalance IncludingPendingTransBal {
            get {
                return m_aHISAL.GetBalance(6, 1);
            }
        }   // IncludingPendingTransBal

        /// <summary>
        /// The Kreditlimit (credit limit) amount.
        /// </summary>
        /// <value>A read-only SwiftAmt value.</value>
        public SwiftAmt OverdraftLim {
            get {
                return m_aHISAL.GetAmount(7, 1);
            }
        }   // OverdraftLim

        /// <summary>
        /// The Verfügbarer Betrag (available funds).
        /// </summary>
        /// <value>A read-only SwiftAmt value.</value>
        public SwiftAmt AvailableFunds {
            get {
                return m_aHISAL.GetAmount(8, 1);
            }
        }   // AvailableFunds

        /// <summary>
        /// The Bereits verfügte Betrag (already drawn on amount).
        /// </summary>
        /// <value>A read-only SwiftAmt value.</value>
        public SwiftAmt AlreadyDrawnOnAmt {
            get {
                return m_aHISAL.GetAmount(9, 1);
            }
        }   // AlreadyDrawnOnAmt

        /// <summary>
        /// The Buchungsdatum (booking date) of the balance.
        /// </summary>
        /// <value>A read-only SwiftDate value.</value>
        public SwiftDate BalBookingDate {
            get {
                SwiftDate aBalDate;
                // The balance date moved from element 10 (versions 4 and 5) to element 11
                // (versions 6 and 7). Version 3 has no separate date field and falls through to
                // the null date.
                switch (m_aHISAL.Version) {
                case 4:
                case 5:
                    aBalDate = m_aHISAL.GetDateElement(10, 1);
                    break;
                case 6:
                case 7:
                    aBalDate = m_aHISAL.GetDateElement(11, 1);
                    break;
                default:
                    aBalDate = new SwiftDate();
                    break;
                }

                // When no separate date is present, the date is taken from the fourth part of the
                // balance element 5.
                if (aBalDate.IsNull)
                    aBalDate = m_aHISAL.GetDateElement(5, 4);

                return aBalDate;
            }
        }   // BalBookingDate

        /// <summary>
        /// The Buchungsuhrzeit (booking time) of the balance.
        /// </summary>
        /// <value>A read-only SwiftTime value.</value>
        public SwiftTime BalBookingTime {
            get {
                SwiftTime aBalTime;
                // The booking time sits in element 11 part 1 for versions 4 and 5, but in part 2
                // for versions 6 and 7, where part 1 holds the date.
                switch (m_aHISAL.Version) {
                case 4:
                case 5:
                    aBalTime = m_aHISAL.GetTimeElement(11, 1);
                    break;
                case 6:
                case 7:
                    aBalTime = m_aHISAL.GetTimeElement(11, 2);
                    break;
                default:
                    aBalTime = new SwiftTime();
                    break;
                }

                // The same fallback as for the date: the fifth part of the balance element 5.
                if (aBalTime.IsNull)
                    aBalTime = m_aHISAL.GetTimeElement(5, 5);

                return aBalTime;
            }
        }   // BalBookingTime

        /// <summary>
        /// An SwiftDate object that contains the maturity date.
        /// </summary>
        /// <value>A read-only SwiftDate value.</value>
        public SwiftDate MaturityDate {
            get {
                return m_aHISAL.GetDateElement(12, 1);
            }
        }   // MaturityDate

        // Construction/Destruction

        /// <summary>
        /// Constructs a FinAcctBalResp object that wraps a HISAL segment object.
        /// </summary>
        /// <param name="aHISAL">A FinSegment object that contains a HISAL segment.</param>
        /// <exception cref="ArgumentNullException">The aHISAL parameter is null.</exception>
        /// <exception cref="ArgumentOutOfRangeException">The aHISAL parameter is not a valid balance response segment.</exception>
        public FinAcctBalResp(FinSegment aHISAL) {
            if (aHISAL == null)
                throw new ArgumentNullException();
            // Versions 3 to 7 are accepted, matching the version switches in the properties above.
            // Any other segment type is rejected here so that the getters never meet an unknown
            // layout.
            if (aHISAL.Type != "HISAL" || aHISAL.Version < 3 || aHISAL.Version > 7)
                throw new ArgumentOutOfRangeException();

            m_aHISAL = aHISAL;
        }
    }
}
