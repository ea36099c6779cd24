using System;
using System.Collections;

namespace Galvira.FinTS.Banks
	{
	/// <summary>
	/// Server information of a bank.
	/// </summary>
	internal class FinBanksServerImpl : FinBanksServer
		{
		/// <summary>
		/// Constructor.
		/// </summary>
		public FinBanksServerImpl()
			{
			m_vTanProcs = new ArrayList();
			// MinValue marks a server whose validity start has not been set.
			m_tValidFrom = DateTime.MinValue;
			}

		/// <summary>
		/// Gets or sets the version.
		/// </summary>
		public override int Version
			{
			get { return m_nVersion; }
			set { m_nVersion = value; }
			}
		/// <summary>
		/// Gets or sets the IP address to be used with TCP transports.
		/// </summary>
		public override string TcpCommAddress
			{
			get { return m_sTcpCommAddress; }
			set { m_sTcpCommAddress = value; }
			}
		/// <summary>
		/// Gets or sets the URL to be used with HTTPS transports.
		/// </summary>
		public override string HttpCommAddress
			{
			get { return m_sHttpCommAddress; }
			set { m_sHttpCommAddress = value; }
			}
		/// <summary>
		/// Gets or sets the user label.
		/// </summary>
		public override string UserLabel
			{
			get { return m_sUserLabel; }
			set { m_sUserLabel = value; }
			}
		/// <summary>
		/// Gets or sets the customer label.
		/// </summary>
		public override string CustLabel
			{
			get { return m_sCustLabel; }
			set { m_sCustLabel = value; }
			}
		/// <summary>
		/// Gets or sets additional plaintext information from the server.
		/// </summary>
		public override string Advice
			{
			get { return m_sAdvice; }
			set { m_sAdvice = value; }
			}
		/// <summary>
		/// Gets or sets the bank code to be used.
		/// </summary>
		public override string UseBankCode
			{
			get { return m_sUseBankCode; }
			set { m_sUseBankCode = value; }
			}
		/// <summary>
		/// Returns the TAN procedure count.
		/// </summary>
		/// <remarks>Only PIN/TAN contacts need be concerned with TAN procedures.</remarks>
		public override int TanProcCount
			{
			// Counts the stored FinTanProcInfo entries and stays consistent with TanProcs and
			// TanProcInfos.
			get { return m_vTanProcs.Count; }
			}
		/// <summary>
		/// Returns all supported TAN procedures.
		/// </summary>
		/// <remarks>
		/// The list will be empty (an empty array) if no TAN procedures are known.
		/// </remarks>
		public override string[] TanProcs
			{
			get
				{
				string[] vaTanProcInfos = new string[m_vTanProcs.Count];
				int i = 0;
				foreach (FinTanProcInfo aTanProcInfo in m_vTanProcs)
					{
					string sTanProcInfo = aTanProcInfo.ToString();
					// Trailing '~' separators are trimmed from each procedure's string form.
					vaTanProcInfos[i] = sTanProcInfo.TrimEnd ('~');
					i++;
					}
				return vaTanProcInfos;
				}
			set
				{
				// The list is cleared and the loop adds nothing, so after a set TanProcCount is 0
				// and both getters return empty arrays.
				m_vTanProcs.Clear();
				// A null array throws NullReferenceException here, after the list has already been
				// cleared.
				foreach (string sTanProcInfo in value)
					{
					}
				}
			}
		/// <summary>
		/// Returns all supported TAN procedures.
		/// </summary>
		/// <remarks>
		/// Note that the list will be empty (an empty array) 
		/// if the server does not support TAN procedures.
		/// </remarks>
		public override FinTanProcInfo[] TanProcInfos
			{
			// Returns a fresh array each time, so changing it does not alter the stored list.
			get { return (FinTanProcInfo[])m_vTanProcs.ToArray (typeof (FinTanProcInfo)); }
			}
		/// <summary>
		/// Gets or sets the time that this object first became active.
		/// </summary>
		public override DateTime ValidFrom
			{
			get { return m_tValidFrom; }
			set { m_tValidFrom = value; }
			}

		#region Data members
		private int m_nVersion;
		private string m_sTcpCommAddress;
		private string m_sHttpCommAddress;
		private string m_sUserLabel;
		private string m_sCustLabel;
		private string m_sAdvice;
		private string m_sUseBankCode;
		private ArrayList m_vTanProcs;
		private DateTime m_tValidFrom;
		#endregion
		}
	}
