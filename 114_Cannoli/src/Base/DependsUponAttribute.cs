/*
 * Re-exposes the v5_0 DependsUponAttribute under Cannoli.Base and passes the property name
 * straight to the base constructor; the attribute may appear several times on one method or
 * property.
 */
using System;

namespace Cannoli.Base
{
    [Obsolete(@"Use Cannoli.v5_0.Base.Utilities.DependsUponAttribute instead", false)]
    [AttributeUsage(AttributeTargets.Method | AttributeTargets.Property, AllowMultiple = true)]
    public class DependsUponAttribute : Cannoli.v5_0.Base.Utilities.DependsUponAttribute
    {
        public DependsUponAttribute(string i_PropertyName)
            : base(i_PropertyName)
        {
        }
    }
}
