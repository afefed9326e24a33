/*
 * Holds another node in a settable InnerNode property.
 */
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Sdk.v1_1.Adapter.Service.Nodes
{
    public interface IInnerNode
    {
        #region Properties

        INode InnerNode { get; set; }

        #endregion

    }
}
