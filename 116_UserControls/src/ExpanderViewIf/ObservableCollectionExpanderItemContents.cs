/*
 * An observable list of expander contents with a linear lookup by Id.
 */
using System.Collections.ObjectModel;

namespace UserControls.ExpanderViewIf
{
    public class ObservableCollectionExpanderItemContents : ObservableCollection<ExpanderItemContent>, IObservableCollectionExpanderItemContents
   {
      /// <summary>
      /// Returns the first entry whose Id equals id by ordinal string comparison, or null when none
      /// matches; any later duplicates are never returned.
      /// </summary>
      public ExpanderItemContent GetItemOfID(string id)
      {
         ExpanderItemContent selectedExpanderItem = null;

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
