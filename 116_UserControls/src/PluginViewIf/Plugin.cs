/*
 * Builds a tab from an Item, using the item's Id as the tab id, and loads the item into the header
 * view when that view's data context is an ItemViewControlViewModel.
 */
using System.Windows.Controls;

using UserControls.ItemView;
using UserControls.ItemViewIf;
using UserControls.TabViewIf;

namespace UserControls.PluginViewIf
{
    public class Plugin : Tab, IPlugin
   {
      private Item Item_;

      public Plugin(Item item, ContentControl headerView, object embeddedView) : base(item.Id, headerView, embeddedView)
      {
         this.Item = item;

         // With any other data context the item is stored but never loaded, and its IsId is left
         // unchanged.
         if (this.HeaderView.DataContext is ItemViewControlViewModel itemctrl)
         {
            itemctrl.ViewModelCommand.Execute(item);
            item.IsId = false;
         }
      }

      public Item Item
      {
         get
         {
            return this.Item_;
         }

         set
         {
            this.Item_ = value;
            this.NotifyPropertyChanged();
         }
      }
   }
}
