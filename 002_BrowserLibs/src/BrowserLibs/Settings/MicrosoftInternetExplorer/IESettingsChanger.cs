/*
 * Reads and writes Internet Explorer settings kept in the Windows registry, mostly per user and,
 * for anonymization, also machine-wide: form and password autocomplete, typed-URL suggestions, the
 * phishing filter, misspelled-URL forwarding, a binary "User Agent" value and the "Internet
 * Settings" key as a whole. Each feature has a getter and a setter that open the relevant key,
 * create missing subkeys where writing needs them, and map "yes"/"no" strings or DWORD numbers to
 * booleans. Several getters also write: a missing phishing key or value is written back, and
 * reading URL suggestions as off clears the typed URLs. Before the "User Agent" bytes are
 * overwritten, and before the whole "Internet Settings" key is deleted, their contents are copied
 * into the shared StaticSettingsKeeper store under fixed key prefixes, so that the matching enable
 * call can write them back later. Some branches depend on BrowserFinder version checks for 7, 8
 * and 9.
 */
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using BrowserLibs.Settings.Interfaces;
using Commons;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;
using AbSettingsKeeper;
using Microsoft.Win32;





namespace BrowserLibs.Settings.MicrosoftInternetExplorer
{
    /// <summary>
    /// The class has no fields and its methods open registry keys on each call, so the only shared
    /// state is the registry itself and StaticSettingsKeeper.Settings.Sk.
    /// </summary>
    public class IeSettingsChanger : IAnonymizeUserAgent, IAutocompleteFormApi, IAutocompleteURLs, ICleanBrowserID, IPhishingApi, IRememberPassword, ISubmitMisspelledURLs, IUserStatisticsApi
    {

        #region IEInfoReader


