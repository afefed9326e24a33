/*
 * Collection of expander content entries that adds lookup of one entry by id.
 */
using System.Collections.Generic;

namespace UserControls.ExpanderViewIf
{
    public interface IObservableCollectionExpanderItemContents : ICollection<ExpanderItemContent>
    {
        ExpanderItemContent GetItemOfID(string id);
    }
}
