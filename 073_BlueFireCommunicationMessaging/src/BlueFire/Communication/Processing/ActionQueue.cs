/*
 * Thread-safe queue of actions. Producers append under a lock, and a consumer waits on Waiter and
 * then takes everything at once with DequeueAll. The manual-reset event is set on each enqueue and
 * cleared only when the list is swapped out, so it stays signalled while work is pending.
 * ForceConsumption signals the waiter without adding work.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using BfCore = LanreFen.BlueFire.Core.Interfaces;

namespace BlueFire.Communication.Processing
{
    public class ActionQueue : BfCore.IThreadSafeQueue<Action>
    {
        #region private fields

        private readonly Object _queueLock = new Object(); //For thread safety locking when accessing queue
        private List<Action> _queue = new List<Action>();
        /// <summary>
        /// Starts unsignalled; every Set and Reset happens under _queueLock, together with the list
        /// change it reports.
        /// </summary>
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

        public ActionQueue(string name)
        {
            Name = name;
        }

        public void Enqueue(Action task)
        {
            // A null action is dropped silently and does not signal the waiter.
            if (task == null) return;

            lock (_queueLock)
            {
                _queue.Add(task);
                _resetEvent.Set();
            }
        }

        public void Enqueue(IEnumerable<Action> tasks)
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
        public List<Action> DequeueAll()
        {
            List<Action> returnActions;

            lock (_queueLock)
            {
                // Hands back the existing list and installs a fresh one, so the caller owns the
                // returned list and later enqueues cannot touch it; an empty queue returns an
                // empty list.
                returnActions = _queue;
                _queue = new List<Action>();
                _resetEvent.Reset();
            }

            return returnActions;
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
