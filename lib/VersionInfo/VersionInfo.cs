using System;
using System.Globalization;
using System.Reflection;
using AbCommons.Enums;
using AbFlexTrans;

namespace VersionInfo
{
    /// <summary>
    /// Version, sales partner and shop address of the running program.
    /// </summary>
    public static class VersionInfo
    {
        private static readonly Version version = (Assembly.GetEntryAssembly() ?? Assembly.GetExecutingAssembly()).GetName().Version;

        /// <summary>Major.minor of the program, e.g. 3.1.</summary>
        public static float ApplicationVersion = float.Parse(version.Major + "." + version.Minor, CultureInfo.InvariantCulture);

        public static string ApplicationVersionString
        {
            get { return version.ToString(); }
        }

        /// <summary>Sales partner id the program was sold through; empty for none.</summary>
        public static string Affiliate = "";

        /// <summary>The shop.</summary>
        public static string BuyBaseURL = "http://www.shop.example/buy";

        /// <summary>
        /// The shop page for the program and edition, in the user's language, naming the sales partner.
        /// </summary>
        public static string GetBuyURL(LanguageInfo language, LicenseTypeEnum licenseType, string applicationName)
        {
            return BuyBaseURL + "?product=" + Uri.EscapeDataString(applicationName ?? "") + "&edition=" + licenseType
                + "&lang=" + (language == null ? "en" : language.LanguageCultureName) + "&affiliate=" + Uri.EscapeDataString(Affiliate ?? "");
        }
    }
}
