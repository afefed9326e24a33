/*
 * Keeps the Cannoli.Base name usable by subclassing the v5_0 simple CustomModelBase without adding
 * any members; any use draws a compiler warning.
 */
using System;

namespace Cannoli.Base
{
    [Obsolete(@"Cannoli.v5_0.Base.ViewModels.Simple.CustomModelBase instead", false)]
    public class CustomModelBase : Cannoli.v5_0.Base.ViewModels.Simple.CustomModelBase
    {
        public CustomModelBase()
            : base()
        {
        }
    }
}
