/*
 * Collection of tabs that adds lookup of one tab by id.
 */
using System.Collections.Generic;

namespace UserControls.TabViewIf
{
    internal interface IObservableCollectionTabs : ICollection<Tab>
    {
        Tab GetItemOfID(string id);
    }
}
