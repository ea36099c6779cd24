/*
 * Fills five cache settings from AppSettings keys with the "ralvenor:memCache." prefix when
 * constructed. The properties stay settable, so code can override them before passing the object
 * to MemCacheManager.Initialize. The manager itself reads BackgroundScavengerIntervalSeconds for
 * the timer and AllowBackgroundScavenging in StartScavenge and cleanupOldEntries.
 */
using System.Configuration;

namespace Ralvenor.VoyagerLibrary.Core.Common.InMemoryCaching
{
    public class MemCacheManagerConfiguration
    {
        public MemCacheManagerConfiguration()
        {
            // Each read passes ConvertHelper a second value beside the setting string: 30, 60,
            // 1000, 100 and true. The interval is in seconds and is multiplied by 1000 for the
            // timer.
            ObjectInCacheMaxLiveTimeSeconds =
                ConvertHelper.ToInt32(ConfigurationManager.AppSettings["ralvenor:memCache.ObjectInCacheMaxLiveTimeSeconds"], 30);
            BackgroundScavengerIntervalSeconds =
                ConvertHelper.ToInt32(ConfigurationManager.AppSettings["ralvenor:memCache.BackgroundScavengerIntervalSeconds"], 60);
            MaximumObjectsInCacheBeforeScavening =
                ConvertHelper.ToInt32(ConfigurationManager.AppSettings["ralvenor:memCache.MaximumObjectsInCacheBeforeScavening"], 1000);
            ObjectsToRemoveWhenScavening =
                ConvertHelper.ToInt32(ConfigurationManager.AppSettings["ralvenor:memCache.ObjectsToRemoveWhenScavening"], 100);
            AllowBackgroundScavenging =
                ConvertHelper.ToBoolean(ConfigurationManager.AppSettings["ralvenor:memCache.AllowBackgroundScavenging"], true);
        }

        public int ObjectInCacheMaxLiveTimeSeconds { get; set; }

        public int BackgroundScavengerIntervalSeconds { get; set; }

        public int MaximumObjectsInCacheBeforeScavening { get; set; }

        public int ObjectsToRemoveWhenScavening { get; set; }

        public bool AllowBackgroundScavenging { get; set; }
    }
}
