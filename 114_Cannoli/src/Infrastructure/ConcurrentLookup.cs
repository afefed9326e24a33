/*
 * Subclasses the v5_0 ConcurrentLookup<TKey, TValue> with the same type parameters and adds no
 * members.
 */
using System;

namespace Cannoli.Infrastructure
{
    [Obsolete("Use Cannoli.v5_0.Models.ConcurrentLookup<TKey, TValue> instead", false)]
    public class ConcurrentLookup<TKey, TValue> : v5_0.Models.ConcurrentLookup<TKey, TValue>
    {
        public ConcurrentLookup()
            : base()
        { }
    }
}
