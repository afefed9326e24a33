/*
 * Node exposing a read-only Parent that implements ICanBeParent.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface IHasParent : INode
    {
        #region Properties

        ICanBeParent Parent { get; }

        #endregion
    }
}
