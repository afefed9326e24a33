using System;
using System.Collections.Generic;

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Access
{
    /// <summary>
    /// Pairs a role with an on/off flag, so a role can be switched without removing it from the
    /// set.
    /// </summary>
    public class AccessControlRole
    {
        public IAccessRole Role { get; }

        public Boolean Active { get; set; }

        public AccessControlRole(IAccessRole i_Role, Boolean i_Active)
        {
            this.Role = i_Role;
            this.Active = i_Active;
        }
    }

    /// <summary>
    /// Pairs a scope with an on/off flag, in the same way as the role entries.
    /// </summary>
    public class AccessControlScope
    {
        public IAccessScope Scope { get; }

        public Boolean Active { get; set; }

        public AccessControlScope(IAccessScope i_Scope, Boolean i_Active)
        {
            this.Scope = i_Scope;
            this.Active = i_Active;
        }
    }

    /// <summary>
    /// Scopes the adapter declares for access control; the list is created empty and filled by
    /// adding to it.
    /// </summary>
    public class AccessControlScopeSet
    {
        /// <summary>
        /// Determines whether a set is public or not
        /// </summary>
        public Boolean IsPublic { get; set; }

        /// <summary>
        /// List of available scopes to manage access to.
        /// </summary>
        public IList<AccessControlScope> AccessControlScopes { get; }


        public AccessControlScopeSet()
        {
            this.AccessControlScopes = new List<AccessControlScope>();
        }
    }

    /// <summary>
    /// Counterpart of the scope set for roles, and likewise created with an empty list.
    /// </summary>
    public class AccessControlRoleSet
    {
        public Boolean IsPublic { get; set; }

        /// <summary>
        /// List of available roles to manage access to.
        /// </summary>
        public IList<AccessControlRole> AccessControlRoles { get; }

        public AccessControlRoleSet()
        {
            this.AccessControlRoles = new List<AccessControlRole>();
        }
    }
}
