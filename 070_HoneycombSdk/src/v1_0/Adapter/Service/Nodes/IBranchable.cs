/*
 * Node with a settable Branch of type IBranch.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface IBranchable : INode
    {
        #region Properties

        IBranch Branch { get; set; }

        #endregion
    }
}
