using Commons.Helper;

namespace Commons.SettingsClasses
{
    /// <summary>
    /// Defines feature and the OS that have set for.
    /// </summary>
    public static class FeatureOnOffHelper
    {
        public static bool IsGoogleAnalyticsFeatureEnabled
        {
            get
            {
                return !WindowsVersionInfo.Version.Equals(Helper.WindowsVersion.WIN8);
            }
        }
    }
}
