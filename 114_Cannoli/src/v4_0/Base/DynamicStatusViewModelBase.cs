/*
 * View model base that implements both the old and new status-aware interfaces: IsBusy is kept in
 * the dynamic property store, and Load and UnLoad are empty hooks for subclasses to override.
 */
using System;

using Cannoli.Interfaces;

namespace Cannoli.v4_0.Base
{
    [Obsolete("Use Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicStatusViewModelBase instead", false)]
    public class DynamicStatusViewModelBase : DynamicViewModelBase, IViewStatusAware, v5_0.Interfaces.ViewModels.IViewStatusAware
    {
        public bool IsBusy
        {
            get { return Get<bool>(); }
            set { Set( value ); }
        }

        public virtual void Load()
        {
        }

        public virtual void UnLoad()
        {
        }

    }
}
