/*
 * Holds the notification snapshot taken by MemCacheManager.InvalidateData so the caller can raise
 * OnInvalidatedData later, with this result as sender.
 */
using System;
using System.Diagnostics;

namespace Ralvenor.VoyagerLibrary.Core.Common.InMemoryCaching
{
    public sealed class MemCacheManagerInvalidateResult
    {
        private readonly IMemCacheManagerNotification[]? _notifications;

        internal MemCacheManagerInvalidateResult(IMemCacheManagerNotification[]? notifications)
        {
            _notifications = notifications;
        }

        /// <summary>
        /// Builds a new instance on each access; it has no notifications, so CheckCallNotifications
        /// does nothing on it.
        /// </summary>
        public static MemCacheManagerInvalidateResult Empty => new(null);

        /// <summary>
        /// The array is kept, so every further call notifies each handler again.
        /// </summary>
        public void CheckCallNotifications()
        {
            if (_notifications is not null && _notifications.Length > 0)
            {
                var args = EventArgs.Empty;
                foreach (var notifis in _notifications)
                {
                    notifis.OnInvalidatedData(this, args);
                }

                Trace.WriteLine("[MemCache] Finished notifying of invalidating data with transaction hash '{0}'.");
            }
        }
    }
}
