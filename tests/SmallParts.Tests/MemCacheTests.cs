using System;
using System.Threading;
using System.Threading.Tasks;
using Ralvenor.VoyagerLibrary.Core.Common.InMemoryCaching;
using Xunit;

namespace SmallParts.Tests
{
    public class MemCacheTests
    {
        [Fact]
        public void StoresReturnsAndExpiresEntries()
        {
            using var cache = new MemCacheManager();
            cache.Initialize(new MemCacheManagerConfiguration { ObjectInCacheMaxLiveTimeSeconds = 1 });

            cache.SetData("key", "value");
            Assert.Equal("value", cache.GetData("key"));
            Assert.Equal("fallback", cache.GetData("other", "fallback"));
            Assert.Equal(1, cache.StatusInformation.HitCount);

            Thread.Sleep(1500);
            cache.ManualScavenge();
            Assert.Null(cache.GetData("key"));
        }

        [Fact]
        public void KeepsKeysApartWhoseHashCodesCollide()
        {
            var seen = new System.Collections.Generic.Dictionary<int, string>();
            string first = null, second = null;
            for (var i = 0; second is null; i++)
            {
                var key = "key" + i;
                if (seen.TryGetValue(key.GetHashCode(), out first)) second = key;
                else seen[key.GetHashCode()] = key;
            }

            using var cache = new MemCacheManager();
            cache.SetData(first, "first");
            Assert.Equal("fallback", cache.GetData(second, "fallback"));
            Assert.False(cache.RemoveData(second));
            Assert.Equal("first", cache.GetData(first));
        }

        /// <summary>
        /// Reads the cache's status when told of a scavenge, a while after the scavenge began.
        /// </summary>
        private class StatusReader : IMemCacheManagerNotification
        {
            public readonly ManualResetEventSlim Scavenging = new ManualResetEventSlim();

            public void OnInvalidatedData(object sender, EventArgs args)
            {
            }

            public void OnScavenged(object sender, EventArgs args)
            {
                Scavenging.Set();
                Thread.Sleep(500);
                _ = ((MemCacheManager)sender).StatusInformation;
            }
        }

        [Fact]
        public void StopsScavengingWhileAScavengeStillNeedsTheCache()
        {
            var cache = new MemCacheManager();
            cache.Initialize(new MemCacheManagerConfiguration { BackgroundScavengerIntervalSeconds = 3600 });
            cache.StartScavenge();
            var listener = new StatusReader();
            cache.RegisterNotification(listener);

            new Thread(cache.ManualScavenge) { IsBackground = true }.Start();
            Assert.True(listener.Scavenging.Wait(10000));

            Assert.True(Task.Run(cache.StopScavenge).Wait(10000));
            Assert.False(cache.IsScavengeRunning);
            cache.Dispose();
        }
    }
}
