/*
 * Reads Safari's Cookies.plist into lists of unprotected and protected cookies, publishes both
 * lists to the GUI, and removes selected cookie entries from the same file. Every read or delete
 * first passes the file through PlConverter.ConvertPlistFile, then loads it as XML and walks each
 * dict under /plist/array. For each key it reads the value element that follows it. A cookie is
 * identified by the text after its Created key, which is carried in CookiePath and is what
 * DeleteCookiesList matches on. DeleteCookiesList refreshes the lists afterwards and sets a flag
 * that makes CleanNeeded report false from then on.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using BrowserLibs.Cleanup.EventManager;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;

namespace BrowserLibs.Cleanup.AppleSafari
{
	internal class SafariCookieProvider : ICookieProvider
	{
		private readonly List<CookieListItem> cookiesList = new List<CookieListItem>();
		private readonly List<CookieListItem> protectedCookiesList = new List<CookieListItem>();
		/// <summary>
		/// Set only by DeleteCookiesList and never cleared, so after one delete CleanNeeded on this
		/// instance returns false without rereading the file.
		/// </summary>
		private bool cookiesAlreadyCleaned;

		#region ICookieProvider Members

		public List<CookieListItem> Cookies
		{
			get { return cookiesList; }
		}

		public void DeleteCookiesList(List<CookieListItem> cookiesDeleteList)
		{
			//convert the file
			string fullName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) +
			                  @"\Apple Computer\Safari\Cookies\Cookies.plist";

			PlConverter.ConvertPlistFile(fullName);

			//create xmldocument
			XmlDocument oXmlDoc = new XmlDocument();

			//Get the file
			if (!File.Exists(fullName))
				return;

			oXmlDoc.Load(fullName);

			XmlNodeList rootNodes = oXmlDoc.SelectNodes("/plist/array/dict");
			if (rootNodes != null)
				foreach (XmlNode dict in rootNodes.Cast<XmlNode>().ToList())
					if (dict.Name.Equals("dict"))
					{
						string createdString = "";

						XmlNodeList dictElements = dict.SelectNodes("child::key");
						foreach (XmlNode element in dictElements)
							if (element.InnerText.Equals("Created"))
							{
								XmlNode dateElement = element.SelectSingleNode("following-sibling::*");
								createdString = dateElement.InnerText;
							}

						//check it against our list
						foreach (CookieListItem ci in cookiesDeleteList)
						{
							// Every item in the delete list is tested against this dict. Protected
							// items are skipped even when their Created value matches, so they
							// cannot be deleted through this list.
							bool isCookieProtected = CookieDataManager.IsCookieProtected(ci);

							if (!isCookieProtected && createdString.Equals(ci.CookiePath))
							{
								try
								{
									// The node is removed while a copy of rootNodes is being enumerated; a
									// failure is logged and the next cookie is tried.
									XmlNode parentNode = dict.SelectSingleNode("..");
									parentNode.RemoveChild(dict);
								}
								catch (Exception exc)
								{
									Logger.LogException(exc);
								}
							}
						}
					}

			//save the file
			oXmlDoc.Save(fullName);

			// Rereads the saved file so that Cookies and the GUI reflect the removals before the
			// flag is set.
			RefreshCookiesList();
			cookiesAlreadyCleaned = true;
		}

		public void RefreshCookiesList()
		{
			// Both lists are cleared first, so an early return on a missing or unreadable file
			// leaves them empty and sends nothing to the GUI.
			cookiesList.Clear();
			protectedCookiesList.Clear();
			//XML
			string fullName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) +
			                  @"\Apple Computer\Safari\Cookies\Cookies.plist";
			XmlDocument oXmlDoc = new XmlDocument();

			//Get the file
			try
			{
				if (!File.Exists(fullName))
					return;
				PlConverter.ConvertPlistFile(fullName);
				oXmlDoc.Load(fullName);
			}
			catch
			{
				//XML may not have loaded because Safari is running
				return;
			}

			XmlNodeList rootNodes = oXmlDoc.SelectNodes("/plist/array/dict");
			if (rootNodes != null)
				foreach (XmlNode dict in rootNodes)
				{
					string sourceURL = "";
					string requestURL = "";
					string createdString = "";

					if (dict != null)
					{
						XmlNodeList dictElements = dict.SelectNodes("child::key");
						if (dictElements != null)
							foreach (XmlNode element in dictElements)
							{
								if (element.InnerText.Equals("Created"))
								{
									XmlNode valueElement = element.SelectSingleNode("following-sibling::*");
									createdString = valueElement.InnerText;
								}
								else if (element.InnerText.Equals("Domain"))
								{
									XmlNode valueElement = element.SelectSingleNode("following-sibling::*");
									requestURL = valueElement.InnerText;
								}
								else if (element.InnerText.Equals("Name"))
								{
									XmlNode valueElement = element.SelectSingleNode("following-sibling::*");
									sourceURL = valueElement.InnerText;
								}
							}
					}

					// The item's source is the Name value, then '@', then the Domain value: Name a
					// with Domain b gives a@b. The Created value goes into CookiePath for later
					// matching.
					CookieListItem ci = new CookieListItem(sourceURL + '@' + requestURL, BrowserType.SAFARI)
					                    	{CookiePath = createdString};

					bool isCookieProtected = CookieDataManager.IsCookieProtected(ci);

					if (!isCookieProtected)
						cookiesList.Add(ci);
					else
						protectedCookiesList.Add(ci);
				}

			//Notify GUI
			StaticActionsHub.RefreshCookieList(BrowserType.SAFARI, false, cookiesList);
			StaticActionsHub.RefreshCookieList(BrowserType.SAFARI, true, protectedCookiesList);

			CookieDataManager.DeleteNonExistantProtectedCookies(cookiesList, protectedCookiesList,
			                                                    BrowserType.SAFARI);
		}

		public bool CleanNeeded()
		{
			if (cookiesAlreadyCleaned)
				return false;

			RefreshCookiesList();

			return cookiesList.Count > 0;
		}

		public bool PrefCookiesCleanNeeded()
		{
			RefreshCookiesList();

			// Rereads the file first, then matches case-insensitively on the substring google
			// anywhere in CookieSource.
			foreach (CookieListItem ci in cookiesList)
				if (ci.CookieSource.ToLower().Contains("google"))
					return true;

			return false;
		}

		public void CleanGoogleCookies()
		{
			List<CookieListItem> safariDeleteCookiesList = new List<CookieListItem>();

			RefreshCookiesList();

			foreach (CookieListItem ci in cookiesList)
				if (ci.CookieSource.ToLower().Contains("google"))
					safariDeleteCookiesList.Add(ci);

			// DeleteCookiesList rereads the file and sets cookiesAlreadyCleaned, so CleanNeeded
			// reports false afterwards even if other cookies remain.
			DeleteCookiesList(safariDeleteCookiesList);
		}

		#endregion
	}
}
