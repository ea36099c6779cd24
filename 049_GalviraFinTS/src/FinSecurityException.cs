namespace Galvira.FinTS
{
	/// <summary>
	/// A failure of a security medium or of the message security (keys, signatures, ciphering).
	/// </summary>
	public class FinSecurityException : System.Exception
	{
		private FinSecurityExceptionCode m_nCode;

		public FinSecurityExceptionCode Code
		{
			get { return m_nCode; }
		}

		public FinSecurityException(FinSecurityExceptionCode nCode)
		{
			m_nCode = nCode;
		}

		public FinSecurityException(FinSecurityExceptionCode nCode, string sMessage) : base (sMessage)
		{
			m_nCode = nCode;
		}
	}
}
