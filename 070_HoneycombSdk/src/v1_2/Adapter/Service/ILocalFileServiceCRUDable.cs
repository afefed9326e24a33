using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_2.Adapter.Home;
using Honeycomb.Sdk.v1_2.Adapter.Home.Start;

namespace Honeycomb.Sdk.v1_2.Adapter.Service
{
    /// <summary>
    /// A service over files on this machine: ReadFromUniqueIdentifier resolves a local file's
    /// identifier (its path) to the service's node. It is also a start page tab and start content,
    /// with its own views, permissions and thumbnails.
    /// </summary>
    public interface ILocalFileServiceCRUDable : IServiceCRUDable, IServiceSecurity, IServiceThumbnailLoad, IServiceThumbnailUpdate,
        IAdapterView, IHomeElementContentCRUDableService, IHomeElementStartContentCRUDableService
    {
    }
}
