/*
 * Extends home element content with a read-only property exposing an IServiceCRUDable service that
 * the home element can work through.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Home
{
    public interface IHomeElementContentCRUDableService : IHomeElementContent
    {
        IServiceCRUDable HomeElementContentCRUDableService { get; }
    }
}
