using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace Garrolor.Metrology.Controls
{
    /// <summary>
    /// The feature list's items: an observable collection that can hand back a sorted copy of a
    /// list, by the consumer's SortPosition (Default) or by name.
    /// </summary>
    public class SortableListItemCollection<T> : ObservableCollection<T> where T : ListItem
    {
        public enum SortStyle
        {
            Default,
            Ascending,
            Descending
        }

        public SortableListItemCollection()
        {
        }

        public SortableListItemCollection(IEnumerable<T> i_Items) : base(i_Items)
        {
        }

        /// <summary>
        /// Returns a new collection holding the list's items in the given order; the children of
        /// items whose AreChildrenSortable is set are sorted the same way.
        /// </summary>
        public SortableListItemCollection<T> SortListItems(SortableListItemCollection<T> i_List, SortStyle i_Style)
        {
            if (i_List == null) return null;

            IEnumerable<T> sorted;
            switch (i_Style)
            {
                case SortStyle.Ascending:
                    sorted = i_List.OrderBy(i_Item => i_Item.Name, StringComparer.CurrentCultureIgnoreCase);
                    break;
                case SortStyle.Descending:
                    sorted = i_List.OrderByDescending(i_Item => i_Item.Name, StringComparer.CurrentCultureIgnoreCase);
                    break;
                default:
                    sorted = i_List.OrderBy(i_Item => i_Item.SortPosition);
                    break;
            }

            var result = new SortableListItemCollection<T>(sorted);
            foreach (T item in result)
            {
                if (item.AreChildrenSortable && item.Children != null)
                {
                    item.Children = item.Children.SortListItems(item.Children, (SortableListItemCollection<ListItem>.SortStyle)i_Style);
                }
            }

            return result;
        }
    }
}
