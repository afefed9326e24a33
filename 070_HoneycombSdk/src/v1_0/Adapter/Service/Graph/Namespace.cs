// Namespaces that the SDK's progress files import but that hold no type: declared here so those imports resolve.
namespace Honeycomb.Sdk.v1_0.Adapter.Service.Graph
{
}

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes.Service
{
}
