/*
 * Declares a progress extension carrying a settable flag that marks execution as canceled.
 */
namespace Honeycomb.Sdk.v1_2.Adapter.Application.Progress.Extensions
{
    public interface IProgressExecutionResetOptions
    {
        bool ExecutionCanceled { get; set; }
    }
}
