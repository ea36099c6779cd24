/*
 * Builds order segments for one contact by matching candidate segment descriptions against the
 * bank parameter data. Init walks the candidates, takes the first one with a parameter segment of
 * the same version as the primary description, and keeps the first non-SEPA candidate as a
 * fallback; it also records the TAN flags from the BPD. BuildOrderSegment creates the segment,
 * switches to the fallback when a SEPA order account lacks IBAN or BIC, and fills the account into
 * element 2. Before Init succeeds, the properties return zero, null or false, while the
 * Get*Parameter methods and BuildOrderSegment throw.
 */
using System;

namespace Galvira.FinTS
{
	public class FinOrderBuilder
	{
		private FinContact m_aContact;
		private FinAcctTypeClass m_nAcctTypeClass;
		private FinOrderSegmentInfo m_aSegmentInfo;
		/// <summary>
		/// Fallback that BuildOrderSegment uses for accounts without IBAN or BIC; it may be the
		/// same object as m_aSegmentInfo when the primary description is itself non-SEPA.
		/// </summary>
		private FinOrderSegmentInfo m_aNonSepaSegmentInfo;
		private FinSegment m_aBankParamSegment;
		private bool m_fTanSecuritySupported;
		private bool m_fTanRequired;

		protected FinOrderBuilder( FinContact aContact, FinAcctTypeClass nAcctTypeClass )
		{
			if( aContact == null )
				throw new System.ArgumentNullException();

			m_aContact = aContact;
			m_nAcctTypeClass = nAcctTypeClass;
		}
		
		//────────────────────────────────────────────────────────────────────

		public FinContact Contact
		{
			get { return ( m_aContact ); }
		}

		public virtual bool IsSupported
		{
			// True only after Init has found a primary description together with its parameter
			// segment.
			get { return (m_aSegmentInfo != null && m_aBankParamSegment != null); }
		}

		protected bool SepaDomesticAcctAllowed
		{
			get
			{
				// Without SEPA account info, domestic accounts are allowed by default.
				FinSepaAcctInfoBuilder aAcctInfoBuilder = Contact.SepaAcctInfoBuilder;
				if( aAcctInfoBuilder == null )
					return true;

				return aAcctInfoBuilder.DomesticAcctAllowed;
			}
		}

		public bool SepaOrderCustAcct
		{
			get
			{
				if( m_aSegmentInfo == null )
					return false;

				return m_aSegmentInfo.SepaOrderCustAcct;
			}
		}

		public int FinTSVersion
		{
			get 
			{ 
				if( m_aSegmentInfo == null )
					return 0;

				return m_aSegmentInfo.FinTSVersion;
			}
		}

		public string OrderSegmentType
		{
			get 
			{ 
				if( m_aSegmentInfo == null )
					return null;

				return m_aSegmentInfo.OrderSegmentType;
			}
		}

		public string ParamSegmentType
		{
			get 
			{ 
				if( m_aSegmentInfo == null )
					return null;

				return m_aSegmentInfo.ParamSegmentType;
			}
		}

		public int SegmentVersion
		{
			get 
			{ 
				if( m_aSegmentInfo == null )
					return 0;

				return m_aSegmentInfo.SegmentVersion;
			}
		}

		public int ParameterDEG
		{
			get
			{ 
				if( m_aSegmentInfo == null )
					return 0;

				return m_aSegmentInfo.ParameterDEG;
			}
		}

		public int ParameterCount
		{
			get
			{
				if( m_aSegmentInfo == null || m_aBankParamSegment == null )
					return 0;

				return m_aBankParamSegment.MaxGD( m_aSegmentInfo.ParameterDEG );
			}
		}

