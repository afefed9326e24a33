/*
 * Node with a settable ParentService of type IServiceCRUDable.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface IParentService : INode
    {
        #region Properties

        IServiceCRUDable ParentService { get; set; }

        #endregion
    }
}
