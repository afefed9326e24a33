/*
 * Transmitting watch adapter that raises WatchStateChanged with EventArgsWatchState; IAdapter is
 * already inherited through the base interface.
 */
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_1.Adapter.Watch.EventArgs;

namespace Honeycomb.Sdk.v1_1.Adapter.Watch
{
    public interface IAdapterTransmitWatchState : IAdapterTransmitWatch, IAdapter
    {
        #region Events
        event System.EventHandler<EventArgsWatchState> WatchStateChanged;
        #endregion
    }
}
