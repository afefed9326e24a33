/*
 * Execution option holding the path of the temporary execution folder as a settable string.
 */
#region using
using Honeycomb.Sdk.v1_1.ExecutionOptions;
#endregion

namespace Honeycomb.Sdk.v1_2.ExecutionOptions
{
    public interface IExecutionOptionsUseTemporaryExecutionFolder : IExecutionOption
    {
        string ExecutionFolder { get; set; }
    }
}
