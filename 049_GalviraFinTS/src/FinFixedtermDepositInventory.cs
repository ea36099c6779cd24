/*
 * Turns the response segments of a fixed-term deposit inventory order into read-only objects.
 * After execution, OnExecuteComplete wraps each response segment in a
 * FinFixedtermDepositInventoryResp. That constructor accepts only HIFGB segments of versions 2 to
 * 4 and throws on anything else. Most of its properties read from the segment on each access,
 * while the terms group at data element group 5 is parsed once into FinFixedtermDepositTerms.
 */
using System;
using Galvira.Swift;

namespace Galvira.FinTS
{
	public class FinFixedtermDepositInventory : FinOrder
	{
		private FinFixedtermDepositInventoryResp[] m_vFixedtermDeposits;

		public FinFixedtermDepositInventory(FinSegment aOrderSegment)
			: base(aOrderSegment, "FinFixedtermDepositInventory")
		{
		}

		public FinFixedtermDepositInventoryResp[] FixedtermDeposits
		{
			get { return m_vFixedtermDeposits; }
		}

		protected override bool InsertScrollRef(string sScrollRef)
		{
			// Places the scroll reference into group 6, element 1 of the order segment; returning
			// true reports that this order accepts one.
			OrderSegment.SetStringElement(6, 1, sScrollRef);
			return true;
		}

		protected override void OnExecuteComplete()
		{
			int nCount = ResponseSegments.Count;

			// The array length always equals the number of response segments, so it is empty when
			// there are none. A segment that is not HIFGB version 2 to 4 makes the constructor
			// throw.
			m_vFixedtermDeposits = new FinFixedtermDepositInventoryResp[nCount];
			for (int i = 0; i < nCount; i++) {
				m_vFixedtermDeposits[i] = new FinFixedtermDepositInventoryResp(ResponseSegments[i]);
			}
		}
	}

	public class FinFixedtermDepositInventoryResp
	{
		private readonly FinSegment m_aHIFGB;
		private readonly FinFixedtermDepositTerms m_aTerms;

		public FinFixedtermDepositInventoryResp(FinSegment aHIFGB)
		{
			if (aHIFGB == null) {
				throw new ArgumentNullException();
			}
			if (aHIFGB.Type != "HIFGB" || aHIFGB.Version < 2 || aHIFGB.Version > 4) {
				throw new ArgumentOutOfRangeException();
			}

			m_aHIFGB = aHIFGB;
			m_aTerms = new FinFixedtermDepositTerms(m_aHIFGB, 5);
		}

		public FinAcct DepositAcct
		{
			get { return m_aHIFGB.GetAccount(2, _WithSubAcctCharacteristic()); }
		}

		public string ContractRef
		{
			get { return m_aHIFGB.GetStringElement(3, 1); }
		}

		public SwiftAmt DepositAmt
		{
			get { return m_aHIFGB.GetAmount(4, 1); }
		}

		public FinFixedtermDepositTerms Terms
		{
			get { return m_aTerms; }
		}

		public FinAcct ToBeDebitedAcct
		{
			get { return m_aHIFGB.GetAccount(6, _WithSubAcctCharacteristic()); }
		}

		public bool OwnAcct
		{
			get { return m_aHIFGB.GetBoolElement(7, 1); }
		}

		/// <summary>
		/// Versions 3 and 4 pass true to GetAccount for the account groups 2 and 6; version 2
		/// passes false.
		/// </summary>
		private bool _WithSubAcctCharacteristic()
		{
			return m_aHIFGB.Version >= 3;
		}
	}

	public class FinFixedtermDepositTerms
	{
		private SwiftDate m_tDepositDate;
		private SwiftDate m_tExpireDate;
		private decimal m_dIntRate;
		private string m_sIntMethod;

		private SwiftAmt m_tMinDeposit;
		private SwiftAmt m_tMaxDeposit;

		private string m_sTermsID;
		private string m_sTermsName;

		/// <summary>
		/// Reads elements 1 to 5, 7, 9 and 10 of group nDEG once, at construction, into fields that
		/// the properties below return unchanged.
		/// </summary>
		internal FinFixedtermDepositTerms(FinSegment aSegment, int nDEG)
		{
			m_tDepositDate = aSegment.GetDateElement(nDEG, 1);
			m_tExpireDate = aSegment.GetDateElement(nDEG, 2);
			m_dIntRate = aSegment.GetDecimalElement(nDEG, 3);
			m_sIntMethod = aSegment.GetStringElement(nDEG, 4);

			m_tMinDeposit = aSegment.GetAmount(nDEG, 5);
			m_tMaxDeposit = aSegment.GetAmount(nDEG, 7);

			m_sTermsID = aSegment.GetStringElement(nDEG, 9);
			m_sTermsName = aSegment.GetStringElement(nDEG, 10);
		}

		public SwiftDate DepositDate
		{
			get { return m_tDepositDate; }
		}

		public SwiftDate ExpireDate
		{
			get { return m_tExpireDate; }
		}

		public decimal IntRate
		{
			get { return m_dIntRate; }
		}

		public string IntMethod
		{
			get { return m_sIntMethod; }
		}

		public SwiftAmt MinDeposit
		{
			get { return m_tMinDeposit; }
		}

		public SwiftAmt MaxDeposit
		{
			get { return m_tMaxDeposit; }
		}

		public string TermsID
		{
			get { return m_sTermsID; }
		}

		public string TermsName
		{
			get { return m_sTermsName; }
		}
	}
}
