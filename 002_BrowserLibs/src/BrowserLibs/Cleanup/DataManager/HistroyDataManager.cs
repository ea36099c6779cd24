/*
 * Routes history operations for a given BrowserType to one of a fixed set of history providers.
 * Each provider is created once, when the class is first used, and all callers share it. Three
 * static methods do this routing: one refreshes entries, one deletes history and one asks whether
 * cleaning is needed. Each method catches and logs any exception from a provider instead of
 * passing it on.
 */
using System;
using BrowserLibs.Cleanup.InternetExplorer;
using BrowserLibs.Cleanup.Interfaces;
using Commons.Helper;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;

namespace BrowserLibs.Cleanup.DataManager
{
	public class HistroyDataManager
	{
		private static readonly IHistoryProvider explorerHistoryProvider = new ExplorerHistoryProvider();

		private static readonly IHistoryProvider firefoxHistoryProvider = new MozillaFirefox2.Firefox2HistoryProvider();

		private static readonly IHistoryProvider firefox3HistoryProvider = new MozillaFirefox3.Firefox3HistoryProvider();

		private static readonly IHistoryProvider chromeHistoryProvider = new GoogleChrome.ChromeHistoryProvider();

		private static readonly IHistoryProvider operaHistoryProvider = new Opera.OperaHistoryProvider();

		private static readonly IHistoryProvider safariHistoryProvider = new AppleSafari.SafariHistoryProvider();

		/// <summary>
		/// A second, separate OperaHistoryProvider that only DeleteHistroy uses, for OPERA_10. The
		/// other two methods have no OPERA_10 case.
		/// </summary>
		private static readonly IHistoryProvider operaHistoryProvider10 = new Opera.OperaHistoryProvider();

		private static readonly IHistoryProvider foxmajigHistoryProvider = new AppDataHistoryProvider();

		public static void RefreshHistoryEntries(BrowserType bType)
		{
			// The Commons.DataManager class is named in full because inside this namespace the
			// plain name StaticDataManager would bind to this project's own StaticDataManager.
			// Refresh does nothing when cleanup is switched off.
			if (!Commons.DataManager.StaticDataManager.EnableClenup)
			{
				return;
			}

			try
			{
				// Types without a case, such as OPERA_10, fall through and nothing is refreshed.
				switch (bType)
				{
					case BrowserType.INTERNET_EXPLORER:
						explorerHistoryProvider.RefreshHistoryEntries();

						break;
					case BrowserType.FIREFOX_2:
						firefoxHistoryProvider.RefreshHistoryEntries();

						break;
					case BrowserType.FIREFOX_3:
						firefox3HistoryProvider.RefreshHistoryEntries();

						break;
					case BrowserType.CHROME:
						chromeHistoryProvider.RefreshHistoryEntries();

						break;
					case BrowserType.OPERA:
						operaHistoryProvider.RefreshHistoryEntries();

						break;
					case BrowserType.SAFARI:
						safariHistoryProvider.RefreshHistoryEntries();

						break;
					case BrowserType.GLOBAL_SETTINGS:
						foxmajigHistoryProvider.RefreshHistoryEntries();

						break;

				}
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);

			}
		}

		public static void DeleteHistroy(BrowserType bType)
		{
			// Unlike RefreshHistoryEntries, deletion is not gated by EnableClenup, so it runs
			// whatever that flag says.
			try
			{
				switch (bType)
				{
					case BrowserType.INTERNET_EXPLORER:
						explorerHistoryProvider.DeleteHistroy();

						break;
					case BrowserType.FIREFOX_2:
						firefoxHistoryProvider.DeleteHistroy();

						break;
					case BrowserType.FIREFOX_3:
						firefox3HistoryProvider.DeleteHistroy();

						break;
					case BrowserType.CHROME:
						chromeHistoryProvider.DeleteHistroy();

						break;
					case BrowserType.OPERA:
						operaHistoryProvider.DeleteHistroy();

						break;
					case BrowserType.OPERA_10:
						operaHistoryProvider10.DeleteHistroy();

						break;
					case BrowserType.SAFARI:
						safariHistoryProvider.DeleteHistroy();

						break;
					case BrowserType.GLOBAL_SETTINGS:
						foxmajigHistoryProvider.DeleteHistroy();

						break;
				}
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);

			}
		}

		public static bool isCleanupNeeded(BrowserType bType)
		{
			// Returns false only when both EnableClenup and EnableOnlyAntiGooleSpy are off; if
			// either one is on, the provider is asked.
			if (!Commons.DataManager.StaticDataManager.EnableClenup && !Commons.DataManager.StaticDataManager.EnableOnlyAntiGooleSpy)
				return false;

			try
			{
				switch (bType)
				{
					case BrowserType.INTERNET_EXPLORER:

						return explorerHistoryProvider.CleanNeeded();

					case BrowserType.FIREFOX_2:

						return firefoxHistoryProvider.CleanNeeded();

					case BrowserType.FIREFOX_3:

						return firefox3HistoryProvider.CleanNeeded();

					case BrowserType.CHROME:

						return chromeHistoryProvider.CleanNeeded();

					case BrowserType.OPERA:

						return operaHistoryProvider.CleanNeeded();

					case BrowserType.SAFARI:

						return safariHistoryProvider.CleanNeeded();

					case BrowserType.GLOBAL_SETTINGS:

						return foxmajigHistoryProvider.CleanNeeded();
				}
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
			}

			// Reached for types without a case, such as OPERA_10, and after a logged exception, so
			// an unknown answer counts as cleanup needed.
			return true;
		}
	}
}
