/*
 * Reads Chrome's SQLite Cookies database into unprotected and protected cookie lists, publishes
 * them to the GUI and deletes chosen rows. RefreshCookiesList is the single read path, and every
 * delete method ends by calling it, so Cookies and the GUI follow the database. Reads and
 * list-based deletes are skipped while BrowserFinder reports Chrome as running or ignored. Each
 * item's CookiePath holds the row's creation_utc, which together with Host and Path identifies the
 * row to delete.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using BrowserLibs.Cleanup.EventManager;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;

namespace BrowserLibs.Cleanup.GoogleChrome
{
	internal class ChromeCookieProvider : ICookieProvider, ICleanGoogleCookies
	{
		private readonly List<CookieListItem> cookiesList = new List<CookieListItem>();
		private readonly List<CookieListItem> protectedCookiesList = new List<CookieListItem>();

		#region ICookieProvider Members

		#region Google specific

		public bool PrefCookiesCleanNeeded()
		{
			RefreshCookiesList();

			foreach (CookieListItem ci in cookiesList)
				if (ci.CookieSource.ToLower().Contains("google"))
					return true;

			return false;
		}

		public void CleanGoogleCookies()
		{
			List<CookieListItem> googleDeleteCookiesList = new List<CookieListItem>();

			RefreshCookiesList();

			foreach (CookieListItem ci in cookiesList)
				if (ci.CookieSource.ToLower().Contains("google"))
					googleDeleteCookiesList.Add(ci);

			DeleteCookiesList(googleDeleteCookiesList);
		}

		#endregion

		public List<CookieListItem> Cookies
		{
			get { return cookiesList; }
		}

		public void DeleteCookiesList(List<CookieListItem> cookiesDeleteList)
		{
			//don't do anything if a running instance is detected or if chrome is ignored
			if (BrowserFinder.IsBrowserIgnored(BrowserType.CHROME) ||
				BrowserFinder.IsBrowserRunning(BrowserType.CHROME))
			{
				// RefreshCookiesList is still called; if the same check fails there, it clears the
				// lists and publishes them empty.
				RefreshCookiesList();
				return;
			}

			List<CookieListItem> removeCookiesList = new List<CookieListItem>();

			// A null argument means every unprotected cookie currently listed; removeCookiesList
			// then refers to the cookiesList field itself, not a copy.
			if (cookiesDeleteList == null)
				removeCookiesList = cookiesList;
			else
			{
				// An empty list returns before opening the database and without refreshing.
				if (cookiesDeleteList.Count == 0)
					return;

				// Matching is by browser type and CookieSource (name@host), so one requested item
				// selects every listed row with that name and host. For example, two rows that
				// differ only in path are both queued.
				foreach (CookieListItem ci in cookiesDeleteList)
					foreach (CookieListItem cookie in cookiesList)
						if (cookie.BrowserType == ci.BrowserType && cookie.CookieSource.Equals(ci.CookieSource))
							removeCookiesList.Add(cookie);
			}

			//get the path to the cookies file
			string cleanupQuery = "Data Source=" + GetPathToCookies();
			var cookiesDb = new SQLiteConnection(cleanupQuery) { DefaultTimeout = 10000 };

			//open connection
			try
			{
				cookiesDb.Open();
			}
			catch (Exception exc)
			{
				Logger.LogException(exc);
				// If the database cannot be opened, the method returns without refreshing the
				// lists.
				return;
			}

			SQLiteTransaction t = cookiesDb.BeginTransaction();

			if (removeCookiesList.Count > 0)
			{
				foreach (CookieListItem ci in removeCookiesList)
				{
					bool isCookieProtected = CookieDataManager.IsCookieProtected(ci);

					// Protection is checked again for each cookie, so protected items in the queue
					// are skipped rather than deleted.
					if (!isCookieProtected)
					{
						string host = ci.Host;
						string path = ci.Path;

						//create a query string

						SQLiteCommand cleanupCommand = cookiesDb.CreateCommand();
						cleanupCommand.CommandType = System.Data.CommandType.Text;
						cleanupCommand.CommandText = "DELETE FROM cookies WHERE host_key = @host AND path = @path AND creation_utc = @creation";
						// Rows are matched on host, path and creation time (CookiePath), so only the
						// selected cookie is removed.
						cleanupCommand.Parameters.AddWithValue("@host", host ?? string.Empty);
						cleanupCommand.Parameters.AddWithValue("@path", path ?? string.Empty);
						cleanupCommand.Parameters.AddWithValue("@creation", ci.CookiePath);

						cleanupCommand.ExecuteNonQuery();
					}
				}

				try
				{
					t.Commit();

					//Vacuum the database to make it smaller
					SQLiteCommand vacCmd = cookiesDb.CreateCommand();
					vacCmd.CommandType = System.Data.CommandType.Text;
					// VACUUM runs only after Commit, outside the transaction, because SQLite
					// refuses VACUUM inside an open transaction.
					vacCmd.CommandText = "VACUUM";
					vacCmd.Connection = cookiesDb;
					vacCmd.ExecuteNonQuery();
				}
				catch (TimeoutException te)
				{
					Logger.LogException(te);
				}
				catch (Exception exc)
				{
					Logger.LogExpectedException(exc);
				}
				finally
				{
					// The connection is closed here when there was something to delete.
					cookiesDb.Close();
				}
			}
			else
			{
				// With nothing queued, the empty transaction is rolled back and the connection
				// closed.
				t.Rollback();
				cookiesDb.Close();
			}

			RefreshCookiesList();
		}

		public void RefreshCookiesList()
		{
			cookiesList.Clear();
			protectedCookiesList.Clear();
			// readFailed suppresses the GUI notification when a read error occurs; any rows read
			// before the error stay in the lists.
			bool readFailed = false;
			//don't read anything if a running instance is detected or if chrome is ignored
			if (!BrowserFinder.IsBrowserIgnored(BrowserType.CHROME) &&
				!BrowserFinder.IsBrowserRunning(BrowserType.CHROME))
			{
				try
				{
					// A missing Cookies file returns straight out of the method, so no GUI
					// notification is sent and the lists stay empty.
					string cleanupQuery = GetPathToCookies();
					//does the file exist?
					if (!File.Exists(cleanupQuery))
						return;

					//connect to the cookies file
					string connectQuery = "Data Source=" + cleanupQuery;
					var cookiesDb = new SQLiteConnection(connectQuery);

					//read the cookies
					var cleanUpCmd = new SQLiteCommand("SELECT creation_utc, name, host_key, path FROM cookies", cookiesDb);

					//open the connection, so we can query
					SqLiteHelper.Open(cookiesDb);

					SQLiteDataReader sqr = SqLiteHelper.ExecuteReader(cleanUpCmd);

					while (sqr.Read())
					{
						string c1 = sqr[0].ToString();
						string c2 = sqr[1].ToString();
						string c3 = sqr[2].ToString();
						string c4 = sqr[3].ToString();

						// The source is name@host_key, so name a on host b gives a@b. creation_utc
						// is kept as text in CookiePath for the delete query.
						var ci = new CookieListItem (c2 + '@' + c3, BrowserType.CHROME)
	                             {
	                                 CookiePath = c1,
	                                 Host = c3,
	                                 Path = c4
	                             };

						bool isCookieProtected = CookieDataManager.IsCookieProtected(ci);

						if (!isCookieProtected)
							cookiesList.Add(ci);
						else
							protectedCookiesList.Add(ci);
					}

					cookiesDb.Close();
				}
				catch (TimeoutException te)
				{
					readFailed = true;
					Logger.LogException(te);
				}
				catch (SQLiteException sqlite)
				{
					// A missing cookies table is logged as expected and not treated as a failure,
					// so the GUI still receives the lists, which are empty.
					if (sqlite.ToString().Contains("no such table"))
						Logger.LogExpectedException(sqlite);
					else
					{
						readFailed = true;
						Logger.LogException(sqlite);
					}
				}
				catch (Exception exc)
				{
					readFailed = true;
					Logger.LogException(exc);
				}
			}

			if (readFailed)
				return;

			// The GUI is notified even when Chrome was skipped, so it shows whatever the lists hold.
			StaticActionsHub.RefreshCookieList(BrowserType.CHROME, false, cookiesList);
			StaticActionsHub.RefreshCookieList(BrowserType.CHROME, true, protectedCookiesList);

			CookieDataManager.DeleteNonExistantProtectedCookies(cookiesList, protectedCookiesList, BrowserType.CHROME);
		}

		public bool CleanNeeded()
		{
			RefreshCookiesList();

			return cookiesList.Count > 0;
		}

		#endregion

		private static string GetPathToCookies()
		{
			return BrowserFinder.GetChromeUserProfilePath("Cookies");
		}

		/// <summary>
		/// Deletes the google tracking cookies.
		/// </summary>
		public void DeleteGoogleTrackingCookies()
		{
			//connect to the cookies file
			string connectQuery = "Data Source=" + GetPathToCookies();
			// A single command deletes the matching rows and then vacuums. Errors from it and from
			// closing are logged, and the lists are refreshed in the finally block whatever
			// happened.
			var cookiesDb = new SQLiteConnection(connectQuery);

			SqLiteHelper.Open(cookiesDb);

			//cleanup the dirty cookies
			var cleanUpCmd = new SQLiteCommand("DELETE FROM cookies WHERE host_key LIKE '%google%' OR name LIKE '%_utm%' OR name='PREF'; VACUUM", cookiesDb);

			try
			{
                SqLiteHelper.ExecuteNonQuery(cleanUpCmd);
			}
			catch (Exception exc)
			{
				Logger.LogException(exc);
			}
			finally
			{
                try
                {
                    cookiesDb.Close();
                }
                catch (Exception e)
                {

                    Logger.LogException(e);
                }

				//refresh the displayed list
				RefreshCookiesList();
			}
		}
	}
}
