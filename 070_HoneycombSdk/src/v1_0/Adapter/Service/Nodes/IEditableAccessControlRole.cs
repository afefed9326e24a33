/*
 * Node whose role-based access control is held in a settable AccessControlRoleSet.
 */
using Honeycomb.Sdk.v1_0.Adapter.Service.Access;

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface IEditableAccessControlRole : INode
    {
        #region Properties

        AccessControlRoleSet RoleSecurity { get; set; }

        #endregion
    }
}
