/*
 * Marks an adapter service as needing internet access and gives it a settable connection state
 * flag.
 */
#region using
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Service;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Service
{
    public interface IAdapterRequiresInternet : IAdapterService
    {
        bool IsConnected { get; set; }
    }
}
