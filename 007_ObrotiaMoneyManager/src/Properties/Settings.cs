using System.Configuration;

namespace Obrotia.MoneyManager.Properties
{
    /// <summary>
    /// The program's settings from its .config file.
    /// </summary>
    internal sealed class Settings : ApplicationSettingsBase
    {
        private static readonly Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        /// <summary>Affiliate id that replaces the built-in one at registration.</summary>
        [ApplicationScopedSetting]
        [DefaultSettingValue("")]
        public string OverrideAffiliate
        {
            get { return (string)this["OverrideAffiliate"]; }
        }
    }
}
