// Namespaces that the SDK's progress files import; no type of the first commit lives in them.
namespace Honeycomb.Sdk.v1_0.Adapter.Service.Graph
{
}

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes.Service
{
}
