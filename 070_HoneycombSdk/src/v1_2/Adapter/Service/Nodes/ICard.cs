/*
 * Extends a node with settable description and tag strings for a card.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Service.Nodes
{
    public interface ICard : INode
    {
        string Description { get; set; }

        string Tag { get; set; }
    }
}
