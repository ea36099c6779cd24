/*
 * Expands the placeholders %APPDATA%, %LOCALAPPDATA%, %CHROMEDIR% and %LOCALLOW% to the current
 * user's folders and the Chrome install path, leaving any other text unchanged.
 */
using System;
using System.Security.AccessControl;
using System.Security.Principal;
using Commons.DataManager;
using Commons.DataManager.Delete;
using Commons.Helper;
using Commons.DataManager.BrowserTypeFinder;

namespace Commons.AbsStates.XmlAccess
{
   internal class EnvironmentHelper
   {
      public static string ReplaceVariables(String path)
      {
         if (path.Contains("%APPDATA%"))
         {
            path = path.Replace("%APPDATA%", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData));
         }

         if (path.Contains("%LOCALAPPDATA%"))
         {
            path = path.Replace("%LOCALAPPDATA%", Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData));
         }

		 if (path.Contains("%CHROMEDIR%"))
		 {
			 path = path.Replace("%CHROMEDIR%", BrowserFinder.GetChromeInstallPath());
		 }

         if (path.Contains("%LOCALLOW%"))
         {
            // LocalLow is reached through '..' as the sibling of the local application data
            // folder.
            path = path.Replace("%LOCALLOW%", Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\\..\\LocalLow");
         }
         // Collapses doubled backslashes left where a replacement ends in a backslash and the
         // template adds another, e.g. 'C:\Dir\' followed by '\x' gives 'C:\Dir\x'.
         return path.Replace("\\\\", "\\");
      }
   }
}
