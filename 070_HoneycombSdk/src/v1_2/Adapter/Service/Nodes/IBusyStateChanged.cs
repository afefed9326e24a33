/*
 * Lets a node raise an event when its busy state changes; the node is passed to each handler.
 */
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Sdk.v1_2.Adapter.Service.Nodes
{
    public delegate void BusyStateChangedHandler(INode i_Node);

    public interface IBusyStateChanged : INode
    {
        event BusyStateChangedHandler OnBusyStateChanged;
    }
}
