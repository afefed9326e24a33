/*
 * Execution option flag deciding whether the application is shown while a routine executes.
 */
#region using
using Honeycomb.Sdk.v1_1.ExecutionOptions;
#endregion

namespace Honeycomb.Sdk.v1_2.ExecutionOptions
{
    public interface IExecutionOptionsShowApplicationWhenExecutingRoutine : IExecutionOption
    {
        bool ShowApplicationWhenExecutingRoutine { get; set; }
    }
}
