using System;

namespace Ralvenor.VoyagerLibrary.Core.Common.InMemoryCaching
{

    /// <summary>
    /// Defines the behaviour for the handling of the inmemory cache of objects at a higher level.
    /// </summary>
    public enum MemCacheUsage
    {
        /// <summary>
        /// Using the default behavior for the object instance.
        /// </summary>
        Default,
        /// <summary>
        /// The object instance will bypass the cache systems and will always load the objects fresh. 
        /// </summary>
        BypassCache,
        /// <summary>
        /// The object instance will  attempt to load the object from cache first. 
        /// </summary>
        UseCache
    }

    /// <summary>
    /// Receives notifications from the cache manager when cached data is invalidated and when a
    /// scavenging pass has removed entries.
    /// </summary>
    public interface IMemCacheManagerNotification
    {
        void OnInvalidatedData(object sender, EventArgs args);
        void OnScavenged(object sender, EventArgs args);
    }
}
