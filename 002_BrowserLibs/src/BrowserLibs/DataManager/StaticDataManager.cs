/*
 * Answers feature queries, reads and writes settings files, and gives feature suggestions, all
 * through one static class. Private changer objects are created for each browser family, and each
 * one is published through several interface-typed fields, so callers reach one ability of one
 * browser without knowing its concrete class. IsFeatureEnabled picks a field by browser and
 * feature; on its first call it builds a StateController under a lock. The file helpers hand the
 * work to StaticFileFinder and log failures instead of throwing. IsFeatureSuggested uses a value
 * stored in the settings keeper when one exists, and otherwise falls back to fixed defaults.
 */
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using System;

using System.Text;

using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using Commons.DataManager.BrowserTypeFinder;
using Commons.DataManager.FileFinder;
using Commons.Helper;
using Commons;
using Commons.AbsStates;
using BrowserLibs.Settings;
using BrowserLibs.Settings.GoogleChorme;
using BrowserLibs.Settings.Interfaces;
using BrowserLibs.Settings.MicrosoftInternetExplorer;
using BrowserLibs.Settings.MozillaFireFox3;
using AbSettingsKeeper;

namespace BrowserLibs.DataManager
{
    /// <summary>
    /// Every member is static, so all callers in the process share the same changer objects and
    /// StateController.
    /// </summary>
    public class StaticDataManager
    {
        /// <summary>
        /// Lock object that guards the one-time creation of _statesController in
        /// InitializeIEFeatures.
        /// </summary>
        private static readonly object SyncRoot = new object();

        /// <summary>
        /// The one IE changer object; all eight IE interface fields below point to it, so any state
        /// it holds is shared by those fields.
        /// </summary>
        private static readonly IeSettingsChanger _ieSettangsChanger = new IeSettingsChanger();

        /// <summary>
        /// Firefox 2 changer, exposed through four interface fields further down.
        /// </summary>
        private static readonly BrowserLibs.Settings.MozillaFireFox2.Firefox2SettingsChanger _ff2SettingsChanger
            = new BrowserLibs.Settings.MozillaFireFox2.Firefox2SettingsChanger();

        /// <summary>
        /// Firefox 3 changer, exposed through five interface fields further down.
        /// </summary>
        private static readonly Firefox3SettingsChanger _ff3SettingsChanger
            = new Firefox3SettingsChanger();

        /// <summary>
        /// Chrome changer, exposed through six interface fields further down.
        /// </summary>
        private static readonly GoogleChromeSettingsChanger _chromeSettingsChanger
            = new GoogleChromeSettingsChanger();

        /// <summary>
        /// Navigator changer, exposed through three interface fields further down.
        /// </summary>
        private static readonly BrowserLibs.Settings.NetscapeNavigator.NavigatorSettingsChanger navigatorcha = new BrowserLibs.Settings.NetscapeNavigator.NavigatorSettingsChanger();

        /// <summary>
        /// A BrowserSettingsManager object that backs the four Safari fields further down.
        /// </summary>
        private static readonly BrowserSettingsManager _safariSettingsChanger
            = new BrowserSettingsManager();

        /// <summary>
        /// A PrivacySettingsProvider object that backs the four Opera 10 fields further down.
        /// </summary>
        private static readonly PrivacySettingsProvider _opera10SettingsChanger=new PrivacySettingsProvider();

        /// <summary>
        /// Changers that are not tied to any browser; IsFeatureEnabled reaches them under
        /// BrowserType.GLOBAL_SETTINGS, and each one has its own object.
        /// </summary>
        public static readonly IFlashPlayerSettingsChanger FlashPlayerSettingsChanger = new FlashPlayerSettings();
        public static readonly ISilverlightSettingChanger SilverlightSettingChanger = new SilverlightStorageSettings();
        public static readonly IGoogleAnalyticsSettingsChanger GoogleAnalyticsSettingsChanger = new GoogleAnalyticsSettings();

        /// <summary>
        /// Interface views of the single IE object. IsFeatureEnabled reads only the autocomplete,
        /// password and phishing views; it answers IE DOM cookies through _statesController
        /// instead.
        /// </summary>
        public static readonly IAutocompleteFormApi IeSettingsChanger = _ieSettangsChanger;
        public static readonly IRememberPassword IePasswordSettingsChanger = _ieSettangsChanger;
        public static readonly IPhishingApi IePhishingChanger = _ieSettangsChanger;
        public static readonly IAutocompleteURLs IeAutocompleteUrLsChanger = _ieSettangsChanger;
        public static readonly ICleanBrowserID IeBrowserIdCleaner = _ieSettangsChanger;
        public static readonly IUserStatisticsApi IeSuggestSitesFeatureChanger = _ieSettangsChanger;
        public static readonly ISubmitMisspelledURLs IeSubmitMisspelledUrLs = _ieSettangsChanger;
        public static readonly IAnonymizeUserAgent IeUserAgentAnonymizer = _ieSettangsChanger;

