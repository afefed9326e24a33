using System;
using Cannoli.v5_0.Interfaces;

namespace Cannoli.v5_0.Base.Views
{
    /// <summary>
    /// ViewBase is the base class for all views.  This gives us some generic plumbing that implements the registration and tear down of a viewmodel to a view.
    /// </summary>
    /// <typeparam name="TViewModel">The type of viewmodel this view uses.</typeparam>
    public class ViewBase<TViewModel> : ViewBase where TViewModel : class
    {
        /// <summary>
        /// Gets the type of the view model.  This is pretty much a no brainer, but is provided so that the generic implementation is not needed.
        /// </summary>
        /// <returns>
        /// type constrained by IViewModel
        /// </returns>
        public override Type GetIViewModelType()
        {
            // Returns the generic argument, so code holding only the non-generic ViewBase can find
            // the view model type.
            return typeof(TViewModel);
        }
    }
}
