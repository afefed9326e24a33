using System;

namespace Cannoli.v5_0.Interfaces.Views
{
    /// <summary>
    /// A view that names the view model type it is built on.
    /// </summary>
    public interface IView
    {
        Type GetIViewModelType();
    }
}
