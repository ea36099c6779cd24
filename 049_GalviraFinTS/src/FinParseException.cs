/*
 * Defines the exception thrown when FinTS input cannot be parsed; it carries a
 * FinParseExceptionCode so that handlers can tell failures apart without reading the message text.
 */
using System;

namespace Galvira.FinTS
{
	//========================================================================
	// FinParseException

	public class FinParseException : System.Exception
	{
		private FinParseExceptionCode m_nCode;

		public FinParseExceptionCode Code
		{
			get { return m_nCode; }
		}

		public FinParseException(FinParseExceptionCode nCode)
		{
			m_nCode = nCode;
		}
        
		public FinParseException(FinParseExceptionCode nCode, string sMessage) : base (sMessage)
		{
			m_nCode = nCode;
		}
	}
}
