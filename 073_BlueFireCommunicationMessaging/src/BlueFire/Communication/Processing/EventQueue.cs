/*
 * Thread-safe event queue built like ActionQueue. Enqueues append under a lock and set the
 * manual-reset event that Waiter exposes, and DequeueAll swaps the list out and resets the signal.
 * Unlike ActionQueue, DequeueAll also removes repeated events from the taken batch outside the
 * lock, so the same event queued twice is delivered once.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using BlueFire.Communication.Interfaces;
using BlueFire.Communication.Messaging;
using BfCore = LanreFen.BlueFire.Core.Interfaces;

namespace BlueFire.Communication.Processing
{
    public class EventQueue : BfCore.IThreadSafeQueue<Event>, IEventQueue
    {
        #region private fields

        private readonly Object _queueLock = new Object(); //For thread safety locking when accessing queue
        private List<Event> _queue = new List<Event>();
        private readonly ManualResetEventSlim _resetEvent = new ManualResetEventSlim(false);

        #endregion

        #region properties

        public string Name { get; set; }
        public WaitHandle Waiter => _resetEvent.WaitHandle;

        public bool IsEmpty
        {
            get
            {
                lock (_queueLock)
                {
                    return !_queue.Any();
                }
            }
        }

        #endregion

        public EventQueue(string name)
        {
            Name = name;
        }

        public void Enqueue(Event task)
        {
            if (task == null) return;

            lock (_queueLock)
            {
                _queue.Add(task);
                _resetEvent.Set();
            }
        }

        public void Enqueue(IEnumerable<Event> tasks)
        {
            if (tasks == null) return;

            //Thread safety. locks will add/remove events from queue.
            lock (_queueLock)
            {
                _queue.AddRange(tasks);
                _resetEvent.Set();
            }
        }

        //When called, will return all events from the queue and will reset the queue.
        public virtual List<Event> DequeueAll()
        {
            List<Event> returnEvents;

            lock (_queueLock)
            {
                // The caller gets the old list itself, while new enqueues go to a fresh one.
                returnEvents = _queue;
                _queue = new List<Event>();
                _resetEvent.Reset();
            }

            // A one-event batch cannot hold duplicates and is returned as it is; an empty batch
            // carries on and comes back as an empty list.
            if (returnEvents.Count == 1)
            {
                return returnEvents;
            }

            returnEvents.Reverse();

            // Duplicates are found with the HashSet's equality, which is reference equality unless
            // an Event subclass overrides Equals and GetHashCode; for a batch [A, B, A], the set
            // ends up holding two events.
            var hash = new HashSet<Event>();
            for (var i = 0; i < returnEvents.Count; i++)
            {
                var currentEvent = returnEvents[i];
                if (!hash.Contains(currentEvent))
                {
                    hash.Add(currentEvent);
                }
            }

            returnEvents = hash.ToList();
            returnEvents.Reverse();

            return returnEvents;
        }

        public void ForceConsumption()
        {
            lock (_queueLock)
            {
                _resetEvent.Set();
            }
        }
    }
}
