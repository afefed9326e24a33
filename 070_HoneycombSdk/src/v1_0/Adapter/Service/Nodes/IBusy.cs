/*
 * Node with a settable flag marking whether it is busy.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface IBusy : INode
    {
        #region Properties

        bool IsBusy { get; set; }

        #endregion
    }
}
