/*
 * Named queue that takes items one at a time or in batches and hands all of them out at once
 * through DequeueAll; IsEmpty, a WaitHandle and ForceConsumption serve its consumers.
 */
using System.Collections.Generic;
using System.Threading;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IThreadSafeQueue<T>
    {
        string Name { get; }
        WaitHandle Waiter { get; }
        bool IsEmpty { get; }

        void Enqueue(T task);

        void Enqueue(IEnumerable<T> tasks);

        List<T> DequeueAll();

        void ForceConsumption();
    }
}
