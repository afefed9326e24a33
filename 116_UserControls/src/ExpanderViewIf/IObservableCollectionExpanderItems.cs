/*
 * Collection of expander items that adds lookup of one item by id.
 */
using System.Collections.Generic;

namespace UserControls.ExpanderViewIf
{
    internal interface IObservableCollectionExpanderItems : ICollection<ExpanderItem>
    {
        ExpanderItem GetItemOfID(string id);
    }
}
