using System;
using System.IO;
using System.Text;

namespace BrowserLibs.Settings.Opera
{
    internal class OperaSettingsChanger : Interfaces.IRememberPassword
    {
        #region IRememberPassword Members

        /// <summary>
        /// This reads opera6.ini from the roaming profile first, then the local one. With no file
        /// at all it reports false, but a file without the key reports true.
        /// </summary>
        public bool isRememberPasswordSet()
        {
            StreamReader reader;
            string operaDir;
            try
            {
                operaDir = Commons.DataManager.BrowserTypeFinder.BrowserFinder.GetOperaProfileDir(
                    Environment.SpecialFolder.ApplicationData);
                reader = DataManager.StaticDataManager.OpenSettingsFileNoWildcard("APPDATA",
                                                                                  operaDir + "\\opera6.ini");
            }
            catch (Exception)
            {
                try
                {
                    string localAppdataOpera =
                        Commons.DataManager.BrowserTypeFinder.BrowserFinder.GetOperaProfileDir(
                            Environment.SpecialFolder.LocalApplicationData);
                    reader = DataManager.StaticDataManager.OpenSettingsFileNoWildcard("LOCALAPPDATA",
                                                                                      localAppdataOpera + "\\opera6.ini");
                }
                catch (Exception)
                {
                    return false;
                }
            }

            string content = reader.ReadToEnd();
            reader.Close();
            // An exact text match is used, so "Enable Wand = 1" with spaces is not recognised.
            if (content.Contains("Enable Wand="))
            {
                return content.Contains("Enable Wand=1");
            }
            //Default = true
            return true;
        }

        public void setRememberPassword(bool enable)
        {
            StreamReader reader;
            string writePath = "APPDATA";
            string writeFile = "";

            try
            {
                string operaDir = Commons.DataManager.BrowserTypeFinder.BrowserFinder.GetOperaProfileDir(
                    Environment.SpecialFolder.ApplicationData);
                writeFile = operaDir + "\\opera6.ini";
                reader = DataManager.StaticDataManager.OpenSettingsFileNoWildcard("APPDATA",
                                                                                  operaDir + "\\opera6.ini");
            }
            catch (Exception)
            {
                string localAppdataOpera =
                    Commons.DataManager.BrowserTypeFinder.BrowserFinder.GetOperaProfileDir(
                        Environment.SpecialFolder.LocalApplicationData);
                reader = DataManager.StaticDataManager.OpenSettingsFileNoWildcard("LOCALAPPDATA",
                                                                                  localAppdataOpera + "\\opera6.ini");
                writeFile = localAppdataOpera + "\\opera6.ini";

                writePath = "LOCALAPPDATA";
            }

            string content = reader.ReadToEnd();
            Encoding encoding = reader.CurrentEncoding;
            reader.Close();

            bool containsName = content.Contains("Enable Wand=");
            string newLogin = enable ? "Enable Wand=1" : "Enable Wand=0";

            if (containsName)
            {
                bool isModifEnable = content.Contains("Enable Wand=1");
                // Only the exact "Enable Wand=1" or "Enable Wand=0" text is replaced; any other
                // value stays as it is.
                content = isModifEnable ? content.Replace("Enable Wand=1", newLogin) : content.Replace("Enable Wand=0", newLogin);
            }
            else
            {
                if (!content.Contains("[User Prefs]"))
                {
                    // The header is appended so that the Replace below has a place to insert the
                    // key.
                    content += "\n[User Prefs]";
                }
                // Every "[User Prefs]" occurrence gets the key inserted after it.
                content = content.Replace("[User Prefs]", "[User Prefs]\n" + newLogin + "\n");
            }

            if (!string.IsNullOrEmpty(writeFile))
            {
                DataManager.StaticDataManager.WriteSettingsFile(writePath, writeFile, content, encoding);
            }
        }

        #endregion
    }
}
