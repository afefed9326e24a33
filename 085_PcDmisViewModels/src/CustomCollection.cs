/*
 * An observable collection of summary tree items that lets callers force a Reset notification, so
 * bound views re-read every item.
 */
using System.Collections.ObjectModel;
using System.Collections.Specialized;
#nullable enable
namespace PcDmisViewModels
{
    [System.Reflection.DefaultMember("Item")]
    public class CustomCollection: ObservableCollection<SummaryTreeViewItem>
    {
        public void RaiseCollectionChanged()
        {
            this.OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset));
        }

      
    }
}
