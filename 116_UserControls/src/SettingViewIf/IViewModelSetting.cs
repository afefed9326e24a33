/*
 * Settings view model exposing a read-only tab-view view model, which callers cannot replace
 * through this interface.
 */
using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.BaseIf;
using UserControls.TabView;

namespace UserControls.SettingViewIf
{
    internal interface IViewModelSetting : IViewModelBase
    {
        #region ViewModelTabViewControl member
        TabViewControlViewModel ViewModelTabViewControl { get; }
        #endregion

    }
}
