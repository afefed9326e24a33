/*
 * Marks an adapter as schedulable: it names its schedule group, holds the scheduled items, and
 * asynchronously checks whether a node can execute, returning a success flag with a message. Its
 * cancellation token and progress reporter default to null.
 */
#region using
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Schedule
{
    public interface ISupportScheduling : IAdapter
    {
        string ScheduleGroupName { get; set; }

        IList<ISchedule> ScheduledItems { get; set; }

        Task<Tuple<bool, string>> CanExecute(INode i_ExecuteObject, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }
}
