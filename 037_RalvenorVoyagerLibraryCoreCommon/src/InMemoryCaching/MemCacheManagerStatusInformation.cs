/*
 * A point-in-time copy of the cache counters, built under the manager's lock so the values agree
 * with each other. Later cache activity does not change an instance, and its setters are private.
 */
using System;

namespace Ralvenor.VoyagerLibrary.Core.Common.InMemoryCaching
{
    public class MemCacheManagerStatusInformation
    {
        public MemCacheManagerStatusInformation(int hitCount, int missCount, int itemsInCacheCount, int addCount, int removeCount, int scavengeRunCount,
            DateTime lastScavengeRunTime)
        {
            HitCount = hitCount;
            MissCount = missCount;
            ItemsInCacheCount = itemsInCacheCount;
            AddCount = addCount;
            RemoveCount = removeCount;
            ScavengeRunCount = scavengeRunCount;
            LastScavengeRunTime = lastScavengeRunTime;
        }

        public int HitCount { get; private set; }

        public int MissCount { get; private set; }

        public int ItemsInCacheCount { get; private set; }

        public int AddCount { get; private set; }

        public int RemoveCount { get; private set; }

        public int ScavengeRunCount { get; private set; }

        /// <summary>
        /// DateTime.MinValue until the first scavenge, since the manager's field starts at its
        /// default; otherwise local time.
        /// </summary>
        public DateTime LastScavengeRunTime { get; private set; }
    }
}