        /// <summary>
        /// Firefox 2 views; all four are the same _ff2SettingsChanger object.
        /// </summary>
        public static readonly IAutocompleteFormApi Firefox2SettingsChanger = _ff2SettingsChanger;
        public static readonly IRememberPassword Ff2PasswordSettingsChanger = _ff2SettingsChanger;
        public static readonly IPhishingApi Ff2PhisingChanger = _ff2SettingsChanger;
        public static readonly IDomCookies Ff2DomCookiesChanger = _ff2SettingsChanger;

        /// <summary>
        /// Firefox 3 views; all five are the same _ff3SettingsChanger object.
        /// </summary>
        public static readonly IAutocompleteFormApi Firefox3SettingsChanger = _ff3SettingsChanger;
        public static readonly IRememberPassword Ff3PasswordSettingsChanger = _ff3SettingsChanger;
        public static readonly IPhishingApi Ff3PhisingChanger = _ff3SettingsChanger;
        public static readonly IDomCookies Ff3DomCookiesChanger = _ff3SettingsChanger;
        public static readonly IAnonymizeUserAgent Ff3UserAgentAnonymizer = _ff3SettingsChanger;


        /// <summary>
        /// Navigator views; all three are the same navigatorcha object.
        /// </summary>
        public static readonly IAutocompleteFormApi NavigatorSettingsChanger=navigatorcha;
        public static readonly IRememberPassword NavigatorPasswordChanger=navigatorcha;
        public static readonly IPhishingApi NavigatorPhishingChanger=navigatorcha;

        /// <summary>
        /// Safari views; all four are the same BrowserSettingsManager object.
        /// </summary>
        public static readonly IAutocompleteFormApi SafariSettingsChanger = _safariSettingsChanger;
        public static readonly IRememberPassword SafariPasswordSettingsChanger = _safariSettingsChanger;
        public static readonly IPhishingApi SafariPhishingSettingsChanger = _safariSettingsChanger;
        public static readonly IDomCookies SafariDomCookiesChanger = _safariSettingsChanger;

        /// <summary>
        /// Chrome views; all six are the same _chromeSettingsChanger object, and each exposes a
        /// different interface of it.
        /// </summary>
        public static readonly IRememberPassword ChromePasswordSettingsChanger
            = _chromeSettingsChanger;

        public static readonly IPhishingApi ChromePhishingChanger
            = _chromeSettingsChanger;

        public static readonly IUserStatisticsApi ChromeStatisticsChanger
            = _chromeSettingsChanger;

        public static readonly IAutocompleteFormApi ChromeAutocompleteChanger = _chromeSettingsChanger;

        public static readonly IDnsPrefetch ChromeDnsPrefetchChanger
            = _chromeSettingsChanger;

        public static readonly IAnonymizeUserAgent ChromeUserAgentAnonymizer = _chromeSettingsChanger;

        
        
        /// <summary>
        /// The password changer for BrowserType.OPERA has its own PasswordSettings object, which no
        /// other field shares.
        /// </summary>
        public static readonly IRememberPassword OperaPasswordChanger = new PasswordSettings();

        /// <summary>
        /// Opera 10 views; all four are the same _opera10SettingsChanger object.
        /// </summary>
        public static readonly IRememberPassword Opera10PasswordChanger = _opera10SettingsChanger;
        public static readonly IPhishingApi Opera10PhishingSettingsChanger = _opera10SettingsChanger;
        public static readonly IBrowsingTurboSetter Opera10TurboSettingsChanger = _opera10SettingsChanger;
        public static readonly IReferrerSetter Opera10ReferrerSettingsChanger = _opera10SettingsChanger;

        

        // Static Data buffer manager functions
        private static bool _isStatesControllerInitialized;
        /// <summary>
        /// Stays null until InitializeIEFeatures runs; _isStatesControllerInitialized records that
        /// this has happened.
        /// </summary>
        private static StateController _statesController;
        

        #region Feature Switch Functions

