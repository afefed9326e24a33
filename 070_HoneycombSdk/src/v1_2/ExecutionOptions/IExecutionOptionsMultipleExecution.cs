/*
 * Tracks one run in a series of repeated executions. The current index and total count are
 * settable, while the first, last and completed flags are read-only.
 */
#region using
using Honeycomb.Sdk.v1_1.ExecutionOptions;
#endregion

namespace Honeycomb.Sdk.v1_2.ExecutionOptions
{
    public interface IExecutionOptionsMultipleExecution : IExecutionOption
    {
        int CurrentExecutionIndex { get; set; }

        int TotalExecutions { get; set; }

        bool IsFirstExecution { get; }

        bool IsLastExecution { get; }

        bool ExecutionCompleted { get; }
    }
}