		protected FinSegment BuildOrderSegment(FinAcct aOrderAcct)
		{
			// Init sets the description and the parameter segment together, so this one check
			// covers both.
			if( m_aBankParamSegment == null )
				throw new System.InvalidOperationException();
	
			FinOrderSegmentInfo aSegInfo = m_aSegmentInfo;
			// Example: with a SEPA description, a non-SEPA fallback and an account that has no
			// BIC, the fallback's segment type and version are built instead.
			if( aSegInfo.SepaOrderCustAcct && m_aNonSepaSegmentInfo != null && aOrderAcct != null )
			{
				if( aOrderAcct.IBAN == null || aOrderAcct.BIC == null )
					aSegInfo = m_aNonSepaSegmentInfo;
			}

			FinSegment aOrderSegment = new FinSegment( aSegInfo.OrderSegmentType, aSegInfo.SegmentVersion );

			if( aOrderAcct != null )
			{
				// Accounts taken from the UPD are used unchanged; any other account with an empty
				// sub-account characteristic has it filled from the UPD when the description is
				// for FinTS 220 or later.
				if( aSegInfo.WithSubAcctCharacteristic && ! aOrderAcct.FromUPD )
				{
					if( aOrderAcct.SubAcctCharacteristic == null || aOrderAcct.SubAcctCharacteristic == "" )
					{
						this._AugmentSubAcctCharacteristic( aOrderAcct );
					}
				}

				// The chosen description, which may be the fallback, decides between the
				// international and the domestic account format in element 2.
				if( aSegInfo.SepaOrderCustAcct )
				{
					aOrderSegment.SetIntlAccount(2,1, aOrderAcct, SepaDomesticAcctAllowed);
				}
				else
				{
					aOrderSegment.SetAccount(2, aSegInfo.WithSubAcctCharacteristic, aOrderAcct);
				}
			}

			return ( aOrderSegment );
		}

		protected FinSegment BuildOrderSegment()
		{
			return ( BuildOrderSegment( null ) );
		}

		public string GetStringParameter(int nGD)
		{
			if (m_aSegmentInfo == null || m_aBankParamSegment == null)
				throw new System.InvalidOperationException();

			// Reads group nGD of the parameter element, which is element 5 for FinTS 300 and later
			// and element 4 otherwise.
			return (m_aBankParamSegment.GetStringElement(m_aSegmentInfo.ParameterDEG, nGD));
		}

		public int GetIntegerParameter(int nGD)
		{
			if( m_aSegmentInfo == null || m_aBankParamSegment == null )
				throw new System.InvalidOperationException();

			return ( m_aBankParamSegment.GetIntegerElement(m_aSegmentInfo.ParameterDEG, nGD) );
		}

		public bool GetBoolParameter(int nGD)
		{
			if( m_aSegmentInfo == null || m_aBankParamSegment == null )
				throw new System.InvalidOperationException();

			return ( m_aBankParamSegment.GetBoolElement(m_aSegmentInfo.ParameterDEG, nGD) );
		}
	

		public FinOrderSegmentInfo OrderSegmentInfo
		{
			get { return ( m_aSegmentInfo ); }
		}

		public FinSegment BankParamSegment
		{
			get { return ( m_aBankParamSegment ); }
		}

		public int MaxOrders
		{
			get 
			{ 
				if( m_aBankParamSegment == null )
					return 0;
				
				return ( m_aBankParamSegment.GetIntegerElement(2, 1) );
			}
		}

		public int MinSignatures
		{
			get 
			{ 
				if( m_aBankParamSegment == null )
					return 0;
				
				return ( m_aBankParamSegment.GetIntegerElement(3, 1) );
			}
		}

		public int SecurityLevel
		{
			get 
			{ 
				if( m_aSegmentInfo == null || m_aBankParamSegment == null )
					return 0;

				// Descriptions below FinTS 300 have no security-level element, so level 1 is
				// reported for them.
				if( ! m_aSegmentInfo.WithSecurityLevel )
					return 1;

				return ( m_aBankParamSegment.GetIntegerElement(4, 1) );
			}
		}

		public bool TanSecuritySupported
		{
			get { return ( m_fTanSecuritySupported ); }
		}

