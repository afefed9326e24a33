using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Sdk.v1_1.Adapter.Service.Nodes
{
    /// <summary>
    /// The top node of a service's tree, named and identified after the service.
    /// </summary>
    public interface IRootNode : IContainer, IParentService
    {
    }
}
