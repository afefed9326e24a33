/*
 * Plugin view model exposing a settable TabViewControlViewModel as its child view model.
 */
using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.BaseIf;

namespace UserControls.PluginViewIf
{
    internal interface IViewModelPlugin : IViewModelBase
    {
        #region ViewModelTabViewControl member
        UserControls.TabView.TabViewControlViewModel ViewModelTabViewControl { get; set; }
        #endregion
    }
}
