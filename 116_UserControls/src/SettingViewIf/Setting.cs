/*
 * Creates a tab with a new item view as header and a new expander view as content, then loads an
 * item naming the setting into the header.
 */
using System.Windows.Controls;
using System.Windows.Media;

using UserControls.ExpanderView;
using UserControls.ItemView;
using UserControls.ItemViewIf;
using UserControls.TabViewIf;

namespace UserControls.SettingViewIf
{
    public class Setting : Tab, ISetting
   {
      public Setting(string id) : base(id, new ItemViewControl(), new ExpanderViewControl())
      {
         if (this.HeaderView.DataContext is ItemViewControlViewModel itemctrl)
         {
            // The item gets a null id and a white brush as header color, and the setting id fills
            // both its header and its tip.
            itemctrl.ViewModelCommand.Execute(new Item(null, new SolidColorBrush(Colors.White), id, null, id));
         }
      }
   }
}
