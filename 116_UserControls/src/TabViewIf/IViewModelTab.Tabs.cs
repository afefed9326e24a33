/*
 * Tab view model with a read-only tab collection and a settable current tab.
 */
using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.BaseIf;

namespace UserControls.TabViewIf
{
    internal interface IViewModelTab : IViewModelBase
    {
        #region Tabs member
        ObservableCollectionTabs Tabs { get; }
        Tab CurrentTab { get; set; }
        #endregion
    }
}
