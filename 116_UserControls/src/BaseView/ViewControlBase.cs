/*
 * Base for views that drive their view model's lifecycle: the constructor subscribes to state and
 * view-model-loaded events, and a Loaded or Unloaded state calls Load or UnLoad on a
 * ViewModelControlBase DataContext.
 */
using System;

using Cannoli.v5_0.Interfaces.Enums;
using Cannoli.v5_0.Base.Views;

namespace UserControls.BaseView
{
    public abstract class ViewControlBase : ViewBase
    {
        public sealed override Type GetIViewModelType() => null;
        protected ViewControlBase()
        {
            this.OnStateChanged += this.ViewControlBase_OnStateChanged;
            this.OnViewModelLoaded += this.ViewControlBase_OnViewModelLoaded;
        }
        private void ViewControlBase_OnStateChanged(States i_State)
        {
            // With any other DataContext, including null, state changes are ignored, and so are
            // states other than Loaded and Unloaded.
            if (this.DataContext is ViewModelControlBase vmcb)
            {
                switch (i_State)
                {
                    case var _ when i_State == States.Loaded:
                        vmcb.Load();
                        break;
                    case var _ when i_State == States.Unloaded:
                        vmcb.UnLoad();
                        break;
                }
            }
        }
        /// <summary>
        /// A view-model-loaded event is handled as a Loaded state, so Load runs for it as well.
        /// </summary>
        private void ViewControlBase_OnViewModelLoaded()
        {
            this.ViewControlBase_OnStateChanged(States.Loaded);
        }
    }
}
