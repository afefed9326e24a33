/*
 * Collection in which Put adds an item, while TryGetAndRemove and TryExecuteWhenFull take a
 * CancellationToken and report through a bool; Clear empties it.
 */
using System;
using System.Threading;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IThreadSafeCheckInCheckOutCollection<T>
    {
        void Put(T task);

        bool TryGetAndRemove(out T t, CancellationToken token);

        bool TryExecuteWhenFull(Action<T> action, CancellationToken token);

        void Clear();
    }
}
