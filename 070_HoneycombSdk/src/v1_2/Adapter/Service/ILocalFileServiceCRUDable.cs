using Honeycomb.Sdk.v1_0.Adapter.Service;

namespace Honeycomb.Sdk.v1_2.Adapter.Service
{
    /// <summary>
    /// A service over files on this machine: ReadFromUniqueIdentifier resolves a local file's
    /// identifier (its path) to the service's node.
    /// </summary>
    public interface ILocalFileServiceCRUDable : IServiceCRUDable
    {
    }
}
