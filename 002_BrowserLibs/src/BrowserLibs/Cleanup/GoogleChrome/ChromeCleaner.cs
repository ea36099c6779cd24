/*
 * Deletes Chrome's cache folder, jump-list icon folder, Thumbnails file and download records, and
 * reports whether any of them hold data. Paths come from BrowserFinder.GetChromeUserProfilePath.
 * The download list is cleared by deleting the rows of the downloads table in the History database
 * through TableOperationHelper.
 */
using System;
using System.IO;
using System.Threading;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;

namespace BrowserLibs.Cleanup.GoogleChrome
{
	/// <summary>
	/// Cleans Google Chrome Browser
	/// </summary>
	internal class ChromeCleaner : CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache, ICleanDownloadList
	{
		#region ICleanCache Members

		/// <summary>
		/// Cleans the browser cache.
		/// </summary>
		public void CleanBrowserCache()
		{
			string cachePath = BrowserFinder.GetChromeUserProfilePath("Cache");

			// The folder delete runs three times with a one-second pause after each pass, so
			// across both folders this method blocks for at least six seconds.
			for (int i = 0; i < 3; i++)
			{
				StaticDataManager.RecursivelyDeleteFilesOrDirectories(cachePath);
				Thread.Sleep(1000);
			}

			string jumpIconsPath = BrowserFinder.GetChromeUserProfilePath("jumplisticons");

			for (int i = 0; i < 3; i++)
			{
				StaticDataManager.RecursivelyDeleteFilesOrDirectories(jumpIconsPath);
				Thread.Sleep(1000);
			}

			string fullName = BrowserFinder.GetChromeUserProfilePath("Thumbnails");

			StaticDataManager.DeleteFile(fullName);
		}

		bool CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache.CleanNeeded()
		{
			string cacheDirPath = BrowserFinder.GetChromeUserProfilePath("Cache");
			string fullName = BrowserFinder.GetChromeUserProfilePath("Thumbnails");
			string jumpIconsPath = BrowserFinder.GetChromeUserProfilePath("jumplisticons");

			if (File.Exists(fullName))
				return true;

			//cache check
			if (Directory.Exists(cacheDirPath))
			{
				// Directory.GetFiles lists only top-level files, so a folder holding nothing but
				// subfolders counts as clean. File.Exists rechecks each entry because it may
				// vanish after listing; a failing check is logged and the next file is tried.
				string[] files = Directory.GetFiles(cacheDirPath);

				foreach (string s in files)
					try
					{
						if (File.Exists(s))
							return true;
					}
					catch (Exception exc)
					{
						Logger.LogException(exc);
					}
			}

			//jump icons check
			if (Directory.Exists(jumpIconsPath))
			{
				string[] files = Directory.GetFiles(jumpIconsPath);

				foreach (string s in files)
					try
					{
						if (File.Exists(s))
							return true;
					}
					catch (Exception exc)
					{
						Logger.LogException(exc);
					}
			}

			return false;
		}

		#endregion

		#region ICleanDownloadList Members

		/// <summary>
		/// Cleans the browser download list.
		/// </summary>
		public void CleanDownloadList()
		{
			//search history and download lists are in the same db, cool...
			string pathToHistory = BrowserFinder.GetChromeUserProfilePath("History");

			TableOperationHelper.DeleteTableRows(pathToHistory, "downloads");
		}

		bool ICleanDownloadList.CleanNeeded()
		{
			//search history and download lists are in the same db, cool...
			string pathToHistory = BrowserFinder.GetChromeUserProfilePath("History");

			// True when the downloads table has rows, using the same History database that
			// CleanDownloadList clears.
			return TableOperationHelper.HasTableRows(pathToHistory, "downloads");
		}

		#endregion
	}
}
