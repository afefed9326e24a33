/*
 * Transmitting watch adapter that raises WatchExecutionChanged with EventArgsWatchExecution;
 * IAdapter is already inherited through the base interface.
 */
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_1.Adapter.Watch.EventArgs;

namespace Honeycomb.Sdk.v1_1.Adapter.Watch
{
    public interface IAdapterTransmitWatchExecution : IAdapterTransmitWatch, IAdapter
    {
        #region Events

        event System.EventHandler<EventArgsWatchExecution> WatchExecutionChanged;

        #endregion
    }
}
