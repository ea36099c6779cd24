using System;

namespace Galvira.FinTS
{
  /// <summary>
  /// The exception thrown to indicate problems with communication to the FinTS server host.
  /// See also the <see cref="FinCommServiceExceptionCode"/>" and its well known values.
  /// </summary>
  public class FinCommServiceException : Exception
  {
    /// <summary>
    /// The <see cref="FinCommServiceExceptionCode"/> used to create this instance.
    /// </summary>
    public FinCommServiceExceptionCode Code
    {
      get { return m_nCode; }
    }

    /// <summary>
    /// Creates a new instance of FinCommServiceException with the specified FinCommServiceExceptionCode.
    /// </summary>
    public FinCommServiceException(FinCommServiceExceptionCode nCode)
    {
      // The code is kept apart from the message so callers can branch on it without parsing text.
      m_nCode = nCode;
    }

    /// <summary>
    /// Creates a new FinCommServiceException with the specified FinCommServiceExceptionCode
    /// and an explanatory message.
    /// </summary>
    public FinCommServiceException(FinCommServiceExceptionCode nCode, string sMessage)
      : base(sMessage)
    {
      m_nCode = nCode;
    }

    /// <summary>
    /// Creates a new FinCommServiceException with the specified FinCommServiceExceptionCode
    /// and an explanatory message. If the inner exception is not null, the current exception
    /// is raised in a catch block handling the inner exception.
    /// </summary>
    public FinCommServiceException(FinCommServiceExceptionCode nCode, string sMessage, Exception aInnerException)
      : base(sMessage, aInnerException)
    {
      // The inner exception is passed on to the base unchanged; only the code is stored here.
      m_nCode = nCode;
    }

    private FinCommServiceExceptionCode m_nCode;
  }
}
