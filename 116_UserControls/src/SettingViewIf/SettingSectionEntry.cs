/*
 * Turns one key/value setting into an expander entry whose embedded view is a horizontal,
 * left-to-right item view, and can read back the current selection from that view. Selection is
 * the XML form of a choice: a value element and an items array of item elements.
 */
using System.Linq;
using System.Windows.Controls;
using System.Windows.Media;
using System.Xml.Serialization;

using UserControls.ExpanderView;
using UserControls.ExpanderViewIf;
using UserControls.ItemView;
using UserControls.ItemViewIf;

namespace UserControls.SettingViewIf
{
   public class SettingSectionEntry : ExpanderItemContent, ISettingSectionEntry
   {
      public string RootId { get; private set; }

      public Item Item { get; private set; }

      public SettingSectionEntry(string rootId, string parentId, string key, string value,
         string type = "string", Selection selection = null) : base(parentId, key, new ItemViewControl(0, Orientation.Horizontal,
            System.Windows.FlowDirection.LeftToRight, 200, false, selection))
      {
         this.RootId = rootId;
         this.Item = new Item(key, new SolidColorBrush(Colors.White), value);
         // The type string picks the editor: "bool" and "selection" map to their own header types,
         // while "string", any unknown text and null all fall back to Text.
         switch (type)
         {
            case "bool":
               this.Item.HeaderType = HeaderType.Bool;
               break;
            case "selection":
               this.Item.HeaderType = HeaderType.Selection;
               break;
            case "string":
            default:
               this.Item.HeaderType = HeaderType.Text;
               break;
         }
         // The item is loaded only when the embedded view's data context is an
         // ItemViewControlViewModel. Otherwise the entry holds the item without showing it.
         if (this.EmbeddedView.DataContext is ItemViewControlViewModel itemctrl)
         {
            itemctrl.ViewModelCommand.Execute(this.Item);
         }
      }

      /// <summary>
      /// Returns null when the view has no ItemViewControlViewModel. Otherwise it returns a new
      /// Selection built from the view's current SelectedItem and SelectionItems.
      /// </summary>
      public Selection GetCurrentSelectionData()
      {
         if (this.EmbeddedView.DataContext is ItemViewControlViewModel itemctrl)
         {
            var selection = new Selection
            {
               Value = itemctrl.SelectedItem,
               Items = itemctrl.SelectionItems.ToArray()
            };

            return selection;
         }

         return null;
      }
   }

   [XmlRoot("selection")]
   public class Selection
   {
#pragma warning disable CA1720 // Identifiers should not contain type names
      [XmlElement("value")]
      public string Value { get; set; }

      [XmlArray("items")]
      [XmlArrayItem("item")]
      public string[] Items { get; set; }
   }
}
