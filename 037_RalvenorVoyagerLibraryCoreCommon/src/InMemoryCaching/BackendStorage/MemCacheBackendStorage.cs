/*
 * Keeps cache entries in memory in a dictionary keyed by integer, for a MemCacheManager whose
 * configuration drives expiry and size limits. Callers get, set and remove holders by key.
 * InvalidateData drops entries by their string key or all at once. CleanupOldEntries first evicts
 * expired holders, then trims the oldest ones when the count passes the configured ceiling.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Ralvenor.VoyagerLibrary.Core.Common.InMemoryCaching.BackendStorage
{
    internal class MemCacheBackendStorage
    {
        private readonly MemCacheManager _owner;
        
        private readonly Dictionary<int, MemCacheItemHolder<object>> _dataCache =
            new Dictionary<int, MemCacheItemHolder<object>>();

        public MemCacheBackendStorage(MemCacheManager owner)
        {
            _owner = owner;
        }

        public int TotalItemsInCacheCount => _dataCache.Count;
        public bool SupportsCleanupOldEntries => true;

        /// <summary>
        /// A null predicate clears everything; otherwise the predicate sees each holder's Key, and
        /// a null holder is passed as an empty string.
        /// </summary>
        public void InvalidateData(Func<string, bool> checkRemoveItem)
        {
            if (checkRemoveItem == null)
            {
                _dataCache.Clear();
            }
            else
            {
                // Keys are gathered into a list before removal, because removing from a Dictionary
                // while enumerating it throws.
                var keysList =
                    _dataCache.Keys.Select(key => new { key, value = _dataCache[key] })
                        .Where((t) => checkRemoveItem.Invoke(t.value?.Key ?? string.Empty)).Select((t) => t.key)
                        .ToList();

                foreach (var key in keysList)
                {
                    _dataCache.Remove(key);
                }
            }
        }
        
        public bool GetData(int key, out MemCacheItemHolder<object> result)
        {
            if (_dataCache.TryGetValue(key, out var holder))
            {
                result = holder;
                return true;
            }

            result = null;
            return false;
        }

        public void SetData(int key, MemCacheItemHolder<object> memCacheItemHolder)
        {
            _dataCache[key] = memCacheItemHolder;
        }

        public bool RemoveData(int key)
        {
            var removed = _dataCache.Remove(key);
            return removed;
        }

        /// <summary>
        /// Returns the total number of entries removed by both passes.
        /// </summary>
        public int CleanupOldEntries()
        {
            var removedCount = 0;
            
            var objectsToRemove =
                _dataCache.Keys.Select(key => new { key, value = _dataCache[key] })
                    .Where((b) => b.value.CheckIfRemove(_owner)).Select((b) => b.key)
                    .ToList();

            foreach (var removeCandidateKey in objectsToRemove)
            {
                if (_dataCache.Remove(removeCandidateKey))
                {
                    removedCount++;
                }
                else
                {
                    // Missing or not removed.
                }
            }

            
            var cacheCount = _dataCache.Count;
            // With no configuration the ceiling is 0, so any remaining entry triggers trimming.
            var maxCount = _owner.Configuration?.MaximumObjectsInCacheBeforeScavening ?? 0;
            if (cacheCount > maxCount)
            {               
                var numberOfItemsShouldBeRemoved = cacheCount - maxCount;
                // At least ObjectsToRemoveWhenScavening entries go: with 120 entries, ceiling 100
                // and that setting 50, the excess of 20 is raised to 50. A null configuration
                // makes this lifted comparison false, so the cast below is skipped.
                if (numberOfItemsShouldBeRemoved < _owner.Configuration?.ObjectsToRemoveWhenScavening)
                {
                    numberOfItemsShouldBeRemoved = (int)_owner.Configuration?.ObjectsToRemoveWhenScavening;
                }

                // Caps the figure at the number of entries present.
                if (numberOfItemsShouldBeRemoved > cacheCount)
                    numberOfItemsShouldBeRemoved = cacheCount;
                
                // Oldest creation time first; removal uses each holder's own DicKey, with -1 for a
                // null holder.
                objectsToRemove = _dataCache.Values.OrderBy(v => v?.DateCreated).Take(numberOfItemsShouldBeRemoved)
                    .Select((v) => v?.DicKey ?? -1).ToList();

                foreach (var removeCandidateKey in objectsToRemove)
                {
                    if (_dataCache.Remove(removeCandidateKey))
                    {
                        removedCount++;
                    }
                    else
                    {
                        // Missing or not removed.
                    }
                }
            }
            
            return removedCount;
        }
    }
}