		public bool TanRequired
		{
			get { return ( m_fTanRequired ); }
		}

		//────────────────────────────────────────────────────────────────────

		protected bool Init( FinOrderSegmentInfo[] vaSegmentInfos )
		{
			if( vaSegmentInfos == null )
				throw new System.ArgumentNullException();

			if( vaSegmentInfos.Length < 1 )
				throw new System.ArgumentException();

			// Initialisation happens only once; a second call throws.
			if( m_aSegmentInfo != null || m_aBankParamSegment != null )
				throw new System.InvalidOperationException();

			// Candidates are tried in array order. Example: for [SEPA, non-SEPA] with both
			// parameter segments found, SEPA becomes the primary and non-SEPA the fallback; if
			// only the non-SEPA segment is found, it fills both roles.
			foreach( FinOrderSegmentInfo aSegInfo in vaSegmentInfos )
			{
				FinSegment aBankParamSegment = this.FindParameterSegment( aSegInfo );
				if( aBankParamSegment != null )
				{
					if( m_aSegmentInfo == null )
					{
						this.Init( aSegInfo, aBankParamSegment );
					}

					if( m_aNonSepaSegmentInfo == null && ! aSegInfo.SepaOrderCustAcct )
					{
						m_aNonSepaSegmentInfo = aSegInfo;
					}

					// Stops early once both are known; otherwise the loop goes on, because the
					// fallback may appear later in the array.
					if( m_aSegmentInfo != null && m_aNonSepaSegmentInfo != null )
						break;
				}
			}

			// False means no candidate matched the BPD, and the builder then stays unsupported.
			return ( m_aSegmentInfo != null );
		}

		protected void Init( FinOrderSegmentInfo aOrderSegmentInfo, FinSegment aBankParamSegment )
		{
			m_aSegmentInfo = aOrderSegmentInfo;
			m_aBankParamSegment = aBankParamSegment;

			// Without BPD both TAN flags stay false, and results other than -1, 0 and 1 leave them
			// unchanged.
			FinBankParamData aBPD = m_aContact.BPD;
			if( aBPD != null )
			{
				int nTanRequired = aBPD.TanRequired( aOrderSegmentInfo.OrderSegmentType );
				switch( nTanRequired )
				{
					case -1:
						m_fTanSecuritySupported = false;
						m_fTanRequired = false;
						break;

					case 0:
						m_fTanSecuritySupported = true;
						m_fTanRequired = false;
						break;

					case 1:
						m_fTanSecuritySupported = true;
						m_fTanRequired = true;
						break;
				}
			}
		}

		protected FinSegment FindParameterSegment( FinOrderSegmentInfo aSegInfo )
		{
			FinBankParamData aBPD = m_aContact.BPD;
			if( aBPD == null )
				return null;

			FinSegment aParamSegment = aBPD.FindParameterSegment( aSegInfo.ParamSegmentType, aSegInfo.SegmentVersion );
			if( aParamSegment != null )
			{
				// Confirm that the parameter segment found has the requested version.
				if( aParamSegment.Version != aSegInfo.SegmentVersion )
					aParamSegment = null;
			}

			return ( aParamSegment );
		}

		/// <summary>
		/// Changes the passed account in place; nothing happens when no UPD is loaded or no
		/// matching account of the builder's account type class is found.
		/// </summary>
		private void _AugmentSubAcctCharacteristic(FinAcct aAcct)
		{
			FinUserParamData aUPD = m_aContact.UPD;
			if( aUPD == null )
				return;

			FinAcctInfo aAcctInfo = aUPD.FindAccount( aAcct.BankCode, aAcct.AcctNo, 
													 aAcct.Currency, m_nAcctTypeClass );
			if( aAcctInfo != null )
				aAcct.SubAcctCharacteristic = aAcctInfo.Acct.SubAcctCharacteristic;
		}
	}
}
