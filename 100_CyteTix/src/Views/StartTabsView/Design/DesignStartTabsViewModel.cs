/*
 * Design-time tabs view model giving the designer an empty, non-null collection of start tabs.
 */
using System.Collections.ObjectModel;
using Honeycomb.Sdk.v1_2.Adapter.Home;

namespace CyteTix.Views.StartTabsView.Design
{
  public class DesignStartTabsViewModel : StartTabsViewModel
  {
    public DesignStartTabsViewModel()
    {
      StartTabs = new ObservableCollection<IHomeElement>();
    }
  }
}
