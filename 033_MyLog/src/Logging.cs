/*
 * Appends text to one log file under the user's local application data folder, with one overload
 * each for an exception, a plain line, or a message with exception details. Each overload deletes
 * the file once it reaches the size limit before appending, and discards any error raised while
 * checking or writing.
 */
using System;
using System.IO;

namespace MyLog
{
	public class Logging
	{
		private static string path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Obrotia", "MiveNor", "Logs", "Log.txt");

		public static void Log(Exception exception)
		{
			string text = exception.ToString() + exception.InnerException + exception.StackTrace;
			try
			{
				if (File.Exists(Logging.path))
				{
					FileInfo fileInfo = new FileInfo(Logging.path);
					// 2097152 bytes is 2 MiB; at or above this the whole file is deleted, so
					// logging restarts empty rather than trimming old entries.
					if (fileInfo.Length >= 2097152L)
					{
						File.Delete(Logging.path);
					}
				}
				text += Environment.NewLine;
				File.AppendAllText(Logging.path, text);
			}
			catch (Exception)
			{
			}
		}

		public static void Log(string logEntry)
		{
			try
			{
				if (File.Exists(Logging.path))
				{
					FileInfo fileInfo = new FileInfo(Logging.path);
					if (fileInfo.Length >= 2097152L)
					{
						File.Delete(Logging.path);
					}
				}
				logEntry += Environment.NewLine;
				File.AppendAllText(Logging.path, logEntry);
			}
			catch (Exception)
			{
			}
		}

		public static void Log(string logEntry, string exceptionMessage, string exceptionStackTrace)
		{
			// Each part already ends with a newline, so this overload adds none before appending.
			string text = logEntry + Environment.NewLine + exceptionMessage + Environment.NewLine + exceptionStackTrace + Environment.NewLine;
			try
			{
				if (File.Exists(Logging.path))
				{
					FileInfo fileInfo = new FileInfo(Logging.path);
					if (fileInfo.Length >= 2097152L)
					{
						File.Delete(Logging.path);
					}
				}
				File.AppendAllText(Logging.path, text);
			}
			catch (Exception)
			{
			}
		}
	}
}
