/*
 * Wraps one Item so a view can bind to it; replacing Item raises a change notification named
 * "Item".
 */
using Cannoli.v5_0.Interfaces.ViewModels;
using System.Runtime.CompilerServices;
using UserControls.BaseIf;

namespace UserControls.ItemViewIf
{
  internal class ViewModelItem : ViewModelBase, IViewModelItem
  {
    private Item Item_;

    public Item Item
    {
      get
      {
        return this.Item_;
      }

      set
      {
        this.Item_ = value;
        this.NotifyChangedThis("Item");
      }
    }
  }
}
