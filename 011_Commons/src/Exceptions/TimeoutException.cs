/*
 * Parameterless exception type, separate from System.TimeoutException, carrying no message.
 */
using System;

namespace Commons.Exceptions
{
   internal class TimeoutException : Exception
   {
      public TimeoutException()
      {
      }
   }
}
