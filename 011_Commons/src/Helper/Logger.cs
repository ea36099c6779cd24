using System;
using System.IO;

namespace Commons.Helper
{
    /// <summary>
    /// The program's log file: LocalApplicationData\LogfileFolder\LogfileName. Every entry is
    /// appended at once with its time and kind; a log that cannot be written is skipped.
    /// </summary>
    public static class Logger
    {
        private static readonly object locker = new object();

        // Where the browser tool's info window (008's InfoForm) opens the log: LocalApplicationData\AbGoogleLogFile.txt.
        public static string LogfileFolder = "";
        public static string LogfileName = "AbGoogleLogFile.txt";

        public static string LogfilePath
        {
            get
            {
                return Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                                 LogfileFolder), LogfileName);
            }
        }

        public static void Log(string message)
        {
            Write("LOG", message);
        }

        public static void LogInfo(string message)
        {
            Write("INFO", message);
        }

        public static void LogDebug(string message)
        {
            Write("DEBUG", message);
        }

        public static void LogError(string message)
        {
            Write("ERROR", message);
        }

        public static void LogException(Exception exception)
        {
            Write("EXCEPTION", Convert.ToString(exception));
        }

        /// <summary>
        /// An exception the program is prepared for; written, nothing else.
        /// </summary>
        public static void LogExpectedException(Exception exception)
        {
            Write("EXPECTED", Convert.ToString(exception));
        }

        public static void HandleFatalException(Exception exception)
        {
            Write("FATAL", Convert.ToString(exception));
        }

        private static void Write(string kind, string message)
        {
            try
            {
                lock (locker)
                {
                    string file = LogfilePath;
                    Directory.CreateDirectory(Path.GetDirectoryName(file));
                    File.AppendAllText(file, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + kind + " " + message + Environment.NewLine);
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
