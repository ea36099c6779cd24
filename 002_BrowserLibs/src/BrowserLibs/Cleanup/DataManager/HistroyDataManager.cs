using System;
using BrowserLibs.Cleanup.InternetExplorer;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.Cleanup.Opera10;
using Commons.Helper;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;

namespace BrowserLibs.Cleanup.DataManager
{
	/// <summary>
	/// Maps each BrowserType to one shared static history provider. Every method catches and logs
	/// its own exceptions, so nothing is thrown back to the caller.
	/// </summary>
	public class HistroyDataManager
	{
		private static readonly IHistoryProvider explorerHistoryProvider = new InternetExplorerHistoryProvider();

		private static readonly IHistoryProvider firefoxHistoryProvider = new HistoryCleaner();

		private static readonly IHistoryProvider firefox3HistoryProvider = new AppDataHistoryProvider();

		/// <summary>
		/// The chrome and opera field names do not match the provider types assigned to them. Calls
		/// route by field, not by type name.
		/// </summary>
		private static readonly IHistoryProvider chromeHistoryProvider = new Firefox2HistoryProvider();

		private static readonly IHistoryProvider operaHistoryProvider = new NetscapeHistoryProvider();

		private static readonly IHistoryProvider safariHistoryProvider = new SafariHistoryProvider();

		private static readonly IHistoryProvider operaHistoryProvider10 = new Opera10HistoryProvider();

		private static readonly IHistoryProvider foxmajigHistoryProvider = new OtherBrowserHistoryProvider();

		/// <summary>
		/// Does nothing when cleanup is disabled. Opera10 has no case here, so no refresh happens
		/// for it.
		/// </summary>
		public static void RefreshHistoryEntries(BrowserType bType)
		{
			if (!Commons.DataManager.StaticDataManager.EnableClenup)
			{
				return;
			}

			try
			{
				switch (bType)
				{
					case BrowserType.IE:
						explorerHistoryProvider.RefreshHistoryEntries();

						break;
					case BrowserType.Firefox:
						firefoxHistoryProvider.RefreshHistoryEntries();

						break;
					case BrowserType.Firefox3:
						firefox3HistoryProvider.RefreshHistoryEntries();

						break;
					case BrowserType.Chrome:
						chromeHistoryProvider.RefreshHistoryEntries();

						break;
					case BrowserType.Opera:
						operaHistoryProvider.RefreshHistoryEntries();

						break;
					case BrowserType.Safari:
						safariHistoryProvider.RefreshHistoryEntries();

						break;
					case BrowserType.Foxmajig:
						foxmajigHistoryProvider.RefreshHistoryEntries();

						break;

				}
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);

			}
		}

		/// <summary>
		/// There is no EnableClenup check here, so deletion runs even when refresh would not.
		/// Opera10 is handled only in this method.
		/// </summary>
		public static void DeleteHistroy(BrowserType bType)
		{
			try
			{
				switch (bType)
				{
					case BrowserType.IE:
						explorerHistoryProvider.DeleteHistroy();

						break;
					case BrowserType.Firefox:
						firefoxHistoryProvider.DeleteHistroy();

						break;
					case BrowserType.Firefox3:
						firefox3HistoryProvider.DeleteHistroy();

						break;
					case BrowserType.Chrome:
						chromeHistoryProvider.DeleteHistroy();

						break;
					case BrowserType.Opera:
						operaHistoryProvider.DeleteHistroy();

						break;
					case BrowserType.Opera10:
						operaHistoryProvider10.DeleteHistroy();

						break;
					case BrowserType.Safari:
						safariHistoryProvider.DeleteHistroy();

						break;
					case BrowserType.Foxmajig:
						foxmajigHistoryProvider.DeleteHistroy();

						break;
				}
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);

			}
		}

		/// <summary>
		/// Returns false only when both cleanup flags are off, so the anti-spy-only mode still
		/// reports whether cleaning is needed.
		/// </summary>
		public static bool isCleanupNeeded(BrowserType bType)
		{
			if (!Commons.DataManager.StaticDataManager.EnableClenup && !Commons.DataManager.StaticDataManager.EnableOnlyAntiGooleSpy)
				return false;

			try
			{
				switch (bType)
				{
					case BrowserType.IE:

						return explorerHistoryProvider.CleanNeeded();

					case BrowserType.Firefox:

						return firefoxHistoryProvider.CleanNeeded();

					case BrowserType.Firefox3:

						return firefox3HistoryProvider.CleanNeeded();

					case BrowserType.Chrome:

						return chromeHistoryProvider.CleanNeeded();

					case BrowserType.Opera:

						return operaHistoryProvider.CleanNeeded();

					case BrowserType.Safari:

						return safariHistoryProvider.CleanNeeded();

					case BrowserType.Foxmajig:

						return foxmajigHistoryProvider.CleanNeeded();
				}
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
			}

			// Reached for any unlisted type (Opera10 included) or after an exception, so
			// uncertainty counts as "cleaning needed".
			return true;
		}
	}
}
