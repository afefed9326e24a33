/*
 * An observable list of expander items with a linear lookup by Id.
 */
using System.Collections.ObjectModel;

namespace UserControls.ExpanderViewIf
{
    public class ObservableCollectionExpanderItems : ObservableCollection<ExpanderItem>, IObservableCollectionExpanderItems
   {
      /// <summary>
      /// The first match wins and null means no match. A null id matches only an item whose Id is
      /// null.
      /// </summary>
      public ExpanderItem GetItemOfID(string id)
      {
         ExpanderItem selectedExpanderItem = null;

         foreach (var item in this)
         {
            if (id == item.Id)
            {
               selectedExpanderItem = item;
               break;
            }
         }

         return selectedExpanderItem;
      }
   }
}
