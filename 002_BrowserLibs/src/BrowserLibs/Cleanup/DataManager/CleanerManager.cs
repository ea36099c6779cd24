/*
 * Builds one set of browser cleaner objects and exposes them as public fields, grouped by the kind
 * of data each one handles: cache, download list, offline content and Flash Player cookies. The
 * constructor fills every field once, and callers then read the fields directly and call the
 * cleaning interface each one exposes.
 */
using System;
using BrowserLibs.Cleanup.InternetExplorer;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;


namespace BrowserLibs.Cleanup.DataManager
{
	public class CleanerManager
	{
		public global::CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache chCacheCleaner;

		public ICleanDownloadList chDownloadCleaner;

		public global::CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache ff2CacheCleaner;

		public ICleanDownloadList ff2DownloadCleaner;

		public global::CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache ff3CacheCleaner;

		public ICleanDownloadList ff3DownloadCleaner;

		public global::CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanOfflineContent ff3OfflineContentCleaner;

		public global::CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache ieCacheCleaner;

		public global::CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache nnCacheCleaner;

		public ICleanDownloadList nnDownloadCleaner;

		public global::CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache opCacheCleaner;

		public ICleanDownloadList opDownloadCleaner;

		public global::CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache sfCacheCleaner;

		public ICleanDownloadList sfDownloadCleaner;

		public ICleanFlashPlayerCookies flashPlayerCooliesCleaner;

		/// <summary>
		/// Cache and download fields for the same browser get separate objects even when the class
		/// is the same; for example, chCacheCleaner and chDownloadCleaner are two distinct
		/// ChromeCleaner instances.
		/// </summary>
		public CleanerManager()
		{
			// Fields are assigned in order, so if any constructor throws, every field after it
			// stays null. The exception goes to Logger.HandleFatalException and is not rethrown
			// here.
			try
			{
				ieCacheCleaner = new NetscapeCleaner();

				ff2CacheCleaner = new MozillaFirefox2.Firefox2Cleaner();

				ff3CacheCleaner = new MozillaFirefox3.Firefox3Cleaner();

				chCacheCleaner = new GoogleChrome.ChromeCleaner();

				opCacheCleaner = new Opera.OperaCleaner();

				nnCacheCleaner = new NetscapeNavigator.NavigatorCleaner();

				sfCacheCleaner = new AppleSafari.SafariCleaner();


				ff2DownloadCleaner = new MozillaFirefox2.Firefox2Cleaner();

				ff3DownloadCleaner = new MozillaFirefox3.Firefox3Cleaner();

				chDownloadCleaner = new GoogleChrome.ChromeCleaner();

				opDownloadCleaner = new Opera.OperaCleaner();

				nnDownloadCleaner = new NetscapeNavigator.NavigatorCleaner();

				sfDownloadCleaner = new AppleSafari.SafariCleaner();


				// Only Firefox 3 gets an offline content cleaner, and Flash cookies use one
				// cleaner that is not tied to a browser.
				ff3OfflineContentCleaner = new MozillaFirefox3.Firefox3Cleaner();

				flashPlayerCooliesCleaner = new Windows.FlashPlayerCleaner();
			}
			catch (Exception ex)
			{
				Logger.HandleFatalException(ex);

			}
		}
	}
}
