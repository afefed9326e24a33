/*
 * Node that can be a parent, with a settable flag saying whether it has children.
 */
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Sdk.v1_0.Adapter.Service
{
    public interface IContainer : ICanBeParent, INode
    {
        #region Properties

        bool HasChildren { get; set; }

        #endregion
    }
}
