/*
 * Adds a busy flag, stored through the dynamic base's Get and Set, plus empty overridable Load and
 * UnLoad hooks, and meets both the Cannoli.Interfaces and the v5_0 IViewStatusAware contracts with
 * one set of members.
 */
using System;
using Cannoli.Interfaces;

namespace Cannoli.Base
{
    [Obsolete(@"Use Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicStatusViewModelBase instead", false)]
    public class DynamicStatusViewModelBase : DynamicViewModelBase, IViewStatusAware, Cannoli.v5_0.Interfaces.ViewModels.IViewStatusAware
    {
        public bool IsBusy
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Left empty so that subclasses override only the hooks they need.
        /// </summary>
        public virtual void Load()
        {
        }

        public virtual void UnLoad()
        {
        }

        public DynamicStatusViewModelBase()
            : base()
        { }
    }
}
