/*
 * Reads Safari's History.plist into rows for the GUI and deletes Safari's history files.
 * RefreshHistoryEntries converts the file with PlConverter.ConvertPlistFile and loads it as XML.
 * It turns each dict under the first top-level dict's array into a three-element string array and
 * passes them all to StaticActionsHub.RefreshHistoryList. DeleteHistroy removes the History folder
 * under local application data plus History.plist and LastSession.plist under roaming application
 * data, tells the GUI, then reruns the refresh. CleanNeeded reports true when any of those three
 * locations exists.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using BrowserLibs.Cleanup.EventManager;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;

namespace BrowserLibs.Cleanup.AppleSafari
{
	internal class SafariHistoryProvider : IHistoryProvider
	{
		#region IHistoryProvider Members

		public void RefreshHistoryEntries()
		{
			List<string[]> safariHistoryStringList = new List<string[]>();

			string safariPathToHistory = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) +
			                             @"\Apple Computer\Safari\History.plist";

			// A missing file returns before conversion, so RefreshHistoryList is not called at
			// all.
			if (!File.Exists(safariPathToHistory))
				return;

			PlConverter.ConvertPlistFile(safariPathToHistory);

			XmlDocument oXmlDoc = new XmlDocument();

			//Get the file
			try
			{
				if (!File.Exists(safariPathToHistory))
					return;

				oXmlDoc.Load(safariPathToHistory);
			}
			catch (FileNotFoundException fnfe)
			{
				Logger.LogException(fnfe);
				return;
			}
			catch (Exception exc)
			{
				Logger.LogException(exc);
				return;
			}

			// Only dicts inside the array of the first dict under plist are read; entries
			// elsewhere in the file are ignored.
			XmlNodeList rootNodes = oXmlDoc.SelectNodes("/plist/dict[1]/array/dict");
			if (rootNodes != null)
				foreach (XmlNode node in rootNodes)
					if (node.Name.Equals("dict"))
					{
						string urlDetails = "";
						string historyTitle = "";

						XmlNodeList dictElements = node.SelectNodes("child::key");
						if (dictElements != null)
						{
							foreach (XmlNode element in dictElements)
								if (element.InnerText.Equals(""))
								{
									XmlNode urlDetailsNode = element.SelectSingleNode("following-sibling::*");
									urlDetails = urlDetailsNode.InnerText;
								}
								else if (element.InnerText.Equals("lastVisitedDate"))
								{
									// The second slot receives the value that follows the
									// lastVisitedDate key, held in the variable named
									// historyTitle.
									XmlNode historyTylteNode = element.SelectSingleNode("following-sibling::*");
									historyTitle = historyTylteNode.InnerText;
								}

							// Each row has the layout {urlDetails, historyTitle, empty string}. A
							// dict with none of the matched keys still yields a row whose first
							// two slots are empty.
							string[] urlDetailsTitleEmptySlot = {urlDetails, historyTitle, ""};

							safariHistoryStringList.Add(urlDetailsTitleEmptySlot);
						}
					}

			string[][] safariHistoryStringArray = new string[safariHistoryStringList.Count][];

			for (int i = 0; i < safariHistoryStringList.Count; i++)
				safariHistoryStringArray[i] = safariHistoryStringList[i];

			StaticActionsHub.RefreshHistoryList(safariHistoryStringArray);
		}

		public void DeleteHistroy()
		{
			// The additional History folder is removed first, then the two plist files. If the
			// delete succeeded, the final RefreshHistoryEntries finds History.plist gone and
			// returns without republishing.
			DeleteAdditionalHistroyFiles();

			string safariPathToHistory = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) +
			                             @"\Apple Computer\Safari\History.plist";

			StaticDataManager.DeleteFile(safariPathToHistory);

			string pathToLastSessionPlist = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) +
			                                @"\Apple Computer\Safari\LastSession.plist";

			StaticDataManager.DeleteFile(pathToLastSessionPlist);

			StaticActionsHub.DeleteHistry(true, BrowserType.SAFARI);

			RefreshHistoryEntries();
		}

		public bool CleanNeeded()
		{
			if (DoAdditionalHistoryFilesExist())
				return true;

			string pathToLastSessionPlist = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) +
			                                @"\Apple Computer\Safari\LastSession.plist";

			string historyPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) +
			                     @"\Apple Computer\Safari\History.plist";

			return File.Exists(pathToLastSessionPlist) || File.Exists(historyPath);
		}

		#endregion

		private static bool DoAdditionalHistoryFilesExist()
		{
			string safariHistoryAddiontalFiles = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) +
			                                     @"\Apple Computer\Safari\History";

			return Directory.Exists(safariHistoryAddiontalFiles);
		}

		private static void DeleteAdditionalHistroyFiles()
		{
			string safariHistoryAddiontalFiles = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) +
			                                     @"\Apple Computer\Safari\History";

			StaticDataManager.RecursivelyDeleteFilesOrDirectories(safariHistoryAddiontalFiles);
		}
	}
}
