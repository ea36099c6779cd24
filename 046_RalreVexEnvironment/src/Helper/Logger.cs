/*
 * Static wrapper that sends error, debug and info messages to one log4net logger named after this
 * class.
 */
using System;
using System.Reflection;
using log4net;

namespace RalreVex.Environment.Helper
{
    public class Logger
    {
        private static readonly ILog log = LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType);

        public static void LogError(String errorLocation, String message, String stackTrace)
        {
            // Location, message and stack trace are joined into one colon-separated line, so the
            // log entry carries no exception object.
            log.Error(String.Format("{0}: {1}: {2}", errorLocation, message, stackTrace));
        }

        public static void LogError(string message, Exception ex)
        {
            log.Error(message, ex);
        }

        public static void LogDebug(String message)
        {
            log.Debug(message);
        }

        public static void LogInfo(String message)
        {
            log.Info(message);
        }
    }
}
