/*
 * Contract for a tab view model: the tab list plus the selected tab.
 */
using UserControls.BaseIf;

namespace UserControls.TabViewIf
{
    internal interface IViewModelTab : IViewModelBase
    {
        ObservableCollectionTabs Tabs { get; }
        Tab CurrentTab { get; set; }
    }
}
