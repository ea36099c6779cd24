using System.Threading;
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
    }
}
