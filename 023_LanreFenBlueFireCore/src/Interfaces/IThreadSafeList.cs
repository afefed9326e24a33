/*
 * Exposes its lock object and the inner list directly, so callers coordinate access by locking on
 * GetLock().
 */
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IThreadSafeList<T>
    {
        object GetLock();

        IList<T> UnsafeGetInner();
    }
}
