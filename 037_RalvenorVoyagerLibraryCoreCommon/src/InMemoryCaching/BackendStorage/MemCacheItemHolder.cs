/*
 * Wraps a cached value with its integer key, string key and local creation time, which
 * CheckIfRemove compares with the configured maximum lifetime.
 */
using System;

namespace Ralvenor.VoyagerLibrary.Core.Common.InMemoryCaching.BackendStorage
{
    public class MemCacheItemHolder<T> 
    {
        public MemCacheItemHolder(int dicKey, string key, T item)
        {
            DicKey = dicKey;
            Key = key;
            Item = item;
            DateCreated = DateTime.Now;
        }
        
        public int DicKey { get; }

        public string Key { get; }
        public T Item { get; }

        public System.DateTime DateCreated { get; }

        /// <summary>
        /// With no configuration the lifetime is 0 seconds, so any holder created before now counts
        /// as expired.
        /// </summary>
        internal bool CheckIfRemove(MemCacheManager memCacheManager)
        {
            return DateCreated.AddSeconds(memCacheManager.Configuration?.ObjectInCacheMaxLiveTimeSeconds ?? 0) <
                   DateTime.Now;
        }
    }
}
