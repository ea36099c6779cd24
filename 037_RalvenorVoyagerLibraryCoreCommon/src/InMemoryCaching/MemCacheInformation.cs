/*
 * Carries per-call cache options: a MemCacheUsage value, an optional tag and a list of related
 * object names. Every constructor overload funnels into the three-argument one, with Default usage
 * and a null tag or names filling the gaps. MemCacheManager.CheckWantCache decides by Usage alone.
 */
using System.Collections.Generic;

namespace Ralvenor.VoyagerLibrary.Core.Common.InMemoryCaching
{
    public sealed class MemCacheInformation
    {
        /// <summary>
        /// The string[] cast sends null to the (usage, relatedObjectNames) overload rather than the
        /// (usage, tag) one.
        /// </summary>
        public MemCacheInformation()
            : this(MemCacheUsage.Default, (string[]) null)
        {
        }

        public MemCacheInformation(MemCacheUsage usage)
            : this(usage, (string[]) null)
        {
        }

        public MemCacheInformation(params string?[]? relatedObjectNames)
            : this(MemCacheUsage.Default, relatedObjectNames)
        {
        }

        public MemCacheInformation(object? tag)
            : this(MemCacheUsage.Default, tag, (string[]) null)
        {
        }

        public MemCacheInformation(MemCacheUsage usage, object? tag)
            : this(usage, tag, (string[]) null)
        {
        }

        public MemCacheInformation(object? tag, params string?[]? relatedObjectNames)
            : this(MemCacheUsage.Default, tag, relatedObjectNames)
        {
        }

        public MemCacheInformation(MemCacheUsage usage, params string?[]? relatedObjectNames)
            : this(usage, null, relatedObjectNames)
        {
        }

        public MemCacheInformation(MemCacheUsage usage, object? tag, params string?[]? relatedObjectNames)
        {
            Usage = usage;
            Tag = tag;
            // A null or zero-length array gives a fresh empty list, so RelatedObjectNames is never
            // null. A non-empty array is copied into a new list, so later changes to the caller's
            // array do not show here, while null entries are kept.
            RelatedObjectNames = relatedObjectNames == null || relatedObjectNames.Length <= 0
                ? new List<string?>()
                : new List<string?>(relatedObjectNames);
        }

        public MemCacheUsage Usage { get; private set; }

        public List<string?> RelatedObjectNames { get; private set; }

        public object? Tag { get; private set; }
    }
}
