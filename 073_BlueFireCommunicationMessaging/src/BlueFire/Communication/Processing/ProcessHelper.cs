/*
 * Watches a process by id and reports through a callback when the watch ends. If no process has
 * the id, the callback runs at once with false. Otherwise a background task polls until the
 * process exits, which reports true, or until the token is cancelled, which reports false.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using BlueFire.Communication.Interfaces;

namespace BlueFire.Communication.Processing
{
    public class ProcessHelper : IProcessHelper
    {
        /// <summary>
        /// Milliseconds between HasExited checks; a cancellation is noticed only at the next check,
        /// up to this long later.
        /// </summary>
        public int PollingSleepTime { get; set; } = 5000;

        public void CheckProcessAliveAndReturnWhenKilled(int processId, Action<bool> returnCallback, CancellationToken token)
        {
            if (!ProcessExists(processId))
            {
                returnCallback(false);
                return;
            }

            Task.Run(() =>
            {
                try
                {
                    var process = Process.GetProcessById(processId);
                    while (!process.HasExited && !token.IsCancellationRequested)
                    {
                        Thread.Sleep(PollingSleepTime);
                    }
                }
                finally
                {
                    // Runs in finally, so the callback also fires if GetProcessById throws because
                    // the process vanished after the existence check.
                    returnCallback(!token.IsCancellationRequested);
                }
            }, token);
        }

        private bool ProcessExists(int processId)
        {
            return Process.GetProcesses().Any(x => x.Id == processId);
        }
    }
}
