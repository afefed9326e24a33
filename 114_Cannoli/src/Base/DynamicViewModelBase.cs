/*
 * Serializable abstract base that adds nothing to the v5_0 dynamic view model except a static
 * design-mode flag, which reads the v5_0 Designer value on every access instead of storing it.
 */
using System;
using System.Runtime.Serialization;

namespace Cannoli.Base
{
    [Obsolete(@"Use Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicViewModelBase instead", false)]
    [DataContract]
    [Serializable]
    public abstract class DynamicViewModelBase : Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicViewModelBase
    {
        [Obsolete(@"Use Cannoli.v5_0.Base.Utilities.Designer.IsInDesignModeStatic instead.", false)]
        public static bool IsInDesignModeStatic
        {
            get
            {
                return v5_0.Base.Utilities.Designer.IsInDesignModeStatic;
            }
        }
    }
}