        public bool isFormAutocompeteEnabled()
        {
            RegistryKey reg = Registry.CurrentUser;
            // Opened read-only. A missing Main key makes the method report the feature as on,
            // while an existing key without "Use FormSuggest" reports it as off.
            reg = reg.OpenSubKey(@"Software\Microsoft\Internet Explorer\Main", false);
            if (reg == null)
            {
                return true;
            }
            else
            {
                object val = reg.GetValue("Use FormSuggest");
                if (val == null)
                {
                    return false;
                }
                else
                {
                    string text = val.ToString();
                    // Only "yes" in any letter case counts as enabled; "no", an empty string or
                    // any other text returns false.
                    if (text.ToLower().Equals("yes"))
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
            }
        }



        public void setFormAutocomplete(bool enabled)
        {
            RegistryKey reg = Registry.CurrentUser;
            // Opened writable. If Main is missing nothing is created and the call does nothing, so
            // the getter keeps returning true.
            reg = reg.OpenSubKey(@"Software\Microsoft\Internet Explorer\Main", true);
            if (reg != null)
            {
                if (enabled)
                {
                    reg.SetValue("Use FormSuggest", "yes");
                }
                else
                {
                    reg.SetValue("Use FormSuggest", "no");
                }
            }
        }



        public Boolean isPhishingEnabled()
        {

            // Three cases: a failing version-7 check means no filter and false; a passing
            // version-9 check hands over to isPhishingEnabledInNewIE; otherwise the PhishingFilter
            // key is read here.
            if (!BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER, true, 7))
            {
                return false;
            }
            else if (BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER, true, 9))
            {
                return isPhishingEnabledInNewIE();
            }
            else
            {
                RegistryKey reg = Registry.CurrentUser;
                reg = reg.OpenSubKey(@"Software\Microsoft\Internet Explorer\PhishingFilter", false);
                // Reading has a side effect here: a missing key makes setPhishingFeature create
                // PhishingFilter and write both values as 0 before false is returned.
                if (reg == null)
                {
                    // registry key not found, so the feature is not set
                    setPhishingFeature(false);
                    return false;
                }
                else
                {
                    object val;
                    // When version 8 is installed the "Enabled" value is read, otherwise
                    // "EnabledV8". Both are DWORD values where 1 means enabled.
                    if (BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER, true, 8))
                        val = reg.GetValue("Enabled");
                    else
                        val = reg.GetValue("EnabledV8");

                    // A key with no value under the chosen name counts as enabled, and
                    // setPhishingFeature(true) writes 1 to both names so that later reads find an
                    // explicit value.
                    if (val == null)
                    {
                        setPhishingFeature(true);
                        return true;
                    }
                    else
                    {
                        string text = val.ToString();
                        // Both branches compare the same way. A stored DWORD 1 comes back from
                        // GetValue as an int whose ToString is "1", so any other number, such as 0
                        // or 2, gives false.
                        if (BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER, true, 8))
                        {
                            return text.ToLower().Equals("1");
                        }
                        else
                        {
                            return text.ToLower().Equals("1");
                        }
                    }
                }
            }

        }

        public void setPhishingFeature(Boolean enable)
        {

            // Follows the same version routing as isPhishingEnabled: nothing changes when the
            // version-7 check fails, and when the version-9 check passes the write goes through
            // setPhishingInNewIE instead.
            if (!BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER, true, 7))
            {
                return;
            }

            if (BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER, true, 9))
            {
                setPhishingInNewIE(enable);
                return;
            }


            RegistryKey reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\PhishingFilter", true);
            // If PhishingFilter is missing, it is created under the parent key and then reopened
            // writable, because the CreateSubKey result is not kept. A missing parent key leaves
            // everything unchanged.
            if (reg == null)
            {
                // new registry key must be created
                reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer", true);
                if (reg == null)
                {
                    return;
                }
                else
                {
                    reg.CreateSubKey("PhishingFilter");
                    reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\PhishingFilter", true);
                    if (reg == null)
                    {
                        return;
                    }
                }
            }


            // Both "EnabledV8" and "Enabled" are written, so the two read paths in
            // isPhishingEnabled, which pick one name by the version-8 check, see the same setting.
            if (enable)
            {
                reg.SetValue("EnabledV8", 1, Microsoft.Win32.RegistryValueKind.DWord);
                reg.SetValue("Enabled", "1", Microsoft.Win32.RegistryValueKind.DWord);
            }
            else
            {
                reg.SetValue("EnabledV8", 0, Microsoft.Win32.RegistryValueKind.DWord);
                reg.SetValue("Enabled", "0", Microsoft.Win32.RegistryValueKind.DWord);
            }
        }

        public Boolean isRememberPasswordSet()
        {
            RegistryKey reg;
            reg = Registry.CurrentUser;
            reg = reg.OpenSubKey(@"Software\Microsoft\Internet Explorer\Main", false);
            // A missing Main key and a missing matching value name both count as password saving
            // being on.
            if (reg == null)
            {
                return true;
            }
            else
            {
                object val = null;

                // The value name is not fixed. The first name that contains both "suggest" and
                // "passwords", in any case, is used, so "FormSuggest Passwords" matches.
                // Application.DoEvents lets the Windows Forms message loop run between names.
                String[] keys = reg.GetValueNames();
                foreach (String key in keys)
                {
                    if (key.ToLower().Contains("suggest") && key.ToLower().Contains("passwords"))
                    {
                        val = reg.GetValue(key);
                        break;
                    }
                    Application.DoEvents();
                }


                if (val == null)
                {
                    return true;
                }
                else
                {
                    string text = val.ToString();
                    if (text.ToLower().Equals("yes"))
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
            }
        }

        #endregion


        #region IE Settings changer

        public void setRememberPassword(Boolean enable)
        {
            RegistryKey reg = Registry.CurrentUser;
            // Looks up the value name the same way as isRememberPasswordSet, so that the setter
            // and the getter act on the same entry.
            reg = reg.OpenSubKey(@"Software\Microsoft\Internet Explorer\Main", true);
            if (reg != null)
            {
                object val = null;
                String[] keys = reg.GetValueNames();

                String foundkey = string.Empty;
                foreach (String key in keys)
                {
                    if (key.ToLower().Contains("suggest") && key.ToLower().Contains("passwords"))
                    {
                        val = reg.GetValue(key);
                        foundkey = key;
                        break;
                    }
                }

                // With no matching name, a new string value "FormSuggest Passwords" is created.
                // Otherwise the found name is rewritten and keeps its existing spelling.
                if (val == null)
                {
                    if (enable)
                    {
                        reg.SetValue("FormSuggest Passwords", "yes", Microsoft.Win32.RegistryValueKind.String);
                    }
                    else
                    {
                        reg.SetValue("FormSuggest Passwords", "no", Microsoft.Win32.RegistryValueKind.String);
                    }
                }
                else
                {
                    if (enable)
                    {
                        reg.SetValue(foundkey, "yes");
                    }
                    else
                    {
                        reg.SetValue(foundkey, "no");
                    }
                }
            }
        }



        /// <summary>
        /// When swap is true the passed enabled flag is ignored and the current state is inverted:
        /// if IsAutocompleteURLsSet returns true, enabled becomes false.
        /// </summary>
        public void SetRememberURLs(Boolean enabled, Boolean swap)
        {
            if (swap)
            {
                enabled = !IsAutocompleteURLsSet();
            }

            // Turning suggestions off first deletes the stored typed URLs, before AutoSuggest is
            // written, so they are gone even if the later registry write fails.
            if (!enabled)
            {
                DisableURLComplete();
            }

            // Any exception from opening, creating or writing is caught and logged, so callers
            // never see a failure from this setter.
            try
            {
                RegistryKey reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\Main", true);
                // A missing Main key is created under Internet Explorer and reopened writable.
                // Each failed step is logged and ends the call without writing.
                if (reg == null)
                {
                    // new registry key must be created
                    reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer", true);
                    if (reg == null)
                    {
                        Logger.LogError("no registry key exist for - Software\\Microsoft\\Internet Explorer. TRIGGERED FOR EnableRememberURLs");
                        return;
                    }
                    else
                    {
                        reg.CreateSubKey("Main");
                        reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\Main", true);
                        if (reg == null)
                        {
                            Logger.LogError("new registry key must be created for - Software\\Microsoft\\Internet Explorer\\Main. TRIGGERED FOR EnableRememberURLs");
                            return;
                        }
                    }
                }

                if (enabled)
                {
                    reg.SetValue("AutoSuggest", "yes", Microsoft.Win32.RegistryValueKind.String);
                }
                else
                {
                    reg.SetValue("AutoSuggest", "no", Microsoft.Win32.RegistryValueKind.String);
                }
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }


        public Boolean IsAutocompleteURLsSet()
        {
            // Read-only open. A missing key or a missing AutoSuggest value counts as enabled.
            RegistryKey reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\Main");
            if (reg == null)
            {
                return true;
            }
            else
            {
                object val = reg.GetValue("AutoSuggest");
                if (val == null)
                {
                    return true;
                }
                else
                {
                    // The cast expects AutoSuggest to be a string value; only "yes" in any letter
                    // case counts as set.
                    string text = (string)val;
                    Boolean isSet = text.ToLower().Equals("yes");
                    // Reading has a side effect: when suggestions are off but TypedURLs still
                    // holds entries, those entries are deleted here, so no typed URLs remain while
                    // the setting is off.
                    if (!isSet && HasURLCompleteValues())
                    {
                        DisableURLComplete();
                    }
                    return isSet;
                }
            }
        }

        /// <summary>
        /// Deletes every value under TypedURLs one at a time but keeps the key itself. A value that
        /// cannot be deleted is logged as expected and the remaining ones are still tried; failures
        /// outside that loop are logged as well.
        /// </summary>
        private static void DisableURLComplete()
        {
            try
            {

                RegistryKey key = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\TypedURLs", true);
                if (key == null)
                {
                    return;
                }

                String[] values = key.GetValueNames();
                foreach (String value in values)
                {
                    try
                    {
                        key.DeleteValue(value);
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

        private static Boolean HasURLCompleteValues()
        {
            // Returns true only when TypedURLs exists and holds at least one value.
            // IsAutocompleteURLsSet uses it to skip deletion when there is nothing to clear.
            RegistryKey key = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\TypedURLs");
            if (key == null)
            {
                return false;
            }
            else
            {
                return key.ValueCount > 0;
            }
        }


        #endregion


        #region RIPEBTC


        /// <summary>
        /// Saves the binary "User Agent" value byte by byte into the settings store, then replaces
        /// it with 8 zero bytes. For example, a 15-byte value gives entries "userAgentPart0" to
        /// "userAgentPart14", holding decimal strings, and "userAgentLength" = "15". A missing key
        /// or value leaves everything unchanged.
        /// </summary>
        public void CleanIEBrowserID()
        {
            RegistryKey reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Internet Settings", true);
            if (reg == null)
            {
                return;
            }
            else
            {
                object val = reg.GetValue("User Agent");
                if (val == null)
                {
                    return;
                }
                else
                {
                    // The cast expects a binary value. Each byte is stored as its decimal text,
                    // such as 200 as "200".
                    byte[] vals = (byte[])val;
                    int counter = 0;
                    foreach (byte b in vals)
                    {
                        StaticSettingsKeeper.Settings.Sk.SetEntry("userAgentPart" + counter, b.ToString());
                        counter++;
                        Application.DoEvents();
                    }
                    StaticSettingsKeeper.Settings.Sk.SetEntry("userAgentLength", vals.Length.ToString());
                    // Eight bytes is within the limit that isBrowsetIDClean treats as clean (8 or
                    // fewer), and RestoreBrowserID ignores saved lengths of 8 or less.
                    reg.SetValue("User Agent", new byte[8], Microsoft.Win32.RegistryValueKind.Binary);
                }
            }
        }

        public void RestoreBrowserID()
        {
            RegistryKey reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Internet Settings", true);
            // Creates Internet Settings under CurrentVersion when it is missing and reopens it
            // writable afterwards. If CurrentVersion itself is missing, nothing is written.
            if (reg == null)
            {
                reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion", true);
                if (reg == null)
                {
                    return;
                }
                else
                {
                    reg.CreateSubKey("Internet Settings");
                    reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Internet Settings", true);
                    if (reg == null)
                    {
                        return;
                    }
                }
            }
            try
            {
                SettingEntry se = StaticSettingsKeeper.Settings.Sk.GetEntry("userAgentLength");
                Byte[] vals = { 0, 1, 1, 0, 1, 0, 1, 0, 0, 1, 1, 1, 1, 1, 0 }; // this is the default IE browserID
                // The saved bytes are used only when "userAgentLength" exists and is greater than
                // 8; otherwise the built-in array is written. For example, a length of "15" reads
                // "userAgentPart0" to "userAgentPart14" and parses each one back into a byte.
                if (se != null)
                {
                    int len = int.Parse(se.Value);
                    if (len > 8)
                    {
                        // if there is an value...
                        vals = new Byte[len];
                        for (int i = 0; i < len; i++)
                        {
                            // Every index up to len - 1 must have a saved entry that parses as
                            // 0–255. A missing or unparsable part throws, the exception is caught
                            // below and logged, and nothing is written.
                            SettingEntry cse = StaticSettingsKeeper.Settings.Sk.GetEntry("userAgentPart" + i);
                            string val = cse.Value;


                            // convert string to byte
                            Byte b = Byte.Parse(val);

                            vals[i] = b;
                            Application.DoEvents();
                        }
                    }
                }

                reg.SetValue("User Agent", vals, Microsoft.Win32.RegistryValueKind.Binary);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }





        /// <summary>
        /// A missing key, a missing "User Agent" value or a value of at most 8 bytes all count as
        /// clean, so the 8 zero bytes written by CleanIEBrowserID count as clean. The cast expects
        /// a binary value.
        /// </summary>
        public Boolean isBrowsetIDClean()
        {
            RegistryKey reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Internet Settings");
            if (reg == null)
            {
                return true;
            }
            else
            {
                object val = reg.GetValue("User Agent");
                if (val == null)
                {
                    return true;
                }
                else
                {
                    byte[] b = (byte[])val;
                    if (b.Length <= 8)
                    {
                        return true;
                    }
                    return false;
                }
            }
        }



        #endregion



        #region user statistics


        /// <summary>
        /// Reads "EnabledV8" under Internet Settings. A missing key or value means off, and any
        /// non-zero number means on. The unboxing cast expects a DWORD, which GetValue returns as
        /// an int.
        /// </summary>
        public Boolean isStatisticsEnabled()
        {
            RegistryKey reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Internet Settings");

            if (reg == null)
            {
                return false;
            }

            else
            {
                object val = reg.GetValue("EnabledV8");
                if (val == null)
                {
                    return false;
                }
                else
                {
                    int result = (int)val;

                    if (result == 0)
                    {
                        return false;
                    }
                    else
                    {
                        return true;
                    }
                }
            }


        }





        /// <summary>
        /// Enabling writes back the Internet Settings values saved by an earlier disable, forces
        /// "EnabledV8" to 1 and then cleans or restores the browser ID. Disabling saves every value
        /// of that key into the settings store before trying to remove the key.
        /// </summary>
        public void setStatisticsSetting(Boolean enable)
        {
            // Captured before anything is written, because the values restored below may include
            // "User Agent" and would change the result. It decides at the end whether the browser
            // ID is cleaned again or restored.
            Boolean isclean = isBrowsetIDClean();

            if (enable)
            {
                RegistryKey ucomp = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion");

                if (ucomp == null)
                {
                    return;
                }

                // Creates "UsageOnlyForUserCrumbs" under CurrentVersion when it is absent,
                // reopening CurrentVersion writable only for that step.
                if (ucomp.OpenSubKey("UsageOnlyForUserCrumbs") == null)
                {
                    ucomp = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion", true);
                    if (ucomp == null)
                    {
                        return;
                    }
                    ucomp.CreateSubKey("UsageOnlyForUserCrumbs");
                }



                ucomp = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Internet Settings", true);
                if (ucomp == null)
                {
                    return;
                }
                // A null or empty result means no saved values exist. The user is shown a
                // localized warning and no registry value is written.
                List<SettingEntry> entries = StaticSettingsKeeper.Settings.Sk.GetAllEntries("windowsRegieType");
                if (entries == null || entries.Count == 0)
                {
                    Logger.Log("initial registry for user statistics are not loaded...");
                    string title = StaticLanguageManager.language.GetEntry(StaticSettingsKeeper.Settings.ApplicationName + "InfoTitle");
                    string text = StaticLanguageManager.language.GetEntry(StaticSettingsKeeper.Settings.ApplicationName + "MissingDefaultSettingsWarrning");
                    MessageBox.Show(text, title);
                    return;
                }

                foreach (SettingEntry se in entries)
                {
                    String key = null;
                    String value = null;
                    RegistryValueKind rvk = RegistryValueKind.Unknown;
                    // Only entries whose key contains "windowsRegieKey" are written. The registry
                    // value name is that key with the text removed, and its type comes from the
                    // matching "windowsRegieType" entry, compared in any letter case; an
                    // unrecognized type name gives Unknown.
                    if (se.Key.Contains("windowsRegieKey"))
                    {
                        key = se.Key.Replace("windowsRegieKey", string.Empty);
                        value = se.Value;
                        SettingEntry type = StaticSettingsKeeper.Settings.Sk.GetEntry("windowsRegieType" + key);
                        string t = type.Value;
                        switch (t.ToLower())
                        {
                            case ("binary"):
                                rvk = RegistryValueKind.Binary;
                                break;
                            case ("dword"):
                                rvk = RegistryValueKind.DWord;
                                break;
                            case ("expandstring"):
                                rvk = RegistryValueKind.ExpandString;
                                break;
                            case ("multistring"):
                                rvk = RegistryValueKind.MultiString;
                                break;
                            case ("qword"):
                                rvk = RegistryValueKind.QWord;
                                break;
                            case ("string"):
                                rvk = RegistryValueKind.String;
                                break;
                            default:
                                rvk = RegistryValueKind.Unknown;
                                break;
                        }
                    }

                    // Non-binary values are passed to SetValue as text with the resolved kind,
                    // which leaves the conversion to SetValue. Entries with an empty name or value
                    // are skipped.
                    if (!string.IsNullOrEmpty(key) && !string.IsNullOrEmpty(value) && rvk != RegistryValueKind.Binary)
                    {
                        ucomp.SetValue(key, value, rvk);
                        continue;
                    }
                    else if (!string.IsNullOrEmpty(key) && !string.IsNullOrEmpty(value) && rvk == RegistryValueKind.Binary)
                    {
                        // A binary value is rebuilt from its length entry and one entry per byte.
                        // For example, a 3-byte value "Foo" reads "windowsRegieKeyFooElement0" to
                        // "windowsRegieKeyFooElement2" and parses each one as a byte.
                        SettingEntry lengthE = StaticSettingsKeeper.Settings.Sk.GetEntry("windowsRegieKey" + key);
                        int length = int.Parse(lengthE.Value);
                        Byte[] array = new Byte[length];
                        for (int counter = 0; counter < length; counter++)
                        {
                            SettingEntry tse = StaticSettingsKeeper.Settings.Sk.GetEntry("windowsRegieKey" + key + "Element" + counter);
                            String tvalue = tse.Value;
                            Byte tv = Byte.Parse(tvalue);
                            array[counter] = tv;
                            Application.DoEvents();
                        }
                        ucomp.SetValue(key, array, rvk);
                    }
                }
                // default must be 1
                ucomp.SetValue("EnabledV8", 1, Microsoft.Win32.RegistryValueKind.DWord);

                // Uses the state captured at the start: a clean browser ID is cleaned again after
                // the restore, and otherwise the saved "User Agent" bytes are written back.
                if (isclean)
                {
                    CleanIEBrowserID();
                }
                else
                {
                    RestoreBrowserID();
                }
            }
            else
            {
                // save new registries

                RegistryKey mainReg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Internet Settings");
                // Saving happens before deletion so that the enable branch can recreate the
                // values. Each kind is stored as its enum name, such as "DWord" or "Binary";
                // lowercased, these names match the cases in the enable branch's switch.
                try
                {
                    if (mainReg != null)
                    {
                        foreach (String key in mainReg.GetValueNames())
                        {
                            String rValue = mainReg.GetValue(key).ToString();
                            RegistryValueKind rvk = mainReg.GetValueKind(key);
                            string st = rvk.ToString();

                            // Binary values are split into one entry per byte plus a length entry,
                            // the layout the enable branch reads back. An exception stops the
                            // saving and is logged, and deletion is still attempted afterwards.
                            if (rvk == RegistryValueKind.Binary)
                            {
                                Byte[] bvals = (Byte[])mainReg.GetValue(key);
                                int counter = 0;
                                foreach (Byte b in bvals)
                                {
                                    StaticSettingsKeeper.Settings.Sk.SetEntry("windowsRegieKey" + key + "Element" + counter, b.ToString());
                                    counter++;
                                    Application.DoEvents();
                                }
                                StaticSettingsKeeper.Settings.Sk.SetEntry("windowsRegieKey" + key, "length", bvals.Length.ToString());
                            }
                            else
                            {
                                StaticSettingsKeeper.Settings.Sk.SetEntry("windowsRegieKey" + key, "value", rValue);
                            }
                            StaticSettingsKeeper.Settings.Sk.SetEntry("windowsRegieType" + key, st);
                            Application.DoEvents();
                        }
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                }


                try
                {
                    // DeleteSubKey throws when the key still has subkeys or is already gone. That
                    // outcome is logged as expected, and "EnabledV8" is then set to 0 instead.
                    Registry.CurrentUser.DeleteSubKey(@"Software\Microsoft\Windows\CurrentVersion\Internet Settings");
                }
                catch (Exception ex)
                {
                    Logger.LogExpectedException(ex);
                    using (RegistryKey isReg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Internet Settings", true))
                    {
                        if (isReg != null)
                        {
                            isReg.SetValue("EnabledV8", 0, Microsoft.Win32.RegistryValueKind.DWord);
                        }
                    }
                }
            }
        }


        #endregion


        #region MisspelledURLs


        /// <summary>
        /// When the version-9 check passes, the setting lives under SearchScopes. Otherwise it is
        /// "UrlTemplate" under Main, and a missing Main key is not created, so nothing changes.
        /// </summary>
        public void setErrorURLTransfer(Boolean enable)
        {
            if (BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER, true, 9))
            {
                setErrorURLTransferInNewIE(enable);
                return;
            }

            // in normal instances I have to aim for this case... (XP)
            RegistryKey reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\Main", true);
            if (reg == null)
            {
                return;
            }
            else
            {
                if (enable)
                {
                    // set to some value other than 0 ... (as 0 means that setting is off)
                    reg.SetValue("UrlTemplate", 4, Microsoft.Win32.RegistryValueKind.DWord);
                }
                else
                {
                    reg.SetValue("UrlTemplate", 0, Microsoft.Win32.RegistryValueKind.DWord);
                }

            }
        }

        /// <summary>
        /// A missing Main key reads as off, but an existing key without "UrlTemplate" reads as on.
        /// Any stored value other than 0 counts as on.
        /// </summary>
        public bool isErrorURLTransferSet()
        {
            if (BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER, true, 9))
            {
                return isErrorURLTransferSetNewIE();
            }

            // in normal instances I have to aim for this case... (XP)
            RegistryKey reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\Main");
            if (reg == null)
            {
                return false;
            }
            else
            {
                object val = reg.GetValue("UrlTemplate");
                if (val == null)
                {
                    return true;
                }
                else
                {
                    return !val.ToString().Equals("0");
                }
            }
        }

        /// <summary>
        /// CreateSubKey opens SearchScopes writable and creates it if needed, so unlike the older
        /// path a missing key does not stop the write.
        /// </summary>
        private void setErrorURLTransferInNewIE(Boolean e)
        {
            RegistryKey reg = Registry.CurrentUser.CreateSubKey(@"Software\Microsoft\Internet Explorer\SearchScopes");
            if (reg == null)
            {
                return;
            }
            if (e)
            {
                reg.SetValue("UrlTemplate", 2, Microsoft.Win32.RegistryValueKind.DWord);
            }
            else
            {
                reg.SetValue("UrlTemplate", 0, Microsoft.Win32.RegistryValueKind.DWord);
            }
        }



        /// <summary>
        /// A missing key or a missing value both read as on; otherwise any value other than 0 is
        /// on.
        /// </summary>
        private bool isErrorURLTransferSetNewIE()
        {
            RegistryKey reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\SearchScopes");
            if (reg == null)
            {
                return true;
            }
            object val = reg.GetValue("UrlTemplate");
            if (val == null)
            {
                return true;
            }

            return !val.ToString().Equals("0");
        }



        /// <summary>
        /// Reached from isPhishingEnabled when the version-9 check passes. A missing key or value
        /// triggers a write through setPhishingFeature, which routes back to setPhishingInNewIE,
        /// before the result is returned.
        /// </summary>
        private Boolean isPhishingEnabledInNewIE()
        {
            RegistryKey reg = Registry.CurrentUser;
            reg = reg.OpenSubKey(@"Software\Microsoft\Internet Explorer\PhishingFilter", false);
            if (reg == null)
            {
                // registry key not found, so the feature is not set
                setPhishingFeature(false);
                return false;
            }
            else
            {
                object val;
                // The version-8 check chooses which name is read: "EnabledV9" when it passes,
                // "EnabledV8" otherwise.
                if (BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER, true, 8))
                    val = reg.GetValue("EnabledV9");
                else
                    val = reg.GetValue("EnabledV8");

                if (val == null)
                {
                    setPhishingFeature(true);
                    return true;
                }
                else
                {
                    string text = val.ToString();
                    // The expected text depends on a second version check: "1" when the version-9
                    // check passes, "01" otherwise. Only an exact match returns true.
                    if (BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER, true, 9))
                    {
                        return text.ToLower().Equals("1");
                    }
                    else
                    {
                        return text.ToLower().Equals("01");
                    }
                }
            }
        }

        /// <summary>
        /// Creates PhishingFilter under Internet Explorer when it is missing, the same way
        /// setPhishingFeature does, then writes both "EnabledV8" and "EnabledV9" as DWORD values.
        /// </summary>
        private void setPhishingInNewIE(Boolean e)
        {

            RegistryKey reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\PhishingFilter", true);
            if (reg == null)
            {
                // new registry key must be created
                reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer", true);
                if (reg == null)
                {
                    return;
                }
                else
                {
                    reg.CreateSubKey("PhishingFilter");
                    reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\PhishingFilter", true);
                    if (reg == null)
                    {
                        return;
                    }
                }
            }

            // Enabling writes "01" to EnabledV8 and "1" to EnabledV9; disabling writes "1" and
            // "0". isPhishingEnabledInNewIE reads one of these two names, chosen by the version-8
            // check.
            if (e)
            {
                reg.SetValue("EnabledV8", "01", Microsoft.Win32.RegistryValueKind.DWord);
                reg.SetValue("EnabledV9", "1", Microsoft.Win32.RegistryValueKind.DWord);
            }
            else
            {
                reg.SetValue("EnabledV8", "1", Microsoft.Win32.RegistryValueKind.DWord);
                reg.SetValue("EnabledV9", "0", Microsoft.Win32.RegistryValueKind.DWord);
            }

        }






        #endregion


        #region IAnonymize

        /// <summary>
        /// Returns true when any value name under the per-user DOMStorage key contains "REC" or
        /// "_DOM". This includes names written by Anonymize(true), since they begin with
        /// "OLDVALUESREC". A missing key or any exception gives false.
        /// </summary>
        public bool IsAnonymized()
        {
            try
            {
                using (RegistryKey reg = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Internet Explorer\LowRegistry\DOMStorage", true))
                {
                    if (reg == null)
                    {
                        return false;
                    }

                    foreach (string s in reg.GetValueNames())
                    {
                        if (s.Contains("REC"))
                        {
                            return true;
                        }
                        if (s.Contains("_DOM"))
                        {
                            return true;
                        }
                    }
                    return false;
                }
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
                return false;
            }




        }

        /// <summary>
        /// Handles two path lists, per-user under CurrentUser and machine-wide under LocalMachine,
        /// with the same steps for each path: delete value names containing "REC" or "_DOM", then,
        /// when anonymize is true, write one value under a fresh name from getRandomRegieName.
        /// Called with false, it only deletes.
        /// </summary>
        public void Anonymize(Boolean anonymize)
        {
            List<string> LRegKeys = new List<string>()
                    {
                       @"Software\Microsoft\Internet Explorer\LowRegistry\DOMStorage",
                       @"Software\Microsoft\Windows\CurrentVersion\ext\Stats"
                    };

            List<string> HKLMRegKeys = new List<string>()
                    {
                        @"Software\Microsoft\Internet Explorer\LowRegistry\DOMStorage",
                        @"SOFTWARE\Microsoft",
                        @"Software\Microsoft\Windows\CurrentVersion\ext\Stats",
                        @"Software\Microsoft\Windows\CurrentVersion\ext\Stats",
                        @"SOFTWARE\Microsoft\Internet Explorer"
                    };


            // change uset related stuff...
            foreach (string keyPath in LRegKeys)
            {
                // Each path has its own try, so a missing key, refused write access or a failed
                // delete is logged and the loop moves on to the next path.
                try
                {
                    using (RegistryKey reg = Registry.CurrentUser.OpenSubKey(keyPath, true))
                    {
                        if (reg == null)
                        {
                            continue;
                        }
                        // The generated name contains "REC", so the next call deletes it before
                        // writing a new one.
                        String realValue = getRandomRegieName();

                        // first of all we need to find out all values that should be removed
                        List<string> KeysToDelete = new List<string>();
                        // Names are collected first and removed in a second loop, after
                        // enumeration has finished.
                        foreach (string key in reg.GetValueNames())
                        {
                            if (key.Contains("REC"))
                            {
                                KeysToDelete.Add(key);
                            }
                            if (key.Contains("_DOM"))
                            {
                                KeysToDelete.Add(key);
                            }
                        }

                        // delete those values indeed.. :)
                        foreach (string key in KeysToDelete)
                        {
                            reg.DeleteValue(key);
                        }

                        // if requested g automatically set it to new value
                        if (anonymize)
                        {
                            reg.SetValue(realValue, Microsoft.Win32.RegistryValueKind.String);
                        }
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogExpectedException(ex);
                    Logger.LogError("registry key for anonymization couldnt be found, key:" + keyPath + ". Missing key is expected, not an error");

                }
            }

            // change hklm...
            foreach (string keyPath in HKLMRegKeys)
            {
                try
                {
                    // The same steps run under LocalMachine. Opening these keys writable generally
                    // needs administrator rights, and a refusal is caught and logged per path, as
                    // above.
                    using (RegistryKey reg = Registry.LocalMachine.OpenSubKey(keyPath, true))
                    {
                        if (reg == null)
                        {
                            continue;
                        }
                        String realValue = getRandomRegieName();

                        // first of all we need to find out all values that should be removed
                        List<string> KeysToDelete = new List<string>();
                        foreach (string key in reg.GetValueNames())
                        {
                            if (key.Contains("REC"))
                            {
                                KeysToDelete.Add(key);
                            }
                            if (key.Contains("_DOM"))
                            {
                                KeysToDelete.Add(key);
                            }
                        }

                        // delete those values indeed.. :)
                        foreach (string key in KeysToDelete)
                        {
                            reg.DeleteValue(key);
                        }

                        // if requested g automatically set it to new value
                        if (anonymize)
                        {
                            reg.SetValue(realValue, Microsoft.Win32.RegistryValueKind.String);
                        }
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogExpectedException(ex);
                    Logger.LogError("registry key for anonymization couldnt be found, key:" + keyPath + ". Missing key is expected, not an error");
                }
            }
        }

        /// <summary>
        /// Builds "OLDVALUESREC" followed by a number from 1000 up to int.MaxValue - 1, for example
        /// "OLDVALUESREC52341". The generator is seeded with the current millisecond (0–999), so
        /// calls within the same millisecond produce the same name.
        /// </summary>
        private String getRandomRegieName()
        {
            return "OLDVALUESREC" + (new Random(DateTime.Now.Millisecond)).Next(1000, int.MaxValue);
        }
        #endregion
    }
}
