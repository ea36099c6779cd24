/*
 * When the order completes, each response segment is wrapped in a FinSepaAcctInfoResp. The results
 * then either augment the single account the order was created for or, with no account, are stored
 * in the contact's UPD before Update is called. The scroll reference goes into the order segment
 * only for versions above 1.
 */
using System;
using System.Collections.Generic;
using Galvira.Swift;
using Galvira.Sepa;

namespace Galvira.FinTS {
   public class FinSepaAcctInfo : FinOrder {
      private FinContact m_aContact;
      private FinAcct m_aAcct;
      private FinSepaAcctInfoResp[] m_vSepaInfos;

      public FinSepaAcctInfo(FinContact aContact,
         FinSegment aOrderSegment, FinAcct aAcct)
         : base(aOrderSegment, "FinSepaAcctInfo") {
         m_aContact = aContact;
         m_aAcct = aAcct;
      }

      public FinSepaAcctInfoResp[] SepaAcctInfos {
         get { return m_vSepaInfos; }
      }

      /// <summary>
      /// Writes the scroll reference at (4,1) and returns true only for order segment versions
      /// above 1; for version 1 nothing is written.
      /// </summary>
      protected override bool InsertScrollRef(string sScrollRef) {
         if (OrderSegment.Version > 1) {
            OrderSegment.SetStringElement(4, 1, sScrollRef);
            return true;
         }
         return false;
      }

      protected override void OnExecuteComplete() {
         List<FinSepaAcctInfoResp> SepaInfos = new List<FinSepaAcctInfoResp>();
         int nSegs = ResponseSegments.Count;
         for (int i = 0; i < nSegs; i++) {
            FinSepaAcctInfoResp aSepaInfo = new FinSepaAcctInfoResp(ResponseSegments[i]);
            SepaInfos.Add(aSepaInfo);
         }
         m_vSepaInfos = SepaInfos.ToArray();

         // The account is augmented only when exactly one response arrived and it contains a
         // match. With several responses or none, the account stays unchanged and the UPD is not
         // touched.
         if (m_aAcct != null) {
            if (m_vSepaInfos.Length == 1) {
               FinAcct aSepaAcctInfo = m_vSepaInfos[0].FindSepaAcctInfo(
                  m_aAcct.AcctNo, m_aAcct.SubAcctCharacteristic,
                  m_aAcct.CountryCode, m_aAcct.BankCode);
               if (aSepaAcctInfo != null) {
                  m_aAcct.AugmentSepaInfo(aSepaAcctInfo);
               }
            }
         } else if (m_aContact != null && m_aContact.UPD != null) {
            m_aContact.UPD.SetSepaAcctInfos(m_vSepaInfos);
            m_aContact.Update();
         }
      }
   }
}
