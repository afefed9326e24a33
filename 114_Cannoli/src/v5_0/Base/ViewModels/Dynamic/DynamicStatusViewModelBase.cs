using System;
using Cannoli.v5_0.Interfaces.ViewModels;

// The purpose of DynamicViewModelBase is to provide a easy way of using the Dynamic Binder. You may ask: why? 
// Basically, I'm lazy and I don't want my viewmodel to become a pain to maintain.
// Also everything the viewmodels raises the property changed event
// so the binding works because it is an object.
namespace Cannoli.v5_0.Base.ViewModels.Dynamic {
    /// <summary>
    /// Not abstract, so Load and UnLoad default to doing nothing.
    /// </summary>
    public class DynamicStatusViewModelBase : DynamicViewModelBase, IViewStatusAware {
        /// <summary>
        /// Set the ViewModel to busy when loading data from a web service or other string method
        /// </summary>
        public bool IsBusy { get { return this.Get<bool>(nameof(IsBusy)); } set { this.Set(value); } }

        #region Dispose
        /// <summary>
        /// Writing a Finalize method is guaranteed to degrade the performance of your app
        /// In WPF binding to classes and views whether to use IDisposable or not?
        /// </summary>
        /// <remarks>http://stackoverflow.com/questions/2225031/when-to-use-idisposable-in-view-model-implementations-in-wpf</remarks>
        ~DynamicStatusViewModelBase() {
            // The finalizer passes false, so only explicit disposal suppresses finalization. The
            // override below does not pass this path on to base.Dispose.
            Dispose(false);
        }

        /// <summary>
        /// This code added to correctly implement the disposable pattern.
        /// </summary>
        public virtual void Dispose() {
            // Do not change this code. Put cleanup code in Dispose(bool disposing) below.
            Dispose(true);
            // Dispose(true) above runs the most derived override. This line then runs the base
            // class's Dispose(bool) directly, since the override below doesn't chain to it.
            base.Dispose(true);
        }

        protected override void Dispose(bool i_Disposing) {
            if (i_Disposing)
                GC.SuppressFinalize(this);
        }
        #endregion Dispose

        #region Abstract
        /// <summary>
        /// Empty defaults, so subclasses override only the hooks they need.
        /// </summary>
        public virtual void Load() { }
        public virtual void UnLoad() { }
        #endregion Abstract
    }
}
