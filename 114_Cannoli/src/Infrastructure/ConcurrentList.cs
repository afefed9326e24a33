/*
 * Subclasses the v5_0 ConcurrentList<T> under Cannoli.Infrastructure and adds no members.
 */
using System;

namespace Cannoli.Infrastructure
{
    [Obsolete("Use Cannoli.v5_0.Models.ConcurrentList<T> instead", false)]
    public class ConcurrentList<T> : Cannoli.v5_0.Models.ConcurrentList<T>
    {

        public ConcurrentList()
            : base()
        {
        }
    }
}
