/*
 * Lets home element content raise an event when one of its items is selected; handlers receive the
 * sending adapter and the selected node.
 */
#region using
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Home
{
    public interface IHomeElementContentItemSelected : IHomeElementContent
    {
        event NodeSelectedHandler OnHomeElementContentItemSelected;
    }

    public delegate void NodeSelectedHandler(IAdapter i_Sender, INode i_Node);
}
