using Honeycomb.Sdk.v1_0;

namespace Honeycomb.Sdk.v1_1.Adapter.Watch
{
    /// <summary>
    /// Receiver of watch payloads; IAdapterReceiveWatchGeneric names the payload type.
    /// </summary>
    public interface IAdapterReceiveWatch : IAdapter
    {
    }
}
