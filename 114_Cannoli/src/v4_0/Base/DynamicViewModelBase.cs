/*
 * Abstract old-namespace alias for the newer dynamic view model base; the obsolete flag only
 * warns, so existing subclasses still build.
 */
using System;
using System.Runtime.Serialization;
using System.Linq.Expressions;

namespace Cannoli.v4_0.Base
{
    [Obsolete("Use Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicViewModelBase instead", false)]
    [Serializable, DataContract]
    public abstract class DynamicViewModelBase : v5_0.Base.ViewModels.Dynamic.DynamicViewModelBase
    {
        protected DynamicViewModelBase()
        {
        }
    }
}
