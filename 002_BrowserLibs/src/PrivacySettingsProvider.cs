/*
 * Reads and edits the browser profile's user.js text to query and toggle password saving, safe
 * browsing, speed tweaks and the referrer header. Each query loads the file and tests regular
 * expressions against the whole text. Each setter loads the file together with its path and
 * encoding, rewrites settings through AddSetting, and writes it back only if a path was found. A
 * shared static lock guards both the read and the write, and the public query and set methods
 * catch and log exceptions instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using Commons.AbsStates.XmlAccess;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;
using BrowserLibs;
using BrowserLibs.DataManager;
using BrowserLibs.Settings.Interfaces;

internal sealed class PrivacySettingsProvider : IBrowsingTurboSetter,IPhishingApi,IReferrerSetter,IRememberPassword
{
    public PrivacySettingsProvider()
    {
    }

    /// <summary>
    /// Static, so reads in ObtainCurrentSettingsFileContents and writes in every setter are
    /// serialised across all instances.
    /// </summary>
    private static readonly object locker = new object();

    public bool isRememberPasswordSet()
    {
        try
        {
            string fileContents = ObtainCurrentSettingsFileContents();
            var reg = new Regex(@"\s*user_pref\s*\(\s*""signon.rememberSignons""\s*,\s*false\s*\)\s*;");
            var disableReg = new Regex(@"\s*#.*user_pref\s*\(\s*""signon.rememberSignons""\s*,\s*false\s*\)\s*;");

            // Reports true unless an uncommented false line exists: a commented line matches both
            // patterns and gives true, a bare user_pref("signon.rememberSignons", false); gives
            // false, and empty content matches neither and gives true, as does an exception.
            return !reg.IsMatch(fileContents) || disableReg.IsMatch(fileContents);
        }
        catch(Exception e)
        {
            Logger.LogException(e);
        }
        return true;
    }


    public void setRememberPassword(bool enabled)
    {
        try
        {
            string userDirPath = string.Empty;

            string settingsFilePath = string.Empty;
            Encoding enc = Encoding.UTF8;

            // userDirPath comes back as the root the read succeeded with, and the write below
            // reuses it.
            string fileContents = ObtainCurrentSettingsFileContents(out userDirPath, out settingsFilePath, out enc);
            // Runs even when nothing was read; the write below is then skipped because
            // settingsFilePath comes back empty.
            AddSetting(ref fileContents, LookupStrings.dr(1413621973), @"\s*#.*user_pref\s*\(\s*""signon.rememberSignons""\s*,\s*false\s*\)\s*;", LookupStrings.dr(1413621952), enabled, LookupStrings.dr(1413621988), LookupStrings.dr(1413621904));

            lock(locker)
            {
                if (!string.IsNullOrEmpty(settingsFilePath))
                {
                    StaticDataManager.WriteSettingsFile(userDirPath, settingsFilePath, fileContents, enc);
                }
            }
        }
        catch(Exception e)
        {
            Logger.LogException(e);
        }
    }

    public bool isPhishingEnabled()
    {
        try
        {
            string fileContents = ObtainCurrentSettingsFileContents();
            if (string.IsNullOrEmpty(fileContents))
            {
                return false;
            }
            var reg = new Regex(@"user_pref\s*\(\s*""browser.safebrowsing.enabled""\s*,\s*true\s*\)\s*;");
            var reg2 = new Regex(@"\s*#\s*user_pref\s*\(\s*""ssl.error_override.enable""\s*,\s*true\s*\)\s*;");

            // An explicit true line wins; otherwise the result is true unless a commented
            // ssl.error_override.enable line is present. Empty content gives false and an
            // exception gives true.
            if (reg.IsMatch(fileContents))
            {
                return true;
            }
            return !reg2.IsMatch(fileContents);
        }
        catch (Exception e)
        {
            Logger.LogException(e);
        }

        return true;
    }

    public void setPhishingFeature(bool enabled)
    {
        try
        {
            string userDirPath = string.Empty;

            string settingsFilePath = string.Empty;
            Encoding enc = Encoding.UTF8;

            string fileContents = ObtainCurrentSettingsFileContents(out userDirPath, out settingsFilePath, out enc);
            // As in setRememberPassword, one setting is edited through AddSetting; here the
            // true-valued safe-browsing pattern serves as the enabled pattern.
            AddSetting(ref fileContents, LookupStrings.dr(1413621973), @"user_pref\s*\(\s*""browser.safebrowsing.enabled""\s*,\s*true\s*\)\s*;", LookupStrings.dr(1413625716), enabled, LookupStrings.dr(1413625618), LookupStrings.dr(1413625654));

            lock (locker)
            {
                if (!string.IsNullOrEmpty(settingsFilePath))
                {
                    StaticDataManager.WriteSettingsFile(userDirPath, settingsFilePath, fileContents, enc);
                }
            }
        }
        catch (Exception e)
        {
            Logger.LogException(e);
        }
    }

    public AbsBoolean IsTurboEnabled()
    {
        try
        {
            string fileContents = ObtainCurrentSettingsFileContents();
            if (string.IsNullOrEmpty(fileContents))
            {
                return AbsBoolean.False;
            }
            var networkReg = new Regex(@"user_pref\s*\(\s*""network.buffer.cache.size""\s*,\s*0\s*\)\s*;");
            var diskReg = new Regex(@"user_pref\s*\(\s*""browser.cache.disk.enable""\s*,\s*false\s*\)\s*;");

            bool temp1 = networkReg.IsMatch(fileContents);
            bool temp2 = diskReg.IsMatch(fileContents);

            // Either tweak alone counts as enabled; empty content gives False and an exception
            // gives Undefined.
            if (temp2 || temp1)
            {
                return AbsBoolean.True;
            }
            return AbsBoolean.False;
        }
        catch (Exception e)
        {
            Logger.LogException(e);
        }
        return AbsBoolean.Undefined;
    }

    public void SetTurboEnabled(bool enabled)
    {
        try
        {
            string userDirPath = string.Empty;

            string settingsFilePath = string.Empty;
            Encoding enc = Encoding.UTF8;

            string fileContents = ObtainCurrentSettingsFileContents(out userDirPath, out settingsFilePath, out enc);
            // Strips earlier speed tweaks first so that the AddSetting calls below start from a
            // known state.
            fileContents = Regex.Replace(fileContents, @"user_pref\s*\(\s*""network.buffer.cache.size""\s*,\s*0\s*\)\s*;", string.Empty);
            fileContents = Regex.Replace(fileContents, @"user_pref\s*\(\s*""reader.parse-on-load.enabled""\s*,\s*false\s*\)\s*;", string.Empty);
            fileContents = Regex.Replace(fileContents, @"user_pref\s*\(\s*""media.cache_size""\s*,\s*0\s*\)\s*;", string.Empty);
            fileContents = Regex.Replace(fileContents, @"user_pref\s*\(\s*""nglayout.initialpaint.delay""\s*,\s*0\s*\)\s*;", string.Empty);
            fileContents = Regex.Replace(fileContents, @"user_pref\s*\(\s*""content.interrupt.parsing""\s*,\s*false\s*\)\s*;", string.Empty);
            // Each AddSetting call works on the text left by the previous one, so their order
            // matters when they touch the same setting.
            AddSetting(ref fileContents, LookupStrings.dr(1413621973), @"user_pref\s*\(\s*""network.buffer.cache.size""\s*,\s*0\s*\)\s*;", LookupStrings.dr(1413625591), enabled, LookupStrings.dr(1413625495), LookupStrings.dr(1413625528));
            AddSetting(ref fileContents, LookupStrings.dr(1413625505), LookupStrings.dr(1413625164), LookupStrings.dr(1413625191), enabled, LookupStrings.dr(1413625146), LookupStrings.dr(1413625307));
            // The first branch runs when Firefox {10,60} or higher is installed, otherwise {10,50}
            // is tried.
            if(BrowserFinder.IsBrowserVersionInstalled(BrowserType.FIREFOX_3, true, 10, 60))
            {
                AddSetting(ref fileContents, LookupStrings.dr(1413625332), LookupStrings.dr(1413625322), LookupStrings.dr(1413625220), enabled, LookupStrings.dr(1413625254), LookupStrings.dr(1413624910));
                AddSetting(ref fileContents, LookupStrings.dr(1413621973), LookupStrings.dr(1413624950), LookupStrings.dr(1413624834), enabled, LookupStrings.dr(1413625038), LookupStrings.dr(1413625062));
            }
            else
            {
                if (BrowserFinder.IsBrowserVersionInstalled(BrowserType.FIREFOX_3, true, 10, 50))
                {
                    AddSetting(ref fileContents, LookupStrings.dr(1413625332), LookupStrings.dr(1413625322), LookupStrings.dr(1413625220), enabled, LookupStrings.dr(1413625254), LookupStrings.dr(1413624910));
                    AddSetting(ref fileContents, LookupStrings.dr(1413625332), LookupStrings.dr(1413625022), LookupStrings.dr(1413624661), enabled, LookupStrings.dr(1413624694), LookupStrings.dr(1413624694));
                }
                else
                {
                    // Older versions get a single call, whose enabled value differs from the
                    // second call in the {10,50} branch.
                    AddSetting(ref fileContents, LookupStrings.dr(1413625332), LookupStrings.dr(1413625022), LookupStrings.dr(1413624661), enabled, LookupStrings.dr(1413624601), LookupStrings.dr(1413624694));
                }
            }
            // The lock is taken only around the write; the read above took and released it on its
            // own.
            lock (locker)
            {
                if (!string.IsNullOrEmpty(settingsFilePath))
                {
                    StaticDataManager.WriteSettingsFile(userDirPath, settingsFilePath, fileContents, enc);
                }
            }
        }
        catch (Exception e)
        {
            Logger.LogException(e);
        }
    }

    public AbsBoolean IsReferrerEnabled()
    {
        try
        {
            string fileContents = ObtainCurrentSettingsFileContents();
            var reg = new Regex(@"\s*user_pref\s*\(\s*""network.http.sendRefererHeader""\s*,\s*0\s*\)\s*;");
            var disabledReg = new Regex(@"\s*#\s*user_pref\s*\(\s*""network.http.sendRefererHeader""\s*,\s*\d\s*\)\s*;");

            // Checked in order: a zero value gives True, then a commented line with any single
            // digit gives False, and otherwise True; "#
            // user_pref("network.http.sendRefererHeader", 2);" fails the first pattern and gives
            // False.
            if (reg.IsMatch(fileContents))
            {
                return AbsBoolean.True;
            }
            if (disabledReg.IsMatch(fileContents))
            {
                return AbsBoolean.False;
            }
            return AbsBoolean.True;
        }
        catch(Exception e)
        {
            Logger.LogException(e);
        }
        return AbsBoolean.Undefined;
    }

    public void SetReferrerEnabled(bool enabled)
    {
        try
        {
            string userDirPath = string.Empty;

            string settingsFilePath = string.Empty;
            Encoding enc = Encoding.UTF8;

            string fileContents = ObtainCurrentSettingsFileContents(out userDirPath, out settingsFilePath, out enc);

            // Here the two patterns are passed as literal strings rather than looked up.
            AddSetting(ref fileContents, LookupStrings.dr(1413621973),
                         @"\s*user_pref\s*\(\s*""network.http.sendRefererHeader""\s*,\s*0\s*\)\s*;",
                         @"\s*#\s*user_pref\s*\(\s*""network.http.sendRefererHeader""\s*,\s*\d\s*\)\s*;", enabled,
                         LookupStrings.dr(1413624828), LookupStrings.dr(1413624804));

            lock (locker)
            {
                if (!string.IsNullOrEmpty(settingsFilePath))
                {
                    StaticDataManager.WriteSettingsFile(userDirPath, settingsFilePath, fileContents, enc);
                }
            }
        }
        catch (Exception e)
        {
            Logger.LogException(e);
        }
    }

    private static void AddSetting(ref string fileContents, string name, string enabledPattern, string disabledPattern, bool value, string enabledValue, string disabledValue)
    {
        // Finds the first text matching the name; if there is none, a stub made from the name and
        // a looked-up suffix is appended and the search runs again.
        string oldsetting = ObtainSettingStringFromFileContents(fileContents, name);

        if(string.IsNullOrEmpty(oldsetting))
        {
            fileContents = fileContents + '\n' + name + LookupStrings.dr(1413622104);
            oldsetting = ObtainSettingStringFromFileContents(fileContents, name);
            if(string.IsNullOrEmpty(oldsetting))
            {
                // The appended stub stays in fileContents after this early return because the
                // parameter is passed by ref.
                Logger.LogError("ZenbeBex: Couldn't write configuration entry (" + name + ") Maybe Firefox is still running. Please close Firefox first!");
                return;
            }
        }

        string newsetting = oldsetting;

        var oldEReg = new Regex(enabledPattern);
        var oldDReg = new Regex(disabledPattern);

        bool enabledMatches = oldEReg.IsMatch(oldsetting);

        // When either pattern matches the found text, the enabled pattern is tried first and its
        // matches are replaced by the value for the requested state. Otherwise the value is
        // inserted right after the name, between two copies of the looked-up suffix.
        if(enabledMatches || oldDReg.IsMatch(oldsetting))
        {
            String s = enabledMatches ? oldEReg.ToString() : oldDReg.ToString();
            newsetting = Regex.Replace(newsetting, s, value ? enabledValue : disabledValue);
        }
        else
        {
            newsetting = newsetting.Replace(name, name + LookupStrings.dr(1413622104) + (value ? enabledValue : disabledValue) + LookupStrings.dr(1413622104));
        }

        // string.Replace swaps every occurrence of the old text in the file, not just the first.
        fileContents = fileContents.Replace(oldsetting, newsetting);
    }


    private static string ObtainSettingStringFromFileContents(string s, string name)
    {
        // Only parentheses in the name are escaped, so its other characters keep their
        // regular-expression meaning. After the name the pattern allows an optional quote and
        // comma, one space, any run of non-')' characters, an optional ')' and a required ';'.
        var r = new Regex(name.Replace("(", @"\(").Replace(")", @"\)") + "\"?,? [^\\)]*\\)?;", RegexOptions.Multiline);
        // Returns the first match only, or an empty string when there is none.
        foreach (Match m in r.Matches(s))
        {
            string oldvalue = m.Value;
            return oldvalue;
        }
        return string.Empty;
    }

    private static string ObtainCurrentFireFoxUserDir()
    {
        string path = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
        string profilePath = System.IO.Path.Combine(path, @"Mozilla\Firefox");
        // Returns the first listed entry that contains a user.js; the thrown message carries only
        // the number of entries searched, and the caller catches it.
        List<string> userDirs = FileXmlHelper.GetFilesList(profilePath);

        foreach (string userDir in userDirs)
        {
            string file = System.IO.Path.Combine(userDir, "user.js");
            if (File.Exists(file))
            {
                return userDir;
            }
        }
        string errorMessage = "Unable to open (file) - directory not found!\nSearched Directories: ";
        throw new Exception(errorMessage + userDirs.Count);
    }

    private static string ObtainCurrentSettingsFileContents()
    {
        string temp1 = string.Empty;
        string temp2 = string.Empty;
        Encoding temp3 = Encoding.UTF8;
        // The out values are discarded; the query methods need only the text.
        return ObtainCurrentSettingsFileContents(out temp1, out temp2, out temp3);
    }

    private static string ObtainCurrentSettingsFileContents(out string userDirPath, out string settingsFilePath, out Encoding enc)
    {
        // The lock covers the directory search, the open and the full read, so no setter write can
        // interleave with them.
        lock(locker)
        {
            StreamReader reader;
            try
            {
                string path = ObtainCurrentFireFoxUserDir();
                userDirPath = "%appdata%";
                settingsFilePath = System.IO.Path.Combine(path, "user.js");
                // The file is first opened against the %appdata% root; any failure retries with a
                // root from a lookup string, and a second failure returns empty content, empty
                // paths and Encoding.Default.
                reader = StaticDataManager.OpenSettingsFileNoWildcard("%appdata%", settingsFilePath);
            }
            catch (Exception)
            {
                try
                {
                    string path = ObtainCurrentFireFoxUserDir();
                    userDirPath = LookupStrings.dr(1413638763);
                    settingsFilePath = System.IO.Path.Combine(path, "user.js");
                    reader = StaticDataManager.OpenSettingsFileNoWildcard(LookupStrings.dr(1413638763), settingsFilePath);
                }
                catch (Exception)
                {
                    userDirPath = string.Empty;
                    settingsFilePath = string.Empty;
                    enc = Encoding.Default;
                    return string.Empty;
                }
            }

            string fileContents = reader.ReadToEnd();
            // CurrentEncoding is read after ReadToEnd because a StreamReader settles any
            // byte-order-mark detection only once it has read, so setters write back in the
            // encoding actually found.
            enc = reader.CurrentEncoding;
            reader.Close();
            return fileContents;
        }
    }
}