        /// <summary>
        /// Determines whether the feature is  enabled
        /// </summary>
        /// <param name="browser"> Browser </param>
        /// <param name="feature"> Feature # </param>
        /// <returns> true if it is enabled </returns>
        public static bool IsFeatureEnabled(BrowserType browser, BrowserFeature feature)
        {
            // Any exception from a lookup is logged, and the method then falls through to the
            // final return true.
            try
            {
                // Quick check without the lock; InitializeIEFeatures checks the flag again inside
                // the lock, so two first calls at the same time still build only one controller.
                if (!_isStatesControllerInitialized)
                {
                    InitializeIEFeatures();
                }

                // Each case tests the feature through an if/else chain. A browser and feature pair
                // with no branch breaks out to the final return true; for example, (OPERA,
                // ANTI_PHISHING) returns true without any lookup.
                switch (browser)
                {
                    // Machine-wide plug-in and analytics settings, not bound to one
                    // browser. These calls take no browser argument.
                    case BrowserType.GLOBAL_SETTINGS:
                        if (feature == BrowserFeature.ENABLE_FLASH_PLAYER_COOKIES)
                        {
                            return FlashPlayerSettingsChanger.isFlashPlayerCookiesEnabled();
                        }
                        else if (feature == BrowserFeature.ENABLE_SILVERLIGHT_COOKIES)
                        {
                            return SilverlightSettingChanger.isSilverlightCookiesEnabled();
                        }
                        else if (feature == BrowserFeature.GOOGLE_ANALYTICS_ENABLED)
                        {
                            return GoogleAnalyticsSettingsChanger.IsGoogleAnalyticsEnabled();
                        }
                        // A global feature not listed above, such as DNS_PREFETCH, ends here and
                        // gets the default true.
                        break;
                    case BrowserType.CHROME:
                        if (feature == BrowserFeature.GOOGLE_COOKIES)
                        {
                            // The Google cookies check calls the static GoogleIDCleaner, not one
                            // of the Chrome changer fields.
                            return GoogleIDCleaner.isChromeAnonymous();
                        }
                        else if (feature == BrowserFeature.REMEMBER_PASSWORDS)
                        {
                            return ChromePasswordSettingsChanger.isRememberPasswordSet();
                        }
                        else if (feature == BrowserFeature.ANTI_PHISHING)
                        {
                            return ChromePhishingChanger.isPhishingEnabled();
                        }
                        else if (feature == BrowserFeature.CRASH_REPORTS)
                        {
                            return ChromeStatisticsChanger.isStatisticsEnabled();
                        }
                        else if (feature == BrowserFeature.AUTOCOMPLETE_FORMS)
                        {
                            return ChromeAutocompleteChanger.isFormAutocompeteEnabled();
                        }
                        else if (feature == BrowserFeature.DNS_PREFETCH)
                        {
                            return ChromeDnsPrefetchChanger.IsDnsPrefechSet();
                        }
                        break;
                    case BrowserType.FIREFOX_2:
                        if (feature == BrowserFeature.AUTOCOMPLETE_FORMS)
                        {
                            return Firefox2SettingsChanger.isFormAutocompeteEnabled();
                        }
                        else if (feature == BrowserFeature.REMEMBER_PASSWORDS)
                        {
                            return Ff2PasswordSettingsChanger.isRememberPasswordSet();
                        }
                        else if (feature == BrowserFeature.ANTI_PHISHING)
                        {
                            return Ff2PhisingChanger.isPhishingEnabled();
                        }
                        else if (feature == BrowserFeature.DOM_COOKIES)
                        {
                            return Ff2DomCookiesChanger.DomCookiesEnabled();
                        }
                        break;
                    case BrowserType.FIREFOX_3:
                        if (feature == BrowserFeature.AUTOCOMPLETE_FORMS)
                        {
                            return Firefox3SettingsChanger.isFormAutocompeteEnabled();
                        }
                        else if (feature == BrowserFeature.REMEMBER_PASSWORDS)
                        {
                            return Ff3PasswordSettingsChanger.isRememberPasswordSet();
                        }
                        else if (feature == BrowserFeature.ANTI_PHISHING)
                        {
                            return Ff3PhisingChanger.isPhishingEnabled();
                        }
                        else if (feature == BrowserFeature.DOM_COOKIES)
                        {
                            return Ff3DomCookiesChanger.DomCookiesEnabled();
                        }
                        break;
                    case BrowserType.INTERNET_EXPLORER:
                        if (feature == BrowserFeature.AUTOCOMPLETE_FORMS)
                        {
                            return IeSettingsChanger.isFormAutocompeteEnabled();
                        }
                        else if (feature == BrowserFeature.REMEMBER_PASSWORDS)
                        {
                            return IePasswordSettingsChanger.isRememberPasswordSet();
                        }
                        else if (feature == BrowserFeature.ANTI_PHISHING)
                        {
                            return IePhishingChanger.isPhishingEnabled();
                        }
                        else if (feature == BrowserFeature.DOM_COOKIES)
                        {
                            // The status is refreshed before the lookup so StateExists works on
                            // current data. IE DOM cookies count as enabled when a state named
                            // IeState.DOM_Cookies exists in the controller built from
                            // IEFeatures.json.
                            _statesController.RefeshStatus();
                            return _statesController.StateExists(IeState.DOM_Cookies.ToString());
                        }
                        break;
                    case BrowserType.NAVIGATOR:
                        if (feature == BrowserFeature.AUTOCOMPLETE_FORMS)
                        {
                            return NavigatorSettingsChanger.isFormAutocompeteEnabled();
                        }
                        else if (feature == BrowserFeature.REMEMBER_PASSWORDS)
                        {
                            return NavigatorPasswordChanger.isRememberPasswordSet();
                        }
                        else if (feature == BrowserFeature.ANTI_PHISHING)
                        {
                            return NavigatorPhishingChanger.isPhishingEnabled();
                        }
                        break;
                    case BrowserType.OPERA:
                        if (feature == BrowserFeature.REMEMBER_PASSWORDS)
                        {
                            return OperaPasswordChanger.isRememberPasswordSet();
                        }
                        break;
                    case BrowserType.OPERA_10:
                        if (feature == BrowserFeature.REMEMBER_PASSWORDS)
                        {
                            return Opera10PasswordChanger.isRememberPasswordSet();
                        }
                        else if (feature == BrowserFeature.ANTI_PHISHING)
                        {
                            return Opera10PhishingSettingsChanger.isPhishingEnabled();
                        }
                        else if (feature == BrowserFeature.ENABLE_OPERA_TURBO)
                        {
                            // IsTurboEnabled returns an AbsBoolean, and only AbsBoolean.True maps
                            // to true; any other value of that type reads as disabled. The
                            // referrer check below follows the same rule.
                            return Opera10TurboSettingsChanger.IsTurboEnabled()==AbsBoolean.True;
                        }
                        else if (feature == BrowserFeature.ENABLE_REFERRER)
                        {
                            return Opera10ReferrerSettingsChanger.IsReferrerEnabled() == AbsBoolean.True;
                        }
                        break;
                    case BrowserType.SAFARI:
                        if (feature == BrowserFeature.AUTOCOMPLETE_FORMS)
                        {
                            return SafariSettingsChanger.isFormAutocompeteEnabled();
                        }
                        else if (feature == BrowserFeature.REMEMBER_PASSWORDS)
                        {
                            return SafariPasswordSettingsChanger.isRememberPasswordSet();
                        }
                        else if (feature == BrowserFeature.ANTI_PHISHING)
                        {
                            return SafariPhishingSettingsChanger.isPhishingEnabled();
                        }
                        else if (feature == BrowserFeature.DOM_COOKIES)
                        {
                            return SafariDomCookiesChanger.DomCookiesEnabled();
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                // The exception is logged and not rethrown, so a failed lookup reports the feature
                // as enabled.
                Logger.LogException(ex);
            }

            // Result for pairs with no branch and for any caught exception: the feature is
            // reported as enabled.
            return true;
        }

        #endregion

        #region Settings File Managment

        /// <summary>
        /// Opens the specified settings file
        /// </summary>
        /// <param name="appdataPath"> Browser's local settings file path </param>
        /// <param name="settingFile"> setting file name </param>
        /// <returns> StreamReader object </returns>
        public static StreamReader OpenSettingsFileNoWildcard(string appdataPath, string settingFile)
        {
            try
            {
                // Only the first reader in the list is returned. An empty list makes the indexer
                // throw ArgumentOutOfRangeException, and a null list throws
                // NullReferenceException; both are caught, so the caller gets null.
                List<StreamReader> keepers = StaticFileFinder.OpenFile(appdataPath, settingFile);
                return keepers[0];
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            // Null tells the caller that no file could be opened.
            return null;
        }

        /// <summary>
        /// Finds a certain file inside the directory
        /// the settingFile CAN be a wildcard, in which case all matching files will be
        /// returned
        /// </summary>
        /// <param name="appdataPath"> Browser's local settings path </param>
        /// <param name="settingFile"> browser's local setting name </param>
        /// <returns> List of StreamReaders </returns>
        public static List<StreamReader> OpenSettingsFile(string appdataPath, string settingFile)
        {
            try
            {
                // The list from StaticFileFinder.OpenFile is passed on unchanged. After a caught
                // exception the method returns null, so callers need to check for null as well as
                // iterate.
                return StaticFileFinder.OpenFile(appdataPath, settingFile);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            return null;
        }

        /// <summary>
        /// Writes in a file
        /// </summary>
        /// <param name="appdataPath"> browser's local settings path </param>
        /// <param name="settingFile">  browser's local setting name </param>
        /// <param name="content"> content to be written </param>
        /// <param name="encoding"> file encoding </param>
        public static void WriteSettingsFile(string appdataPath, string settingFile, string content,
                                             Encoding encoding)
        {
            try
            {
                // Failures are logged and swallowed; no return value or exception tells the caller
                // whether the write happened.
                StaticFileFinder.WriteFile(appdataPath, settingFile, content, encoding);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }

        /// <summary>
        /// Writes in a file
        /// </summary>
        /// <param name="absolutePath"> file absolute path </param>
        /// <param name="content"> content to be written </param>
        /// <param name="encoding"> file encoding </param>
        public static void WriteSettingsFile(string absolutePath, string content, Encoding encoding)
        {
            try
            {
                // Same pattern as the overload above, but for a full file path instead of a folder
                // plus file name.
                StaticFileFinder.WriteFile(absolutePath, content,encoding);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }

        #endregion

        #region Suggestion Features

        /// <summary>
        /// Feature's suggestion for the browser
        /// </summary>
        /// <param name="feature"> Feature ID </param>
        /// <returns> true if the feature must be set true </returns>
        public static bool IsFeatureSuggested(BrowserFeature feature)
        {
            // The key is PREFIX followed by the lowercased enum name; for example, ANTI_PHISHING
            // gives PREFIX + "anti_phishing".
            string key = SettingKeeperConstants.PREFIX + feature.ToString().ToLower();
            SettingEntry entry = StaticSettingsKeeper.Settings.Sk.GetEntry(key);

            // Any stored entry overrides the built-in defaults, whatever its value.
            bool isUserDefined = entry != null;
            string value = isUserDefined ? entry.Value : string.Empty;

            if (isUserDefined)
            {
                // The lowercased stored value must equal ENABLE_FEATURE for the result to be true;
                // any other value, including an empty one, gives false.
                if (value.ToLower().Equals(SettingKeeperConstants.ENABLE_FEATURE))
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }

            // With no stored entry, only ANTI_PHISHING defaults to true. Every other listed
            // feature, and any feature not listed, gives false.
            switch (feature)
            {
                case BrowserFeature.ANTI_PHISHING:
                    return true;
                case BrowserFeature.AUTOCOMPLETE_FORMS:
                    return false;
                case BrowserFeature.CRASH_REPORTS:
                    return false;
                case BrowserFeature.ERROR_URL_COMPLETION:
                    return false;
                case BrowserFeature.GOOGLE_COOKIES:
                    return false;
                case BrowserFeature.GOOGLE_UPDATE:
                    return false;
                case BrowserFeature.REMEMBER_PASSWORDS:
                    return false;
                case BrowserFeature.SUBMIT_ID:
                    return false;
                case BrowserFeature.SUGGEST_SITES:
                    return false;
                case BrowserFeature.URL_CACHING:
                    return false;
                case BrowserFeature.URL_COMPLETION:
                    return false;
                case BrowserFeature.DOM_COOKIES:
                    return false;
                default:
                    return false;
            }
        }

        #endregion

        #region Initialization

        /// <summary>
        /// Builds the shared StateController once; IsFeatureEnabled calls it while the flag is
        /// unset.
        /// </summary>
        private static void InitializeIEFeatures()
        {
            lock(SyncRoot){
                // Second check inside the lock: a thread that waited here finds the flag already
                // set and returns without building a second controller.
                if( _isStatesControllerInitialized ){
                    return;
                }

                // IEFeatures.json is found relative to the application's startup folder, not the
                // current working directory.
                string root = Application.StartupPath + Path.DirectorySeparatorChar;
                _statesController = new StateController ( Path.Combine( root, "IEFeatures.json") );
            
                // The flag is set last, after _statesController has been assigned.
                _isStatesControllerInitialized = true;
            }
        }
        #endregion
    }
}
