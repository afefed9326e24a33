/*
 * Node whose scope-based access control is held in a settable AccessControlScopeSet.
 */
using Honeycomb.Sdk.v1_0.Adapter.Service.Access;


namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface IEditableAccessControlScope : INode
    {
        #region Properties

        AccessControlScopeSet ScopeSecurity { get; set; }

        #endregion
    }
}
