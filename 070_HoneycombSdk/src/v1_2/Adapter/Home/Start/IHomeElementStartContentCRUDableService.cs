/*
 * Extends home start content with a read-only IServiceCRUDable service property, in the same shape
 * as the home element content variant.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Home.Start
{
    public interface IHomeElementStartContentCRUDableService : IHomeElementStartContent
    {
        IServiceCRUDable HomeElementStartContentCRUDableService { get; }
    }
}
