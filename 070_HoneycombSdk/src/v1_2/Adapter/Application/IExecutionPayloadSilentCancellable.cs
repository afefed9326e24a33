/*
 * Extends the silent execution payload with a settable cancellation token source for stopping that
 * execution.
 */
#region usings
using System.Threading;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Application
{
    public interface IExecutionPayloadSilentCancellable : IExecutionPayloadSilent
    {
        CancellationTokenSource CancellationSource { get; set; }
    }
}
