/*
 * Deletes Safari's cache database and download-list file, and reports whether either file exists
 * so a caller can decide whether cleaning is needed. The cache file is looked up under the local
 * application-data folder, while the download list is under the roaming application-data folder.
 * Each CleanNeeded is an explicit interface implementation, so the two checks stay separate under
 * the shared name.
 */
using System;
using System.IO;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager;
using Commons.Helper;
using CleanupPlugin.Logic.HelperClasses.Interfaces;

namespace BrowserLibs.Cleanup.AppleSafari
{
	/// <summary>
	/// Cleans Apple Safari Browser
	/// </summary>
	internal class SafariCleaner : ICleanCache, ICleanDownloadList
	{
		/// <summary>
		/// Cleans the browser cache.
		/// </summary>
		public void CleanBrowserCache()
		{
			string appData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
			Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
			string pathToCacheDb = appData + @"\Apple Computer\Safari\Cache.db";
			StaticDataManager.DeleteFile(pathToCacheDb);
		}

		/// <summary>
		/// Checks the same Cache.db path that CleanBrowserCache deletes, so true here means a call
		/// to CleanBrowserCache has a file to remove.
		/// </summary>
		bool ICleanCache.CleanNeeded()
		{
			string appData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
			Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
			string pathToCacheDb = appData + @"\Apple Computer\Safari\Cache.db";
			
			if(File.Exists(pathToCacheDb))
				return true;

			return false;
		}

		/// <summary>
		/// Cleans the browser download list.
		/// </summary>
		public void CleanDownloadList()
		{
			string appData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
			string pathToCacheDb = appData + @"\Apple Computer\Safari\Downloads.plist";
			StaticDataManager.DeleteFile(pathToCacheDb);
		}

		bool ICleanDownloadList.CleanNeeded()
		{
			string appData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
			string pathToCacheDb = appData + @"\Apple Computer\Safari\Downloads.plist";
			return File.Exists(pathToCacheDb);
		}
	}
}
