/*
 * Keeps an in-memory object cache keyed by string, handing storage to MemCacheBackendStorage and
 * counting hits, misses, adds, removes and scavenge runs for StatusInformation. The usual order is
 * construct, call Initialize with a configuration, then StartScavenge (or set IsActive back to
 * true) to get a timer that runs doScavenge periodically; with no configuration nothing is
 * started. A scavenge removes old entries through the storage and then calls OnScavenged on a
 * snapshot of the registered notifications outside the lock. InvalidateData instead hands the
 * snapshot back inside a MemCacheManagerInvalidateResult for the caller to fire. Dispose stops the
 * timer, waiting for a running scavenge, and drops storage, notifications and configuration.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Threading;
using Ralvenor.VoyagerLibrary.Core.Common.InMemoryCaching.BackendStorage;

namespace Ralvenor.VoyagerLibrary.Core.Common.InMemoryCaching
{
    /// <summary>
    /// Counters and storage are guarded by _thisLock. Entries are stored under string.GetHashCode()
    /// of the key; a read or removal checks the stored key, and a key whose hash code collides
    /// replaces the other's entry. Old entries are removed by a timer started with StartScavenge.
    /// </summary>
    public class MemCacheManager : IDisposable
    {
        /// <summary>
        /// Monitor locks are reentrant, so doScavenge can hold this lock while cleanupOldEntries
        /// takes it again.
        /// </summary>
        private readonly object _thisLock = new();
        /// <summary>
        /// When false, GetData returns the fallback without counting a miss, SetData and RemoveData
        /// do nothing, and CheckWantCache returns false.
        /// </summary>
        private bool _isActive = true;

        private int _addCount;
        private Timer? _backgroundScavengerTimer;
        private int _hitCount;
        /// <summary>
        /// A long so Interlocked.Read and Exchange can be used; 1 means a scavenge is in progress.
        /// </summary>
        private long _isScavengeRunning;
        private DateTime _lastScavengeRunTime;
        private int _missCount;
        /// <summary>
        /// Created on first registration; volatile so the unlocked null checks see the latest
        /// reference.
        /// </summary>
        private volatile List<IMemCacheManagerNotification>? _notifications;
        private int _removeCount;
        private int _scavengeRunCount;
        /// <summary>
        /// Set to null on dispose, which is why members test it before use.
        /// </summary>
        private MemCacheBackendStorage? _storage;

        public MemCacheManager()
        {
            _storage = new MemCacheBackendStorage(this);
        }

        public bool IsActive
        {
            get => _isActive;

            set
            {
                // Only a real change acts. Switching on starts the timer before the flag is
                // stored, and StartScavenge throws once disposed.
                if (_isActive != value)
                {
                    if (value) StartScavenge();
                    else StopScavenge();

                    _isActive = value;
                }
            }
        }

        public MemCacheManagerStatusInformation StatusInformation
        {
            get
            {
                lock (_thisLock)
                {
                    // Read under the lock so the counters in one snapshot agree with each other;
                    // after dispose the item count reads 0.
                    return new MemCacheManagerStatusInformation(_hitCount, _missCount, _storage?.TotalItemsInCacheCount ?? 0, _addCount, _removeCount, _scavengeRunCount,
                        _lastScavengeRunTime);
                }
            }
        }

        internal MemCacheManagerConfiguration? Configuration { get; private set; }

        public bool IsScavengeRunning
        {
            get => Interlocked.Read(ref _isScavengeRunning) == 1;
            private set => Interlocked.Exchange(ref _isScavengeRunning, value ? 1 : 0);
        }

        public bool IsDisposed { get; private set; }

        public void Dispose()
        {
            doDispose();

            // The finalizer would only reach doDispose again, which the IsDisposed check already
            // turns into a no-op.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// StartScavenge and cleanupOldEntries read Configuration when they run, so it must be set
        /// before StartScavenge for a timer to start; a later call does not restart an existing
        /// timer.
        /// </summary>
        public void Initialize(MemCacheManagerConfiguration? configuration)
        {
            checkThrowIsDisposed();

            Configuration = configuration;
        }

        ~MemCacheManager()
        {
            doDispose();
        }

        /// <summary>
        /// Handlers are not called here. The returned result carries a snapshot of them for
        /// CheckCallNotifications, and holds null when storage is gone or empty.
        /// </summary>
        public MemCacheManagerInvalidateResult InvalidateData(Func<string, bool>? checkRemoveItem = null)
        {
            Trace.WriteLine("[MemCache] About to clear cache.");

            checkThrowIsDisposed();

            IMemCacheManagerNotification[]? notifications;

            lock (_thisLock)
            {
                var itemsCount = _storage?.TotalItemsInCacheCount ?? 0;
                if (_storage is not null && itemsCount > 0)
                {
                    _storage.InvalidateData(checkRemoveItem);
                    _removeCount += itemsCount;
                    var currentNotifications = _notifications;
                    // ToArray copies the list so later Register or Unregister calls cannot change
                    // what the caller iterates.
                    notifications = currentNotifications is not null && currentNotifications.Count > 0
                        ? _notifications.ToArray()
                        : null;
                }
                else
                {
                    notifications = null;
                }

                Trace.WriteLine($"[MemCache] Finished clearing cache, removed {itemsCount} items.");
            }

            return new MemCacheManagerInvalidateResult(notifications);
        }

        public void StartScavenge()
        {
            checkThrowIsDisposed();

            if (_storage is not null && Configuration is not null && _storage.SupportsCleanupOldEntries && Configuration.AllowBackgroundScavenging)
            {
                Trace.WriteLine("[MemCache] Constructing asynchronous cache back-end.");

                // The seconds are converted to milliseconds for both due time and period; the
                // default 60 gives 60000, so the first run comes 60 s after start.
                _backgroundScavengerTimer = new Timer(doScavenge, null, Configuration.BackgroundScavengerIntervalSeconds * 1000, Configuration.BackgroundScavengerIntervalSeconds * 1000);
            }
            else
            {
                Trace.WriteLine("[MemCache] Cache back-end does not support scavening. Not starting.");
            }
        }

        /// <summary>
        /// The timer is detached under the lock but the wait happens outside it, because a running
        /// doScavenge needs _thisLock to finish. The wait polls every 100 ms until
        /// IsScavengeRunning clears, and only then is the timer disposed.
        /// </summary>
        public void StopScavenge()
        {
            checkThrowIsDisposed();

            Timer? scavenger;
            lock (_thisLock)
            {
                scavenger = _backgroundScavengerTimer;
                _backgroundScavengerTimer = null;
            }

            if (scavenger is not null)
            {
                while (IsScavengeRunning)
                {
                    Thread.Sleep(100);
                }

                scavenger.Dispose();
            }
        }

        public void RegisterNotification(IMemCacheManagerNotification notification)
        {
            checkThrowIsDisposed();

            if (_notifications is null)
            {
                lock (_thisLock)
                {
                    // CompareExchange only installs the new list if the field is still null, so
                    // two racing first registrations end with one list.
                    Interlocked.CompareExchange(ref _notifications, new List<IMemCacheManagerNotification>(), null);
                }
            }

            lock (_thisLock)
            {
                // A notification already registered is not added a second time.
                if (!_notifications.Contains(notification)) _notifications.Add(notification);
            }
        }

        private void checkThrowIsDisposed()
        {
            if (IsDisposed) throw new ObjectDisposedException(nameof(MemCacheManager));
        }

        /// <summary>
        /// Does not check disposal; after dispose the list is null and nothing happens.
        /// </summary>
        public void UnregisterNotification(IMemCacheManagerNotification notification)
        {
            if (_notifications is not null)
            {
                lock (_thisLock)
                {
                    _notifications.Remove(notification);
                }
            }
        }

        private void doDispose()
        {
            if (!IsDisposed)
            {
                // StopScavenge calls checkThrowIsDisposed, so it has to run before IsDisposed is
                // set or it would throw.
                StopScavenge();

                IsDisposed = true;
                _isActive = false;

                _backgroundScavengerTimer = null;
                _storage = null;
                _notifications = null;

                Configuration = null;
            }
        }

        public object? GetData(string key, object? fallback = null)
        {
            checkThrowIsDisposed();

            // A null or empty key returns the fallback with no counter changed.
            if (!_isActive || string.IsNullOrEmpty(key)) return fallback;

            lock (_thisLock)
            {
                var hashKey = key.GetHashCode();
                // An entry stored with a null Item is still a hit and returns null, not the
                // fallback.
                if (_storage is not null && _storage.GetData(hashKey, out var holder) && holder?.Key == key)
                {
                    // Only an entry stored under this very key counts as a hit; another key with
                    // the same hash code counts as a miss.
                    var result = holder?.Item;

                    _hitCount++;

                    return result;
                }

                _missCount++;

                return fallback;
            }
        }

        public void SetData(string key, object? data)
        {
            checkThrowIsDisposed();

            // A null or empty key, or an inactive cache, is ignored without error.
            if (!_isActive || string.IsNullOrEmpty(key)) return;

            lock (_thisLock)
            {
                var hashKey = key.GetHashCode();
                var newItemHolder = new MemCacheItemHolder<object?>(hashKey, key, data);

                _storage?.SetData(hashKey, newItemHolder);

                // Counts every stored call, including one that replaces an entry under the same
                // key.
                _addCount++;
            }
        }

        public bool RemoveData(string key)
        {
            checkThrowIsDisposed();

            var result = false;
            if (_isActive && !string.IsNullOrEmpty(key))
            {
                lock (_thisLock)
                {
                    var hashKey = key.GetHashCode();
                    // True only when the storage removes an entry whose stored key equals key; an
                    // entry under a colliding key is left in place.
                    if (_storage is not null && _storage.GetData(hashKey, out var holder) && holder?.Key == key)
                        result = _storage.RemoveData(hashKey);

                    _removeCount++;
                }
            }

            return result;
        }

        /// <summary>
        /// Called only from doScavenge, already inside the lock. It does nothing unless the storage
        /// supports cleanup, holds items and background scavenging is allowed.
        /// </summary>
        private void cleanupOldEntries()
        {
            checkThrowIsDisposed();

            lock (_thisLock)
            {
                if (Configuration is not null && _storage is not null && _storage.SupportsCleanupOldEntries && _storage.TotalItemsInCacheCount > 0 &&
                    Configuration.AllowBackgroundScavenging)
                {
                    Trace.WriteLine("[MemCache] Started to clean up old entries.");

                    var removeCount = _storage.CleanupOldEntries();
                    _removeCount += removeCount;

                    Trace.WriteLine($"[MemCache] Finished to clean up old entries, removed {removeCount} items.");
                }
            }
        }

        /// <summary>
        /// Runs on the caller's thread, ignoring IsActive and the timer. If
        /// AllowBackgroundScavenging is false, it only bumps the run count, sets the run time and
        /// notifies.
        /// </summary>
        public void ManualScavenge()
        {
            doScavenge(null);
        }

        private void doScavenge(object? state)
        {
            checkThrowIsDisposed();

            // A scavenge already under way, from the timer or a manual call, makes this call
            // return at once.
            if (IsScavengeRunning)
            {
                Trace.WriteLine("[MemCache] Scavenging is already running, not starting again.");
                return;
            }

            IsScavengeRunning = true;

            try
            {
                Trace.WriteLine("[MemCache] Started scavenge.");

                IMemCacheManagerNotification[]? notifications;

                lock (_thisLock)
                {
                    _scavengeRunCount++;
                    cleanupOldEntries();
                    // Local time from DateTime.Now.
                    _lastScavengeRunTime = DateTime.Now;

                    var currentNotifications = _notifications;
                    notifications = currentNotifications is not null && currentNotifications.Count > 0
                        ? _notifications.ToArray()
                        : null;
                }

                Trace.WriteLine("[MemCache] Finished scavenge.");

                // Handlers run outside the lock, so a slow handler does not block other cache
                // calls.
                if (notifications is not null)
                {
                    foreach (var notification in notifications)
                    {
                        notification.OnScavenged(this, EventArgs.Empty);
                    }

                    Trace.WriteLine("[MemCache] Finished notifying about scavenge.");
                }
            }
            finally
            {
                // Cleared even if cleanup or a handler throws, so StopScavenge's wait loop can
                // end.
                IsScavengeRunning = false;
            }
        }

        public bool CheckWantCache(MemCacheInformation? memCacheInformation)
        {
            checkThrowIsDisposed();

            if (!_isActive) return false;

            if (memCacheInformation is null)
                return false;

            // A null argument gives false above. Default and UseCache give true and BypassCache
            // gives false, while any other value cast into the enum throws.
            return memCacheInformation.Usage switch
            {
                MemCacheUsage.Default => true,
                MemCacheUsage.BypassCache => false,
                MemCacheUsage.UseCache => true,
                _ => throw new ArgumentOutOfRangeException(nameof(memCacheInformation)),
            };
        }
    }
}
