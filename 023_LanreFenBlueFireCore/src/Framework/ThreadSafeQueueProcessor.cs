using System;
using System.Collections.Generic;
using System.Threading;
using Common.Logging;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Framework
{
    /// <summary>
    /// Consumes a thread-safe queue on a background thread of its own: whenever the queue signals
    /// its waiter, everything queued is taken at once and handed to ProcessData as one batch.
    /// A failing batch is logged and the thread goes on; Dispose stops the thread.
    /// </summary>
    public abstract class ThreadSafeQueueProcessor<T> : IQueueProcessor<T>, IDisposable
    {
        private readonly ILog _logger;
        private readonly ManualResetEvent _stop = new ManualResetEvent(false);
        private readonly Thread _thread;

        protected ThreadSafeQueueProcessor(IThreadSafeQueue<T> queue, ILog logger)
        {
            QueueToProcess = queue;
            _logger = logger;
            _thread = new Thread(Consume) { IsBackground = true, Name = queue.Name };
            _thread.Start();
        }

        protected IThreadSafeQueue<T> QueueToProcess { get; }

        public abstract void ProcessData(List<T> data);

        public void ForceConsumption()
        {
            QueueToProcess.ForceConsumption();
        }

        private void Consume()
        {
            var handles = new[] { _stop, QueueToProcess.Waiter };
            while (WaitHandle.WaitAny(handles) == 1)
            {
                var batch = QueueToProcess.DequeueAll();
                try
                {
                    ProcessData(batch);
                }
                catch (Exception e)
                {
                    _logger?.Error($"Processing a batch of {QueueToProcess.Name} failed", e);
                }
            }
        }

        public virtual void Dispose()
        {
            _stop.Set();
            if (Thread.CurrentThread != _thread)
                _thread.Join();
        }
    }
}
