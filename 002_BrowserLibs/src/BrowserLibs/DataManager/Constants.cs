using System.IO;

namespace BrowserLibs.DataManager
{
    /// <summary>
    /// Fixed names, keys and text patterns of the settings changers and cleaners.
    /// </summary>
    public static class Constants
    {
        public static readonly string PATH_SEPERATOR = Path.DirectorySeparatorChar.ToString();

        // Windows Vista and later keep Opera's caches under Local instead of Roaming.
        public const string APPDATA_VISTA = "Roaming";
        public const string LOCALAPPDATA_VISTA = "Local";

        // Opera's prefs.ini: the password manager (Wand) switch in [User Prefs].
        public const string OP_WAND_FILE = "APPDATA";
        public const string OP_TAG_USERPREFS = "[User Prefs]";
        public const string OP_TAG_WAND = "Enable Wand";
        public const string OP_VALUE_WANDON = "Enable Wand=1";
        public const string OP_VALUE_WANDOFF = "Enable Wand=0";

        // The exported Internet Explorer registry file the IE-style changer edits.
        public const string IE_REGISTRY_KEY_FILE_NAME = "ie_settings.reg";
        public const string DEFAULT_FILE_PATH = "";
        public const string HKEY_LOCAL_MACHINE = "[HKEY_LOCAL_MACHINE";
        public const string IE_REGISTRY_KEY = "[HKEY_CURRENT_USER\\Software\\Microsoft\\Internet Explorer\\Main]\r\n";
        public const string IE_TRUE = "yes";
        public const string IE_FALSE = "no";
        public const string IE_TRUE_BLOCK = "\"=\"yes\"\r\n\r\n[HKEY_LOCAL_MACHINE";
        public const string IE_FALSE_BLOCK = "\"=\"no\"\r\n\r\n[HKEY_LOCAL_MACHINE";
        public const string IE_ENTRY_BLOCK_END = "\r\n\r\n";
        public const string REG_EQUAL = "=";
        public const string REG_QUOTE = "\"";
        public const string IE_FORM_AUTOCOMPLETE_PATTERN = "\"Use FormSuggest";
        public const string IE_PHISHING_PATTERN = "\"Enabled";
        public const string IE_REMEMBER_PASSWORD_PATTERN = "\"FormSuggest Passwords";
        public const string IE_PERSIST_TEXT = "\"DOMStorage\"=";
        public const string IE_PERSIST_ENABLED = "\"DOMStorage\"=\"[^\"]*\"";
        public const string REGEXP_FOUNDELEMENT = "\"DOMStorage\"=\"";
        public const string REGEXP_FOUNDFULLELEMENT = "\"DOMStorage\"=\"0\"";
        public const string IE_DOM_REGISTRY_KEY_ADD = "[HKEY_CURRENT_USER\\Software\\Microsoft\\Internet Explorer\\Main]";
        public const string IE_DOM_REGISTRY_KEY = "[HKEY_CURRENT_USER\\Software\\Microsoft\\Internet Explorer\\Main]\r\n\"DOMStorage\"=\"10\"";
        public const string DOM_DISABLED = "0";
        public const string COOKIE_SIZE_KEY = "DomCookieSize";
        public const string DEFAULT_COOKIE_SIZE = "10";
    }

    /// <summary>
    /// Keys of the settings store that the changers read and write.
    /// </summary>
    public static class SettingKeeperConstants
    {
        public const string PREFIX = "feature.suggested.";
        public const string ENABLE_FEATURE = "true";
        public const string CHROME_COOKIES_CLEANED = "Chrome.CookiesCleaned";
    }
}
