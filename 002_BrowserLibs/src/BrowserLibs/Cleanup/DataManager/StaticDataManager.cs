/*
 * Holds lazily created single instances of the cleaner, cookie and history managers, and offers
 * two helpers for emptying a registry key. Each property creates its object on first read and
 * returns that same object afterwards.
 */
using System;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;

using Microsoft.Win32;

namespace BrowserLibs.Cleanup.DataManager
{
	public class StaticDataManager
	{
		private static CleanerManager _cleanerManager;

		private static CookieDataManager _cookieDataManager;

		private static HistroyDataManager _histroyDataManager;

		public static CleanerManager CleanerManager
		{
			get
			{
				try
				{
					if (_cleanerManager == null)
					{
						_cleanerManager = new CleanerManager();
					}

					return _cleanerManager;
				}
				catch (Exception ex)
				{
					// The error goes to HandleFatalException and null is returned. The field stays
					// null, so the next read tries to construct the object again.
					Logger.HandleFatalException(ex);

					return null;
				}
			}
		}

		public static HistroyDataManager HistroyDataManager
		{
			get
			{
				try
				{
					if (_histroyDataManager == null)
					{
						_histroyDataManager = new HistroyDataManager();
					}

					return _histroyDataManager;
				}
				catch (Exception ex)
				{
					Logger.HandleFatalException(ex);

					return null;
				}
			}
		}

		public static CookieDataManager CookieDataManager
		{
			get
			{
				try
				{
					if (_cookieDataManager == null)
					{
						_cookieDataManager = new CookieDataManager();
					}

					return _cookieDataManager;
				}
				catch (Exception ex)
				{
					Logger.HandleFatalException(ex);

					return null;
				}
			}
		}

		/// <summary>
		/// True when the key has at least one value or subkey; a null key, or an exception while
		/// counting, gives false.
		/// </summary>
		public static bool CleanRegistryKeyNeeded(RegistryKey key)
		{
			if (key == null) return false;

			try
			{
				if (key.ValueCount > 0) return true;

				if (key.SubKeyCount > 0) return true;
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
			}

			return false;
		}

		/// <summary>
		/// Deletes every value and then every subkey tree, but leaves the key itself in place; if
		/// an item fails, that failure is logged and the loop continues. The key must be open for
		/// writing, or every deletion throws and is only logged.
		/// </summary>
		public static void CleanRegistryKey(RegistryKey key)
		{
			if (key == null)
			{
				return;
			}

			try
			{
				foreach (string name in key.GetValueNames())
				{
					try
					{
						key.DeleteValue(name);
					}
					catch (Exception ex)
					{
						Logger.LogExpectedException(ex);
					}
				}

				foreach (string name in key.GetSubKeyNames())
				{
					try
					{
						key.DeleteSubKeyTree(name);
					}
					catch (Exception ex)
					{
						Logger.LogExpectedException(ex);
					}
				}
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
			}
		}
	}
}
