using System;

namespace Galvira.FinTS
	{
	/// <summary>
	/// Contains a list of single postdated remittance orders not yet executed.
	/// </summary>
	public class FinOutstandingPostdatedSingRemitt : FinOrder
		{
		/// <summary>
		/// Gets the outstanding postdated remittance orders
		/// </summary>
		public FinRemitt[] Remitts
			{
			get { return m_vaRemitts; }
			}

		/// <summary>
		/// Copies the outstanding postdated remittance orders.
		/// </summary>
		protected override void OnExecuteComplete()
			{
			// Get order data
			int nCount = this.ResponseSegments.Count;
			// One remittance per response segment; the array is replaced on each completion.
			m_vaRemitts = new FinRemitt[nCount];
			for (int i = 0; i < nCount; i++)
				{
				FinSegment aSegment = this.ResponseSegments[i];
				// Only response segment version 2 and above carry a debit account to build.
				bool fCreateDebitAcct = aSegment.Version >= 2;
				FinRemitt aRemitt = new FinRemitt();
				aRemitt.FromSegment (aSegment, fCreateDebitAcct);
				m_vaRemitts[i] = aRemitt;
				}
			}
		/// <summary>
		/// Sets the scroll reference key.
		/// </summary>
		/// <param name="sScrollRef">The scroll reference key.</param>
		/// <returns>True.</returns>
		protected override bool InsertScrollRef (string sScrollRef)
			{
			if (sScrollRef == null)
				throw new ArgumentNullException();
			// The scroll reference must be 1 to 35 characters long.
			if (sScrollRef.Length == 0 || sScrollRef.Length > 35)
				throw new ArgumentOutOfRangeException();

			// The scroll reference goes into element 6 so the next request continues the listing.
			this.OrderSegment.SetStringElement (6, 1, sScrollRef);
			return true;
			}
		#region Data Members
		private FinRemitt[] m_vaRemitts;
		#endregion
		#region Constructor
		internal FinOutstandingPostdatedSingRemitt (FinSegment aOrderSegment) : base (aOrderSegment)
			{
			}
		#endregion
		}
	}
